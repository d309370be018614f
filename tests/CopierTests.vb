Public Class CopierTests

    <Fact>
    Public Sub ProjectIsCopiedIntoOneFolderAndIntoSubfolders()
        Dim sProj As String = NewProjectsFolder()
        Dim sCopy As String = Path.Combine(sProj, "Copy")
        Directory.CreateDirectory(sCopy)
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj, "ProjCopyDestPath", sCopy)
        SelectItem(frm.lvL, "asm.a3d")
        frm.mnuProjCopy.PerformClick()
        Assert.Equal({"asm.a3d", "part1.cdw", "part1.m3d", "part2.m3d"}, Directory.GetFiles(sCopy).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s))
        Assert.Equal(File.GetLastWriteTime(Path.Combine(sProj, "Pr1", "Sub", "part2.m3d")), File.GetLastWriteTime(Path.Combine(sCopy, "part2.m3d")))

        Directory.Delete(sCopy, True)
        Directory.CreateDirectory(sCopy)
        frm.mnuProjCopyCurToSub.PerformClick()
        Assert.False(frm.mnuProjCopyCurToOne.Checked)
        SelectItem(frm.lvL, "asm.a3d")
        frm.mnuProjCopy.PerformClick()
        Assert.True(File.Exists(Path.Combine(sCopy, "Sub", "part2.m3d")))
    End Sub

End Class

''' <summary>
''' Checks the project copier: with the assembly asm.a3d selected, mnuProjCopy copies it and the
''' files it uses into the folder named by the ProjCopyDestPath setting. The layout option chosen
''' from the menu decides whether everything lands in one folder or keeps its subfolders. With
''' reference replacement on, the copies are rewritten to point at each other.
''' </summary>
Public Class CopierTests

    <Fact>
    Public Sub ProjectIsCopiedIntoOneFolderAndIntoSubfolders()
        Dim sProj As String = NewProjectsFolder()
        Dim sCopy As String = Path.Combine(sProj, "Copy")
        Directory.CreateDirectory(sCopy)
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj, "ProjCopyDestPath", sCopy)
        SelectItem(frm.lvL, "asm.a3d")
        frm.mnuProjCopy.PerformClick()
        ' In the default one-folder mode the assembly, its drawing and both parts land flat,
        ' part2.m3d included although it lives in Pr1/Sub.
        Assert.Equal({"asm.a3d", "part1.cdw", "part1.m3d", "part2.m3d"}, Directory.GetFiles(sCopy).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s))
        ' The copy keeps the original's write time.
        Assert.Equal(File.GetLastWriteTime(Path.Combine(sProj, "Pr1", "Sub", "part2.m3d")), File.GetLastWriteTime(Path.Combine(sCopy, "part2.m3d")))

        Directory.Delete(sCopy, True)
        Directory.CreateDirectory(sCopy)
        frm.mnuProjCopyCurToSub.PerformClick()
        ' Choosing the subfolder layout clears the one-folder option, so the two exclude each
        ' other.
        Assert.False(frm.mnuProjCopyCurToOne.Checked)
        SelectItem(frm.lvL, "asm.a3d")
        frm.mnuProjCopy.PerformClick()
        Assert.True(File.Exists(Path.Combine(sCopy, "Sub", "part2.m3d")))
        ' A file in the project's own folder goes to the top of the destination.
        Assert.True(File.Exists(Path.Combine(sCopy, "asm.a3d")))

        ' "All to subfolders" rebuilds them too.
        Directory.Delete(sCopy, True)
        Directory.CreateDirectory(sCopy)
        frm.mnuProjCopyAllToSub.PerformClick()
        SelectItem(frm.lvL, "asm.a3d")
        frm.mnuProjCopy.PerformClick()
        Assert.True(File.Exists(Path.Combine(sCopy, "Sub", "part2.m3d")))
    End Sub

    <Fact>
    Public Sub CopiesReferToTheCopiesWhenReferencesAreReplaced()
        Dim sProj As String = NewProjectsFolder()
        Dim sCopy As String = Path.Combine(sProj, "Copy")
        Directory.CreateDirectory(sCopy)
        ' A part of another project is not copied in this mode.
        WriteDoc(sProj, "Pr2/bolt.m3d", "Наименование=Болт")
        ' The assembly refers to two parts of its own project and to bolt.m3d in Pr2.
        WriteDoc(sProj, "Pr1/asm.a3d", "Ссылка=" & sProj & "/Pr1/part1.m3d", "Ссылка=" & sProj & "/Pr1/Sub/part2.m3d", "Ссылка=" & sProj & "/Pr2/bolt.m3d")
        Dim frm As SyneTro.frmMain = StartMainForm(sProj, "ProjCopyDestPath", sCopy, "LastDirLeft", "/Pr1", "LastActivePanelName", "lvL")
        ' Before a search the copier only says so.
        SelectItem(frm.lvL, "asm.a3d")
        frm.mnuProjCopy.PerformClick()
        ' The whole list of box texts is this one message, and nothing was copied.
        Assert.Equal({"Поиск ссылок не произведен"}, gDialogTexts)
        Assert.Empty(Directory.GetFiles(sCopy))

        frm.mnuCmdFindRefs.PerformClick()
        ' Turns on the replacement of references in the copies.
        frm.mnuProjCopyRepRef.PerformClick()
        SelectItem(frm.lvL, "asm.a3d")
        frm.mnuProjCopy.PerformClick()
        Dim arrAsm() As String = File.ReadAllLines(Path.Combine(sCopy, "asm.a3d"))
        Assert.Contains("Ссылка=" & Path.Combine(sCopy, "part1.m3d"), arrAsm)
        Assert.Contains("Ссылка=" & Path.Combine(sCopy, "part2.m3d"), arrAsm)
        ' The part from the other project keeps its original path.
        Assert.Contains("Ссылка=" & sProj & "/Pr2/bolt.m3d", arrAsm)
        ' The copied drawing is repointed to the copied part as well.
        Assert.Contains("Ссылка=" & Path.Combine(sCopy, "part1.m3d"), File.ReadAllLines(Path.Combine(sCopy, "part1.cdw")))
    End Sub

End Class

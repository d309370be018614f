Public Class FileTests

    Private Shared Function Text(ByVal sProj As String, ByVal sRel As String) As String
        Return File.ReadAllText(Path.Combine(sProj, sRel))
    End Function

    <Fact>
    Public Sub RenamingAPartChangesItsReferencesInTheContainers()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        Answer("part9")
        frm.mnuFileRename.PerformClick()
        Assert.True(File.Exists(Path.Combine(sProj, "Pr1", "part9.m3d")))
        Assert.Contains("Pr1/part9.m3d", Text(sProj, "Pr1/asm.a3d"))
        Assert.DoesNotContain("part1.m3d", Text(sProj, "Pr1/part1.cdw"))
        Assert.Contains(frm.lvL.Items.Cast(Of ListViewItem), Function(i) i.Name.EndsWith("part9.m3d"))
        Assert.Contains("part9.m3d", File.ReadAllLines(Directory.GetFiles(ZendeTecFolder, "*.log").Single).Last)
    End Sub

    <Fact>
    Public Sub AnInvalidNameIsRefused()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        ' Cancel after a second invalid name gives up: neither name is taken, nothing more is said.
        Answer("pa?rt", DialogResult.Retry, "pa/rt", DialogResult.Cancel)
        frm.mnuFileRename.PerformClick()
        Assert.True(File.Exists(Path.Combine(sProj, "Pr1", "part1.m3d")))
        Assert.Contains("Pr1/part1.m3d", Text(sProj, "Pr1/asm.a3d"))
        Assert.Equal(4, gDialogTexts.Count)
    End Sub

    <Fact>
    Public Sub RenamingWithTheDrawingRenamesTheDrawingToo()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj, "NewFnToObNa", "1")
        SelectItem(frm.lvL, "part1.m3d")
        Answer("АБВ.200 Болт")
        frm.mnuFileRenameWithDraw.PerformClick()
        Dim sCdw As String = Text(sProj, "Pr1/АБВ.200 Болт.cdw")
        Assert.Contains("Pr1/АБВ.200 Болт.m3d", sCdw)
        ' With NewFnToObNa the drawing takes its designation and name from the new file name.
        Assert.Contains("Обозначение=АБВ.200", sCdw)
        Assert.Contains("Наименование=Болт", sCdw)
    End Sub

    <Fact>
    Public Sub RenamingWithTheDrawingKeepsTheDrawingsFolderAndMovingTakesItAlong()
        Dim sProj As String = NewProjectsFolder()
        Directory.CreateDirectory(Path.Combine(sProj, "Pr1", "Sub", "Draw"))
        WriteDoc(sProj, "Pr1/Sub/Draw/part2.cdw", "Ссылка=" & sProj & "/Pr1/Sub/part2.m3d")
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj, "LastDirLeft", "/Pr1/Sub")
        SelectItem(frm.lvL, "part2.m3d")
        Answer("part3")
        frm.mnuFileRenameWithDraw.PerformClick()
        Assert.Contains("Pr1/Sub/part3.m3d", Text(sProj, "Pr1/Sub/Draw/part3.cdw"))
        Assert.False(File.Exists(Path.Combine(sProj, "Pr1", "Sub", "part3.cdw")))
        SelectItem(frm.lvL, "part3.m3d")
        Answer("part3")
        frm.mnuFileMoveWithDraw.PerformClick()
        Assert.Contains("Pr2/part3.m3d", Text(sProj, "Pr2/part3.cdw"))
    End Sub

    <Fact>
    Public Sub MovingAPartToTheOtherPanelKeepsItsContainers()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        Answer("part1")
        frm.mnuFileMove.PerformClick()
        Assert.False(File.Exists(Path.Combine(sProj, "Pr1", "part1.m3d")))
        Assert.Contains("Pr2/part1.m3d", Text(sProj, "Pr1/asm.a3d"))
        Assert.Contains("Pr2/part1.m3d", Text(sProj, "Pr1/part1.cdw"))
        Assert.Contains(frm.lvR.Items.Cast(Of ListViewItem), Function(i) i.Name.EndsWith("part1.m3d"))
    End Sub

    <Fact>
    Public Sub CopyingAPartLeavesTheContainersOnTheOriginal()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        frm.mnuFileCopy.PerformClick()
        Assert.Equal(Text(sProj, "Pr1/part1.m3d"), Text(sProj, "Pr2/part1.m3d"))
        Assert.Contains("Pr1/part1.m3d", Text(sProj, "Pr1/asm.a3d"))
        Assert.Contains(frm.lvR.Items.Cast(Of ListViewItem), Function(i) i.Name.EndsWith("part1.m3d"))
        frm.mnuFileCopy.PerformClick()
        Assert.Contains("уже существует", gDialogTexts.Last)
    End Sub

    <Fact>
    Public Sub NewFolderIsMadeInThePanelsFolder()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "asm.a3d")
        Answer("Новая")
        frm.mnuFileMakeDir.PerformClick()
        Assert.True(Directory.Exists(Path.Combine(sProj, "Pr1", "Новая")))
    End Sub

    <Fact>
    Public Sub OnlyAFileThatNothingUsesIsDeleted()
        Dim sProj As String = NewProjectsFolder()
        WriteDoc(sProj, "Pr1/free.m3d", "Наименование=Свободная")
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        frm.mnuFileDelete.PerformClick()
        Assert.True(File.Exists(Path.Combine(sProj, "Pr1", "part1.m3d")))
        SelectItem(frm.lvL, "free.m3d")
        Answer(DialogResult.No)
        frm.mnuFileDelete.PerformClick()
        Assert.True(File.Exists(Path.Combine(sProj, "Pr1", "free.m3d")))
        SelectItem(frm.lvL, "free.m3d")
        Answer(DialogResult.Yes)
        frm.mnuFileDelete.PerformClick()
        Assert.False(File.Exists(Path.Combine(sProj, "Pr1", "free.m3d")))
        Assert.DoesNotContain(frm.lvL.Items.Cast(Of ListViewItem), Function(i) i.Name.EndsWith("free.m3d"))
    End Sub

    <Fact>
    Public Sub NameAndPathAreCopiedToTheClipboard()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        frm.mnuFileCopyName.PerformClick()
        Assert.Equal("part1.m3d", Clipboard.GetText)
        frm.mnuFileCopyPath.PerformClick()
        Assert.EndsWith("Pr1/part1.m3d", Clipboard.GetText.Replace("\", "/"))
    End Sub

End Class

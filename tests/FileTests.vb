''' <summary>
''' Exercises the main form's file menu on a fresh projects folder: renaming, moving and copying
''' parts with or without their drawings, making folders, deleting, and copying a name or path to
''' the clipboard. Most tests start through StartAndSearch, so the files that use a part are already
''' known. The checks can then see whether asm.a3d and part1.cdw, which point at part1.m3d, were
''' rewritten or left alone. Answers for input and message boxes are queued with Answer before each
''' click. Documents are plain text, so Text reads them whole and the checks look for the paths
''' written in them.
''' </summary>
Public Class FileTests

    Private Shared Function Text(ByVal sProj As String, ByVal sRel As String) As String
        ' sRel is written with forward slashes; Path.Combine accepts them as they are.
        Return File.ReadAllText(Path.Combine(sProj, sRel))
    End Function

    <Fact>
    Public Sub RenamingAPartChangesItsReferencesInTheContainers()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        ' Only the base name is typed; the part keeps its .m3d extension.
        Answer("part9")
        frm.mnuFileRename.PerformClick()
        Assert.True(File.Exists(Path.Combine(sProj, "Pr1", "part9.m3d")))
        Assert.Contains("Pr1/part9.m3d", Text(sProj, "Pr1/asm.a3d"))
        ' The drawing no longer names the old file anywhere.
        Assert.DoesNotContain("part1.m3d", Text(sProj, "Pr1/part1.cdw"))
        Assert.Contains(frm.lvL.Items.Cast(Of ListViewItem), Function(i) i.Name.EndsWith("part9.m3d"))
        ' The rename is logged as the last line of the single log file in ZendeTecFolder.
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
        ' The exact count of four shows that no further box came after Cancel.
        Assert.Equal(4, gDialogTexts.Count)
    End Sub

    <Fact>
    Public Sub RenamingWithTheDrawingRenamesTheDrawingToo()
        Dim sProj As String = NewProjectsFolder()
        ' The setting NewFnToObNa set to 1 makes the new file name fill in the drawing's
        ' designation and name.
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj, "NewFnToObNa", "1")
        SelectItem(frm.lvL, "part1.m3d")
        ' The name holds a space, which is where it splits into designation АБВ.200 and name Болт.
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
        ' The drawing lives in its own Draw subfolder, not beside the part.
        WriteDoc(sProj, "Pr1/Sub/Draw/part2.cdw", "Ссылка=" & sProj & "/Pr1/Sub/part2.m3d")
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj, "LastDirLeft", "/Pr1/Sub")
        SelectItem(frm.lvL, "part2.m3d")
        Answer("part3")
        frm.mnuFileRenameWithDraw.PerformClick()
        Assert.Contains("Pr1/Sub/part3.m3d", Text(sProj, "Pr1/Sub/Draw/part3.cdw"))
        ' The renamed drawing stays in Draw and no copy of it appears beside the part.
        Assert.False(File.Exists(Path.Combine(sProj, "Pr1", "Sub", "part3.cdw")))
        SelectItem(frm.lvL, "part3.m3d")
        ' Typing the current name keeps it for the move into the other panel's folder, Pr2.
        Answer("part3")
        frm.mnuFileMoveWithDraw.PerformClick()
        ' The drawing moved along to Pr2 and points at the moved part.
        Assert.Contains("Pr2/part3.m3d", Text(sProj, "Pr2/part3.cdw"))
    End Sub

    <Fact>
    Public Sub MovingAPartToTheOtherPanelKeepsItsContainers()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        ' The name is kept, and the file goes to Pr2, the folder of the right panel.
        Answer("part1")
        frm.mnuFileMove.PerformClick()
        Assert.False(File.Exists(Path.Combine(sProj, "Pr1", "part1.m3d")))
        Assert.Contains("Pr2/part1.m3d", Text(sProj, "Pr1/asm.a3d"))
        ' Both files that used the part are repointed to its new place.
        Assert.Contains("Pr2/part1.m3d", Text(sProj, "Pr1/part1.cdw"))
        Assert.Contains(frm.lvR.Items.Cast(Of ListViewItem), Function(i) i.Name.EndsWith("part1.m3d"))
    End Sub

    <Fact>
    Public Sub CopyingAPartLeavesTheContainersOnTheOriginal()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        frm.mnuFileCopy.PerformClick()
        ' The copy in Pr2 has the same content as the original.
        Assert.Equal(Text(sProj, "Pr1/part1.m3d"), Text(sProj, "Pr2/part1.m3d"))
        Assert.Contains("Pr1/part1.m3d", Text(sProj, "Pr1/asm.a3d"))
        Assert.Contains(frm.lvR.Items.Cast(Of ListViewItem), Function(i) i.Name.EndsWith("part1.m3d"))
        frm.mnuFileCopy.PerformClick()
        ' A second copy onto the same name is refused with a box saying the file already exists.
        Assert.Contains("уже существует", gDialogTexts.Last)
    End Sub

    <Fact>
    Public Sub NewFolderIsMadeInThePanelsFolder()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        ' The selected item picks the panel, so the folder is made in Pr1.
        SelectItem(frm.lvL, "asm.a3d")
        Answer("Новая")
        frm.mnuFileMakeDir.PerformClick()
        Assert.True(Directory.Exists(Path.Combine(sProj, "Pr1", "Новая")))
    End Sub

    <Fact>
    Public Sub PanelsScrolledSidewaysAreRefreshedAndTakeARenameAndANewFolder()
        Dim sProj As String = NewProjectsFolder()
        ' Both panels show Pr1.
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj, "LastDirRight", "/Pr1")
        ScrollSideways(frm.lvL)
        ScrollSideways(frm.lvR)
        ' Once scrolled sideways the panel has no top item, which the commands below must cope
        ' with.
        Assert.Null(frm.lvL.TopItem)
        frm.mnuCmdRefresh.PerformClick()
        SelectItem(frm.lvL, "part1.m3d")
        ScrollSideways(frm.lvL)
        Answer("part9")
        frm.mnuFileRename.PerformClick()
        Assert.True(File.Exists(Path.Combine(sProj, "Pr1", "part9.m3d")))
        ' Both panels show Pr1: the other one, scrolled, lists the new folder too.
        ScrollSideways(frm.lvR)
        Answer("Новая")
        frm.mnuFileMakeDir.PerformClick()
        Assert.Contains(frm.lvR.Items.Cast(Of ListViewItem), Function(i) i.Text = "Новая")
    End Sub

    <Fact>
    Public Sub OnlyAFileThatNothingUsesIsDeleted()
        Dim sProj As String = NewProjectsFolder()
        WriteDoc(sProj, "Pr1/free.m3d", "Наименование=Свободная")
        ' Right after start-up F8 in a panel with nothing selected does nothing.
        Dim frm As SyneTro.frmMain = StartMainForm(sProj, "LastDirLeft", "/Pr1")
        ' The panel gets focus while nothing in it is selected.
        frm.lvL.Focus() : frm.lvL.SelectedItems.Clear()
        frm.mnuFileDelete.PerformClick()
        ' Pr1 still holds its four files: asm.a3d, part1.cdw, part1.m3d and free.m3d.
        Assert.Equal(4, Directory.GetFiles(Path.Combine(sProj, "Pr1")).Length)
        frm.mnuCmdFindRefs.PerformClick()
        SelectItem(frm.lvL, "part1.m3d")
        ' part1.m3d is used by the assembly and drawing, so it is kept without a question being
        ' asked.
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
    Public Sub EscOnADeleteQuestionKeepsTheFileAndTheBackups()
        Dim sProj As String = NewProjectsFolder()
        WriteDoc(sProj, "Pr1/free.m3d", "Наименование=Свободная")
        WriteDoc(sProj, "Pr1/asm.bak", "")
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        ' No answer closes the Yes/No box as Esc does here, with Cancel.
        SelectItem(frm.lvL, "free.m3d")
        frm.mnuFileDelete.PerformClick()
        ' The backup deletion is given no answer either, so it is cancelled too.
        frm.mnuCmdBackupAllDel.PerformClick()
        Assert.True(File.Exists(Path.Combine(sProj, "Pr1", "free.m3d")))
        Assert.True(File.Exists(Path.Combine(sProj, "Pr1", "asm.bak")))
    End Sub

    <Fact>
    Public Sub DeletingToTheRecycleBinMovesFileAndFolderIntoTheTrash()
        Dim sProj As String = NewProjectsFolder()
        ' Points the freedesktop trash to a folder beside the projects folder.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", sProj & "-data")
        Dim sTrash As String = Path.Combine(sProj & "-data", "Trash")
        WriteDoc(sProj, "Pr1/Эскиз.frw", "1")
        WriteDoc(sProj, "Pr2/Эскиз.frw", "2")
        Directory.CreateDirectory(Path.Combine(sProj, "Pr1", "Пустая"))
        ' With SendToRecycleBin set to 1, deleting sends items to the trash.
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj, "SendToRecycleBin", "1")
        For Each sName As String In {"Эскиз.frw", "Пустая"}
            SelectItem(frm.lvL, sName)
            Answer(DialogResult.Yes)
            frm.mnuFileDelete.PerformClick()
            Dim sWas As String = Path.Combine(sProj, "Pr1", sName)
            Assert.False(File.Exists(sWas) OrElse Directory.Exists(sWas))
            Assert.DoesNotContain(frm.lvL.Items.Cast(Of ListViewItem), Function(i) i.Name = sWas)
            ' The deletion is logged with the full path.
            Assert.Contains(sWas, File.ReadAllLines(Directory.GetFiles(ZendeTecFolder, "*.log").Single).Last)
            ' The trash keeps the path escaped as in URLs.
            Assert.Contains("Path=" & String.Join("/", sWas.Split("/"c).Select(AddressOf Uri.EscapeDataString)), File.ReadAllText(Path.Combine(sTrash, "info", sName & ".trashinfo")))
        Next
        Assert.True(Directory.Exists(Path.Combine(sTrash, "files", "Пустая")))
        ' A second file of the same name takes another free name in the trash.
        SelectItem(frm.lvR, "Эскиз.frw")
        Answer(DialogResult.Yes)
        frm.mnuFileDelete.PerformClick()
        ' Both contents are found, so neither file overwrote the other; the second is stored as
        ' Эскиз.2.frw.
        Assert.Equal({"1", "2"}, Directory.GetFiles(Path.Combine(sTrash, "files"), "Эскиз*.frw").Select(Function(f) File.ReadAllText(f).Trim).OrderBy(Function(t) t))
    End Sub

    <Fact>
    Public Sub NameAndPathAreCopiedToTheClipboard()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        frm.mnuFileCopyName.PerformClick()
        ' Only the file name goes to the clipboard.
        Assert.Equal("part1.m3d", Clipboard.GetText)
        frm.mnuFileCopyPath.PerformClick()
        ' The path command puts the full path on the clipboard.
        Assert.EndsWith("Pr1/part1.m3d", Clipboard.GetText.Replace("\", "/"))
    End Sub

End Class

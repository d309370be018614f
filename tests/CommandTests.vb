''' <summary>
''' Drives the main form's command menu through PerformClick: deleting empty folders, lock files and
''' backups, finding files by mask, and refreshing a panel. Each test makes a fresh projects folder
''' and starts the form on it, optionally with settings passed as name and value pairs. It queues
''' the answers for the coming boxes with Answer, clicks, and then checks the disk, the left panel
''' lvL and the box texts gathered in gDialogTexts.
''' </summary>
Public Class CommandTests

    <Fact>
    Public Sub EmptyFoldersAreFoundAndDeleted()
        Dim sProj As String = NewProjectsFolder()
        Directory.CreateDirectory(Path.Combine(sProj, "Pr1", "Empty1"))
        Directory.CreateDirectory(Path.Combine(sProj, "Pr1", "Sub", "Empty2"))
        Dim frm As SyneTro.frmMain = StartMainForm(sProj)
        ' Yes confirms the deletion and OK closes the report whose text is checked below.
        Answer(DialogResult.Yes, DialogResult.OK)
        frm.mnuCmdEmptyDel.PerformClick()
        Assert.False(Directory.Exists(Path.Combine(sProj, "Pr1", "Empty1")))
        Assert.False(Directory.Exists(Path.Combine(sProj, "Pr1", "Sub", "Empty2")))
        ' Sub still holds part2.m3d, so it is not empty once Empty2 is gone and must survive.
        Assert.True(Directory.Exists(Path.Combine(sProj, "Pr1", "Sub")))
        ' Empty1, Empty2 and Pr2 give the count of three.
        Assert.Contains("— 3", gDialogTexts.Last)  ' Pr2 is empty too
        Assert.DoesNotContain(frm.lvL.Items.Cast(Of ListViewItem), Function(i) i.Text = "Empty1")
    End Sub

    <Fact>
    Public Sub HiddenLockFilesAreDeletedAndNothingElse()
        Dim sProj As String = NewProjectsFolder()
        ' Only a name beginning with ~$ counts as a lock file; part1.m3d beside it must stay.
        WriteDoc(sProj, "Pr1/~$rt1.m3~", "")
        Dim frm As SyneTro.frmMain = StartMainForm(sProj)
        Answer(DialogResult.Yes, DialogResult.OK)
        frm.mnuCmdHiddenDel.PerformClick()
        Assert.False(File.Exists(Path.Combine(sProj, "Pr1", "~$rt1.m3~")))
        Assert.True(File.Exists(Path.Combine(sProj, "Pr1", "part1.m3d")))
    End Sub

    <Fact>
    Public Sub BackupsOfTheCurrentFolderLeaveTheOthersAlone()
        Dim sProj As String = NewProjectsFolder()
        WriteDoc(sProj, "Pr1/asm.bak", "")
        WriteDoc(sProj, "Pr1/Sub/part2.bak", "")
        ' The left panel opens on Pr1/Sub, relative to the projects folder, and is the active one,
        ' so "current folder" means Sub.
        Dim frm As SyneTro.frmMain = StartMainForm(sProj, "LastDirLeft", "/Pr1/Sub", "LastActivePanelName", "lvL")
        SelectItem(frm.lvL, "part2.m3d")
        Answer(DialogResult.Yes, DialogResult.OK)
        frm.mnuCmdBackupCurDel.PerformClick()
        Assert.False(File.Exists(Path.Combine(sProj, "Pr1", "Sub", "part2.bak")))
        Assert.True(File.Exists(Path.Combine(sProj, "Pr1", "asm.bak")))
        Answer(DialogResult.Yes, DialogResult.OK)
        frm.mnuCmdBackupAllDel.PerformClick()
        Assert.False(File.Exists(Path.Combine(sProj, "Pr1", "asm.bak")))
        ' The panel's folder gone meanwhile: the error is shown and the command ends.
        Directory.Delete(Path.Combine(sProj, "Pr1", "Sub"), True)
        gDialogTexts.Clear()
        frm.mnuCmdBackupCurDel.PerformClick()
        ' Checks only that the message names the call that failed.
        Assert.Contains(gDialogTexts, Function(s) s.Contains("DirectoryGetFiles"))
        ' The wait cursor must be put back even when the command ends on an error.
        Assert.Equal(Cursors.Default, frm.Cursor)
    End Sub

    <Fact>
    Public Sub FindFilesShowsTheFileFoundByMask()
        Dim frm As SyneTro.frmMain = StartMainForm(NewProjectsFolder(), "LastActivePanelName", "lvL")
        ' References are searched first.
        frm.mnuCmdFindRefs.PerformClick()
        SelectItem(frm.lvL, "Pr2")
        ' The mask has no extension, yet the part in Pr1/Sub is found although the empty Pr2 is
        ' the selected item.
        Answer("part2*")
        frm.mnuCmdFindFiles.PerformClick()
        ' Replace lets the same check pass with either path separator.
        Assert.EndsWith("Sub/part2.m3d", frm.lvL.FocusedItem.Name.Replace("\", "/"))
        ' A mask that matches nothing gives a box naming the mask, closed here with OK.
        Answer("nothing*.frw", DialogResult.OK)
        frm.mnuCmdFindFiles.PerformClick()
        Assert.Contains("nothing*.frw", gDialogTexts.Last)
    End Sub

    <Fact>
    Public Sub RefreshShowsFilesMadeOutsideTheProgramInOrder()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartMainForm(sProj, "LastDirLeft", "/Pr1/Sub")
        WriteDoc(sProj, "Pr1/Sub/new.m3d", "Наименование=Новая")
        WriteDoc(sProj, "Pr1/Sub/Расчёт.docx", "")
        WriteDoc(sProj, "Pr1/Sub/Вал.m3d", "")
        Directory.CreateDirectory(Path.Combine(sProj, "Pr1", "Sub", "Узлы"))
        ' Files and a folder made on disk after start-up appear only after Refresh.
        frm.mnuCmdRefresh.PerformClick()
        ' Folders, then files, each by name; a Cyrillic name is listed like any other.
        Dim arrFiles() As String = {"new.m3d", "part2.m3d", "Вал.m3d", "Расчёт.docx"}
        ' Skip(1) passes over the first row, which is not one of the folder's entries; the
        ' expected files are sorted by the current culture, ignoring case.
        Assert.Equal({"Узлы"}.Concat(arrFiles.OrderBy(Function(s) s, StringComparer.CurrentCultureIgnoreCase)), frm.lvL.Items.Cast(Of ListViewItem).Skip(1).Select(Function(i) Path.GetFileName(i.Name)))
        Assert.Empty(gDialogTexts)
        ' The folder shown is deleted on disk: the up button still goes up.
        Directory.Delete(Path.Combine(sProj, "Pr1", "Sub"), True)
        ' With its folder deleted the panel must still go up to an existing folder rather than
        ' fail.
        frm.btnUpDirL.PerformClick()
        Assert.True(Directory.Exists(frm.lvL.Items(0).Name))
    End Sub

End Class

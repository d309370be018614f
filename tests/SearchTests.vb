''' <summary>
''' Checks the reference search and what it fills in. This covers the containers list of a selected
''' part or folder, an assembly's references list, the stop button, the filter boxes, an extra
''' column and the search's cache. Most tests start through StartAndSearch, which has already run
''' one search with the left panel on Pr1. Tests that stop or time the search start the form with
''' StartMainForm and click the search themselves. Names reduces a panel to bare file names, and
''' results whose order is not under test are sorted before comparing.
''' </summary>
Public Class SearchTests

    ''' <summary>
    ''' Item Name holds the full path; keeping only the last part lets expectations leave out the
    ''' temporary folder.
    ''' </summary>
    Private Shared Function Names(ByVal lv As ListView) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) Path.GetFileName(i.Name)).ToArray
    End Function

    <Fact>
    Public Sub SearchShowsContainersOfAPartAndReferencesOfAnAssembly()
        Dim sProj As String = NewProjectsFolder()
        ' Written before the search so that its one reference, which has no extension, is picked
        ' up.
        WriteDoc(sProj, "Pr2/notes.a3d", "Ссылка=" & sProj & "/Pr2/notes")
        ' With this setting on, selecting a folder lists the containers of the files inside it.
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj, "ShowContainersBySelFolder", "1")
        SelectItem(frm.lvL, "part1.m3d")
        Assert.Equal({"asm.a3d", "part1.cdw"}, Names(frm.lvCons).OrderBy(Function(s) s))
        ' A selected folder shows the containers of its files.
        SelectItem(frm.lvL, "Sub")
        Assert.Equal({"asm.a3d"}, Names(frm.lvCons))
        SelectItem(frm.lvL, "asm.a3d")
        Assert.Equal({"missing.m3d", "part1.m3d", "part2.m3d"}, Names(frm.lvRefs).OrderBy(Function(s) s))
        ' A reference whose file does not exist gets an image key containing "miss"; of the three,
        ' only missing.m3d is absent on disk.
        Assert.Equal({"missing.m3d"}, frm.lvRefs.Items.Cast(Of ListViewItem).Where(Function(i) i.ImageKey.Contains("miss")).Select(Function(i) Path.GetFileName(i.Name)))
        ' A reference without an extension is listed too.
        SelectItem(frm.lvR, "notes.a3d")
        Assert.True(frm.lvRefs.Visible)
        Assert.Equal({"notes"}, Names(frm.lvRefs))
    End Sub

    <Fact>
    Public Sub StopButtonShowsOnlyDuringASearchAndStopsIt()
        Dim frm As SyneTro.frmMain = StartMainForm(NewProjectsFolder(), "LastDirLeft", "/Pr1", "LastActivePanelName", "lvL")
        Assert.False(frm.tsbUserStop.Visible)
        ' Pressed as soon as it shows, it stops that search.
        AddHandler frm.tsbUserStop.VisibleChanged, Sub() If frm.tsbUserStop.Available Then frm.tsbUserStop.PerformClick()
        frm.mnuCmdFindRefs.PerformClick()
        ' Single fails unless stopping showed exactly one message.
        Assert.Equal("Остановлено пользователем", gDialogTexts.Single)
        Assert.False(frm.tsbUserStop.Visible)
    End Sub

    <Fact>
    Public Sub RefreshAfterAStoppedSearchListsEveryFile()
        Dim frm As SyneTro.frmMain = StartMainForm(NewProjectsFolder(), "LastDirLeft", "/Pr1", "LastActivePanelName", "lvL")
        ' Stopped once part1.m3d's line is written, after the two files before it.
        AddHandler frm.lblStatus.TextChanged, Sub() If frm.lblStatus.Text.Contains("part1.m3d") Then frm.BeginInvoke(Sub() frm.tsbUserStop.PerformClick())
        frm.mnuCmdFindRefs.PerformClick()
        Assert.Equal("Остановлено пользователем", gDialogTexts.Single)
        gDialogTexts.Clear()
        frm.mnuCmdRefresh.PerformClick()
        Assert.Empty(gDialogTexts)
        ' Counting only existing files leaves out the folder Sub: asm.a3d, part1.cdw and part1.m3d
        ' make 3, so the refresh was not cut short by the earlier stop.
        Assert.Equal(3, frm.lvL.Items.Cast(Of ListViewItem).Count(Function(i) File.Exists(i.Name)))
    End Sub

    <Fact>
    Public Sub SearchRunsRightAfterLoadWhenSet()
        ' No search is clicked here, so the containers checked below can only come from the search
        ' this setting runs at load.
        Dim frm As SyneTro.frmMain = StartMainForm(NewProjectsFolder(), "LastDirLeft", "/Pr1", "FindAfterLoad", "1")
        SelectItem(frm.lvL, "part1.m3d")
        Assert.Equal({"asm.a3d", "part1.cdw"}, Names(frm.lvCons).OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub FilterBoxesHideDrawingContainersAndAddThoseOfTheSameName()
        Dim sProj As String = NewProjectsFolder()
        ' A second part with the same file name, in Pr2, which no document references.
        WriteDoc(sProj, "Pr2/part1.m3d", "Наименование=Другая")
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        ' Unchecking drops the drawing, leaving only the assembly of part1.m3d's two containers.
        frm.chkShowCdw.Checked = False
        Assert.Equal({"asm.a3d"}, Names(frm.lvCons))
        ' Pr2/part1.m3d has no container of its own; the box adds those of Pr1/part1.m3d.
        frm.chkConsWithFileName.Checked = True
        SelectItem(frm.lvR, "part1.m3d")
        ' The drawing box is still unchecked, so only asm.a3d is borrowed from Pr1/part1.m3d.
        Assert.Equal({"asm.a3d"}, Names(frm.lvCons))
    End Sub

    <Fact>
    Public Sub DesignerColumnIsFilledWhenSwitchedOn()
        Dim sProj As String = NewProjectsFolder()
        WriteDoc(sProj, "Pr1/part1.m3d", "Обозначение=АБВ.101", "Наименование=Деталь1", "Разработал=Иванов")
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj, "ShowDesigner", "0")
        ' The setting starts the column off, and this button turns it on after the search has
        ' already run.
        frm.tsbDesi.PerformClick()
        Assert.Equal("Иванов", frm.lvL.Items.Cast(Of ListViewItem).Single(Function(i) i.Name.EndsWith("part1.m3d")).SubItems(9).Text)
    End Sub

    <Fact>
    Public Sub SecondSearchReadsTheCacheAndTheKompasSearchDoesNot()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        ' The drawing now names another part; its size and date stay as the cache knows them.
        Dim sCdw As String = Path.Combine(sProj, "Pr1", "part1.cdw")
        Dim dtWrite As Date = File.GetLastWriteTime(sCdw)
        ' part1.m3d and part9.m3d have the same length, so the size is unchanged, and the old
        ' write time is put back. The ordinary search therefore sees an unchanged file and keeps
        ' its cached references.
        File.WriteAllText(sCdw, File.ReadAllText(sCdw).Replace("part1.m3d", "part9.m3d"))
        File.SetLastWriteTime(sCdw, dtWrite)
        frm.mnuCmdFindRefs.PerformClick()
        SelectItem(frm.lvL, "part1.m3d")
        Assert.Contains("part1.cdw", Names(frm.lvCons))
        ' This search reads the documents again, sees that the drawing now names part9.m3d, and
        ' drops it from part1.m3d's containers.
        frm.mnuCmdFindRefsKO.PerformClick()
        SelectItem(frm.lvL, "part1.m3d")
        Assert.DoesNotContain("part1.cdw", Names(frm.lvCons))
    End Sub

    <Fact>
    Public Sub SearchAfterADeleteReadsTheCacheTheDeleteWrote()
        Dim sProj As String = NewProjectsFolder()
        WriteDoc(sProj, "Pr1/free.cdw", "Наименование=Свободный")
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        ' In the cache the drawing's lines follow asm.a3d's block.
        SelectItem(frm.lvL, "free.cdw")
        Answer(DialogResult.Yes)
        ' Yes confirms the delete, which also rewrites the cache file.
        frm.mnuFileDelete.PerformClick()
        gDialogTexts.Clear()
        frm.mnuCmdFindRefs.PerformClick()
        ' The second search must read that rewritten cache without showing any message.
        Assert.Empty(gDialogTexts)
        SelectItem(frm.lvL, "part1.m3d")
        Assert.Contains("asm.a3d", Names(frm.lvCons))
        ' The cache is read directly through the program's own path for it.
        Assert.DoesNotContain("free.cdw", File.ReadAllText(SyneTro.modWorkWithFiles.FullPathListRefs))
    End Sub

End Class

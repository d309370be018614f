''' <summary>
''' Checks the commands that change documents on disk: deleting and replacing an assembly's
''' references, writing a designation and name into a part, and renaming files after those
''' properties. Each test builds a fresh projects folder, starts the main form with the left panel
''' active on Pr1, and runs one search. It then selects a file in a panel and, for reference
''' commands, a line in the references list. Dialog answers are queued before the menu click, and
''' the files are read back afterwards. The helper's timer takes the queued answers in order, so
''' their order must match the dialogs the command shows.
''' </summary>
Public Class ReferenceTests

    <Fact>
    Public Sub DeletingTheReferenceToAMissingFileRemovesItFromTheContainer()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "asm.a3d")
        SelectItem(frm.lvRefs, "missing.m3d")
        ' The single Yes confirms the delete; without it the helper would cancel the dialog and
        ' the assembly would keep the reference.
        Answer(DialogResult.Yes)
        frm.mnuFileRefDelete.PerformClick()
        Assert.DoesNotContain("missing.m3d", File.ReadAllText(Path.Combine(sProj, "Pr1", "asm.a3d")))
        ' Item Name holds the full path, so EndsWith matches the file in whatever folder it sits.
        Assert.DoesNotContain(frm.lvRefs.Items.Cast(Of ListViewItem), Function(i) i.Name.EndsWith("missing.m3d"))
    End Sub

    <Fact>
    Public Sub AnExistingReferenceIsNotOfferedForDeletion()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "asm.a3d")
        SelectItem(frm.lvRefs, "part1.m3d")
        ' Nothing is queued, so any confirmation would be cancelled and its text recorded; the
        ' empty list below proves the command showed none.
        frm.mnuFileRefDelete.PerformClick()
        Assert.Contains("part1.m3d", File.ReadAllText(Path.Combine(sProj, "Pr1", "asm.a3d")))
        Assert.Empty(gDialogTexts)
    End Sub

    <Fact>
    Public Sub ReplacingAReferencePointsTheContainerAtTheChosenFile()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "asm.a3d")
        SelectItem(frm.lvRefs, "missing.m3d")
        ' The path is typed into the file dialog's name box and confirmed, then Yes answers the
        ' confirmation that follows.
        Answer(Path.Combine(sProj, "Pr1", "Sub", "part2.m3d"), DialogResult.Yes)
        frm.mnuFileRefReplace.PerformClick()
        Dim sAsm As String = File.ReadAllText(Path.Combine(sProj, "Pr1", "asm.a3d"))
        Assert.DoesNotContain("missing.m3d", sAsm)
        ' The assembly already named Sub/part2.m3d on one line, so once the missing line points
        ' there too the count is 1 + 1 = 2.
        Assert.Equal(2, sAsm.Split(vbLf).Count(Function(l) l.Contains("Sub/part2.m3d")))
    End Sub

    <Fact>
    Public Sub DesignationAndNameAreWrittenIntoTheFileAndShown()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        ' One typed string carries both properties: the text before the space becomes the
        ' designation and the rest the name, as the two line checks show.
        Answer("АБВ.001 Корпус")
        frm.mnuFileChangeObNa.PerformClick()
        Dim arrLines() As String = File.ReadAllLines(Path.Combine(sProj, "Pr1", "part1.m3d"))
        Assert.Contains("Обозначение=АБВ.001", arrLines)
        Assert.Contains("Наименование=Корпус", arrLines)
        ' The file's name differs from its designation and name: marked and blue.
        Assert.Contains(frm.lvL.Items.Cast(Of ListViewItem), Function(i) i.Name.EndsWith("part1.m3d") AndAlso i.SubItems(6).Text = "• АБВ.001 Корпус" AndAlso i.SubItems(6).ForeColor = Drawing.Color.Blue)
    End Sub

    <Fact>
    Public Sub EachSelectedFileTakesTheDesignationAndNameOfItsOwnName()
        Dim sProj As String = NewProjectsFolder()
        WriteDoc(sProj, "Pr1/АБВ.200 Опора.m3d", "")
        WriteDoc(sProj, "Pr1/АБВ.400 Плита.m3d", "")
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        ' Offered for such a file, and not left on for a folder chosen next.
        SelectItem(frm.lvL, "АБВ.200 Опора.m3d")
        Assert.True(frm.mnuFileFnToObNa.Enabled)
        SelectItem(frm.lvL, "Sub")
        Assert.False(frm.mnuFileFnToObNa.Enabled Or frm.mnuFileFnToNa.Enabled)
        SelectItem(frm.lvL, "АБВ.200 Опора.m3d")
        ' SelectItem clears the selection first, so the second file is added by hand to make a
        ' two-file selection.
        frm.lvL.Items.Cast(Of ListViewItem).Single(Function(i) i.Name.EndsWith("АБВ.400 Плита.m3d")).Selected = True
        frm.mnuFileFnToObNa.PerformClick()
        Assert.Contains("Наименование=Опора", File.ReadAllLines(Path.Combine(sProj, "Pr1", "АБВ.200 Опора.m3d")))
        Assert.Contains("Наименование=Плита", File.ReadAllLines(Path.Combine(sProj, "Pr1", "АБВ.400 Плита.m3d")))
    End Sub

    <Fact>
    Public Sub AnEmptyDesignationIsRefused()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        Dim sPart As String = Path.Combine(sProj, "Pr1", "part1.m3d")
        Dim sBefore As String = File.ReadAllText(sPart)
        SelectItem(frm.lvL, "part1.m3d")
        ' Typing nothing and confirming must leave the file exactly as it was read before the
        ' click.
        Answer("")
        frm.mnuFileChangeObNa.PerformClick()
        Assert.Equal(sBefore, File.ReadAllText(sPart))
    End Sub

    <Fact>
    Public Sub FileNamedAfterDesignationAndNameKeepsItsContainers()
        Dim sProj As String = NewProjectsFolder()
        ' This file's name ends in a bracketed number and differs from its name property; it is
        ' used by the second half of the test.
        WriteDoc(sProj, "Pr2/old (2).m3d", "Обозначение=АБВ.300", "Наименование=Вал")
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        SelectItem(frm.lvL, "part1.m3d")
        ' One answer for each of the three dialogs the rename shows, in the order they appear.
        Answer(DialogResult.Yes, DialogResult.OK, DialogResult.OK)
        frm.mnuFileObNaToFn.PerformClick()
        Assert.True(File.Exists(Path.Combine(sProj, "Pr1", "АБВ.101 Деталь1.m3d")))
        Assert.False(File.Exists(Path.Combine(sProj, "Pr1", "part1.m3d")))
        ' Both containers of the renamed part must now name it by its new path, with forward
        ' slashes as the fixture writes them.
        Assert.Contains("Pr1/АБВ.101 Деталь1.m3d", File.ReadAllText(Path.Combine(sProj, "Pr1", "asm.a3d")))
        Assert.Contains("Pr1/АБВ.101 Деталь1.m3d", File.ReadAllText(Path.Combine(sProj, "Pr1", "part1.cdw")))
        ' Name and properties now agree: no mark.
        Assert.Contains(frm.lvL.Items.Cast(Of ListViewItem), Function(i) i.Name.EndsWith("АБВ.101 Деталь1.m3d") AndAlso i.SubItems(6).Text = "АБВ.101 Деталь1" AndAlso i.SubItems(6).ForeColor <> Drawing.Color.Blue)
        ' The name alone, though the old name ends in a change in brackets.
        SelectItem(frm.lvR, "old (2).m3d")
        ' No answer is queued, so any dialog shown here is cancelled; the file must still end up
        ' under its name property alone.
        frm.mnuFileNaToFn.PerformClick()
        Assert.True(File.Exists(Path.Combine(sProj, "Pr2", "Вал.m3d")))
    End Sub

End Class

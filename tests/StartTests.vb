''' <summary>
''' Checks start-up and shutdown. This covers what the main form shows on a fresh projects folder,
''' the saved window place and the projects path box. It also covers the session log written on
''' start and exit, the read-only question raised by another user's open session, and settings kept
''' across a restart. Session tests write their logs after NewProjectsFolder has emptied the log
''' folder and before the form starts, since the form reads them at load.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainFormStartsAndListsTheProjectsFolder()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartMainForm(sProj)
        Assert.True(frm.Visible)
        Assert.Contains(sProj, frm.Text)
        Assert.Contains(frm.lvL.Items.Cast(Of ListViewItem), Function(lvi) lvi.Text = "Pr1")
        Assert.Contains(frm.lvR.Items.Cast(Of ListViewItem), Function(lvi) lvi.Text = "Pr2")
        ' The first entry of the project list is skipped; the rest are the root's folders.
        Assert.Equal({"Pr1", "Pr2"}, frm.cbPjL.Items.Cast(Of String).Skip(1))
        ' Before any search, the containers list's first line says it is switched off.
        Assert.Contains("отключен", frm.lvCons.Items(0).Text)
    End Sub

    <Fact>
    Public Sub WindowOpensWhereItWasLeft()
        ' After the state, the first two numbers are the left and top position the form must open
        ' at.
        Dim frm As SyneTro.frmMain = StartMainForm(NewProjectsFolder(), "StartInCenter", "0", "WindowLocationAndSize", "Normal;60;40;500;400")
        Assert.Equal(New Drawing.Point(60, 40), frm.Location)
    End Sub

    <Fact>
    Public Sub ProjectsPathBoxChangesTheRootAndItsProjectLists()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartMainForm(sProj)
        ' OnKeyUp is protected, so reflection calls it on the text box inside the tool strip box
        ' to simulate pressing Enter.
        Dim oKeyUp As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' An empty box and Enter put the current root back.
        frm.tstbProjectsPath.Text = ""
        oKeyUp.Invoke(frm.tstbProjectsPath.TextBox, {New KeyEventArgs(Keys.Enter)})
        Assert.Equal(sProj, frm.tstbProjectsPath.Text)
        ' A new root: both lists hold its projects, and picking one opens it.
        frm.tstbProjectsPath.Text = Path.Combine(sProj, "Pr1")
        oKeyUp.Invoke(frm.tstbProjectsPath.TextBox, {New KeyEventArgs(Keys.Enter)})
        Assert.Equal({"Sub"}, frm.cbPjL.Items.Cast(Of String).Skip(1))
        Assert.Equal({"Sub"}, frm.cbPjR.Items.Cast(Of String).Skip(1))
        ' Index 1 is the first project after the skipped leading entry.
        frm.cbPjR.SelectedIndex = 1
        Assert.Equal(Path.Combine(sProj, "Pr1", "Sub"), frm.lvR.Items(0).Name)
    End Sub

    <Fact>
    Public Sub ExitWritesBothSessionLines()
        Dim frm As SyneTro.frmMain = StartMainForm(NewProjectsFolder())
        frm.mnuFileExit.PerformClick()
        ' NewProjectsFolder removed the log folder, so exactly one log exists: the one this run
        ' wrote.
        Dim arrLog() As String = File.ReadAllLines(Directory.GetFiles(ZendeTecFolder, "*.log").Single)
        Assert.Contains(" Загружено  ", arrLog(arrLog.Length - 2))
        Assert.Contains(" Выгружено  ", arrLog.Last)
    End Sub

    <Fact>
    Public Sub SessionLeftOpenByAnotherUserOffersReadOnly()
        Dim sProj As String = NewProjectsFolder()
        Directory.CreateDirectory(ZendeTecFolder)
        ' A log whose last line records a load with no unload marks a session still open.
        File.WriteAllText(Path.Combine(ZendeTecFolder, "ivanov.log"), vbNewLine & "01.12.2026 9:00:00 Загружено  3.0")
        ' Yes accepts working read-only.
        Answer(DialogResult.Yes)
        Dim frm As SyneTro.frmMain = StartMainForm(sProj, "LastDirLeft", "/Pr1")
        Assert.Contains("ivanov", gDialogTexts.Single)
        Assert.EndsWith(" - Только чтение", frm.Text)
        ' Read only: after a search nothing that changes the files is offered.
        frm.mnuCmdFindRefs.PerformClick()
        SelectItem(frm.lvL, "part1.m3d")
        Assert.False(frm.mnuFileRename.Enabled)
        Assert.False(frm.mnuFileChangeObNa.Enabled)
    End Sub

    <Fact>
    Public Sub SessionClosedByAnotherUserOrReadOnlyAsksNothing()
        Dim sProj As String = NewProjectsFolder()
        Directory.CreateDirectory(ZendeTecFolder)
        File.WriteAllText(Path.Combine(ZendeTecFolder, "ivanov.log"), vbNewLine & "01.12.2026 9:00:00 Загружено  3.0" & vbNewLine & "01.12.2026 9:10:00 Выгружено  3.0")
        ' The first log is closed by an unload line and the second session was itself read-only,
        ' so neither raises the question.
        File.WriteAllText(Path.Combine(ZendeTecFolder, "petrov.log"), vbNewLine & "01.12.2026 9:00:00 Загружено  3.0  Read only")
        Dim frm As SyneTro.frmMain = StartMainForm(sProj)
        Assert.Empty(gDialogTexts)
        Assert.DoesNotContain("Только чтение", frm.Text)
    End Sub

    <Fact>
    Public Sub SettingsAndColumnsSurviveARestart()
        Dim frm As SyneTro.frmMain = StartMainForm(NewProjectsFolder())
        Assert.False(frm.mnuSettsShowOnlyCADFiles.Checked)
        frm.mnuSettsShowOnlyCADFiles.PerformClick()
        ' This button sets column 1 of the panels to width 0.
        frm.tsbType.PerformClick()
        Assert.Equal(0, frm.lvL.Columns(1).Width)
        ' Restarting closes the form, whose closing saves the settings the new form reads back.
        frm = RestartMainForm()
        Assert.True(frm.mnuSettsShowOnlyCADFiles.Checked)
        Assert.Equal(0, frm.lvL.Columns(1).Width)
        ' The containers list's column 1 follows the same button.
        Assert.Equal(0, frm.lvCons.Columns(1).Width)
    End Sub

End Class

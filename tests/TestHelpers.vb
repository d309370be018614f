''' <summary>
''' Starts the program's own main form (the default instance the modules use) on a projects
''' folder of stand-in KOMPAS-3D files, and answers its dialogs as a user would.
''' </summary>
Public Module TestHelpers

    Private ReadOnly mQueueAnswers As New Queue(Of Object)
    ''' <summary>What each dialog said (message box text or input box prompt), in order.</summary>
    Public ReadOnly gDialogTexts As New List(Of String)
    Private WithEvents mTimerDialogs As New Timer With {.Interval = 100}

    Public Function NewProjectsFolder() As String
        Dim sProj As String = Path.Combine(Path.GetTempPath(), "synetro-tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(sProj, "Pr1", "Sub"))
        Directory.CreateDirectory(Path.Combine(sProj, "Pr2"))
        WriteDoc(sProj, "Pr1/asm.a3d", "Обозначение=АБВ.100", "Наименование=Узел", "Ссылка=" & sProj & "/Pr1/part1.m3d", "Ссылка=" & sProj & "/Pr1/Sub/part2.m3d", "Ссылка=" & sProj & "/Pr1/missing.m3d")
        WriteDoc(sProj, "Pr1/part1.m3d", "Обозначение=АБВ.101", "Наименование=Деталь1")
        WriteDoc(sProj, "Pr1/Sub/part2.m3d", "Обозначение=АБВ.102", "Наименование=Деталь2")
        WriteDoc(sProj, "Pr1/part1.cdw", "Обозначение=АБВ.101", "Наименование=Деталь1", "Ссылка=" & sProj & "/Pr1/part1.m3d")
        If Directory.Exists(ZendeTecFolder) Then Directory.Delete(ZendeTecFolder, True)
        ' Answers left over from an earlier test go; a test may answer its start-up question next.
        mQueueAnswers.Clear()
        Return sProj
    End Function

    Public Sub WriteDoc(ByVal sProj As String, ByVal sRel As String, ByVal ParamArray arrLines() As String)
        File.WriteAllLines(Path.Combine(sProj, sRel), arrLines)
    End Sub

    ''' <summary>
    ''' Writes the settings (ProjectsPath, no start-up question, then the given pairs of key and
    ''' value) in place of any earlier ones and starts the main form.
    ''' </summary>
    Public Function StartMainForm(ByVal sProj As String, ByVal ParamArray arrSettings() As String) As SyneTro.frmMain
        ' The program keeps its settings under the product name of the running application.
        Dim sAppName As String = SyneTro.My.MyProject.Application.Info.ProductName
        ' The program that ran before has ended (its closing saves the window) before these are set.
        If SyneTro.My.MyProject.Forms.frmMain IsNot Nothing AndAlso SyneTro.My.MyProject.Forms.frmMain.Visible Then SyneTro.My.MyProject.Forms.frmMain.Close()
        Try
            DeleteSetting(sAppName)
        Catch ex As Exception
        End Try
        SaveSetting(sAppName, "Settings", "ProjectsPath", sProj)
        SaveSetting(sAppName, "Settings", "RequestToWorkingMode", "0")
        For i As Integer = 0 To arrSettings.Length - 2 Step 2
            SaveSetting(sAppName, "Settings", arrSettings(i), arrSettings(i + 1))
        Next
        Return RestartMainForm()
    End Function

    ''' <summary>
    ''' Starts the main form with the left panel in Pr1 (active) and the right one in Pr2, then
    ''' searches the references (Ctrl+U). Further settings follow as pairs of key and value.
    ''' </summary>
    Public Function StartAndSearch(ByVal sProj As String, ByVal ParamArray arrSettings() As String) As SyneTro.frmMain
        Dim frm As SyneTro.frmMain = StartMainForm(sProj, {"LastDirLeft", "/Pr1", "LastDirRight", "/Pr2", "LastActivePanelName", "lvL"}.Concat(arrSettings).ToArray)
        frm.mnuCmdFindRefs.PerformClick()
        Return frm
    End Function

    ''' <summary>Closes the main form, if one is open, and shows a new one.</summary>
    Public Function RestartMainForm() As SyneTro.frmMain
        If SyneTro.My.MyProject.Forms.frmMain IsNot Nothing AndAlso SyneTro.My.MyProject.Forms.frmMain.Visible Then SyneTro.My.MyProject.Forms.frmMain.Close()
        SyneTro.My.MyProject.Forms.frmMain = Nothing
        ' A new process of the program starts with these as the module sets them.
        SyneTro.modCommon.gbAppExit = False
        SyneTro.modCommon.gbModeReadOnly = False
        gDialogTexts.Clear()
        mTimerDialogs.Start()
        Dim frm As SyneTro.frmMain = SyneTro.My.MyProject.Forms.frmMain
        frm.Show()
        System.Windows.Forms.Application.DoEvents()
        Return frm
    End Function

    ''' <summary>The folder of the program's session logs.</summary>
    Public Function ZendeTecFolder() As String
        Return Path.Combine(SyneTro.My.MyProject.Application.Info.DirectoryPath, "ZendeTec")
    End Function

    ''' <summary>
    ''' Answers the next dialogs in turn: a DialogResult presses that button of a message box, a
    ''' String is typed into an input box (or a file dialog's name box) and confirmed. A dialog
    ''' with no answer left is cancelled.
    ''' </summary>
    Public Sub Answer(ByVal ParamArray arrAnswers() As Object)
        For Each oAnswer As Object In arrAnswers
            mQueueAnswers.Enqueue(oAnswer)
        Next
    End Sub

    Private Sub mTimerDialogs_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimerDialogs.Tick
        Dim frmDialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If frmDialog Is Nothing Then Return
        Dim oAnswer As Object = If(mQueueAnswers.Count > 0, mQueueAnswers.Dequeue, DialogResult.Cancel)
        Dim arrControls() As Control = AllControls(frmDialog).ToArray
        Dim oText As Reflection.FieldInfo = frmDialog.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        gDialogTexts.Add(If(oText IsNot Nothing, CStr(oText.GetValue(frmDialog)), String.Join(" ", arrControls.OfType(Of Label).Select(Function(l) l.Text))))
        Dim arrButtons() As String
        If TypeOf oAnswer Is String Then
            ' An input box has one text box; a file dialog's name box is its only editable combo box.
            arrControls.First(Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).Text = CStr(oAnswer)
            arrButtons = {"OK", "Open", "Save"}
        Else
            arrButtons = {CType(oAnswer, DialogResult).ToString, "Cancel", "OK"}
        End If
        For Each sButton As String In arrButtons
            Dim btn As Button = arrControls.OfType(Of Button).FirstOrDefault(Function(b) b.Visible AndAlso b.Text.Replace("&", "") = sButton)
            If btn IsNot Nothing Then
                btn.PerformClick()
                Return
            End If
        Next
        frmDialog.Close()
    End Sub

    ''' <summary>Selects the panel item whose file name is sName, as a click on it does.</summary>
    Public Sub SelectItem(ByVal lv As ListView, ByVal sName As String)
        lv.FindForm.Activate()
        lv.Focus()
        lv.SelectedItems.Clear()
        Dim lvi As ListViewItem = lv.Items.Cast(Of ListViewItem).First(Function(i) Path.GetFileName(i.Name.Replace("\", "/")) = sName)
        lvi.Selected = True
        lvi.Focused = True
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Scrolls a panel right to the end of its columns, as its horizontal scroll bar does (Mono's
    ''' ListView keeps that bar in h_scroll).
    ''' </summary>
    Public Sub ScrollSideways(ByVal lv As ListView)
        Dim sb As ScrollBar = CType(GetType(ListView).GetField("h_scroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lv), ScrollBar)
        sb.Value = sb.Maximum - sb.LargeChange + 1
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

End Module

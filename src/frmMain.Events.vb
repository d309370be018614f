' Handles the main form's menu, toolbar, checkbox, combo-box, button, splitter and key events for
' a two-panel file browser (lvL and lvR) with two lower lists (lvCons and lvRefs) that show the
' results of a reference search. Most settings handlers copy a menu item's or button's state into
' a form field, persist it with SaveSetting under the "Settings" section as "1" or "0", and reopen
' the Settings drop-down at the changed item; those that change which files are listed then call
' mnuCmdRefresh_Click to refill both panels. A search runs tsbFindRefs_Click → FindFilesAndRefs →
' FindReferences and shares mArrKoFiles, mArrObNa, mArrKoCons, mArrKoRefs and gConRef. It can be
' interrupted through gbUserStop, which tsbUserStop_Click sets. Many handlers return at once when
' MyBaseLoad() is True, and flags such as mbShowImageChecked, mbPreviewInCornerChecked and
' mbGoToFold mark changes made by code rather than by the user.
Imports System.IO
Imports System.Text

Partial Public Class frmMain
    Inherits Form


#Region "Events"

    ''' <summary>
    ''' Stores the flag and persists it immediately; the panels are not refilled here, unlike the
    ''' CAD-only and hidden-file handlers.
    ''' </summary>
    Private Sub mnuSettsShowCons_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSettsShowConsBySelFold.CheckedChanged
        mbShowConsBySelFold = mnuSettsShowConsBySelFold.Checked
        ' IIf returns Object, hence the CStr; a checked item is saved as "1" and an unchecked one
        ' as "0", the same encoding every setting in this file uses.
        SaveSetting(gsAppName, "Settings", SHOW_CONS_BY_SEL_FOLD, CStr(IIf(mbShowConsBySelFold, "1", "0")))
        ' Keeps the Settings drop-down open with the changed item selected; MenuShowDropDown skips
        ' this while the cursor is AppStarting or while a toolbar button is syncing its menu item.
        MenuShowDropDown(mnuSetts, mnuSettsShowConsBySelFold)
    End Sub

    Private Sub mnuSettsShowRefs_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSettsShowRefsBySelFold.CheckedChanged
        mbShowRefsBySelFold = mnuSettsShowRefsBySelFold.Checked
        SaveSetting(gsAppName, "Settings", SHOW_REFS_BY_SEL_FOLD, CStr(IIf(mbShowRefsBySelFold, "1", "0")))
        MenuShowDropDown(mnuSetts, mnuSettsShowRefsBySelFold)
    End Sub

    Private Sub mnuSettsShowOnlyCADFiles_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSettsShowOnlyCADFiles.CheckedChanged
        ' Returns before anything is saved when MyBaseLoad() is True, so the refresh at the end is
        ' skipped as well.
        If MyBaseLoad() Then Return
        mbShowOnlyCADFiles = mnuSettsShowOnlyCADFiles.Checked
        SaveSetting(gsAppName, "Settings", SHOW_ONLY_CAD_FILES, CStr(IIf(mbShowOnlyCADFiles, "1", "0")))
        MenuShowDropDown(mnuSetts, mnuSettsShowOnlyCADFiles)
        ' Changing the file filter needs both panels rebuilt; the refresh keeps each panel's
        ' selected rows by name.
        mnuCmdRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuSettsShowHiddenFiles_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSettsShowHiddenFiles.CheckedChanged
        ' Same guard as the CAD-only handler: nothing is saved or refreshed while MyBaseLoad() is
        ' True.
        If MyBaseLoad() Then Return
        mbShowHiddenFiles = mnuSettsShowHiddenFiles.Checked
        SaveSetting(gsAppName, "Settings", SHOW_HIDDEN_FILES, CStr(IIf(mbShowHiddenFiles, "1", "0")))
        MenuShowDropDown(mnuSetts, mnuSettsShowHiddenFiles)
        mnuCmdRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuSettsGoToNewFold_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSettsGoToNewFold.CheckedChanged
        mbGoToNewFold = mnuSettsGoToNewFold.Checked
        SaveSetting(gsAppName, "Settings", GO_TO_NEW_FOLD, CStr(IIf(mbGoToNewFold, "1", "0")))
        MenuShowDropDown(mnuSetts, mnuSettsGoToNewFold)
    End Sub

    ''' <summary>
    ''' Unlike its neighbours this handles Click rather than CheckedChanged, so the value saved is
    ''' whatever Checked holds when Click fires.
    ''' </summary>
    Private Sub mnuMessAboutBadFiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMessAboutBadFiles.Click
        gbMessAboutBadFiles = mnuMessAboutBadFiles.Checked
        SaveSetting(gsAppName, "Settings", MESS_ABOUT_BAD_FILES, CStr(IIf(gbMessAboutBadFiles, "1", "0")))
        MenuShowDropDown(mnuSetts, mnuMessAboutBadFiles)
    End Sub

    Private Sub mnuShowSearchReport_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mnuShowSearchReport.CheckedChanged
        mbShowSearchReport = mnuShowSearchReport.Checked
        SaveSetting(gsAppName, "Settings", SHOW_SEARCH_REPORT, CStr(IIf(mbShowSearchReport, "1", "0")))
        MenuShowDropDown(mnuSetts, mnuShowSearchReport)
    End Sub

    Private Sub mnuWriteOpenFileNames_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mnuWriteOpenFileNames.CheckedChanged
        gbWriteOpenFileNames = mnuWriteOpenFileNames.Checked
        SaveSetting(gsAppName, "Settings", WRITE_OPEN_FILE_NAMES, CStr(IIf(gbWriteOpenFileNames, "1", "0")))
        MenuShowDropDown(mnuSetts, mnuWriteOpenFileNames)
    End Sub

    Private Sub mnuSettsHide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSettsHide.Click
        mnuSetts.HideDropDown()
    End Sub

    Private Sub MenuShowDropDown(ByVal mnuMenu As ToolStripMenuItem, ByVal mnuMenuItem As ToolStripMenuItem)
        ' No drop-down is shown while the form's cursor is AppStarting, so setting changes made in
        ' that state do not pop the menu open.
        If Cursor = Cursors.AppStarting Then Return
        ' mbShowImageChecked and mbPreviewInCornerChecked are set only while a toolbar button
        ' copies its state to the matching menu item, so the Settings menu does not pop open for
        ' that programmatic change.
        If mbShowImageChecked Or mbPreviewInCornerChecked Then Return
        ' ShowDropDown opens the parent menu first so that Select can then highlight the item
        ' inside it.
        mnuMenu.ShowDropDown()
        mnuMenuItem.Select()
    End Sub

    ''' <summary>
    ''' Fills the SUB_DESI column of every row in both panels from GetDesignerFromFilesList, looked
    ''' up by the row's Name (its full path), or blanks the column when mbShowDesi is False.
    ''' </summary>
    Private Sub FillingDesigner()
        ' Same AppStarting guard as MenuShowDropDown.
        If Cursor = Cursors.AppStarting Then Return
        ' The wait cursor and Refresh are painted before the loop, because both panels are walked
        ' on the UI thread.
        Cursor = Cursors.WaitCursor
        Refresh()

        For Each lvi As ListViewItem In lvL.Items
            With lvi
                ' IIf evaluates both branches, so GetDesignerFromFilesList runs for every row even
                ' when mbShowDesi is False; its result is then discarded and the cell set to "".
                .SubItems(SUB_DESI).Text = CStr(IIf(mbShowDesi, GetDesignerFromFilesList(.Name), ""))
            End With
        Next

        For Each lvi As ListViewItem In lvR.Items
            With lvi
                .SubItems(SUB_DESI).Text = CStr(IIf(mbShowDesi, GetDesignerFromFilesList(.Name), ""))
            End With
        Next

        Cursor = Cursors.Default
        Refresh()
    End Sub

    ''' <summary>
    ''' Looks in the application folder for the manual named after the application and gsAppVer,
    ''' trying .doc, then .docx, then .pdf, and opens the first one found with its associated
    ''' program.
    ''' </summary>
    Private Sub mnuHelpManual_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpManual.Click

        Dim sbAppNameAndVer As New StringBuilder("Брагин Коммандер 3")
        sbAppNameAndVer.Append(" ").Append(gsAppVer)

        Dim sDocFileName As String = Path.Combine(gsAppDir, sbAppNameAndVer.ToString & ".doc")
        Dim sDocxFileName As String = Path.Combine(gsAppDir, sbAppNameAndVer.ToString & ".docx")
        Dim sPdfFileName As String = Path.Combine(gsAppDir, sbAppNameAndVer.ToString & ".pdf")

        Try
            If FileExists(sDocFileName, False) Then
                ' IndexOf > 0 means a space somewhere after the first character; the base name
                ' built above contains spaces, so this test is always true here and the path is
                ' always wrapped in quotes.
                If sDocFileName.IndexOf(" ") > 0 Then
                    sDocFileName = """" & sDocFileName & """"
                End If
                Process.Start(sDocFileName)

            ElseIf FileExists(sDocxFileName, False) Then
                If sDocxFileName.IndexOf(" ") > 0 Then
                    sDocxFileName = """" & sDocxFileName & """"
                End If
                Process.Start(sDocxFileName)

            ElseIf FileExists(sPdfFileName, False) Then
                If sPdfFileName.IndexOf(" ") > 0 Then
                    sPdfFileName = """" & sPdfFileName & """"
                End If
                Process.Start(sPdfFileName)
            Else
                ' Reached only when none of the three files exists; a failure to start the viewer
                ' shows the different message in the Catch below.
                MsgExcl("Руководство пользователя не найдено", MessageBoxButtons.OK)
            End If
        Catch EX As Exception
            MsgExcl("Руководство пользователя не доступно", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpAbout.Click

        Dim sAbout As String = "Брагин Коммандер 3"
        ' The version is the assembly's file version from My.Application.Info, not gsAppVer.
        sAbout &= ControlChars.NewLine & String.Format("Версия файла {0}", My.Application.Info.Version.ToString)
        sAbout &= ControlChars.NewLine & My.Application.Info.Copyright
        MessageBox.Show(sAbout, "О программе", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub tsbReplaceCheck_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbReplaceCheck.Click
        ' The toolbar button only forwards to the menu handler, with no sender or arguments.
        mnuCmdReplaceCheck_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' One handler serves both toolbar buttons and both menu items; the KO variants differ only in
    ''' the second argument passed to FindFilesAndRefs.
    ''' </summary>
    Private Sub tsbFindRefs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbFindRefs.Click, tsbFindRefsKO.Click, mnuCmdFindRefs.Click, mnuCmdFindRefsKO.Click
        If MyBaseLoad() Then Return

        ' The stop button is shown and DoEvents pumps messages so it is painted before the long
        ' search starts; its click only sets gbUserStop.
        tsbUserStop.Visible = True
        Refresh()
        Application.DoEvents()

        ' Сохраняем то, что может быть очищено поисковиком. Например, если стоит галочка использовать маску
        Dim sArrKoFiles As String() = mArrKoFiles
        Dim sArrObNa As String() = mArrObNa
        Dim sArrKoCons As String() = mArrKoCons
        Dim sArrKoRefs As String() = mArrKoRefs
        ' Only references are saved, so the restore below puts back whatever arrays these
        ' variables pointed to before the search started.
        Dim sConRef As String(,) = gConRef

        ' The second argument is True only when the click came from tsbFindRefsKO or mnuCmdFindRefsKO.
        FindFilesAndRefs(True, (sender Is tsbFindRefsKO Or sender Is mnuCmdFindRefsKO))

        ' After a stop the lists show the stop message and the previous search's arrays are put
        ' back, so earlier results stay usable.
        If gbUserStop Then
            MsgExcl(STOPED_BY_USER, MessageBoxButtons.OK)
            ConsRefsClear(STOPED_BY_USER, STOPED_BY_USER)
            ' Восстановление очищенных данных
            mArrKoFiles = sArrKoFiles
            mArrObNa = sArrObNa
            mArrKoCons = sArrKoCons
            mArrKoRefs = sArrKoRefs
            gConRef = sConRef
        End If
        ' Hiding the button and clearing gbUserStop happen whether or not the search was stopped,
        ' so the next search starts unstopped.
        tsbUserStop.Visible = False
        gbUserStop = False
    End Sub

    ''' <summary>
    ''' Gathers the projects folder's KOMPAS-3D files into mArrKoFiles (when bFindFiles) and
    ''' searches them for references; bKO opens every file through KOMPAS-3D, ignoring the cache.
    ''' </summary>
    Private Sub FindFilesAndRefs(ByVal bFindFiles As Boolean, ByVal bKO As Boolean)
        Dim sbNoAccessFiles As New StringBuilder
        Dim sSearchResult As String = ""

        Cursor = Cursors.WaitCursor
        ' Both lists show the search text while files are collected.
        ConsRefsClear(SEARCH_FILES_KO, SEARCH_FILES_KO)

        ' When bFindFiles is False the previous mArrKoFiles is searched again without collecting
        ' files.
        If bFindFiles Then
            Dim arrFiles() As String = TeldenexFilesList()
            ' If TeldenexFilesList gives nothing, the projects folder is scanned with
            ' DirectoryGetFiles; otherwise its list is filtered by folder and mask. With
            ' gsProjectsPath "D:\Proj", "D:\Proj\a.m3d" is kept if it matches the mask, but
            ' "D:\Proj2\b.m3d" is dropped because of the appended backslash.
            If ArrayIsEmpty(arrFiles) Then
                MainStatus(SEARCH_FILES_KO)
                arrFiles = DirectoryGetFiles(gsProjectsPath)
            Else
                ' The list holds every file, so only the projects folder's KOMPAS-3D files are kept.
                arrFiles = Array.FindAll(arrFiles, Function(f) f.StartsWith(gsProjectsPath & "\", IGNORE_CASE) _
                                                             AndAlso f Like MASK_FFN_MODEL_GRAPHIC)
            End If
            MainStatus("")
            ' The form looks files up with BinarySearch, so the order must ignore case.
            If Not ArrayIsEmpty(arrFiles) Then Array.Sort(arrFiles, StringComparer.CurrentCultureIgnoreCase)
            mArrKoFiles = arrFiles
        End If

        ' Reached both when nothing was found and when bFindFiles is False with no earlier list;
        ' both lists get their not-searched text and the search stops.
        If ArrayIsEmpty(mArrKoFiles) Then
            Cursor = Cursors.Default
            ConsRefsClear(CONS_NOT_SEARCHING, REFS_NOT_SEARCHING)
            MsgExcl(FILES_NOT_FOUND)
            Exit Sub
        End If

        ' Row 0 of each list shows the count, e.g. FOUND_FILES_KO followed by 125; the four rows
        ' added next become rows 1 and 2 of each list.
        ConsRefsClear(FOUND_FILES_KO & mArrKoFiles.Length, FOUND_FILES_KO & mArrKoFiles.Length)
        ' FindReferences writes its progress and time into rows 1 and 2 of both lists.
        Dim oUsingItem As ListViewItem = lvCons.Items.Add("")
        Dim oUsingItemSearchTime As ListViewItem = lvCons.Items.Add("")
        Dim oRefsItem As ListViewItem = lvRefs.Items.Add("")
        Dim oRefsItemSearchTime As ListViewItem = lvRefs.Items.Add("")

        ' sbNoAccessFiles collects the files that gave no data, reported at the end if the report
        ' option is on; sSearchResult is shown in the status bar afterwards.
        FindReferences(mArrKoFiles, mArrObNa, mArrKoCons, mArrKoRefs,
                       oUsingItem, oUsingItemSearchTime, oRefsItem, oRefsItemSearchTime,
                       sbNoAccessFiles, sSearchResult, bKO)

        Cursor = Cursors.Default
        ' A stopped search leaves its percentage in the caption.
        Text = AppTitle()
        ' A stopped search leaves the lists and the arrays to the caller.
        If UserStop() Then Exit Sub

        ' Set only after a search that was not stopped.
        mbFindWasExec = True
        ' The panels' columns of use follow the new search.
        mnuCmdRefresh_Click(Nothing, Nothing)
        ' The status bar gets the search summary before the lists are filled from the new arrays.
        MainStatus(sSearchResult)
        FillingListViewConsAndRefs()
        ' Menu items that act on files are re-enabled according to the active panel.
        FileSubMenusEnabled(ActivePanel())

        ' The report appears only when the option is on and at least one file gave no data.
        If mbShowSearchReport AndAlso sbNoAccessFiles.Length > 0 Then
            MsgExcl(NOT_DATA_FROM_FILES & sbNoAccessFiles.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Empties both lists, restores their headers and shows one line of text in each.
    ''' </summary>
    Private Sub ConsRefsClear(ByVal sCons As String, ByVal sRefs As String)
        ' Column 0's Tag holds its original header, so any header text set elsewhere is reset
        ' here.
        With lvCons
            .Columns(0).Text = CType(.Columns(0).Tag, String)
            .Items.Clear()
            ' The added item becomes row 0; FindFilesAndRefs appends its progress rows after it.
            .Items.Add(sCons)
        End With
        With lvRefs
            .Columns(0).Text = CType(.Columns(0).Tag, String)
            .Items.Clear()
            .Items.Add(sRefs)
        End With
    End Sub

    Private Sub tsbUserStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbUserStop.Click
        ' Only sets the flag; the running search and tsbFindRefs_Click read it.
        gbUserStop = True
    End Sub

    Private Sub tsbFindFiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbFindFiles.Click
        If MyBaseLoad() Then Return
        ' Passes the menu item as sender so the menu handler runs as if the menu had been clicked.
        mnuCmdFindFiles_Click(mnuCmdFindFiles, Nothing)
    End Sub

    Private Sub tsbShowAllFiles_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tsbShowAllFiles.CheckedChanged
        If MyBaseLoad() Then Return
        ' Returns while mbPanelGotFocus is set, so a button state change made at that moment is
        ' neither saved nor refreshed.
        If mbPanelGotFocus Then Return

        ' The button state is kept per panel: whichever panel ActivePanel returns gets its own
        ' flag and setting key. If neither matches, nothing is saved, but the refresh still runs.
        Select Case True
            Case lvL Is ActivePanel(Nothing)
                mbShowAllFilesL = tsbShowAllFiles.Checked
                SaveSetting(gsAppName, "Settings", SHOW_ALL_FILES_L, CStr(IIf(mbShowAllFilesL, "1", "0")))

            Case lvR Is ActivePanel(Nothing)
                mbShowAllFilesR = tsbShowAllFiles.Checked
                SaveSetting(gsAppName, "Settings", SHOW_ALL_FILES_R, CStr(IIf(mbShowAllFilesR, "1", "0")))
        End Select

        mnuCmdRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub tsbShowImage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbShowImage.CheckedChanged
        ' The flag is raised only around the assignment to the menu item, so its CheckedChanged
        ' sees the change as coming from the button.
        mbShowImageChecked = True
        mnuSettsShowImage.Checked = tsbShowImage.Checked
        mbShowImageChecked = False
    End Sub

    Private Sub tsbPreviewInCorner_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPreviewInCorner.CheckedChanged
        ' Same pattern as tsbShowImage: the flag is true only while the menu item takes the
        ' button's state.
        mbPreviewInCornerChecked = True
        mnuSettsShowImageInCorner.Checked = tsbPreviewInCorner.Checked
        mbPreviewInCornerChecked = False
    End Sub

    ''' <summary>
    ''' The button's ForeColor is its on/off state: CONTROL_TEXT means the column is shown,
    ''' CONTROL_DARK means hidden. Each click flips it, and any other colour, such as an initial
    ''' default, becomes CONTROL_DARK.
    ''' </summary>
    Private Sub tsbShowColumns_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbType.Click, tsbSize.Click, tsbDate.Click, tsbAttr.Click, tsbOpen.Click, tsbObNa.Click, tsbDesi.Click
        If MyBaseLoad() Then Return

        Dim tsbBtn As ToolStripButton = DirectCast(sender, ToolStripButton)
        Dim bColorIsText As Boolean
        If tsbBtn.ForeColor = Color.FromName(CONTROL_DARK) Then
            tsbBtn.ForeColor = Color.FromName(CONTROL_TEXT)
        Else
            tsbBtn.ForeColor = Color.FromName(CONTROL_DARK)
        End If
        bColorIsText = (tsbBtn.ForeColor = Color.FromName(CONTROL_TEXT))
        ' The button's Tag holds the setting key under which its state is saved.
        SaveSetting(gsAppName, "Settings", CStr(tsbBtn.Tag), CStr(IIf(bColorIsText, "1", "0")))

        Select Case True
            Case sender Is tsbType
                mbShowType = bColorIsText
            Case sender Is tsbSize
                mbShowSize = bColorIsText
            Case sender Is tsbDate
                mbShowDate = bColorIsText
            Case sender Is tsbAttr
                mbShowReadOnly = bColorIsText
            Case sender Is tsbObNa
                mbShowObNa = bColorIsText
            Case sender Is tsbOpen
                mbShowOpener = bColorIsText
            Case sender Is tsbDesi
                mbShowDesi = bColorIsText
                ' Only the designer column needs its cells filled when switched; the other columns
                ' are just shown or hidden by ColumnsVisibility.
                FillingDesigner()
        End Select

        ColumnsVisibility()
    End Sub

    Private Sub tsbEmptyDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbEmptyDel.Click
        mnuCmdEmptyDel_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuCmdEmptyDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCmdEmptyDel.Click
        ' Empty folders are searched, listed and deleted after the confirmation question inside
        ' DeleteEmptyDirs; the panels are refreshed afterwards to drop removed folders.
        DeleteEmptyDirs(SEARCH_EMPTY_DIRS_PPP, PATTERN_EMPTY, MASK_PATH_ALL, FOUND_EMPTY_DIRS, NOT_FOUND_EMPTY_DIRS, DELETED_EMPTY_DIRS, EMPTY_DIRS_DELETE_QUESTION)
        mnuCmdRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuCmdHiddenDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCmdHiddenDel.Click
        ' Searches the whole projects folder for hidden files and deletes them; the panels are
        ' refreshed afterwards.
        DeleteFiles(gsProjectsPath, SEARCH_HIDDEN_PPP, PATTERN_HIDDEN, MASK_PATH_HIDDEN, NOT_FOUND_HIDDEN, DELETED_HIDDEN, OBJ_HIDDEN)
        mnuCmdRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuCmdBackupAllDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCmdBackupAllDel.Click
        ' Same as the hidden-file delete but for backup files under the whole projects folder; the
        ' current-folder variant below starts from the active panel's folder instead.
        DeleteFiles(gsProjectsPath, SEARCH_BACKUP_PPP, PATTERN_BACKUP, MASK_PATH_BACKUP, NOT_FOUND_BACKUP, DELETED_BACKUP, OBJ_BACKUP)
        mnuCmdRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuCmdBackupCurDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCmdBackupCurDel.Click
        ' The first row of the active panel names the folder it shows; its subfolders are searched too.
        DeleteFiles(ActivePanel(Nothing).Items(0).Name, SEARCH_BACKUP_PPP, PATTERN_BACKUP, MASK_PATH_BACKUP, NOT_FOUND_BACKUP, DELETED_BACKUP, OBJ_BACKUP)
        mnuCmdRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuCmdFindFiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCmdFindFiles.Click
        ' FoundFiles looks through the files of the last search only; the first file found is shown.
        If ArrayIsEmpty(mArrKoFiles) Then MsgExcl(REFS_NOT_SEARCHING) : Return
        Dim sMask As String = InputBox(INPUT_FIND_MASK, "Брагин Коммандер 3 " & gsAppVer, "").Trim
        ' InputBox returns "" on Cancel, so both Cancel and a blank mask end here.
        If sMask.Length = 0 Then Return
        Dim sArrFound As String() = FoundFiles(sMask)
        ' FoundFiles returns Nothing when no file matches; otherwise only the first element is
        ' used.
        If sArrFound Is Nothing Then MsgExcl(FILES_BY_MASK_NOT_FOUND & sMask) : Return
        GoToFile(sArrFound(0))
    End Sub

    Private Sub mnuCmdRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCmdRefresh.Click
        ' FillingPanelLR keeps only the active panel's focused row, so the rows selected in both
        ' panels are kept by name and selected again; the active panel is counted last, so the
        ' path shown is its own.
        Dim sArrSelL As String() = (From lvi As ListViewItem In lvL.SelectedItems Select lvi.Name).ToArray
        Dim sArrSelR As String() = (From lvi As ListViewItem In lvR.SelectedItems Select lvi.Name).ToArray
        FillingPanelsLR("", lvL, "", lvR)
        ' mbSelectFiles is True only while the saved selection is reapplied to the refilled rows.
        mbSelectFiles = True
        ' Enumerable.Contains on a String array compares names with default string equality, so a
        ' name differing only in case is not reselected.
        For Each lvi As ListViewItem In lvL.Items : lvi.Selected = sArrSelL.Contains(lvi.Name) : Next
        For Each lvi As ListViewItem In lvR.Items : lvi.Selected = sArrSelR.Contains(lvi.Name) : Next
        mbSelectFiles = False
        If lvL Is ActivePanel(Nothing) Then FoldsFilesCount(lvR) : FoldsFilesCount(lvL) Else FoldsFilesCount(lvL) : FoldsFilesCount(lvR)
    End Sub

    Private Sub tsbHiddenDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbHiddenDel.Click
        mnuCmdHiddenDel_Click(Nothing, Nothing)
    End Sub

    Private Sub tsbBackupAllDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbBackupAllDel.Click
        mnuCmdBackupAllDel_Click(Nothing, Nothing)
    End Sub

    Private Sub tsbBackupCurDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbBackupCurDel.Click
        mnuCmdBackupCurDel_Click(Nothing, Nothing)
    End Sub


    Private Sub SplitContainerPanels_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainerPanels.SplitterMoved
        ' With mbSplitFiftyFifty set, every move snaps the splitter back to the middle: a width of
        ' 1000 and SplitterWidth 4 give CInt(500 - 4) = 496.
        If mbSplitFiftyFifty Then
            With SplitContainerPanels
                .SplitterDistance = CInt(.Width * 0.5 - .SplitterWidth)
            End With
        End If
        If MyBaseLoad() Then Return
        ' The window layout is saved after every move, except while MyBaseLoad() is True.
        SaveSetting(gsAppName, "Settings", WINDOW_LOC_SIZE, MainWinLocSize)
    End Sub

    Private Sub SplitContainerPanels_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainerPanels.MouseDoubleClick
        With SplitContainerPanels
            ' Double-clicking centres the splitter with the same formula, whatever
            ' mbSplitFiftyFifty says.
            .SplitterDistance = CInt(.Width * 0.5 - .SplitterWidth)
        End With
    End Sub

#End Region


#Region "Panels Work"

    ''' <summary>
    ''' Returns the opposite file panel, or Nothing for lvCons, lvRefs or any other list.
    ''' </summary>
    Private Function PanelOther(ByVal lvPanel As ListView) As ListView
        Select Case True
            Case lvPanel Is lvR : Return lvL
            Case lvPanel Is lvL : Return lvR
            Case Else : Return Nothing
        End Select
    End Function

    Private Function GetFocusedListView() As ListView
        ' The lists are tested in this order and the first focused one is returned.
        Select Case True
            Case lvL.Focused : Return lvL
            Case lvR.Focused : Return lvR
            Case lvCons.Focused : Return lvCons
            Case lvRefs.Focused : Return lvRefs
            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Resets every output, then reports the focused list, its other panel (only for lvL and lvR),
    ''' the selected row's text and its Name; returns True whenever one of the four lists has focus.
    ''' </summary>
    Private Function ListViewFocused(ByRef lvFocused As ListView, _
        ByRef sSelectedItemText As String, _
        Optional ByRef lvOther As ListView = Nothing, _
        Optional ByRef ffnSelected As String = "" _
        ) As Boolean

        lvFocused = Nothing
        lvOther = Nothing
        sSelectedItemText = ""
        ffnSelected = ""

        If lvL.Focused Then
            lvFocused = lvL : lvOther = lvR
        ElseIf lvR.Focused Then
            lvFocused = lvR : lvOther = lvL
        ElseIf lvCons.Focused Then
            lvFocused = lvCons
        ElseIf lvRefs.Focused Then
            lvFocused = lvRefs
        End If

        'Находим путь выделенного предмета
        If lvFocused IsNot Nothing Then
            ' SelectedItems(0) throws when nothing is selected; the exception is swallowed, the
            ' outputs stay "", and True is still returned.
            Try
                If lvFocused.SelectedItems IsNot Nothing Then
                    With lvFocused.SelectedItems(0)
                        ' Row 0 stands for the folder the list shows, so its text is not returned,
                        ' though its Name still goes to ffnSelected.
                        If .Index > 0 Then
                            sSelectedItemText = .Text
                        End If
                        ffnSelected = .Name
                    End With
                End If
            Catch EX As Exception
            End Try
            Return True
        Else
            ' Nothing in a Boolean function becomes False, which is what callers test with Not.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Asks for a folder name, offering the selected row's text, and creates it inside the folder
    ''' shown by the focused list, named by that list's row 0.
    ''' </summary>
    Private Function MakeDirectory() As Boolean
        Dim lvFocused As ListView = Nothing
        Dim sSelectedItemText As String = ""
        ' Nothing converts to False; the method stops when no list has focus.
        If Not ListViewFocused(lvFocused, sSelectedItemText) Then Return Nothing

        Dim sInput As String = InputEntryName(INPUT_MAKE_DIR, sSelectedItemText)
        'Если нажали Отмена
        If sInput.Length = 0 Then Exit Function

        ' Row 0's Name is the folder the focused list shows, which becomes the parent of the new
        ' folder.
        Dim sPath As String = lvFocused.Items(0).Name
        ' Полное наименование создаваемой папки
        sInput = My.Computer.FileSystem.CombinePath(sPath, sInput)

        'Если такой путь уже есть, то ...
        If DirectoryExists(sInput, True) Then Return False

        Try
            Directory.CreateDirectory(sInput)
            FileLogAppend("Создание папки  " & sInput)

            ' Both panels show the same folder (compared ignoring case), so the other panel must
            ' also show the new folder without losing its scroll position or selection.
            If lvL.Items(0).Name.Equals(lvR.Items(0).Name, StringComparison.CurrentCultureIgnoreCase) Then
                'Если одна папка
                With PanelOther(lvFocused)
                    ' Remembers the other panel's scroll position and selected or focused item so
                    ' the refill does not move the view. Mono gives no top item while the list
                    ' is scrolled sideways: then there is no top row to keep (-1).
                    Dim iTopIndex As Integer = If(.TopItem Is Nothing, -1, .TopItem.Index)
                    Dim sSelectedName As String = ""
                    If .SelectedItems.Count > 0 Then
                        sSelectedName = .SelectedItems(0).Name
                    ElseIf .FocusedItem IsNot Nothing Then
                        sSelectedName = .FocusedItem.Name
                    End If

                    ' With mbGoToNewFold only the other panel is refilled here, because the
                    ' focused one moves into the new folder below; otherwise both panels are
                    ' refilled on the same path.
                    If mbGoToNewFold Then
                        FillingPanelsLR(sPath, PanelOther(lvFocused), "", Nothing)
                    Else
                        'Обновляем
                        FillingPanelsLR(sPath, lvL, sPath, lvR)
                    End If

                    ' Scrolling to the last row first and then to the saved row puts the saved row
                    ' back at the top of the view instead of merely somewhere visible.
                    If iTopIndex >= 0 Then
                        With .Items
                            .Item(.Count - 1).EnsureVisible()
                            .Item(iTopIndex).EnsureVisible()
                        End With
                    End If
                    ' Items(key) finds the row by Name, so the selection is restored by path, not
                    ' by index.
                    If sSelectedName.Length > 0 Then
                        .Items(sSelectedName).Focused = True
                        .Items(sSelectedName).Selected = True
                    End If
                End With
            Else
                'Обновляем
                If mbGoToNewFold = False Then FillingPanelsLR(sPath, lvFocused, "", Nothing)
            End If

            'переходим в новую папку
            If mbGoToNewFold Then
                ' Moves the focused list into the new folder.
                GoToDirectory(lvFocused, sInput, True, False)
            Else
                ' The old selection is cleared so only the new folder's row ends up selected.
                For Each lvi As ListViewItem In lvFocused.SelectedItems
                    lvi.Selected = False
                Next
                ListViewSelect(lvFocused, sInput)
            End If
        Catch EX As Exception
            ' Any failure creating the folder or refilling the panels is reported with the method
            ' name; nothing is retried.
            MsgExce("MakeDirectory", EX)
        End Try
    End Function

    Private Sub lvConsRefs_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvCons.MouseDoubleClick, lvRefs.MouseDoubleClick
        ' The file is opened only when FileSubMenusEnabled reports the clicked list's row as a
        ' file that can be opened.
        If FileSubMenusEnabled(DirectCast(sender, ListView)) Then mnuFileOpen_Click(mnuFileOpen, Nothing)
    End Sub

    Private Sub lvConsRefs_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvCons.MouseDown, lvRefs.MouseDown
        ' Menu enablement follows the row under the mouse on every press, before selection
        ' changes.
        FileSubMenusEnabled(DirectCast(sender, ListView))
    End Sub

    Private Sub lvConsRefs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvCons.SelectedIndexChanged, lvRefs.SelectedIndexChanged
        ' Выделение должно быть только в тек. строке,
        ' но в сересельном случае лишние строки надо принудительно отменять выделение.
        Dim lvx As ListView = DirectCast(sender, ListView)
        ' During a replace check or a reference replace every row is deselected; otherwise
        ' ListViewItemSelect decides which row stays selected.
        If mbReplaceCheck Or mbReplacesReference Then
            For Each lvi As ListViewItem In lvx.Items
                lvi.Selected = False
            Next
        Else
            ListViewItemSelect(lvx)
        End If
    End Sub

#End Region


#Region "GroupBoxes"

    Private Sub CheckBoxesConsRefsEnabled(ByVal bEnabled As Boolean)
        ' Enables or disables both checkbox groups together.
        CheckBoxesConsEnabled(bEnabled)
        CheckBoxesRefsEnabled(bEnabled)
    End Sub

    Private Sub CheckBoxesConsEnabled(ByVal bEnabled As Boolean)
        chkConsWithFileName.Enabled = bEnabled
        chkAllCons.Enabled = bEnabled
        chkShowA3d.Enabled = bEnabled
        chkShowA3dNoKO.Enabled = bEnabled
        chkShowM3dNoKO.Enabled = bEnabled
        chkShowM3dM3d.Enabled = bEnabled
        chkShowM3dA3d.Enabled = bEnabled
        chkShowCdw.Enabled = bEnabled
    End Sub

    Private Sub CheckBoxesRefsEnabled(ByVal bEnabled As Boolean)
        chkAllRefs.Enabled = bEnabled
        chkFilesModelsFromTop.Enabled = bEnabled
        chkFilesOther.Enabled = bEnabled
        chkExistingRefs.Enabled = bEnabled
        chkExistingContext.Enabled = bEnabled
        chkMissingRefs.Enabled = bEnabled
        chkMissingContext.Enabled = bEnabled
    End Sub

    Private Sub chkConsWithFileName_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkConsWithFileName.CheckedChanged
        Dim chk As CheckBox = DirectCast(sender, CheckBox)
        If MyBaseLoad() Then Return
        ' Only lvCons is refilled; lvRefs does not depend on this option.
        FillingListViewConsOrRefs2(lvCons)
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAllCons.CheckedChanged, chkAllRefs.CheckedChanged, chkOnlyInThis.CheckedChanged
        If MyBaseLoad() Then Return
        Select Case True
            ' chkOnlyInThis also affects the containers list, so it refills lvCons like
            ' chkAllCons.
            Case sender Is chkAllCons Or sender Is chkOnlyInThis : FillingListViewConsOrRefs2(lvCons)
            Case sender Is chkAllRefs : FillingListViewConsOrRefs2(lvRefs)
        End Select
    End Sub

    Private Sub chkShowContainers_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkShowA3d.CheckedChanged, chkShowA3dNoKO.CheckedChanged, chkShowM3dNoKO.CheckedChanged, chkShowM3dM3d.CheckedChanged, chkShowM3dA3d.CheckedChanged, chkShowCdw.CheckedChanged, chkShowCdwNoKO.CheckedChanged, chkShowFrw.CheckedChanged, chkShowFrwNoKO.CheckedChanged
        ' Nothing happens until the form is visible; the image is swapped even while mbLoad is
        ' True, but the list refill is skipped then.
        If Not Me.Visible Then Return
        Dim chk As CheckBox = DirectCast(sender, CheckBox)
        ' The image key is the name after its first seven characters, lowered: "chkShowA3d" gives
        ' "a3d" and "chkShowM3dNoKO" gives "m3dnoko"; an unchecked box uses the same key with the
        ' NO_ prefix.
        Dim sImageKey As String = chk.Name.Substring(7).ToLower()
        If chk.Checked Then
            chk.Image = ilConsRefs.Images(sImageKey)
        Else
            chk.Image = ilConsRefs.Images(NO_ & sImageKey)
        End If
        If mbLoad Then Return
        FillingListViewConsOrRefs2(lvCons)
    End Sub

    Private Sub chkRefs_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkExistingRefs.CheckedChanged, chkMissingRefs.CheckedChanged, chkFilesModelsFromTop.CheckedChanged, chkFilesOther.CheckedChanged, chkFilesModelsFromSub.CheckedChanged, chkFilesLibs.CheckedChanged, chkExistingContext.CheckedChanged, chkMissingContext.CheckedChanged
        If MyBaseLoad() Then Return
        ' Every reference filter refills only lvRefs.
        FillingListViewConsOrRefs2(lvRefs)
    End Sub

#End Region


#Region "Filter & ComboBoxes"

    Private Sub lvL_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles lvL.GotFocus
        ' The label colours mark lvL as the active panel.
        lblL.BackColor = Color.FromName(COLOR_LABEL_ACTIVE)
        lblR.BackColor = Color.FromName(COLOR_LABEL_INACTIVE)

        If lvL.FocusedItem IsNot Nothing Then
            ' The focused row's text goes back to the normal window colour when the panel takes
            ' focus.
            lvL.FocusedItem.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
        End If

        ' If lvL already shows its selection and lvR hides its own, lvL was already active, so
        ' PanelGotFocus is not run again.
        If lvR.HideSelection And Not lvL.HideSelection Then Exit Sub
        lvR.HideSelection = True
        lvL.HideSelection = False

        ' During a move or rename the selection display is switched but PanelGotFocus is not
        ' called.
        If mbMoveRename Then Exit Sub
        PanelGotFocus(lvL)
    End Sub

    Private Sub lvL_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles lvL.LostFocus
        ' The panel's label is passed so PanelLostFocus can update it.
        PanelLostFocus(lvL, lblL)
    End Sub

    Private Sub lvR_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles lvR.GotFocus
        lblR.BackColor = Color.FromName(COLOR_LABEL_ACTIVE)
        lblL.BackColor = Color.FromName(COLOR_LABEL_INACTIVE)

        If lvR.FocusedItem IsNot Nothing Then
            lvR.FocusedItem.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
        End If

        ' Mirror of lvL_GotFocus: stops if lvR was already the active panel.
        If lvL.HideSelection And Not lvR.HideSelection Then Exit Sub
        lvL.HideSelection = True
        lvR.HideSelection = False

        If mbMoveRename Then Exit Sub
        PanelGotFocus(lvR)
    End Sub

    Private Sub lvR_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles lvR.LostFocus
        PanelLostFocus(lvR, lblR)
    End Sub

    Private Sub cbPj_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbPjL.SelectedIndexChanged, cbPjR.SelectedIndexChanged
        'Нечего расходывать, если была программная смена
        If mbGoToFold Then Return
        If mbSelectProject Then Return
        If MyBaseLoad() Then Return

        Dim cbPj As ComboBox = DirectCast(sender, ComboBox)
        Dim iSelectedIndex As Integer = cbPj.SelectedIndex
        Dim lvPanel As ListView = GetPanel(sender, cbPjL, cbPjR)

        Dim sPath As String = gsProjectsPath
        ' Index 0 is the projects folder itself; index n maps to mArrProjectPaths(n - 1), so index
        ' 3 reads mArrProjectPaths(2), and an empty entry falls back to the projects folder.
        If iSelectedIndex > 0 Then
            iSelectedIndex -= 1

            If mArrProjectPaths(iSelectedIndex).Length > 0 Then
                sPath = mArrProjectPaths(iSelectedIndex)
            End If
        End If

        ' Only the panel that owns this combo box is refilled, then the row for sPath is selected.
        FillingPanelsLR(sPath, lvPanel, "", Nothing)
        ListViewSelect(lvPanel, sPath)
        Cursor = Cursors.Default
        Refresh()
    End Sub

#End Region


#Region "Buttons"

    Private Sub btnAsOther_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAsR.Click, btnAsL.Click
        ' btnAsR makes lvL show lvR's folder, and btnAsL makes lvR show lvL's; row 0's Name is the
        ' folder path.
        Select Case True
            Case sender Is btnAsR
                FillingPanelsLR(lvR.Items(0).Name, lvL, "", Nothing)
            Case sender Is btnAsL
                FillingPanelsLR(lvL.Items(0).Name, lvR, "", Nothing)
        End Select
    End Sub

    Private Sub btnTopDir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTopDirL.Click, btnTopDirR.Click
        Dim cbPj As ComboBox = Nothing
        Select Case True
            Case sender Is btnTopDirL : cbPj = cbPjL
            Case sender Is btnTopDirR : cbPj = cbPjR
        End Select
        ' Returns when the combo box has no entries.
        If cbPj.Items.Count = 0 Then Exit Sub

        ' Setting SelectedIndex to its current value raises no SelectedIndexChanged, so the
        ' handler is called directly when the index is already 0.
        If cbPj.SelectedIndex = 0 Then
            cbPj_SelectedIndexChanged(cbPj, Nothing)
        Else
            cbPj.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnUpDir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpDirL.Click, btnUpDirR.Click
        Dim lvPanel As ListView = GetPanel(sender, btnUpDirL, btnUpDirR)
        ' Row 0 is focused before GoToDirectory is called with an empty path, the same call the
        ' Enter and double-click handlers make for their focused row.
        With lvPanel
            .Items(0).EnsureVisible()
            .Items(0).Focused = True
            GoToDirectory(lvPanel, "", True, False)
        End With
    End Sub

    Private Sub btnShowFocusedItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowFocusedItemL.Click, btnShowFocusedItemR.Click
        Dim lvPanel As ListView = GetPanel(sender, btnShowFocusedItemL, btnShowFocusedItemR)
        ' With no focused row, row 0 is focused so EnsureVisible always has a target.
        If lvPanel.FocusedItem Is Nothing Then lvPanel.Items(0).Focused = True
        lvPanel.FocusedItem.EnsureVisible()
        ' Focus moves only to the active panel, so the button does not switch panels.
        If lvPanel Is ActivePanel(Nothing) Then lvPanel.Select()
    End Sub

#End Region


#Region "Overwrited base events"

    Private Sub lv_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles lvL.KeyPress, lvR.KeyPress
        ' Enter runs the focused file, or enters it when FileExists says it is not a file.
        If e.KeyChar = ControlChars.Cr Then
            ' sender is declared as Object, so FocusedItem is reached by late binding.
            If sender.FocusedItem Is Nothing Then Return
            'Если файл не найден, значит это папка, переходим в неё
            Dim sFile As String = sender.FocusedItem.Name
            If FileExists(sFile, False) Then
                ProcessStart(sFile)
            Else
                GoToDirectory(DirectCast(sender, ListView), "", True, False)
            End If
        End If
    End Sub

    Private Sub lv_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lvL.KeyUp, lvR.KeyUp
        If e.KeyCode = Keys.Delete Then
            ' Delete acts only when the Delete menu item is enabled, so the key follows the same
            ' rules as the menu.
            If mnuFileDelete.Enabled Then mnuFileDelete_Click(mnuFileDelete, Nothing)

        ElseIf e.KeyCode = Keys.Back Then
            ' Backspace calls GoToDirectory with its fourth argument True, where Enter and
            ' double-click pass False.
            GoToDirectory(DirectCast(sender, ListView), "", True, True)
        End If
    End Sub

    Private Sub lvPanel_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvL.MouseDoubleClick, lvR.MouseDoubleClick
        'Если файл не найден, значит это папка, переходим в неё
        Dim sFile As String = sender.FocusedItem.Name
        If FileExists(sFile, False) Then
            ProcessStart(sFile)
        Else
            GoToDirectory(DirectCast(sender, ListView), "", True, False)
        End If
    End Sub

#End Region

End Class

' Drives the two file panels lvL and lvR, and the file menus that follow their selection, in the
' main form. A selection change or a panel getting focus goes through ListViewItemSelect. That
' calls FileSubMenusEnabled to set the enabled, visible and Tag state of each paired main-menu and
' popup item, refills lvCons and lvRefs for a panel item, then calls FileSubMenusEnabled again,
' because several of its rules read lvCons. ActivePanel and GetSelectedPanelItem pick the panel
' from the HideSelection flags, which PanelLostFocus sets to False. Form-level flags such as
' mbGoToFile, mbSelectFiles, mbMoveRename and mbReplaceCheck hold back selection handling while
' other work runs. ReplaceCheck walks lvCons and adds a result suffix to each container's image
' key, and ReplaceUncheck strips those suffixes again.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles both panels, and the order of the exits matters. mbGoToFile stops everything, a
    ''' refresh runs unless mbGoToFold is set, and bulk selection by mnuSel_Click (mbSelectFiles)
    ''' stops before any per-item work. After that, only the focused panel goes on, so a selection
    ''' changed in code on an unfocused panel does not rebuild the menus. The folder and file count
    ''' is updated even when nothing is selected.
    ''' </summary>
    Private Sub lvLR_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvL.SelectedIndexChanged, lvR.SelectedIndexChanged

        If mbGoToFile Then Exit Sub

        If Not mbGoToFold Then Me.Refresh()

        If mbSelectFiles Then Exit Sub

        Dim lv As ListView = CType(sender, ListView)

        If Not lv.Focused Then Exit Sub

        FoldsFilesCount(lv)

        If lv.SelectedItems.Count = 0 Then Exit Sub

        ' msSelectedPath holds the last item handled. Deselecting and then reselecting the same
        ' item first exits on the zero count above, then exits here, so the refill of containers
        ' and references is not repeated.
        If msSelectedPath = lv.SelectedItems(0).Name Then Exit Sub

        ' While a move or rename runs, the selection is not handled and msSelectedPath keeps its
        ' old value.
        If mbMoveRename Then Exit Sub

        ListViewItemSelect(lv)
        msSelectedPath = lv.SelectedItems(0).Name

    End Sub

    ''' <summary>
    ''' An empty panel is left untouched. Otherwise the panel gets a selected item: its current
    ''' selection, else its focused item, else its first item. ListViewItemSelect then updates menus
    ''' and lists for it, and each panel's folder plus the active panel's name are saved to
    ''' settings. mbPanelGotFocus is True only while this runs.
    ''' </summary>
    Private Sub PanelGotFocus(ByVal lvPanel As ListView)

        If lvPanel.Items.Count = 0 Then Exit Sub

        mbPanelGotFocus = True

        ' The ShowAllFiles toolbar button reflects the flag kept for whichever panel got focus.
        tsbShowAllFiles.Checked = IIf(lvL Is lvPanel, mbShowAllFilesL, mbShowAllFilesR)

        If lvPanel.SelectedItems.Count > 0 Then
            With lvPanel.SelectedItems(0)
                .EnsureVisible()
            End With
        ElseIf lvPanel.FocusedItem IsNot Nothing Then
            With lvPanel.FocusedItem
                .EnsureVisible()
                .Selected = True
            End With
        Else
            With lvPanel.Items(0)
                .EnsureVisible()
                .Selected = True
            End With
        End If

        ListViewItemSelect(lvPanel)

        Try
            ' Items(0) of each panel is that panel's own folder, so its name is saved as the last
            ' directory. Any failure here is swallowed, such as Items(0) throwing on an empty
            ' panel, so focus handling still clears mbPanelGotFocus.
            SaveSetting(gsAppName, "Settings", LAST_DIR_LEFT, RelativePath(lvL.Items(0).Name))
            SaveSetting(gsAppName, "Settings", LAST_DIR_RIGHT, RelativePath(lvR.Items(0).Name))
            SaveSetting(gsAppName, "Settings", LAST_ACTIVE_PANEL_NAME, lvPanel.Name)
        Catch ex As Exception

        End Try

        mbPanelGotFocus = False

    End Sub

    ''' <summary>
    ''' HideSelection False keeps this panel's selection drawn while another control has focus, and
    ''' its label takes the inactive colour.
    ''' </summary>
    Private Sub PanelLostFocus( _
                    ByVal lvPanel As ListView, ByVal lblPanel As Label)

        lvPanel.HideSelection = False
        lblPanel.BackColor = Drawing.Color.FromName(COLOR_LABEL_INACTIVE)
    End Sub

    ''' <summary>
    ''' Returns lvL when its HideSelection is False, else lvR on the same test, else Nothing with
    ''' oActiveItem set to Nothing. The item returned through oActiveItem is the focused item when
    ''' there is one, otherwise the first selected item. Example: with items 3 and 5 selected and
    ''' focus on 5, oActiveItem is item 5.
    ''' </summary>
    Private Function ActivePanel(Optional ByRef oActiveItem As ListViewItem = Nothing) As ListView

        Dim oList As ListView = Nothing
        ActivePanel = Nothing
        oActiveItem = Nothing

        If False = lvL.HideSelection Then
            oList = lvL
        ElseIf False = lvR.HideSelection Then
            oList = lvR
        Else
            Exit Function
        End If

        If oList.SelectedItems.Count > 0 Then
            oActiveItem = oList.SelectedItems(0)
        End If
        If oList.FocusedItem IsNot Nothing Then
            oActiveItem = oList.FocusedItem
        End If

        Return oList
    End Function

    ''' <summary>
    ''' Maps a sender to a panel by reference identity, testing oObjL first and then oObjR. Any
    ''' other sender gives Nothing.
    ''' </summary>
    Private Function GetPanel( _
                    ByVal sender As Object, _
                    ByVal oObjL As Object, _
                    ByVal oObjR As Object) As ListView

        If True = (sender Is oObjL) Then
            Return lvL
        ElseIf True = (sender Is oObjR) Then
            Return lvR
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Disables the file-operation menu items, their popup twins, the toolbar labels and the
    ''' replace-check command, and hides the WithDraw and reference items. FileSubMenusEnabled calls
    ''' this first, so an early exit there leaves nothing enabled from an earlier selection.
    ''' </summary>
    Private Sub FileSubMenusEnabledFalse()

        mnuFileOpen.Enabled = False
        popupFileOpen.Enabled = False
        mnuFileOpenFold.Enabled = False
        popupFileOpenFold.Enabled = False
        mnuFileShow.Enabled = False
        popupFileShow.Enabled = False
        mnuFileShowUsing.Enabled = False
        popupFileShowUsing.Enabled = False
        mnuFileShowRefer.Enabled = False
        popupFileShowRefer.Enabled = False
        mnuFileOpenUsing.Enabled = False
        popupFileOpenUsing.Enabled = False
        mnuFileOpenRefer.Enabled = False
        popupFileOpenRefer.Enabled = False
        mnuFileRename.Enabled = False
        popupFileRename.Enabled = False
        mnuFileRenameWithDraw.Visible = False
        popupFileRenameWithDraw.Visible = False
        mnuFileCopy.Enabled = False
        popupFileCopy.Enabled = False
        mnuFileCopyWithDraw.Visible = False
        popupFileCopyWithDraw.Visible = False
        mnuFileMove.Enabled = False
        popupFileMove.Enabled = False
        mnuFileMoveWithDraw.Visible = False
        popupFileMoveWithDraw.Visible = False
        mnuFileMakeDir.Enabled = False
        popupFileMakeDir.Enabled = False
        mnuFileDelete.Enabled = False
        popupFileDelete.Enabled = False
        mnuFileCopyName.Enabled = False
        popupFileCopyName.Enabled = False
        mnuFileCopyPath.Enabled = False
        popupFileCopyPath.Enabled = False
        mnuFileCopyObNa.Enabled = False
        popupFileCopyObNa.Enabled = False
        mnuFileFnToObNa.Enabled = False
        popupFileFnToObNa.Enabled = False
        mnuFileFnToNa.Enabled = False
        popupFileFnToNa.Enabled = False
        mnuFileChangeObNa.Enabled = False
        popupFileChangeObNa.Enabled = False
        mnuFileChangeNa.Enabled = False
        popupFileChangeNa.Enabled = False
        mnuFileObNaToFn.Enabled = False
        popupFileObNaToFn.Enabled = False
        mnuFileNaToFn.Enabled = False
        popupFileNaToFn.Enabled = False
        mnuFileObToFn.Enabled = False
        popupFileObToFn.Enabled = False
        mnuFileSepaRef.Visible = False
        popupFileSepaRef.Visible = False
        mnuFileRefReplace.Visible = False
        popupFileRefReplace.Visible = False
        mnuFileRefDelete.Visible = False
        popupFileRefDelete.Visible = False
        lblFileRename.Enabled = False
        lblFileCopy.Enabled = False
        lblFileMove.Enabled = False
        lblFileMakeDir.Enabled = False
        lblFileDelete.Enabled = False
        mnuCmdReplaceCheck.Enabled = False
        tsbReplaceCheck.Enabled = False

    End Sub

    ''' <summary>
    ''' True only when the path has neither subfolders nor files at its top level. Any error while
    ''' listing returns False, for example a missing path, a path to a file, or denied access.
    ''' </summary>
    Private Function DirectoryIsEmpty(ByVal sPath As String) As Boolean

        Try

            Dim sSubFolds() As String = _
                System.IO.Directory.GetDirectories( _
                    sPath, "*", System.IO.SearchOption.TopDirectoryOnly)

            If Not ArrayIsEmpty(sSubFolds) Then Return False
        Catch ex As Exception
            Return False
        End Try

        ' Files are listed only after no subfolder was found, so a folder with subfolders is
        ' settled by one scan.
        Try

            Dim sSubFiles() As String = _
                IO.Directory.GetFiles( _
                    sPath, "*", IO.SearchOption.TopDirectoryOnly)

            If Not ArrayIsEmpty(sSubFiles) Then Return False
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Returns whether the first selected item of lv is an existing file, and sets menu state from
    ''' that item. It starts from FileSubMenusEnabledFalse, so every early return leaves the
    ''' operations disabled; Return Nothing in a Boolean function yields False. The Tags store the
    ''' paths the menu items are set up for.
    ''' </summary>
    Private Function FileSubMenusEnabled(ByVal lv As ListView) As Boolean

        FileSubMenusEnabledFalse()

        If lv Is Nothing Then Return Nothing

        Dim iSelCount As Integer = lv.SelectedItems.Count

        If iSelCount = 0 Then Return Nothing

        ' The SubItems reads below need the detail columns. An item with only its text column gets
        ' no menus.
        If lv.SelectedItems(0).SubItems.Count < 2 Then Return Nothing

        ' lv can be a panel (its name matches MASK_LV_LR), the containers list or the references
        ' list. Each flag chooses which Show, Using and Refer items are visible for that list.
        Dim b4LVLR As Boolean = lv.Name Like MASK_LV_LR
        Dim b4LVCons As Boolean = lv.Name.Equals(LV_CONS)
        Dim b4Refs As Boolean = lv.Name.Equals(LV_REFS)

        mnuFileShow.Visible = b4LVCons Or b4Refs
        popupFileShow.Visible = b4LVCons Or b4Refs
        mnuFileOpenUsing.Visible = b4Refs
        popupFileOpenUsing.Visible = b4Refs
        mnuFileShowUsing.Visible = b4Refs
        popupFileShowUsing.Visible = b4Refs
        mnuFileOpenRefer.Visible = b4LVCons
        popupFileOpenRefer.Visible = b4LVCons
        mnuFileShowRefer.Visible = b4LVCons
        popupFileShowRefer.Visible = b4LVCons

        ' When MyBaseLoad() is True or a replace check is running, only the visibility set above
        ' is applied and the operations stay disabled.
        If MyBaseLoad() Then Exit Function
        If mbReplaceCheck Then Exit Function

        Dim oSelectedItem As ListViewItem = lv.SelectedItems(0)
        Dim sFFN As String = oSelectedItem.Name

        ' The bracket sets make the Like test case-insensitive letter by letter, so "x.CdW"
        ' matches.
        Dim bExCWD As Boolean = sFFN Like "*.[cC][dD][wW]"

        Dim sObName As String = oSelectedItem.SubItems(SUB_PNUM).Text.Replace("•", "").Trim
        Dim sRelPathOther As String = oSelectedItem.SubItems(SUB_PATH_OTHER).Text
        ' A path with no colon is taken as relative and prefixed with gsProjectsPath. One with a
        ' drive colon is used as is. IIf evaluates both branches, and both are plain string
        ' expressions here.
        Dim ffnOther As String = IIf( _
                sRelPathOther.IndexOf(":") < 0, _
                gsProjectsPath & sRelPathOther, _
                sRelPathOther)

        Dim sRef_NOF As String = oSelectedItem.SubItems(SUB_USED).Text
        ' An em dash or empty text in the used column means no references, which Delete below
        ' requires.
        Dim b4RefsEnabledFalse As Boolean = _
                sRef_NOF.Equals("—") Or _
                sRef_NOF.Length = 0
        Dim b4RefIsUsed As Boolean = sRef_NOF.Equals(IS_USED)

        ' Each bracket set in the b4M3D pattern lies within the matching set of the b4KOD pattern,
        ' so a name fitting the second pattern also fits the first.
        Dim b4KOD As Boolean = FullPathLike(sFFN, "[aA-zZ]:\*?*.[aAcCfFmMtT][3dDrR][dDwW]")
        Dim b4M3D As Boolean = FullPathLike(sFFN, "[aA-zZ]:\*?*.[aAmMtT]3[dD]")

        Dim b4WorkWithFiles As Boolean = b4KOD Or b4RefIsUsed
        Dim b4FileExists As Boolean = FileExists(sFFN, False)
        Dim b4DirExists As Boolean = DirectoryExists(sFFN, False)

        Dim b4RefExists As Boolean = FileExists(ffnOther, False)
        ' Items(0) of a panel is the panel's own folder, so Index > 0 keeps the current folder
        ' from being offered for deletion even when it is empty.
        Dim b4EmptyFold As Boolean = DirectoryIsEmpty(sFFN) And oSelectedItem.Index > 0

        ' Both helpers read lvCons. ListViewItemSelect refills lvCons between its two calls of
        ' this function, so the first call sees the previous file's containers.
        Dim b4ContainerHasDraws As Boolean = ContainersHaveDraw()
        Dim b4ContainersWithoutReadOnly As Boolean = ContainersWithoutReadOnly()

        Dim b4WithDraws As Boolean = b4M3D And b4ContainerHasDraws

        ' Rename needs a panel, or a .cdw item in the containers list. It also needs a b4KOD or
        ' in-use item, a search already run, no read-only mode, exactly one selected item and no
        ' read-only container. VB And and Or evaluate every operand.
        Dim b4Rename As Boolean = ( _
                ( _
                    b4LVLR Or _
                    ( _
                        b4LVCons And _
                        bExCWD _
                    ) _
                ) And _
                ( _
                    b4WorkWithFiles Or _
                    sRef_NOF.Equals(IS_USED) _
                ) And _
                mbFindWasExec And _
                Not gbModeReadOnly And _
                iSelCount = 1 And _
                b4ContainersWithoutReadOnly _
            )
        ' Copy has the same conditions as Move below except that it does not require
        ' b4ContainersWithoutReadOnly.
        Dim b4Copy As Boolean = ( _
                b4LVLR And _
                b4WorkWithFiles And _
                mbFindWasExec And _
                Not gbModeReadOnly And _
                iSelCount = 1 _
            )

        Dim b4Move As Boolean = ( _
                b4LVLR And _
                b4WorkWithFiles And _
                mbFindWasExec And _
                Not gbModeReadOnly And _
                iSelCount = 1 And _
                b4ContainersWithoutReadOnly _
            )

        ' Making a folder needs only that lv is a panel.
        Dim b4MakeDir As Boolean = b4LVLR

        ' Delete is allowed for an empty subfolder in any list, or for one unreferenced b4KOD file
        ' in a panel after a search, outside read-only mode. Example: a panel file a.m3d whose
        ' used column shows the dash enables Delete; the same file showing IS_USED does not.
        Dim b4Delete As Boolean = ( _
                b4EmptyFold Or _
                ( _
                    b4LVLR And _
                    b4KOD And _
                    b4RefsEnabledFalse And _
                    mbFindWasExec And _
                    Not gbModeReadOnly And _
                    iSelCount = 1 _
                ) _
            )

        ' For a folder the file-path tags are blanked; only Open Folder stays enabled for it, and
        ' keeps the folder's path.
        If Not b4FileExists And b4DirExists Then sFFN = ""

        ' An empty Tag goes with the disabled Using and Refer items when the other file is
        ' missing.
        If Not b4RefExists Then ffnOther = ""

        mnuFileOpen.Enabled = b4FileExists
        popupFileOpen.Enabled = b4FileExists
        mnuFileOpen.Tag = sFFN
        popupFileOpen.Tag = sFFN
        mnuFileOpenFold.Enabled = b4FileExists Or b4DirExists
        popupFileOpenFold.Enabled = b4FileExists Or b4DirExists
        mnuFileOpenFold.Tag = oSelectedItem.Name
        popupFileOpenFold.Tag = oSelectedItem.Name
        mnuFileOpenUsing.Enabled = b4RefExists
        popupFileOpenUsing.Enabled = b4RefExists
        mnuFileOpenUsing.Tag = ffnOther
        popupFileOpenUsing.Tag = ffnOther
        mnuFileOpenRefer.Enabled = b4RefExists
        popupFileOpenRefer.Enabled = b4RefExists
        mnuFileOpenRefer.Tag = ffnOther
        popupFileOpenRefer.Tag = ffnOther
        mnuFileShow.Enabled = b4FileExists
        popupFileShow.Enabled = b4FileExists
        mnuFileShow.Tag = sFFN
        popupFileShow.Tag = sFFN
        mnuFileShowUsing.Enabled = b4RefExists
        popupFileShowUsing.Enabled = b4RefExists
        mnuFileShowUsing.Tag = ffnOther
        popupFileShowUsing.Tag = ffnOther
        mnuFileShowRefer.Enabled = b4RefExists
        popupFileShowRefer.Enabled = b4RefExists
        mnuFileShowRefer.Tag = ffnOther
        popupFileShowRefer.Tag = ffnOther

        mnuFileRename.Enabled = b4Rename
        popupFileRename.Enabled = b4Rename
        lblFileRename.Enabled = b4Rename
        ' WithDraw variants show only for a b4M3D file whose containers include a .cdw item, and
        ' only when the base operation is enabled.
        mnuFileRenameWithDraw.Visible = b4Rename And b4WithDraws
        popupFileRenameWithDraw.Visible = b4Rename And b4WithDraws

        mnuFileCopy.Enabled = b4Copy
        popupFileCopy.Enabled = b4Copy
        lblFileCopy.Enabled = b4Copy
        mnuFileCopyWithDraw.Visible = b4Copy And b4WithDraws
        popupFileCopyWithDraw.Visible = b4Copy And b4WithDraws
        mnuFileMove.Enabled = b4Move
        popupFileMove.Enabled = b4Move
        lblFileMove.Enabled = b4Move
        mnuFileMoveWithDraw.Visible = b4Move And b4WithDraws
        popupFileMoveWithDraw.Visible = b4Move And b4WithDraws

        mnuFileMakeDir.Enabled = b4MakeDir
        popupFileMakeDir.Enabled = b4MakeDir
        lblFileMakeDir.Enabled = b4MakeDir

        mnuFileDelete.Enabled = b4Delete
        popupFileDelete.Enabled = b4Delete
        lblFileDelete.Enabled = b4Delete

        ' The replace check saves each container, so it needs a KOMPAS file in use (or one of its
        ' containers, where the check leaves the focus) after a search.
        Dim b4ReplaceCheck As Boolean = (b4LVCons Or (b4KOD And b4RefIsUsed)) And mbFindWasExec And Not gbModeReadOnly
        mnuCmdReplaceCheck.Enabled = b4ReplaceCheck
        tsbReplaceCheck.Enabled = b4ReplaceCheck

        ' Copy Name and Copy Path are enabled for any selection that gets this far, and tagged
        ' with the item's full name.
        mnuFileCopyName.Enabled = True
        popupFileCopyName.Enabled = True
        mnuFileCopyName.Tag = oSelectedItem.Name
        popupFileCopyName.Tag = oSelectedItem.Name
        mnuFileCopyPath.Enabled = True
        popupFileCopyPath.Enabled = True
        mnuFileCopyPath.Tag = oSelectedItem.Name
        popupFileCopyPath.Tag = oSelectedItem.Name
        ' Built the same way as sObName, with bullet marks removed and the text trimmed. An empty
        ' result disables Copy ObNa.
        Dim sObName_ As String = oSelectedItem.SubItems(SUB_PNUM).Text.Replace("•", "").Trim()
        mnuFileCopyObNa.Enabled = sObName_.Length > 0
        popupFileCopyObNa.Enabled = sObName_.Length > 0
        mnuFileCopyObNa.Tag = sObName_
        popupFileCopyObNa.Tag = sObName_

        Dim sPanelSelDir As String = ""
        Dim bPanelSelectedItemRO As Boolean
        ' Reads the read-only attribute of the selected item in the active panel. When lv is the
        ' containers or references list, that item is not the one handled above.
        Me.GetSelectedPanelItem(sPanelSelDir, bPanelSelectedItemRO)

        ' ObNa and Na commands apply only to b4KOD items. For any other item they stay disabled
        ' from FileSubMenusEnabledFalse.
        If b4KOD Then
            Dim sObNaFromFn As String = ObNaFromFFN(sFFN)

            ' The sync commands are enabled only when the name shown in the item differs from the
            ' one derived from the file name. When the two are equal, FnToObNa and ObNaToFn stay
            ' off.
            Dim bObNaDiffers As Boolean = Not sObName.Equals(sObNaFromFn)
            Dim bWritable As Boolean = Not gbModeReadOnly And Not bPanelSelectedItemRO

            ' FnToObNa also needs the active panel's selected item to be writable. ObNaToFn below
            ' checks only the global read-only mode, and needs a panel list and a non-empty
            ' derived name.
            Dim bFnToObNa As Boolean = b4FileExists And bObNaDiffers And mbFindWasExec And bWritable

            mnuFileFnToObNa.Enabled = bFnToObNa
            popupFileFnToObNa.Enabled = bFnToObNa

            mnuFileFnToNa.Enabled = bFnToObNa
            popupFileFnToNa.Enabled = bFnToObNa

            mnuFileChangeObNa.Enabled = bWritable
            popupFileChangeObNa.Enabled = bWritable

            mnuFileChangeNa.Enabled = bWritable
            popupFileChangeNa.Enabled = bWritable

            Dim bObNaToFn As Boolean = ( _
                    sObNaFromFn.Length > 0 And b4FileExists And b4LVLR And _
                    bObNaDiffers And mbFindWasExec And Not gbModeReadOnly _
                )

            mnuFileObNaToFn.Enabled = bObNaToFn
            popupFileObNaToFn.Enabled = bObNaToFn

            mnuFileNaToFn.Enabled = bObNaToFn
            popupFileNaToFn.Enabled = bObNaToFn

            mnuFileObToFn.Enabled = bObNaToFn
            popupFileObToFn.Enabled = bObNaToFn
        End If

        mnuFileSepaRef.Visible = b4Refs
        popupFileSepaRef.Visible = b4Refs

        mnuFileRefReplace.Visible = b4Refs
        popupFileRefReplace.Visible = b4Refs
        ' Enabled is set only for the references list; in other lists these items are hidden.
        If b4Refs Then
            mnuFileRefReplace.Enabled = mbFindWasExec And Not gbModeReadOnly And Not bPanelSelectedItemRO
            popupFileRefReplace.Enabled = mbFindWasExec And Not gbModeReadOnly And Not bPanelSelectedItemRO
        End If
        ' Delete reference shows only in the references list, and only when the selected file does
        ' not exist.
        mnuFileRefDelete.Visible = b4Refs And Not b4FileExists
        popupFileRefDelete.Visible = b4Refs And Not b4FileExists

        ' b4FileExists was computed before sFFN could be blanked, so a folder returns False.
        Return b4FileExists

    End Function

    ''' <summary>
    ''' True unless some container row with at least five subitems has the read-only text in its
    ''' attribute column. Shorter rows are skipped, and an empty lvCons gives True.
    ''' </summary>
    Private Function ContainersWithoutReadOnly() As Boolean

        Dim oListItem As ListViewItem

        For Each oListItem In lvCons.Items
            With oListItem
                If .SubItems.Count < 5 Then Continue For
                If Not .SubItems(SUB_ATTR).Text.Equals("Только чтение") Then Continue For
                Return False
            End With
        Next

        Return True
    End Function

    ''' <summary>
    ''' True as soon as one container name ends in .cdw in any letter case. An empty list gives
    ''' False.
    ''' </summary>
    Private Function ContainersHaveDraw() As Boolean

        Dim oListItem As ListViewItem

        For Each oListItem In lvCons.Items
            If oListItem.Name Like "*.[cC][dD][wW]" Then Return True
        Next
        Return False

    End Function

    ''' <summary>
    ''' Takes lvR when lvL.HideSelection is True, else lvL when lvR.HideSelection is True. It
    ''' returns that panel's first selected item, and passes the item's folder and read-only flag
    ''' back through the ByRef arguments. With no selection it returns Nothing, with an empty folder
    ''' and False.
    ''' </summary>
    Private Function GetSelectedPanelItem( _
                        Optional ByRef sSelectedItemDir As String = "", _
                        Optional ByRef bSelectedItemRO As Boolean = False _
                    ) As ListViewItem

        Dim sSelectedItemFFN As String = ""
        sSelectedItemDir = ""
        bSelectedItemRO = False
        Dim lvPanelActive As ListView = Nothing

        If True = lvL.HideSelection Then
            lvPanelActive = lvR
        ElseIf True = lvR.HideSelection Then
            lvPanelActive = lvL
        End If

        With lvPanelActive
            If .Items.Count > 0 AndAlso lvPanelActive.SelectedItems.Count > 0 Then

                Dim oListItem As ListViewItem = .SelectedItems(0)
                sSelectedItemFFN = oListItem.Name

                ' Items(0) of a panel holds the panel's own folder, so its path is the directory
                ' itself. Any other item is cut at the last backslash (or the platform's
                ' separator), e.g. "C:\P\a.m3d" gives "C:\P".
                If .SelectedItems(0) Is .Items(0) Then
                    sSelectedItemDir = sSelectedItemFFN
                Else
                    sSelectedItemDir = sSelectedItemFFN.Substring(0, sSelectedItemFFN.LastIndexOfAny({"\"c, IO.Path.DirectorySeparatorChar}))
                End If

                ' The same read-only text test as in ContainersWithoutReadOnly, applied to this
                ' item's attribute column.
                bSelectedItemRO = oListItem.SubItems(SUB_ATTR).Text.Equals("Только чтение")

                Return oListItem
            End If
        End With

        Return Nothing

    End Function

    ''' <summary>
    ''' Writes the file's path, relative to the projects folder, and its image into both the
    ''' containers and references header labels. The projects folder itself is shown in full with
    ''' ICON_FLD_PROJ.
    ''' </summary>
    Private Sub ShowRelativePath(ByVal ffn As String, ByVal sImageKey As String)

        Dim sLabelText As String = RelativePath(ffn)
        ' The comparison ignores case, so "c:\projects" equals a gsProjectsPath of "C:\Projects".
        If ffn.Equals(gsProjectsPath, StringComparison.CurrentCultureIgnoreCase) Then
            sLabelText = ffn
            sImageKey = ICON_FLD_PROJ
        End If

        With lblRelPathCont

            .Text = "       " & sLabelText
            Try
                ' Tries the panel image list first, then the containers/references list; a key
                ' missing from a list gives Nothing there. If neither holds it, the label shows no
                ' image.
                .Image = If(ilPanels.Images(sImageKey), ilConsRefs.Images(sImageKey))
            Catch ex As Exception
                ' After an exception, only the second image list is tried. A failure there leaves
                ' the label's previous image.
                Try
                    .Image = ilConsRefs.Images(sImageKey)
                Catch exe As Exception

                End Try
            End Try

        End With

        With lblRelPathRefs

            .Text = "       " & sLabelText
            Try
                .Image = If(ilPanels.Images(sImageKey), ilConsRefs.Images(sImageKey))
            Catch ex As Exception
                Try
                    .Image = ilConsRefs.Images(sImageKey)
                Catch exe As Exception

                End Try
            End Try

        End With

    End Sub

    ''' <summary>
    ''' Always updates the menus for lv first. During a move or rename nothing else happens.
    ''' Otherwise the first selected item is focused, and for a panel item the project is selected,
    ''' the path labels set and lvCons and lvRefs refilled. mbListViewItemSlect is True while this
    ''' runs; errors go to MsgExce, and the flag is cleared afterwards.
    ''' </summary>
    Private Sub ListViewItemSelect(ByVal lv As ListView)

        FileSubMenusEnabled(lv)

        If mbMoveRename Then Exit Sub

        mbListViewItemSlect = True

        Try

            If lv Is Nothing Then Exit Try
            If lv.SelectedItems.Count = 0 Then Exit Try

            Dim sFFN As String
            With lv.SelectedItems(0)

                .Focused = True

                sFFN = .Name

                ' Items in the containers or references lists stop here. They get focus and menus,
                ' but the labels and lists are not rebuilt from them.
                If Not (lv.Name Like MASK_LV_LR) Then Exit Try

                SelectProject(sFFN, lv)
                ShowRelativePath(sFFN, .ImageKey)

                If MyBaseLoad() Then Exit Try

                ' A failed refill is ignored, so the second menu pass still runs.
                Try
                    Call FillingListViewConsAndRefs()
                Catch ex As Exception

                End Try
                ' Again, now that lvCons holds this file's containers: the WithDraw items and the
                ' read-only check look at them.
                FileSubMenusEnabled(lv)

            End With

        Catch ex As Exception
            MsgExce("ListViewItemSelect", ex)
        End Try

        mbListViewItemSlect = False

    End Sub

    ''' <summary>
    ''' Column 0 headers are reset from their Tag text. Each list is cleared, repainted empty and
    ''' put in BeginUpdate, then hidden while LockWindowUpdate freezes the window. The Finally block
    ''' ends the update, shows both lists, repaints and unlocks the window even if a fill throws.
    ''' The wait cursor is set only when the cursor was the default, so a caller already showing a
    ''' wait cursor keeps it.
    ''' </summary>
    Private Sub FillingListViewConsAndRefs()

        Dim bCursorWasNormal As Boolean = Me.Cursor Is Cursors.Default
        If bCursorWasNormal Then Me.Cursor = Cursors.WaitCursor

        With lvCons
            With .Columns(0)
                .Text = CType(.Tag, String)
            End With
            .Items.Clear()
            .Refresh()
            .BeginUpdate()
        End With

        With lvRefs
            With .Columns(0)
                .Text = CType(.Tag, String)
            End With
            .Items.Clear()
            .Refresh()
            .BeginUpdate()
        End With

        LockWindowUpdate(Me.Handle)

        lvCons.Visible = False
        lvRefs.Visible = False

        ' A fill that fails still gives back the lists, the window and the cursor.
        Try
            FillingListViewConsOrRefs(lvCons)
            FillingListViewConsOrRefs(lvRefs)
        Finally
            With lvCons
                .Visible = True
                .EndUpdate()
            End With
            With lvRefs
                .Visible = True
                .EndUpdate()
            End With

            Me.Refresh()

            LockWindowUpdate(0)

            If bCursorWasNormal Then Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Refills one list inside BeginUpdate and EndUpdate, with no window lock and no hiding. The
    ''' cursor is handled the same way as for the pair.
    ''' </summary>
    Private Sub FillingListViewConsOrRefs2(ByVal lv As ListView)

        Dim bCursorWasNormal As Boolean = Me.Cursor Is Cursors.Default
        If bCursorWasNormal Then Me.Cursor = Cursors.WaitCursor

        With lv
            .BeginUpdate()
            .Items.Clear()

            FillingListViewConsOrRefs(lv)

            .EndUpdate()
        End With

        If bCursorWasNormal Then Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Selects items in the active panel by mask. The default is all files; the clicked menu item
    ''' can narrow it to one kind or to assemblies and parts. Every item is set selected or
    ''' deselected, so the earlier selection is replaced.
    ''' </summary>
    Private Sub mnuSel_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles mnuSelAllFiles.Click, mnuSelOnlyAssm.Click, mnuSelOnlyPart.Click, mnuSelOnlyDraw.Click, mnuSelAssmPart.Click

        Dim lv As ListView = ActivePanel(Nothing)
        If lv Is Nothing Then Exit Sub

        Dim sMask As String = MASK_PATH_ALL
        Select Case True
            Case sender Is mnuSelOnlyAssm : sMask = MASK_A3D
            Case sender Is mnuSelOnlyPart : sMask = MASK_M3D
            Case sender Is mnuSelOnlyDraw : sMask = MASK_CDW
            Case sender Is mnuSelAssmPart : sMask = MASK_T3D_A3D_M3D
        End Select

        ' As in FoldsFilesCount, an empty extension column marks a folder; ".." is left out too.
        mbSelectFiles = True
        For Each lvi As ListViewItem In lv.Items
            lvi.Selected = lvi.SubItems(SUB_TYPE).Text.Length > 0 AndAlso Not lvi.Text.Equals(DIR_UP) AndAlso lvi.Name Like sMask
        Next
        mbSelectFiles = False

        ' The selection handler skipped its work while mbSelectFiles was set, so the count and
        ' menus are updated once here.
        FoldsFilesCount(lv)
        FileSubMenusEnabled(lv)
    End Sub

    Private Sub mnuCmdReplaceCheck_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCmdReplaceCheck.Click
        ' ReplaceCheck sets the flag where the check starts and clears it when it ends.
        ReplaceCheck()
    End Sub

    ''' <summary>
    ''' Walks lvCons and calls ReferencesReplaced for each container that is not grey and not
    ''' already marked, passing the selected item's path. The result decides whether the item's
    ''' image key gets SUFF_REP or SUFF_NOREP after its first three characters. Returns the number
    ''' marked SUFF_REP. It returns 0 when the list is empty, when its first row has no name, or
    ''' when UserStop stops the check.
    ''' </summary>
    Private Function ReplaceCheck() As Integer

        ReplaceCheck = 0

        ' No check runs on an empty list or when the first row has no name.
        If lvCons.Items.Count = 0 Then Return 0
        If lvCons.Items(0).Name.Length = 0 Then Return 0
        mbReplaceCheck = True

        Try

            Dim iContainersChecked As Integer = 0
            Dim iContainersNoReplaceableQuantity As Integer = 0

            With lvCons
                .Columns(0).ImageKey = ICON_USING
                .Refresh()
            End With
            Dim lvItem As ListViewItem
            For Each lvItem In lvCons.Items
                With lvItem
                    ' The first three characters of an image key are the item's base state.
                    ' Cutting to them drops earlier SUFF_REP or SUFF_NOREP marks, so each
                    ' container is checked again.
                    .ImageKey = .ImageKey.Substring(0, 3)
                    .Selected = False
                End With
            Next

            Dim iContainersWithRefsQuantity As Integer = ContainersWithRefsCount()

            Dim i As Integer = 0
            For Each lvItem In lvCons.Items

                ' исключается найденный контейнер
                If lvItem.ForeColor <> Drawing.Color.FromKnownColor(Drawing.KnownColor.GrayText) Then

                    ' i counts only non-grey rows. With 10 rows, one of them grey, the header
                    ' reaches "(9/10)", or "(9/n/10)" with n containers with refs when
                    ' chkConsWithFileName is checked.
                    i += 1

                    With lvCons.Columns(0)
                        .Text = "Контейнеры (" & i.ToString & "/"
                        If chkConsWithFileName.Checked Then
                            .Text &= iContainersWithRefsQuantity.ToString & "/"
                        End If
                        .Text &= lvCons.Items.Count.ToString & ")"
                    End With

                    If Not mbReplaceCheckCancel Then
                        Dim ffnCont As String = lvItem.Name
                        If ffnCont.Length > 0 Then

                            Dim bToCheck As Boolean = False
                            With lvItem
                                If .ImageKey IsNot Nothing Then
                                    bToCheck = Not .ImageKey Like MASK_REP AndAlso Not .ImageKey Like MASK_NOREP
                                End If
                            End With

                            If bToCheck Then
                                Dim sStateOfListViewItem As String = lvItem.ImageKey.Substring(0, 3)

                                With lvItem
                                    .ForeColor = Drawing.Color.Green
                                    .ImageKey = ICON_SCAN
                                    .Focused = True
                                    .EnsureVisible()
                                End With

                                ' UserStop ends the check at once and returns 0.
                                If UserStop() Then Return 0
                                Me.Refresh()

                                ' The container must still hold the selected file and take a save.
                                If ReferencesReplaced(ffnCont, "", SelectedItemPath(), True) > 0 Then
                                    lvItem.ImageKey = sStateOfListViewItem & SUFF_REP
                                    iContainersChecked += 1
                                Else
                                    lvItem.ImageKey = sStateOfListViewItem & SUFF_NOREP
                                    iContainersNoReplaceableQuantity += 1
                                End If

                                ' Здесь очищается Green
                                lvItem.ForeColor = lvCons.ForeColor
                            End If

                        End If
                    End If

                End If

                lvCons.Refresh()
                ' Cancel restores the base image keys from the first row through the current one,
                ' resets the flag and ends the loop. Later rows are not checked.
                If mbReplaceCheckCancel Then
                    ReplaceUncheck(lvItem)
                    mbReplaceCheckCancel = False
                    Exit For
                End If

            Next

            With lvCons.Columns(0)
                .Text = "Контейнеры ("
                If chkConsWithFileName.Checked Then
                    .Text &= iContainersWithRefsQuantity.ToString & "/"
                End If
                .Text &= lvCons.Items.Count.ToString & ")"
            End With

            ' The header icon shows the outcome. ICON_REFS_REPLACEABLE needs every row counted, so
            ' any grey row rules it out. Example: 5 rows with 5 replaceable gives it; 5 rows with
            ' 4 replaceable and 1 not gives ICON_REFS_NOREPLACEABLE.
            If iContainersChecked = lvCons.Items.Count Then
                lvCons.Columns(0).ImageKey = ICON_REFS_REPLACEABLE
                mbRefsReplaceable = True
            ElseIf iContainersNoReplaceableQuantity > 0 Then
                lvCons.Columns(0).ImageKey = ICON_REFS_NOREPLACEABLE
                mbRefsReplaceable = False
            Else
                lvCons.Columns(0).ImageKey = ICON_USING
                mbRefsReplaceable = False
            End If

            ' The check saved the replaceable containers; their count is returned.
            ReplaceCheck = iContainersChecked
            ' FileWriteProjectsPathTXT runs only when at least one container was counted as
            ' replaceable.
            If ReplaceCheck > 0 Then FileWriteProjectsPathTXT()
            mbReplaceCheck = False

            ' Focus goes back to the first container row after the check.
            With lvCons.Items(0)
                .Focused = True
                .Selected = True
                .EnsureVisible()
            End With

        Catch ex As Exception
            MsgExce("ReplaceCheck", ex)
        End Try

    End Function

    ''' <summary>
    ''' Resets the header icon and mbRefsReplaceable. Image keys are cut back to their first three
    ''' characters from the first row down to oListItemUsing, inclusive, or on every row when it is
    ''' Nothing. Rows with no name or no image key are skipped.
    ''' </summary>
    Private Sub ReplaceUncheck( _
                    Optional ByVal oListItemUsing As ListViewItem = Nothing _
                )

        mbRefsReplaceable = False
        lvCons.Columns(0).ImageKey = ICON_USING

        For Each oLVCLI As ListViewItem In lvCons.Items

            With oLVCLI
                If .Name.Length > 0 AndAlso Not .ImageKey Is Nothing Then
                    .ImageKey = .ImageKey.Substring(0, 3)
                End If
            End With

            If oLVCLI Is oListItemUsing Then Exit For

        Next

    End Sub

End Class

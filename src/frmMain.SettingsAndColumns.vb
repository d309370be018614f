' Loads the saved program settings into the form's fields, picks the starting folders for the two
' file panels, and sizes the list columns from the show flags. FillingLeftAndRight and
' ColumnsVisibility read fields that GetSettingReg fills, so GetSettingReg has to run first for
' the saved values to take effect. The file also caches one icon per file extension in an image
' list. It asks for an entry name until the name is valid or the user cancels, and filters the
' cached file list by a name mask. After either splitter moves, it resets the drop-down height of
' the two project combo boxes.
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.Windows.Forms
Imports System.Drawing.Text.TextRenderingHint
Imports Microsoft.VisualBasic.FileIO
Imports KompasAPI7
Imports Kompas6Constants
Imports Kompas6API5
Imports Ionic.Zip
Imports Ionic.Crc
Imports Ionic
Imports System.IO
Imports TeldenexFileWorks

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Константы"

#End Region

#Region "Переменные"

#End Region

    ''' <summary>
    ''' Stores one image per extension in ilIcon, keyed by the extension without its dot. For
    ''' example, "C:\a\part.m3d" gives ".m3d" and then the key "m3d", and any later file with that
    ''' extension finds the key and is not looked up again. Path.GetExtension returns Nothing only
    ''' when ffn is Nothing, which is why that case simply returns.
    ''' </summary>
    Private Sub AddIcon(ByVal ffn As String, ByVal ilIcon As ImageList)

        Dim sFileExt As String = Path.GetExtension(ffn)

        If sFileExt Is Nothing Then
            Return
        End If

        Dim lnIconHandle As Integer
        Dim oIcon As Icon

        If sFileExt.Length > 0 Then
            sFileExt = sFileExt.Substring(1)
            With ilIcon.Images
                If .ContainsKey(sFileExt) = False Then
                    ' A positive handle means an icon was found for the file. Otherwise the
                    ' ICON_NOT_FOUND image from ilConsRefs is stored under the extension key, so a
                    ' failed lookup is also cached and is not retried for that extension.
                    lnIconHandle = GetIconHandle(ffn)
                    If lnIconHandle > 0 Then
                        oIcon = Icon.FromHandle(New IntPtr(lnIconHandle))
                        ' Clone adds a separate Icon object to the image list rather than the one
                        ' built on the handle.
                        .Add(sFileExt, oIcon.Clone())
                    Else
                        .Add(sFileExt, ilConsRefs.Images(ICON_NOT_FOUND).Clone)
                    End If
                End If
            End With

        Else
            ' Every file without an extension shares the single ICON_NO_EXT entry, copied from
            ' ilConsRefs the first time it is needed.
            With ilIcon.Images
                If .ContainsKey(ICON_NO_EXT) = False Then
                    .Add(ICON_NO_EXT, ilConsRefs.Images(ICON_NO_EXT).Clone())
                End If
            End With
        End If
    End Sub

    Private Sub SplitContainerVertical_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainerVertical.SplitterMoved
        ' The panel heights change when this splitter moves, so the combo drop-down height is
        ' worked out again from the new sizes.
        ComboBoxProjDropDownHeight()
    End Sub

    Private Sub SplitContainerTop_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainerTop.SplitterMoved
        ' Same recalculation as for the vertical splitter, because this splitter also changes
        ' tlpLeft or tlpBottom height.
        ComboBoxProjDropDownHeight()
    End Sub

    ''' <summary>
    ''' An empty or blank entry returns "" so the caller can treat it as cancelled. An invalid name
    ''' asks again with the rejected text as the default so the user can edit it, and Cancel in the
    ''' error box gives up: it returns "" too.
    ''' </summary>
    Private Function InputEntryName(ByVal sPrompt As String, ByVal oldName As String) As String

        Dim lsName As String

        Do
            ' Trim makes an entry of only spaces count as empty. A name that passes
            ' EntryNameIsValid is returned trimmed, not as typed.
            lsName = InputBox(sPrompt, "Брагин Коммандер 3 " & gsAppVer, oldName).Trim
            If lsName.Length = 0 Then
                Return ""
            End If
            If EntryNameIsValid(lsName) Then
                Exit Do
            End If
            If MsgExcl(INVALID_ENTRY_NAME, MessageBoxButtons.RetryCancel) = DialogResult.Cancel Then
                Return ""
            End If
            oldName = lsName
        Loop
        Return lsName
    End Function

    ''' <summary>
    ''' Reads every value from the "Settings" section under gsAppName in the VB registry store, and
    ''' the third argument is used when the key is missing. Flags are stored as text, and only
    ''' exactly "1" reads as True, so any other stored text turns a flag off.
    ''' </summary>
    Private Sub GetSettingReg()

        msProjCopyDestPath = GetSetting(gsAppName, "Settings", PROJ_COPY_DEST_PATH, "Не задано")
        ' A saved destination folder that no longer exists is reset to the same placeholder text
        ' used as the default, so later code sees one marker for an unset destination.
        If System.IO.Directory.Exists(msProjCopyDestPath) = False Then
            msProjCopyDestPath = "Не задано"
        End If

        mbProjCopyCurToOne = GetSetting(gsAppName, "Settings", PROJ_COPY_CUR_TO_ONE, "1").Equals("1")
        mbProjCopyCurToSub = GetSetting(gsAppName, "Settings", PROJ_COPY_CUR_TO_SUB, "0").Equals("1")
        mbProjCopyAllToOne = GetSetting(gsAppName, "Settings", PROJ_COPY_ALL_TO_ONE, "0").Equals("1")
        mbProjCopyAllToSub = GetSetting(gsAppName, "Settings", PROJ_COPY_ALL_TO_SUB, "0").Equals("1")
        ' Select Case True takes the first Case that is True. If none of the four copy modes is
        ' set, the current-to-one mode is turned on and written back, so at least one mode is on
        ' after loading.
        Select Case True
            Case mbProjCopyCurToOne, mbProjCopyCurToSub, mbProjCopyAllToOne, mbProjCopyAllToSub
            Case Else
                mbProjCopyCurToOne = True
                SaveSetting(gsAppName, "Settings", PROJ_COPY_CUR_TO_ONE, CStr(IIf(mbProjCopyCurToOne, "1", "0")))
        End Select
        mbProjCopyRepRef = GetSetting(gsAppName, "Settings", PROJ_COPY_REP_REF, "0").Equals("1")

        ' The data path starts empty and stays empty unless the program folder matches the mask
        ' and the derived data folder exists.
        gsPathDATA = ""
        gsProjectsPath = GetSetting(gsAppName, "Settings", PROJECTS_PATH, gsAppDir)
        ' When the program runs from a folder matching the mask, the data and project paths come
        ' from the program folder and the saved ProjectsPath is ignored. For example,
        ' "X:\A\РАЗРАБОТКА\_SOFT\" gives "X:\A\РАЗРАБОТКА\_DATA\" for data and "X:\A\РАЗРАБОТКА\"
        ' for projects. The folder names match in any letter case, as the mask does.
        If gsAppDir.ToUpper Like MASK_X_RAZRABOTKA_SOFT Then
            gsPathDATA = Replace(gsAppDir, FOLD_SOFT, FOLD_DATA, , , CompareMethod.Text)
            gsProjectsPath = Replace(gsAppDir, "\_SOFT", "", , , CompareMethod.Text)
        End If
        If DirectoryExists(gsPathDATA, False) = False Then
            gsPathDATA = ""
        End If
        ' A saved or derived projects folder that is missing falls back to the program folder, so
        ' FillingLeftAndRight always has a base path to combine with.
        If DirectoryExists(gsProjectsPath, False) = False Then
            gsProjectsPath = gsAppDir
        End If

        msWinLocSize = GetSetting(gsAppName, "Settings", WINDOW_LOC_SIZE, FormWindowState.Normal.ToString)
        mbStartInCenter = GetSetting(gsAppName, "Settings", START_IN_CENTER, "1").Equals("1")
        mbStartWithLastDirs = GetSetting(gsAppName, "Settings", START_WITH_LAST_DIRS, "1").Equals("1")
        msLastDirL = GetSetting(gsAppName, "Settings", LAST_DIR_LEFT, "")
        ' The last folders are stored relative to the projects path and are later joined to it
        ' with PathCombine. One leading separator is removed first, for example "\Proj1\Asm"
        ' becomes "Proj1\Asm".
        Dim lnLen As Integer = msLastDirL.Length
        If lnLen > 0 Then
            If msLastDirL.IndexOf(IO.Path.DirectorySeparatorChar) = 0 Then
                msLastDirL = msLastDirL.Substring(1)
            End If
        End If
        msLastDirR = GetSetting(gsAppName, "Settings", LAST_DIR_RIGHT, "")
        lnLen = msLastDirR.Length
        If lnLen > 0 Then
            If msLastDirR.IndexOf(IO.Path.DirectorySeparatorChar) = 0 Then
                msLastDirR = msLastDirR.Substring(1)
            End If
        End If
        ' With nothing saved, the left panel counts as the last active one.
        msLastActivePanelName = GetSetting(gsAppName, "Settings", LAST_ACTIVE_PANEL_NAME, LV_L)

        mbSplitFiftyFifty = GetSetting(gsAppName, "Settings", SPLIT_50_50, "1").Equals("1")

        mbRequestToWorkingMode = GetSetting(gsAppName, "Settings", REQUEST_TO_WORKING_MODE, "1").Equals("1")
        mbFindAfterLoad = GetSetting(gsAppName, "Settings", FIND_AFTER_LOAD, "0").Equals("1")
        ' This flag is always set on at load and is not read from the registry.
        mbFindAfterProjsPathChange = True
        mbNewFnToObNa = GetSetting(gsAppName, "Settings", NEW_FN_TO_OBNA, "0").Equals("1")
        mbWithoutSqrBrakets = GetSetting(gsAppName, "Settings", WITHOUT_SQR_BRAKETS, "0").Equals("1")
        mbRenDrawContainer = GetSetting(gsAppName, "Settings", REN_DRAW_CONTAINER, "0").Equals("1")
        mbUncheckReadOnly = GetSetting(gsAppName, "Settings", UNCHECK_READ_ONLY, "0").Equals("1")
        mbUncheckReadOnly = False
        mbCheckBeforeReplace = GetSetting(gsAppName, "Settings", CHECK_BEFORE_REPLACE, "0").Equals("1")

        mbShowImage = GetSetting(gsAppName, "Settings", SHOW_IMAGE, "0").Equals("1")
        gbShowImageInCorner = GetSetting(gsAppName, "Settings", SHOW_IMAGE_IN_CORNER, "0").Equals("1")
        mbShowType = GetSetting(gsAppName, "Settings", SHOW_TYPE, "1").Equals("1")
        mbShowSize = GetSetting(gsAppName, "Settings", SHOW_SIZE, "1").Equals("1")
        mbShowDate = GetSetting(gsAppName, "Settings", SHOW_DATE, "1").Equals("1")
        mbShowReadOnly = GetSetting(gsAppName, "Settings", SHOW_READ_ONLY, "1").Equals("1")
        mbShowObNa = GetSetting(gsAppName, "Settings", SHOW_OBNA, "1").Equals("1")
        mbShowOpener = GetSetting(gsAppName, "Settings", SHOW_OPENER, "1").Equals("1")
        mbShowDesi = GetSetting(gsAppName, "Settings", SHOW_DESI, "1").Equals("1")
        mbShowConsBySelFold = GetSetting(gsAppName, "Settings", SHOW_CONS_BY_SEL_FOLD, "0").Equals("1")
        mbShowRefsBySelFold = GetSetting(gsAppName, "Settings", SHOW_REFS_BY_SEL_FOLD, "0").Equals("1")
        mbShowOnlyCADFiles = GetSetting(gsAppName, "Settings", SHOW_ONLY_CAD_FILES, "0").Equals("1")
        mbShowHiddenFiles = GetSetting(gsAppName, "Settings", SHOW_HIDDEN_FILES, "1").Equals("1")

        mbShowAllFilesL = GetSetting(gsAppName, "Settings", SHOW_ALL_FILES_L, "0").Equals("1")
        mbShowAllFilesR = GetSetting(gsAppName, "Settings", SHOW_ALL_FILES_R, "0").Equals("1")

        mbGoToNewFold = GetSetting(gsAppName, "Settings", GO_TO_NEW_FOLD, "1").Equals("1")

        gbRequestToDelete = GetSetting(gsAppName, "Settings", REQUEST_TO_DELETE, "1").Equals("1")
        gbSendToRecycleBin = GetSetting(gsAppName, "Settings", SEND_TO_RECYCLEBIN, "0").Equals("1")
        gbMessAboutBadFiles = GetSetting(gsAppName, "Settings", MESS_ABOUT_BAD_FILES, "0").Equals("1")
        mbShowSearchReport = GetSetting(gsAppName, "Settings", SHOW_SEARCH_REPORT, "1").Equals("1")
        gbWriteOpenFileNames = GetSetting(gsAppName, "Settings", WRITE_OPEN_FILE_NAMES, "0").Equals("1")
    End Sub

    ''' <summary>
    ''' Both project combos get the same drop-down height: the sum of the left layout, the bottom
    ''' layout and the combo itself. For example, 400 + 150 + 21 gives 571 pixels.
    ''' </summary>
    Private Sub ComboBoxProjDropDownHeight()

        Dim lnDropDownHeight As Integer = tlpLeft.Height + tlpBottom.Height + cbPjL.Height

        cbPjL.DropDownHeight = lnDropDownHeight
        cbPjR.DropDownHeight = lnDropDownHeight
    End Sub

    ''' <summary>
    ''' Matches each path in mArrKoFiles by file name only, using VB Like wildcards. Both sides are
    ''' upper-cased, so case is ignored. mArrKoFiles must already be an array, since its upper bound
    ''' sizes the result. With mask "*.cdw" and files "a.CDW" and "b.m3d", only "a.CDW" matches:
    ''' lnIndx ends at 0, and the array is cut to one element. When nothing matches, the result is
    ''' Nothing rather than an empty array, so callers must test for Nothing.
    ''' </summary>
    Public Function FoundFiles(ByVal sFindMask As String) As String()

        Dim lnUB As Integer = mArrKoFiles.GetUpperBound(0)
        Dim lnIndx As Integer = -1
        Dim lsArrFiles(lnUB) As String
        Dim lsFfn As String
        Dim lsMaskUpper As String = sFindMask.ToUpper

        For Each lsFfn In mArrKoFiles
            If Path.GetFileName(lsFfn).ToUpper Like lsMaskUpper Then
                lnIndx = lnIndx + 1
                lsArrFiles(lnIndx) = lsFfn
            End If
        Next
        If lnIndx < 0 Then
            Return Nothing
        End If
        ReDim Preserve lsArrFiles(lnIndx)
        FoundFiles = lsArrFiles
    End Function

    ''' <summary>
    ''' Both panels start at the projects folder. When mbStartWithLastDirs is set, each panel moves
    ''' to its own saved subfolder only if that folder exists, so one panel can open at a saved
    ''' folder while the other stays at the root.
    ''' </summary>
    Private Sub FillingLeftAndRight()

        Dim lsLeftPath As String = gsProjectsPath
        Dim lsRightPath As String = gsProjectsPath
        Dim lsLDPN As String = PathCombine(lsLeftPath, msLastDirL)
        Dim lsRDPN As String = PathCombine(lsRightPath, msLastDirR)

        If mbStartWithLastDirs Then
            If DirectoryExists(lsLDPN, False) Then
                lsLeftPath = lsLDPN
            End If
            If DirectoryExists(lsRDPN, False) Then
                lsRightPath = lsRDPN
            End If
        End If
        FillingPanelsLR(lsLeftPath, lvL, lsRightPath, lvR)

        ' The panel that was not last active hides its selection, and the first item of the active
        ' panel is then selected and focused. If the saved name matches neither LV_L nor LV_R,
        ' both flags are False, no Case matches and no item is selected. An empty active panel
        ' also leaves nothing selected.
        lvL.HideSelection = msLastActivePanelName.Equals(LV_R)
        lvR.HideSelection = msLastActivePanelName.Equals(LV_L)
        Select Case True
            Case lvL.HideSelection
                If lvR.Items.Count = 0 Then
                    Exit Sub
                End If
                lvR.Items.Item(0).Selected = True
                lvR.Items.Item(0).Focused = True
            Case lvR.HideSelection
                If lvL.Items.Count = 0 Then
                    Exit Sub
                End If
                lvL.Items.Item(0).Selected = True
                lvL.Items.Item(0).Focused = True
        End Select
    End Sub

    ''' <summary>
    ''' Hides a column by setting its width to 0 instead of removing it, so the COL_ indexes stay
    ''' the same in all four lists. Each call resets every column to its fixed width, which replaces
    ''' any width the user set by dragging. Only lvL and lvR have the COL_DESI column set here.
    ''' </summary>
    Private Sub ColumnsVisibility()

        With lvCons
            'Тип
            .Columns(COL_TYPE).Width = CInt(IIf(mbShowType, 70, 0))
            'Размер
            .Columns(COL_SIZE).Width = CInt(IIf(mbShowSize, 90, 0))
            'Дата
            .Columns(COL_DATE).Width = CInt(IIf(mbShowDate, 120, 0))
            'Чтение
            .Columns(COL_ATTR).Width = CInt(IIf(mbShowReadOnly, 110, 0))
            'ОбНа
            .Columns(COL_OBNA).Width = CInt(IIf(mbShowObNa, 220, 0))
            'Открыл
            .Columns(COL_OPEN).Width = CInt(IIf(mbShowOpener, 100, 0))
        End With

        With lvRefs
            'Тип
            .Columns(COL_TYPE).Width = CInt(IIf(mbShowType, 70, 0))
            'Размер
            .Columns(COL_SIZE).Width = CInt(IIf(mbShowSize, 90, 0))
            'Дата
            .Columns(COL_DATE).Width = CInt(IIf(mbShowDate, 120, 0))
            'Чтение
            .Columns(COL_ATTR).Width = CInt(IIf(mbShowReadOnly, 110, 0))
            'ОбНа
            .Columns(COL_OBNA).Width = CInt(IIf(mbShowObNa, 220, 0))
            'Открыл
            .Columns(COL_OPEN).Width = CInt(IIf(mbShowOpener, 100, 0))
        End With

        With lvL
            'Тип
            .Columns(COL_TYPE).Width = CInt(IIf(mbShowType, 70, 0))
            'Размер
            .Columns(COL_SIZE).Width = CInt(IIf(mbShowSize, 90, 0))
            'Дата
            .Columns(COL_DATE).Width = CInt(IIf(mbShowDate, 120, 0))
            'Чтение
            .Columns(COL_ATTR).Width = CInt(IIf(mbShowReadOnly, 110, 0))
            'ОбНа
            .Columns(COL_OBNA).Width = CInt(IIf(mbShowObNa, 220, 0))
            'Открыл
            .Columns(COL_OPEN).Width = CInt(IIf(mbShowOpener, 100, 0))
            'Дес.
            .Columns(COL_DESI).Width = CInt(IIf(mbShowDesi, 100, 0))
        End With

        With lvR
            'Тип
            .Columns(COL_TYPE).Width = CInt(IIf(mbShowType, 70, 0))
            'Размер
            .Columns(COL_SIZE).Width = CInt(IIf(mbShowSize, 90, 0))
            'Дата
            .Columns(COL_DATE).Width = CInt(IIf(mbShowDate, 120, 0))
            'Чтение
            .Columns(COL_ATTR).Width = CInt(IIf(mbShowReadOnly, 110, 0))
            'ОбНа
            .Columns(COL_OBNA).Width = CInt(IIf(mbShowObNa, 220, 0))
            'Открыл
            .Columns(COL_OPEN).Width = CInt(IIf(mbShowOpener, 100, 0))
            'Дес.
            .Columns(COL_DESI).Width = CInt(IIf(mbShowDesi, 100, 0))
        End With
    End Sub

    Private Sub tsbSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuSettsRen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuSettsNewFnToObNa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuSettsSplitFiftyFifty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles mnuSettsSplitFiftyFifty.Click
    End Sub

    Private Sub tstbProjectsPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuSettsFindAfterLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles mnuSettsFindAfterLoad.Click
    End Sub

    Private Sub mnuSettsFindAfterProjsPathChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuSettsUncheckReadOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub lblFileMakeDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuProjCopyAllInSub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuSettsStartWithLastDirs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles mnuSettsStartWithLastDirs.Click
    End Sub

    Private Sub mnuSettsStartInCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles mnuSettsStartInCenter.Click
    End Sub

    Private Sub mnuProjCopyCurToOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

End Class

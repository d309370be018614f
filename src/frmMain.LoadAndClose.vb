Option Strict Off
Option Explicit On

Imports SyneTro.Classes
Imports System
Imports Kompas6API5
Imports KompasAPI7
Imports Kompas6Constants
Imports Kompas6Constants3D

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Загрузка и закрытие"

    ''' <summary>
    ''' True while the form is still being made and loading: the designer leaves Cursor =
    ''' AppStarting until Load ends.
    ''' </summary>
    Private Function MyBaseLoad() As Boolean
        Return Not Created OrElse Cursor = Cursors.AppStarting
    End Function

    ''' <summary>
    ''' The window as saved under WindowLocationAndSize: "State;Left;Top;Width;Height", e.g.
    ''' "Normal;10;20;1000;700". A maximized window keeps its normal bounds.
    ''' </summary>
    Private Function MainWinLocSize() As String
        ' Any state other than Normal (maximized or minimized) takes RestoreBounds, so the saved
        ' size is always the one the window returns to.
        Dim r As Rectangle = IIf(WindowState = FormWindowState.Normal, Bounds, RestoreBounds)
        ' The field order here must match the parsing in Load: index 0 is the state name, indexes
        ' 1 to 4 are left, top, width and height.
        Return String.Join(SYM_SEMICOLON, WindowState.ToString, r.Left, r.Top, r.Width, r.Height)
    End Function

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Stays True until the end of Load, after all panels and lists are filled.
        mbLoad = True
        gsAppName = My.Application.Info.ProductName
        gsAppPath = My.Application.Info.DirectoryPath
        gsAppDir = gsAppPath & IO.Path.DirectorySeparatorChar
        gsAppVer = My.Application.Info.Version.ToString(2)

        GetSettingReg()

        ' Один экземпляр программы в режиме правки
        Dim sUser As String = UserWhoRunCopyApp()
        ' A non-empty name means another copy runs in edit mode. Answering No ends the process
        ' here, before any session line is logged.
        If sUser.Length > 0 Then
            If MsgExcl(APP_ALREADY_RUN_BY_USER & sUser & vbCrLf & vbCrLf & CONTINUE_READ_ONLY, MessageBoxButtons.YesNo) = DialogResult.No Then End
            gbModeReadOnly = True
        ElseIf mbRequestToWorkingMode Then
            ' Yes keeps edit mode, No switches to read-only, and Cancel ends the process.
            Select Case MsgQues(SELECT_WORKING_MODE, MessageBoxButtons.YesNoCancel)
                Case DialogResult.Cancel : End
                Case DialogResult.No : gbModeReadOnly = True
            End Select
        End If
        ' Read-only sessions get the S2_READ_ONLY suffix. The closing line in FormClosing uses the
        ' same format.
        FileLogAppend(START_SESSION & gsAppVer & IIf(gbModeReadOnly, S2_READ_ONLY, NS))

        ' Сохранённые настройки в меню и на панели инструментов
        mnuProjCopyCurToOne.Checked = mbProjCopyCurToOne
        mnuProjCopyCurToSub.Checked = mbProjCopyCurToSub
        mnuProjCopyAllToOne.Checked = mbProjCopyAllToOne
        mnuProjCopyAllToSub.Checked = mbProjCopyAllToSub
        mnuProjCopyRepRef.Checked = mbProjCopyRepRef
        tsmProjCopyPath.Text = tsmProjCopyPath.Tag & IO.Path.GetFileName(msProjCopyDestPath)
        mnuSettsStartInCenter.Checked = mbStartInCenter
        mnuSettsStartWithLastDirs.Checked = mbStartWithLastDirs
        mnuSettsSplitFiftyFifty.Checked = mbSplitFiftyFifty
        mnuSettsRequestToWorkingMode.Checked = mbRequestToWorkingMode
        mnuSettsFindAfterLoad.Checked = mbFindAfterLoad
        mnuSettsFindAfterProjsPathChange.Checked = mbFindAfterProjsPathChange
        mnuSettsNewFnToObNa.Checked = mbNewFnToObNa
        mnuSettsWithoutSqrBrakets.Checked = mbWithoutSqrBrakets
        mnuSettsRenDrawContainer.Checked = mbRenDrawContainer
        mnuSettsUncheckReadOnly.Checked = mbUncheckReadOnly
        mnuSettsCheckBeforeReplace.Checked = mbCheckBeforeReplace
        mnuSettsShowImage.Checked = mbShowImage
        mnuSettsShowImageInCorner.Checked = gbShowImageInCorner
        mnuSettsShowConsBySelFold.Checked = mbShowConsBySelFold
        mnuSettsShowRefsBySelFold.Checked = mbShowRefsBySelFold
        mnuSettsShowOnlyCADFiles.Checked = mbShowOnlyCADFiles
        mnuSettsShowHiddenFiles.Checked = mbShowHiddenFiles
        mnuSettsGoToNewFold.Checked = mbGoToNewFold
        mnuSettsRequestToDelete.Checked = gbRequestToDelete
        mnuSettsSendToRecycleBin.Checked = gbSendToRecycleBin
        mnuMessAboutBadFiles.Checked = gbMessAboutBadFiles
        mnuShowSearchReport.Checked = mbShowSearchReport
        mnuWriteOpenFileNames.Checked = gbWriteOpenFileNames
        ' The button follows the last active panel: LV_R takes the right panel's flag, and any
        ' other name takes the left's.
        tsbShowAllFiles.Checked = IIf(msLastActivePanelName.Equals(LV_R), mbShowAllFilesR, mbShowAllFilesL)
        Dim arrShow() As Boolean = {mbShowType, mbShowSize, mbShowDate, mbShowReadOnly, mbShowObNa, mbShowOpener, mbShowDesi}
        Dim arrTsb() As ToolStripButton = {tsbType, tsbSize, tsbDate, tsbAttr, tsbObNa, tsbOpen, tsbDesi}
        ' Both arrays pair by index, seven entries each, so a new column button needs an entry in
        ' both. Shown columns get CONTROL_TEXT and hidden ones CONTROL_DARK.
        For i As Integer = 0 To arrTsb.GetUpperBound(0)
            arrTsb(i).ForeColor = Color.FromName(IIf(arrShow(i), CONTROL_TEXT, CONTROL_DARK))
        Next
        tsmProjectsPath.Text = PROJECTS_FOLDER & gsProjectsPath
        tstbProjectsPath.Text = gsProjectsPath
        lblProjectsPath.Text = S7 & gsProjectsPath

        ' Окно: the saved position stands (with CenterScreen Mono centres the window after Load)
        Dim arrWin() As String = msWinLocSize.Split(SYM_SEMICOLON)
        ' Only a five-part value is applied, with the strings converted to integers implicitly.
        ' For example, "Maximized;10;20;1000;700" sets bounds 10,20 at 1000×700, and the state
        ' line below then maximizes, so restoring returns to those bounds.
        If arrWin.Length = 5 Then StartPosition = FormStartPosition.Manual : Bounds = New Rectangle(arrWin(1), arrWin(2), arrWin(3), arrWin(4))
        ' Runs after the saved bounds are set, so centring moves the window but keeps its saved
        ' size.
        If mbStartInCenter Then CenterToScreen()
        WindowState = [Enum].Parse(GetType(FormWindowState), arrWin(0))

        ' Панели и списки проектов
        mColPanel = Enumerable.Repeat(NS, lvL.Columns.Count - 1).ToArray
        mColConsRefs = Enumerable.Repeat(NS, lvCons.Columns.Count - 1).ToArray
        ProjectListsFill()
        Text = AppTitle()
        ColumnsVisibility()
        FillingLeftAndRight()

        ' Both the flag and the cursor change before Show, so MyBaseLoad reports False from here
        ' on and menu updates stop exiting early.
        mbLoad = False
        Cursor = Cursors.Default
        Show()
        ' Either search at once, or clear both containers and references lists with the
        ' AUTO_SEARCH_OFF text.
        If mbFindAfterLoad Then
            FindFilesAndRefs(True, False)
        Else
            ConsRefsClear(AUTO_SEARCH_OFF, AUTO_SEARCH_OFF)
        End If
    End Sub

    ''' <summary>
    ''' The projects of gsProjectsPath: mArrProjectPaths and both project combos, the root first.
    ''' Emptying a combo is no choice of the user's, so it refills no panel.
    ''' </summary>
    Private Sub ProjectListsFill()
        ' Only the top-level folders. Sorting ignores case, so combo index k (k ≥ 1) matches
        ' mArrProjectPaths(k − 1), while index 0 is the root.
        mArrProjectPaths = IO.Directory.GetDirectories(gsProjectsPath)
        Array.Sort(mArrProjectPaths, CaseInsensitiveComparer.Default)
        mbSelectProject = True
        For Each cbPj As ComboBox In New ComboBox() {cbPjL, cbPjR}
            cbPj.Items.Clear()
            cbPj.Items.Add(IO.Path.GetFileName(gsProjectsPath))
            cbPj.Items.AddRange(mArrProjectPaths.Select(Function(s) IO.Path.GetFileName(s)).ToArray)
        Next
        mbSelectProject = False
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        gbAppExit = True
        ' Written under the same settings key that Load reads back into msWinLocSize.
        SaveSetting(gsAppName, SETTS, WINDOW_LOC_SIZE, MainWinLocSize)
        FileLogAppend(END_SESSION & gsAppVer & IIf(gbModeReadOnly, S2_READ_ONLY, NS))
        ' Open documents are closed only when KOMPAS is found open. IsKOQuit is called in either
        ' case.
        If IsKOOpen(0, False, False, Nothing, NS, False) Then DocumentsClosed()
        IsKOQuit()
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileExit.Click
        ' Closing through Close raises FormClosing, so exiting from the menu also saves the window
        ' and logs the session end.
        Close()
    End Sub

#End Region

End Class

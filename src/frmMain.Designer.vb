Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Windows Form Designer generated code
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuMain = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpenFold = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileShow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpenUsing = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpenRefer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileShowUsing = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileShowRefer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepa0 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileRename = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileRenameWithDraw = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileCopyWithDraw = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMoveWithDraw = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMakeDir = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileCopyName = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileCopyPath = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileCopyObNa = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileFnTo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileFnToObNa = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileFnToNa = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileChangeObNa = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileChangeNa = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileObNaToFn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileNaToFn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileObToFn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepaRef = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileRefReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileRefDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepa4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.ВыделениеToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelAllFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelOnlyAssm = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelOnlyPart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelOnlyDraw = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelAssmPart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdFindRefs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdFindRefsKO = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdFindFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdSepa0 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCmdReplaceCheck = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCmdEmptyDel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdHiddenDel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdBackupAllDel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdBackupCurDel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCmdRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjCopier = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmProjCopyPath = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjCopyCurToOne = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjCopyCurToSub = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjCopyAllToOne = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjCopyAllToSub = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjCopyRepRef = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuProjCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetts = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmProjectsPath = New System.Windows.Forms.ToolStripMenuItem
        Me.tstbProjectsPath = New System.Windows.Forms.ToolStripTextBox
        Me.mnuSettsStartInCenter = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsStartWithLastDirs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsSplitFiftyFifty = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsSepa0 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSettsRequestToWorkingMode = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsFindAfterLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsFindAfterProjsPathChange = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsSepaRename = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSettsRenRenCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsNewFnToObNa = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsWithoutSqrBrakets = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsRenDrawContainer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsUncheckReadOnly = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsCheckBeforeReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsSepaShow = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSettsShowImage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsShowImageInCorner = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsShowConsBySelFold = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsShowRefsBySelFold = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsShowOnlyCADFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsShowHiddenFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsGoToNewFold = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsRequestToDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsSendToRecycleBin = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMessAboutBadFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowSearchReport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWriteOpenFileNames = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsSepaClosed = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSettsHide = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpManual = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.tlpFunkKeys = New System.Windows.Forms.TableLayoutPanel
        Me.lblSepa1 = New System.Windows.Forms.Label
        Me.lblSepa4 = New System.Windows.Forms.Label
        Me.lblFileCopy = New System.Windows.Forms.Label
        Me.lblFileRename = New System.Windows.Forms.Label
        Me.lblFileMakeDir = New System.Windows.Forms.Label
        Me.lblFileMove = New System.Windows.Forms.Label
        Me.lblSepa3 = New System.Windows.Forms.Label
        Me.lblSepa2 = New System.Windows.Forms.Label
        Me.lblFileDelete = New System.Windows.Forms.Label
        Me.lblAltF4 = New System.Windows.Forms.Label
        Me.lblSepa5 = New System.Windows.Forms.Label
        Me.popupFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.popupFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileOpenFold = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileShow = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileOpenUsing = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileOpenRefer = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileShowUsing = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileShowRefer = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileSepa0 = New System.Windows.Forms.ToolStripSeparator
        Me.popupFileRename = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileRenameWithDraw = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileCopyWithDraw = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileMove = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileMoveWithDraw = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileMakeDir = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.popupFileCopyName = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileCopyPath = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileCopyObNa = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.popupFileFnTo = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileFnToObNa = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileFnToNa = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileChangeObNa = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileChangeNa = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileObNaToFn = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileNaToFn = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileObToFn = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileSepaRef = New System.Windows.Forms.ToolStripSeparator
        Me.popupFileRefReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileRefDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.fbdDir = New System.Windows.Forms.FolderBrowserDialog
        Me.ilConsRefs = New System.Windows.Forms.ImageList(Me.components)
        Me.lblStatus = New System.Windows.Forms.Label
        Me.SplitContainerVertical = New System.Windows.Forms.SplitContainer
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SplitContainerTop = New System.Windows.Forms.SplitContainer
        Me.TableLayoutPanelTop = New System.Windows.Forms.TableLayoutPanel
        Me.lvCons = New System.Windows.Forms.ListView
        Me.contPath = New System.Windows.Forms.ColumnHeader
        Me.contType = New System.Windows.Forms.ColumnHeader
        Me.contSize = New System.Windows.Forms.ColumnHeader
        Me.contDate = New System.Windows.Forms.ColumnHeader
        Me.contReadOnly = New System.Windows.Forms.ColumnHeader
        Me.contOpener = New System.Windows.Forms.ColumnHeader
        Me.contPnum = New System.Windows.Forms.ColumnHeader
        Me.contRefs = New System.Windows.Forms.ColumnHeader
        Me.tlpUsing = New System.Windows.Forms.TableLayoutPanel
        Me.chkOnlyInThis = New System.Windows.Forms.CheckBox
        Me.chkShowM3dNoKO = New System.Windows.Forms.CheckBox
        Me.lblRelPathCont = New System.Windows.Forms.Label
        Me.chkShowA3d = New System.Windows.Forms.CheckBox
        Me.chkShowA3dNoKO = New System.Windows.Forms.CheckBox
        Me.chkShowM3dM3d = New System.Windows.Forms.CheckBox
        Me.chkShowM3dA3d = New System.Windows.Forms.CheckBox
        Me.chkShowCdw = New System.Windows.Forms.CheckBox
        Me.chkShowCdwNoKO = New System.Windows.Forms.CheckBox
        Me.chkShowFrw = New System.Windows.Forms.CheckBox
        Me.chkShowFrwNoKO = New System.Windows.Forms.CheckBox
        Me.chkAllCons = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.chkConsWithFileName = New System.Windows.Forms.CheckBox
        Me.lblProjectsPath = New System.Windows.Forms.Label
        Me.SplitContainerPanels = New System.Windows.Forms.SplitContainer
        Me.tlpLeft = New System.Windows.Forms.TableLayoutPanel
        Me.lvL = New System.Windows.Forms.ListView
        Me.leftName = New System.Windows.Forms.ColumnHeader
        Me.leftType = New System.Windows.Forms.ColumnHeader
        Me.leftSize = New System.Windows.Forms.ColumnHeader
        Me.leftDate = New System.Windows.Forms.ColumnHeader
        Me.leftReadOnly = New System.Windows.Forms.ColumnHeader
        Me.leftOpener = New System.Windows.Forms.ColumnHeader
        Me.leftPnum = New System.Windows.Forms.ColumnHeader
        Me.leftUsing = New System.Windows.Forms.ColumnHeader
        Me.leftRefs = New System.Windows.Forms.ColumnHeader
        Me.leftDesi = New System.Windows.Forms.ColumnHeader
        Me.ilPanels = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.lblL = New System.Windows.Forms.Label
        Me.lblCountL = New System.Windows.Forms.Label
        Me.tlpDirsL = New System.Windows.Forms.TableLayoutPanel
        Me.cbPjL = New System.Windows.Forms.ComboBox
        Me.btnUpDirL = New System.Windows.Forms.Button
        Me.btnTopDirL = New System.Windows.Forms.Button
        Me.btnShowFocusedItemL = New System.Windows.Forms.Button
        Me.cbLastDirsL = New System.Windows.Forms.ComboBox
        Me.btnAsR = New System.Windows.Forms.Button
        Me.tlpRight = New System.Windows.Forms.TableLayoutPanel
        Me.lblCountR = New System.Windows.Forms.Label
        Me.lvR = New System.Windows.Forms.ListView
        Me.rightName = New System.Windows.Forms.ColumnHeader
        Me.rightType = New System.Windows.Forms.ColumnHeader
        Me.rightSize = New System.Windows.Forms.ColumnHeader
        Me.rightDate = New System.Windows.Forms.ColumnHeader
        Me.rightReadOnly = New System.Windows.Forms.ColumnHeader
        Me.rightOpener = New System.Windows.Forms.ColumnHeader
        Me.rightPnum = New System.Windows.Forms.ColumnHeader
        Me.rightUsing = New System.Windows.Forms.ColumnHeader
        Me.rightRefs = New System.Windows.Forms.ColumnHeader
        Me.rightDesi = New System.Windows.Forms.ColumnHeader
        Me.lblR = New System.Windows.Forms.Label
        Me.tlpDirsR = New System.Windows.Forms.TableLayoutPanel
        Me.cbPjR = New System.Windows.Forms.ComboBox
        Me.btnUpDirR = New System.Windows.Forms.Button
        Me.btnTopDirR = New System.Windows.Forms.Button
        Me.btnShowFocusedItemR = New System.Windows.Forms.Button
        Me.cbLastDirsR = New System.Windows.Forms.ComboBox
        Me.btnAsL = New System.Windows.Forms.Button
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel
        Me.lvRefs = New System.Windows.Forms.ListView
        Me.refsPath = New System.Windows.Forms.ColumnHeader
        Me.refsType = New System.Windows.Forms.ColumnHeader
        Me.refsSize = New System.Windows.Forms.ColumnHeader
        Me.refsDate = New System.Windows.Forms.ColumnHeader
        Me.refsReadOnly = New System.Windows.Forms.ColumnHeader
        Me.refsOpener = New System.Windows.Forms.ColumnHeader
        Me.refsPnum = New System.Windows.Forms.ColumnHeader
        Me.refsConts = New System.Windows.Forms.ColumnHeader
        Me.tlpRefs = New System.Windows.Forms.TableLayoutPanel
        Me.lblRelPathRefs = New System.Windows.Forms.Label
        Me.chkMissingRefs = New System.Windows.Forms.CheckBox
        Me.chkExistingRefs = New System.Windows.Forms.CheckBox
        Me.lblFullNameProjectsFolder = New System.Windows.Forms.Label
        Me.lblRefs = New System.Windows.Forms.Label
        Me.chkMissingContext = New System.Windows.Forms.CheckBox
        Me.chkExistingContext = New System.Windows.Forms.CheckBox
        Me.chkFilesModelsFromTop = New System.Windows.Forms.CheckBox
        Me.chkFilesLibs = New System.Windows.Forms.CheckBox
        Me.chkFilesModelsFromSub = New System.Windows.Forms.CheckBox
        Me.chkAllRefs = New System.Windows.Forms.CheckBox
        Me.chkFilesOther = New System.Windows.Forms.CheckBox
        Me.fsw = New System.IO.FileSystemWatcher
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip
        Me.tsbFindRefs = New System.Windows.Forms.ToolStripButton
        Me.tsbFindRefsKO = New System.Windows.Forms.ToolStripButton
        Me.tsbUserStop = New System.Windows.Forms.ToolStripButton
        Me.tsbSepa0 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbReplaceCheck = New System.Windows.Forms.ToolStripButton
        Me.tsbSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbEmptyDel = New System.Windows.Forms.ToolStripButton
        Me.tsbHiddenDel = New System.Windows.Forms.ToolStripButton
        Me.tsbBackupAllDel = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsbBackupCurDel = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbFindFiles = New System.Windows.Forms.ToolStripButton
        Me.tsbSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbShowAllFiles = New System.Windows.Forms.ToolStripButton
        Me.tsbShowImage = New System.Windows.Forms.ToolStripButton
        Me.tsbAppVer = New System.Windows.Forms.ToolStripLabel
        Me.tsbPreviewInCorner = New System.Windows.Forms.ToolStripButton
        Me.tsbSepaType1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSepaType2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbType = New System.Windows.Forms.ToolStripButton
        Me.tsbSepaSize = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSize = New System.Windows.Forms.ToolStripButton
        Me.tsbSepaDate = New System.Windows.Forms.ToolStripSeparator
        Me.tsbDate = New System.Windows.Forms.ToolStripButton
        Me.tsbSepaReadOnly = New System.Windows.Forms.ToolStripSeparator
        Me.tsbAttr = New System.Windows.Forms.ToolStripButton
        Me.tsbSepaOpener = New System.Windows.Forms.ToolStripSeparator
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton
        Me.tsbSepaObNa = New System.Windows.Forms.ToolStripSeparator
        Me.tsbObNa = New System.Windows.Forms.ToolStripButton
        Me.tsbSepaDesi = New System.Windows.Forms.ToolStripSeparator
        Me.tsbDesi = New System.Windows.Forms.ToolStripButton
        Me.bgw = New System.ComponentModel.BackgroundWorker
        Me.ToolTipText = New System.Windows.Forms.ToolTip(Me.components)
        Me.ofdFile = New System.Windows.Forms.OpenFileDialog
        Me.tmrEnd = New System.Windows.Forms.Timer(Me.components)
        Me.MenuMain.SuspendLayout()
        Me.tlpFunkKeys.SuspendLayout()
        Me.popupFile.SuspendLayout()
        Me.SplitContainerVertical.Panel1.SuspendLayout()
        Me.SplitContainerVertical.Panel2.SuspendLayout()
        Me.SplitContainerVertical.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SplitContainerTop.Panel1.SuspendLayout()
        Me.SplitContainerTop.Panel2.SuspendLayout()
        Me.SplitContainerTop.SuspendLayout()
        Me.TableLayoutPanelTop.SuspendLayout()
        Me.tlpUsing.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SplitContainerPanels.Panel1.SuspendLayout()
        Me.SplitContainerPanels.Panel2.SuspendLayout()
        Me.SplitContainerPanels.SuspendLayout()
        Me.tlpLeft.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.tlpDirsL.SuspendLayout()
        Me.tlpRight.SuspendLayout()
        Me.tlpDirsR.SuspendLayout()
        Me.tlpBottom.SuspendLayout()
        Me.tlpRefs.SuspendLayout()
        CType(Me.fsw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuMain
        '
        Me.MenuMain.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.MenuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.ВыделениеToolStripMenuItem, Me.mnuCmd, Me.mnuProjCopier, Me.mnuSetts, Me.mnuHelp})
        Me.MenuMain.Location = New System.Drawing.Point(0, 0)
        Me.MenuMain.Name = "MenuMain"
        Me.MenuMain.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuMain.Size = New System.Drawing.Size(1191, 24)
        Me.MenuMain.TabIndex = 1
        Me.MenuMain.Text = "TTTTTTTTTT"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileOpenFold, Me.mnuFileShow, Me.mnuFileOpenUsing, Me.mnuFileOpenRefer, Me.mnuFileShowUsing, Me.mnuFileShowRefer, Me.mnuFileSepa0, Me.mnuFileRename, Me.mnuFileRenameWithDraw, Me.mnuFileCopy, Me.mnuFileCopyWithDraw, Me.mnuFileMove, Me.mnuFileMoveWithDraw, Me.mnuFileMakeDir, Me.mnuFileDelete, Me.mnuFileSepa1, Me.mnuFileCopyName, Me.mnuFileCopyPath, Me.mnuFileCopyObNa, Me.mnuFileSepa3, Me.mnuFileFnTo, Me.mnuFileChangeObNa, Me.mnuFileChangeNa, Me.mnuFileObNaToFn, Me.mnuFileNaToFn, Me.mnuFileObToFn, Me.mnuFileSepaRef, Me.mnuFileRefReplace, Me.mnuFileRefDelete, Me.mnuFileSepa4, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(50, 24)
        Me.mnuFile.Text = "&Файл"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileOpen.Text = "&Открыть файл"
        '
        'mnuFileOpenFold
        '
        Me.mnuFileOpenFold.Image = CType(resources.GetObject("mnuFileOpenFold.Image"), System.Drawing.Image)
        Me.mnuFileOpenFold.Name = "mnuFileOpenFold"
        Me.mnuFileOpenFold.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuFileOpenFold.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileOpenFold.Text = "Открыть папку в Проводнике"
        '
        'mnuFileShow
        '
        Me.mnuFileShow.Name = "mnuFileShow"
        Me.mnuFileShow.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Tab), System.Windows.Forms.Keys)
        Me.mnuFileShow.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileShow.Text = "По&казать файл на панели"
        '
        'mnuFileOpenUsing
        '
        Me.mnuFileOpenUsing.Name = "mnuFileOpenUsing"
        Me.mnuFileOpenUsing.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpenUsing.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileOpenUsing.Text = "О&ткрыть файл-контейнер"
        '
        'mnuFileOpenRefer
        '
        Me.mnuFileOpenRefer.Name = "mnuFileOpenRefer"
        Me.mnuFileOpenRefer.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpenRefer.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileOpenRefer.Text = "О&ткрыть файл-ссылку"
        '
        'mnuFileShowUsing
        '
        Me.mnuFileShowUsing.Name = "mnuFileShowUsing"
        Me.mnuFileShowUsing.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.Tab), System.Windows.Forms.Keys)
        Me.mnuFileShowUsing.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileShowUsing.Text = "Пок&азать файл-контейнер на панели"
        '
        'mnuFileShowRefer
        '
        Me.mnuFileShowRefer.Name = "mnuFileShowRefer"
        Me.mnuFileShowRefer.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.Tab), System.Windows.Forms.Keys)
        Me.mnuFileShowRefer.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileShowRefer.Text = "Пок&азать файл-ссылку на панели"
        '
        'mnuFileSepa0
        '
        Me.mnuFileSepa0.Name = "mnuFileSepa0"
        Me.mnuFileSepa0.Size = New System.Drawing.Size(392, 6)
        '
        'mnuFileRename
        '
        Me.mnuFileRename.Image = CType(resources.GetObject("mnuFileRename.Image"), System.Drawing.Image)
        Me.mnuFileRename.Name = "mnuFileRename"
        Me.mnuFileRename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.mnuFileRename.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileRename.Text = "&Переименовать"
        '
        'mnuFileRenameWithDraw
        '
        Me.mnuFileRenameWithDraw.Image = CType(resources.GetObject("mnuFileRenameWithDraw.Image"), System.Drawing.Image)
        Me.mnuFileRenameWithDraw.Name = "mnuFileRenameWithDraw"
        Me.mnuFileRenameWithDraw.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.mnuFileRenameWithDraw.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileRenameWithDraw.Text = "Переименовать с чертежом"
        '
        'mnuFileCopy
        '
        Me.mnuFileCopy.Image = CType(resources.GetObject("mnuFileCopy.Image"), System.Drawing.Image)
        Me.mnuFileCopy.Name = "mnuFileCopy"
        Me.mnuFileCopy.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuFileCopy.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileCopy.Text = "Копировать"
        '
        'mnuFileCopyWithDraw
        '
        Me.mnuFileCopyWithDraw.Image = CType(resources.GetObject("mnuFileCopyWithDraw.Image"), System.Drawing.Image)
        Me.mnuFileCopyWithDraw.Name = "mnuFileCopyWithDraw"
        Me.mnuFileCopyWithDraw.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.mnuFileCopyWithDraw.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileCopyWithDraw.Text = "Копировать с чертежом"
        '
        'mnuFileMove
        '
        Me.mnuFileMove.Image = CType(resources.GetObject("mnuFileMove.Image"), System.Drawing.Image)
        Me.mnuFileMove.ImageTransparentColor = System.Drawing.Color.White
        Me.mnuFileMove.Name = "mnuFileMove"
        Me.mnuFileMove.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.mnuFileMove.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileMove.Text = "Пере&местить"
        '
        'mnuFileMoveWithDraw
        '
        Me.mnuFileMoveWithDraw.Image = CType(resources.GetObject("mnuFileMoveWithDraw.Image"), System.Drawing.Image)
        Me.mnuFileMoveWithDraw.Name = "mnuFileMoveWithDraw"
        Me.mnuFileMoveWithDraw.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
        Me.mnuFileMoveWithDraw.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileMoveWithDraw.Text = "Переместить с чертежом"
        '
        'mnuFileMakeDir
        '
        Me.mnuFileMakeDir.Image = CType(resources.GetObject("mnuFileMakeDir.Image"), System.Drawing.Image)
        Me.mnuFileMakeDir.Name = "mnuFileMakeDir"
        Me.mnuFileMakeDir.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.mnuFileMakeDir.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileMakeDir.Text = "&Создать каталог..."
        '
        'mnuFileDelete
        '
        Me.mnuFileDelete.Image = CType(resources.GetObject("mnuFileDelete.Image"), System.Drawing.Image)
        Me.mnuFileDelete.Name = "mnuFileDelete"
        Me.mnuFileDelete.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.mnuFileDelete.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileDelete.Text = "&Удалить"
        '
        'mnuFileSepa1
        '
        Me.mnuFileSepa1.Name = "mnuFileSepa1"
        Me.mnuFileSepa1.Size = New System.Drawing.Size(392, 6)
        '
        'mnuFileCopyName
        '
        Me.mnuFileCopyName.Image = CType(resources.GetObject("mnuFileCopyName.Image"), System.Drawing.Image)
        Me.mnuFileCopyName.Name = "mnuFileCopyName"
        Me.mnuFileCopyName.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuFileCopyName.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileCopyName.Text = "Копировать им&я"
        '
        'mnuFileCopyPath
        '
        Me.mnuFileCopyPath.Image = CType(resources.GetObject("mnuFileCopyPath.Image"), System.Drawing.Image)
        Me.mnuFileCopyPath.Name = "mnuFileCopyPath"
        Me.mnuFileCopyPath.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuFileCopyPath.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileCopyPath.Text = "Копировать полны&й путь"
        '
        'mnuFileCopyObNa
        '
        Me.mnuFileCopyObNa.Image = CType(resources.GetObject("mnuFileCopyObNa.Image"), System.Drawing.Image)
        Me.mnuFileCopyObNa.Name = "mnuFileCopyObNa"
        Me.mnuFileCopyObNa.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuFileCopyObNa.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileCopyObNa.Text = "Копировать Обозначение Наименование"
        '
        'mnuFileSepa3
        '
        Me.mnuFileSepa3.Name = "mnuFileSepa3"
        Me.mnuFileSepa3.Size = New System.Drawing.Size(392, 6)
        '
        'mnuFileFnTo
        '
        Me.mnuFileFnTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileFnToObNa, Me.mnuFileFnToNa})
        Me.mnuFileFnTo.Image = CType(resources.GetObject("mnuFileFnTo.Image"), System.Drawing.Image)
        Me.mnuFileFnTo.Name = "mnuFileFnTo"
        Me.mnuFileFnTo.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileFnTo.Text = "Имя &файла в"
        '
        'mnuFileFnToObNa
        '
        Me.mnuFileFnToObNa.Image = CType(resources.GetObject("mnuFileFnToObNa.Image"), System.Drawing.Image)
        Me.mnuFileFnToObNa.Name = "mnuFileFnToObNa"
        Me.mnuFileFnToObNa.Size = New System.Drawing.Size(250, 22)
        Me.mnuFileFnToObNa.Text = "&Обозначение Наименование"
        '
        'mnuFileFnToNa
        '
        Me.mnuFileFnToNa.Image = CType(resources.GetObject("mnuFileFnToNa.Image"), System.Drawing.Image)
        Me.mnuFileFnToNa.Name = "mnuFileFnToNa"
        Me.mnuFileFnToNa.Size = New System.Drawing.Size(250, 22)
        Me.mnuFileFnToNa.Text = "&Наименование"
        '
        'mnuFileChangeObNa
        '
        Me.mnuFileChangeObNa.Image = CType(resources.GetObject("mnuFileChangeObNa.Image"), System.Drawing.Image)
        Me.mnuFileChangeObNa.Name = "mnuFileChangeObNa"
        Me.mnuFileChangeObNa.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuFileChangeObNa.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileChangeObNa.Text = "Изменить О&бозначение Наименование..."
        Me.mnuFileChangeObNa.ToolTipText = "Обновить Обозначение Наименование"
        '
        'mnuFileChangeNa
        '
        Me.mnuFileChangeNa.Image = CType(resources.GetObject("mnuFileChangeNa.Image"), System.Drawing.Image)
        Me.mnuFileChangeNa.Name = "mnuFileChangeNa"
        Me.mnuFileChangeNa.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileChangeNa.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileChangeNa.Text = "Изменить &Наименование..."
        Me.mnuFileChangeNa.ToolTipText = "Обновить Наименование"
        '
        'mnuFileObNaToFn
        '
        Me.mnuFileObNaToFn.Image = CType(resources.GetObject("mnuFileObNaToFn.Image"), System.Drawing.Image)
        Me.mnuFileObNaToFn.Name = "mnuFileObNaToFn"
        Me.mnuFileObNaToFn.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuFileObNaToFn.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileObNaToFn.Text = "Обозначение Наименование — в имя &файла"
        Me.mnuFileObNaToFn.ToolTipText = "Переименовать файл"
        '
        'mnuFileNaToFn
        '
        Me.mnuFileNaToFn.Image = CType(resources.GetObject("mnuFileNaToFn.Image"), System.Drawing.Image)
        Me.mnuFileNaToFn.Name = "mnuFileNaToFn"
        Me.mnuFileNaToFn.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileNaToFn.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileNaToFn.Text = "Наименование — в имя фа&йла"
        Me.mnuFileNaToFn.ToolTipText = "Переименовать файл"
        '
        'mnuFileObToFn
        '
        Me.mnuFileObToFn.Image = CType(resources.GetObject("mnuFileObToFn.Image"), System.Drawing.Image)
        Me.mnuFileObToFn.Name = "mnuFileObToFn"
        Me.mnuFileObToFn.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuFileObToFn.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileObToFn.Text = "Обозначение — в имя фай&ла"
        Me.mnuFileObToFn.ToolTipText = "Переименовать файл"
        '
        'mnuFileSepaRef
        '
        Me.mnuFileSepaRef.Name = "mnuFileSepaRef"
        Me.mnuFileSepaRef.Size = New System.Drawing.Size(392, 6)
        '
        'mnuFileRefReplace
        '
        Me.mnuFileRefReplace.Image = CType(resources.GetObject("mnuFileRefReplace.Image"), System.Drawing.Image)
        Me.mnuFileRefReplace.Name = "mnuFileRefReplace"
        Me.mnuFileRefReplace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuFileRefReplace.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileRefReplace.Text = "&Заменить ссылку..."
        '
        'mnuFileRefDelete
        '
        Me.mnuFileRefDelete.Image = CType(resources.GetObject("mnuFileRefDelete.Image"), System.Drawing.Image)
        Me.mnuFileRefDelete.Name = "mnuFileRefDelete"
        Me.mnuFileRefDelete.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuFileRefDelete.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileRefDelete.Text = "Удалить ссылку"
        '
        'mnuFileSepa4
        '
        Me.mnuFileSepa4.Name = "mnuFileSepa4"
        Me.mnuFileSepa4.Size = New System.Drawing.Size(392, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Image = CType(resources.GetObject("mnuFileExit.Image"), System.Drawing.Image)
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuFileExit.Size = New System.Drawing.Size(395, 22)
        Me.mnuFileExit.Text = "&Выход"
        '
        'ВыделениеToolStripMenuItem
        '
        Me.ВыделениеToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelAllFiles, Me.mnuSelOnlyAssm, Me.mnuSelOnlyPart, Me.mnuSelOnlyDraw, Me.mnuSelAssmPart})
        Me.ВыделениеToolStripMenuItem.Name = "ВыделениеToolStripMenuItem"
        Me.ВыделениеToolStripMenuItem.Size = New System.Drawing.Size(85, 24)
        Me.ВыделениеToolStripMenuItem.Text = "&Выделение"
        '
        'mnuSelAllFiles
        '
        Me.mnuSelAllFiles.Image = CType(resources.GetObject("mnuSelAllFiles.Image"), System.Drawing.Image)
        Me.mnuSelAllFiles.Name = "mnuSelAllFiles"
        Me.mnuSelAllFiles.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuSelAllFiles.Size = New System.Drawing.Size(307, 22)
        Me.mnuSelAllFiles.Text = "&Выделить все файлы"
        '
        'mnuSelOnlyAssm
        '
        Me.mnuSelOnlyAssm.Image = CType(resources.GetObject("mnuSelOnlyAssm.Image"), System.Drawing.Image)
        Me.mnuSelOnlyAssm.Name = "mnuSelOnlyAssm"
        Me.mnuSelOnlyAssm.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuSelOnlyAssm.Size = New System.Drawing.Size(307, 22)
        Me.mnuSelOnlyAssm.Text = "Выделить &сборки"
        '
        'mnuSelOnlyPart
        '
        Me.mnuSelOnlyPart.Image = CType(resources.GetObject("mnuSelOnlyPart.Image"), System.Drawing.Image)
        Me.mnuSelOnlyPart.Name = "mnuSelOnlyPart"
        Me.mnuSelOnlyPart.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuSelOnlyPart.Size = New System.Drawing.Size(307, 22)
        Me.mnuSelOnlyPart.Text = "Выделить &детали"
        '
        'mnuSelOnlyDraw
        '
        Me.mnuSelOnlyDraw.Image = CType(resources.GetObject("mnuSelOnlyDraw.Image"), System.Drawing.Image)
        Me.mnuSelOnlyDraw.Name = "mnuSelOnlyDraw"
        Me.mnuSelOnlyDraw.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuSelOnlyDraw.Size = New System.Drawing.Size(307, 22)
        Me.mnuSelOnlyDraw.Text = "Выделить &чертежи"
        '
        'mnuSelAssmPart
        '
        Me.mnuSelAssmPart.Image = CType(resources.GetObject("mnuSelAssmPart.Image"), System.Drawing.Image)
        Me.mnuSelAssmPart.Name = "mnuSelAssmPart"
        Me.mnuSelAssmPart.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuSelAssmPart.Size = New System.Drawing.Size(307, 22)
        Me.mnuSelAssmPart.Text = "Выделить сборки &и детали"
        '
        'mnuCmd
        '
        Me.mnuCmd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCmdFindRefs, Me.mnuCmdFindRefsKO, Me.mnuCmdFindFiles, Me.mnuCmdSepa0, Me.mnuCmdReplaceCheck, Me.mnuCmdSepa1, Me.mnuCmdEmptyDel, Me.mnuCmdHiddenDel, Me.mnuCmdBackupAllDel, Me.mnuCmdSepa2, Me.mnuCmdRefresh})
        Me.mnuCmd.Name = "mnuCmd"
        Me.mnuCmd.Size = New System.Drawing.Size(75, 24)
        Me.mnuCmd.Text = "&Команды"
        '
        'mnuCmdFindRefs
        '
        Me.mnuCmdFindRefs.Image = CType(resources.GetObject("mnuCmdFindRefs.Image"), System.Drawing.Image)
        Me.mnuCmdFindRefs.Name = "mnuCmdFindRefs"
        Me.mnuCmdFindRefs.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnuCmdFindRefs.Size = New System.Drawing.Size(419, 22)
        Me.mnuCmdFindRefs.Text = "&Повторить поиск ссылок и контейнеров"
        '
        'mnuCmdFindRefsKO
        '
        Me.mnuCmdFindRefsKO.Image = CType(resources.GetObject("mnuCmdFindRefsKO.Image"), System.Drawing.Image)
        Me.mnuCmdFindRefsKO.Name = "mnuCmdFindRefsKO"
        Me.mnuCmdFindRefsKO.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnuCmdFindRefsKO.Size = New System.Drawing.Size(419, 22)
        Me.mnuCmdFindRefsKO.Text = "Повторить поиск в файлах КОМПАС-3D"
        '
        'mnuCmdFindFiles
        '
        Me.mnuCmdFindFiles.Image = CType(resources.GetObject("mnuCmdFindFiles.Image"), System.Drawing.Image)
        Me.mnuCmdFindFiles.Name = "mnuCmdFindFiles"
        Me.mnuCmdFindFiles.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuCmdFindFiles.Size = New System.Drawing.Size(419, 22)
        Me.mnuCmdFindFiles.Text = "&Искать файлы..."
        '
        'mnuCmdSepa0
        '
        Me.mnuCmdSepa0.Name = "mnuCmdSepa0"
        Me.mnuCmdSepa0.Size = New System.Drawing.Size(416, 6)
        '
        'mnuCmdReplaceCheck
        '
        Me.mnuCmdReplaceCheck.Enabled = False
        Me.mnuCmdReplaceCheck.Image = CType(resources.GetObject("mnuCmdReplaceCheck.Image"), System.Drawing.Image)
        Me.mnuCmdReplaceCheck.Name = "mnuCmdReplaceCheck"
        Me.mnuCmdReplaceCheck.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.mnuCmdReplaceCheck.Size = New System.Drawing.Size(419, 22)
        Me.mnuCmdReplaceCheck.Text = "П&роверить возможность замены ссылок"
        '
        'mnuCmdSepa1
        '
        Me.mnuCmdSepa1.Name = "mnuCmdSepa1"
        Me.mnuCmdSepa1.Size = New System.Drawing.Size(416, 6)
        '
        'mnuCmdEmptyDel
        '
        Me.mnuCmdEmptyDel.Image = CType(resources.GetObject("mnuCmdEmptyDel.Image"), System.Drawing.Image)
        Me.mnuCmdEmptyDel.Name = "mnuCmdEmptyDel"
        Me.mnuCmdEmptyDel.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuCmdEmptyDel.Size = New System.Drawing.Size(419, 22)
        Me.mnuCmdEmptyDel.Text = "У&далить пустые папки"
        Me.mnuCmdEmptyDel.ToolTipText = "Удаление всех пустых папок"
        '
        'mnuCmdHiddenDel
        '
        Me.mnuCmdHiddenDel.Image = CType(resources.GetObject("mnuCmdHiddenDel.Image"), System.Drawing.Image)
        Me.mnuCmdHiddenDel.Name = "mnuCmdHiddenDel"
        Me.mnuCmdHiddenDel.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuCmdHiddenDel.Size = New System.Drawing.Size(419, 22)
        Me.mnuCmdHiddenDel.Text = "Уд&алить скрытые файлы"
        Me.mnuCmdHiddenDel.ToolTipText = "Удаление файлов ~$*.??~"
        '
        'mnuCmdBackupAllDel
        '
        Me.mnuCmdBackupAllDel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCmdBackupCurDel})
        Me.mnuCmdBackupAllDel.Image = CType(resources.GetObject("mnuCmdBackupAllDel.Image"), System.Drawing.Image)
        Me.mnuCmdBackupAllDel.Name = "mnuCmdBackupAllDel"
        Me.mnuCmdBackupAllDel.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuCmdBackupAllDel.Size = New System.Drawing.Size(419, 22)
        Me.mnuCmdBackupAllDel.Text = "Удалить &резервные копии в папке проектов"
        '
        'mnuCmdBackupCurDel
        '
        Me.mnuCmdBackupCurDel.Name = "mnuCmdBackupCurDel"
        Me.mnuCmdBackupCurDel.ShortcutKeys = CType(((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuCmdBackupCurDel.Size = New System.Drawing.Size(502, 22)
        Me.mnuCmdBackupCurDel.Text = "Удалить резервные копии в текущей папке и ее подпапках"
        '
        'mnuCmdSepa2
        '
        Me.mnuCmdSepa2.Name = "mnuCmdSepa2"
        Me.mnuCmdSepa2.Size = New System.Drawing.Size(416, 6)
        '
        'mnuCmdRefresh
        '
        Me.mnuCmdRefresh.Image = CType(resources.GetObject("mnuCmdRefresh.Image"), System.Drawing.Image)
        Me.mnuCmdRefresh.Name = "mnuCmdRefresh"
        Me.mnuCmdRefresh.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.mnuCmdRefresh.Size = New System.Drawing.Size(419, 22)
        Me.mnuCmdRefresh.Text = "&Обновить содержимое панелей"
        '
        'mnuProjCopier
        '
        Me.mnuProjCopier.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmProjCopyPath, Me.mnuProjCopyCurToOne, Me.mnuProjCopyCurToSub, Me.mnuProjCopyAllToOne, Me.mnuProjCopyAllToSub, Me.mnuProjCopyRepRef, Me.ToolStripSeparator3, Me.mnuProjCopy})
        Me.mnuProjCopier.Name = "mnuProjCopier"
        Me.mnuProjCopier.Size = New System.Drawing.Size(157, 24)
        Me.mnuProjCopier.Text = "Ко&пировщик проектов"
        '
        'tsmProjCopyPath
        '
        Me.tsmProjCopyPath.Image = CType(resources.GetObject("tsmProjCopyPath.Image"), System.Drawing.Image)
        Me.tsmProjCopyPath.Name = "tsmProjCopyPath"
        Me.tsmProjCopyPath.Size = New System.Drawing.Size(447, 22)
        Me.tsmProjCopyPath.Tag = "&Папка для копии проекта:  "
        Me.tsmProjCopyPath.Text = "&Папка для копии проекта:  "
        '
        'mnuProjCopyCurToOne
        '
        Me.mnuProjCopyCurToOne.CheckOnClick = True
        Me.mnuProjCopyCurToOne.Image = CType(resources.GetObject("mnuProjCopyCurToOne.Image"), System.Drawing.Image)
        Me.mnuProjCopyCurToOne.Name = "mnuProjCopyCurToOne"
        Me.mnuProjCopyCurToOne.Size = New System.Drawing.Size(447, 22)
        Me.mnuProjCopyCurToOne.Text = "М&одели проекта и чертежи разместить в одной общей папке"
        Me.mnuProjCopyCurToOne.ToolTipText = "Только модели проекта без заимствованных и библиотечных"
        '
        'mnuProjCopyCurToSub
        '
        Me.mnuProjCopyCurToSub.CheckOnClick = True
        Me.mnuProjCopyCurToSub.Image = CType(resources.GetObject("mnuProjCopyCurToSub.Image"), System.Drawing.Image)
        Me.mnuProjCopyCurToSub.Name = "mnuProjCopyCurToSub"
        Me.mnuProjCopyCurToSub.Size = New System.Drawing.Size(447, 22)
        Me.mnuProjCopyCurToSub.Text = "&Модели проекта и чертежи разместить по подпапкам"
        Me.mnuProjCopyCurToSub.ToolTipText = "Разместить по подпапкам как в исходном проекте"
        '
        'mnuProjCopyAllToOne
        '
        Me.mnuProjCopyAllToOne.CheckOnClick = True
        Me.mnuProjCopyAllToOne.Image = CType(resources.GetObject("mnuProjCopyAllToOne.Image"), System.Drawing.Image)
        Me.mnuProjCopyAllToOne.Name = "mnuProjCopyAllToOne"
        Me.mnuProjCopyAllToOne.Size = New System.Drawing.Size(447, 22)
        Me.mnuProjCopyAllToOne.Text = "В&се модели и чертежи разместить в одной общей папке"
        Me.mnuProjCopyAllToOne.ToolTipText = "Все модели, включая заимствованные из других проектов и библиотечные"
        '
        'mnuProjCopyAllToSub
        '
        Me.mnuProjCopyAllToSub.CheckOnClick = True
        Me.mnuProjCopyAllToSub.Image = CType(resources.GetObject("mnuProjCopyAllToSub.Image"), System.Drawing.Image)
        Me.mnuProjCopyAllToSub.Name = "mnuProjCopyAllToSub"
        Me.mnuProjCopyAllToSub.Size = New System.Drawing.Size(447, 22)
        Me.mnuProjCopyAllToSub.Text = "&Все модели и чертежи разместить по подпапкам"
        '
        'mnuProjCopyRepRef
        '
        Me.mnuProjCopyRepRef.CheckOnClick = True
        Me.mnuProjCopyRepRef.Image = CType(resources.GetObject("mnuProjCopyRepRef.Image"), System.Drawing.Image)
        Me.mnuProjCopyRepRef.Name = "mnuProjCopyRepRef"
        Me.mnuProjCopyRepRef.Size = New System.Drawing.Size(447, 22)
        Me.mnuProjCopyRepRef.Text = "Заменить ссылки"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(444, 6)
        '
        'mnuProjCopy
        '
        Me.mnuProjCopy.Name = "mnuProjCopy"
        Me.mnuProjCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.mnuProjCopy.Size = New System.Drawing.Size(447, 22)
        Me.mnuProjCopy.Text = "Копировать"
        '
        'mnuSetts
        '
        Me.mnuSetts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmProjectsPath, Me.mnuSettsStartInCenter, Me.mnuSettsStartWithLastDirs, Me.mnuSettsSplitFiftyFifty, Me.mnuSettsSepa0, Me.mnuSettsRequestToWorkingMode, Me.mnuSettsFindAfterLoad, Me.mnuSettsFindAfterProjsPathChange, Me.mnuSettsSepaRename, Me.mnuSettsRenRenCopy, Me.mnuSettsNewFnToObNa, Me.mnuSettsWithoutSqrBrakets, Me.mnuSettsRenDrawContainer, Me.mnuSettsUncheckReadOnly, Me.mnuSettsCheckBeforeReplace, Me.mnuSettsSepaShow, Me.mnuSettsShowImage, Me.mnuSettsShowImageInCorner, Me.mnuSettsShowConsBySelFold, Me.mnuSettsShowRefsBySelFold, Me.mnuSettsShowOnlyCADFiles, Me.mnuSettsShowHiddenFiles, Me.mnuSettsGoToNewFold, Me.mnuSettsRequestToDelete, Me.mnuSettsSendToRecycleBin, Me.mnuMessAboutBadFiles, Me.mnuShowSearchReport, Me.mnuWriteOpenFileNames, Me.mnuSettsSepaClosed, Me.mnuSettsHide})
        Me.mnuSetts.Name = "mnuSetts"
        Me.mnuSetts.Size = New System.Drawing.Size(83, 24)
        Me.mnuSetts.Text = "&Настройки"
        '
        'tsmProjectsPath
        '
        Me.tsmProjectsPath.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstbProjectsPath})
        Me.tsmProjectsPath.Image = CType(resources.GetObject("tsmProjectsPath.Image"), System.Drawing.Image)
        Me.tsmProjectsPath.Name = "tsmProjectsPath"
        Me.tsmProjectsPath.Size = New System.Drawing.Size(478, 22)
        Me.tsmProjectsPath.Text = "&Папка проектов ..."
        Me.tsmProjectsPath.ToolTipText = "Выбрать папку проектов"
        '
        'tstbProjectsPath
        '
        Me.tstbProjectsPath.Name = "tstbProjectsPath"
        Me.tstbProjectsPath.Size = New System.Drawing.Size(300, 23)
        '
        'mnuSettsStartInCenter
        '
        Me.mnuSettsStartInCenter.CheckOnClick = True
        Me.mnuSettsStartInCenter.Image = CType(resources.GetObject("mnuSettsStartInCenter.Image"), System.Drawing.Image)
        Me.mnuSettsStartInCenter.Name = "mnuSettsStartInCenter"
        Me.mnuSettsStartInCenter.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsStartInCenter.Text = "Загружать окно в центре &экрана"
        '
        'mnuSettsStartWithLastDirs
        '
        Me.mnuSettsStartWithLastDirs.CheckOnClick = True
        Me.mnuSettsStartWithLastDirs.Image = CType(resources.GetObject("mnuSettsStartWithLastDirs.Image"), System.Drawing.Image)
        Me.mnuSettsStartWithLastDirs.Name = "mnuSettsStartWithLastDirs"
        Me.mnuSettsStartWithLastDirs.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsStartWithLastDirs.Text = "&Загружать последние каталоги"
        '
        'mnuSettsSplitFiftyFifty
        '
        Me.mnuSettsSplitFiftyFifty.CheckOnClick = True
        Me.mnuSettsSplitFiftyFifty.Image = CType(resources.GetObject("mnuSettsSplitFiftyFifty.Image"), System.Drawing.Image)
        Me.mnuSettsSplitFiftyFifty.Name = "mnuSettsSplitFiftyFifty"
        Me.mnuSettsSplitFiftyFifty.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsSplitFiftyFifty.Text = "Разделение окна по &средине"
        Me.mnuSettsSplitFiftyFifty.ToolTipText = "Вид окна"
        '
        'mnuSettsSepa0
        '
        Me.mnuSettsSepa0.Name = "mnuSettsSepa0"
        Me.mnuSettsSepa0.Size = New System.Drawing.Size(475, 6)
        '
        'mnuSettsRequestToWorkingMode
        '
        Me.mnuSettsRequestToWorkingMode.CheckOnClick = True
        Me.mnuSettsRequestToWorkingMode.Name = "mnuSettsRequestToWorkingMode"
        Me.mnuSettsRequestToWorkingMode.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsRequestToWorkingMode.Text = "Запрос на выбор ре&жима работы"
        '
        'mnuSettsFindAfterLoad
        '
        Me.mnuSettsFindAfterLoad.CheckOnClick = True
        Me.mnuSettsFindAfterLoad.Name = "mnuSettsFindAfterLoad"
        Me.mnuSettsFindAfterLoad.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsFindAfterLoad.Text = "Про&изводить поиск ссылок сразу после загрузки"
        '
        'mnuSettsFindAfterProjsPathChange
        '
        Me.mnuSettsFindAfterProjsPathChange.Checked = True
        Me.mnuSettsFindAfterProjsPathChange.CheckOnClick = True
        Me.mnuSettsFindAfterProjsPathChange.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuSettsFindAfterProjsPathChange.Enabled = False
        Me.mnuSettsFindAfterProjsPathChange.Name = "mnuSettsFindAfterProjsPathChange"
        Me.mnuSettsFindAfterProjsPathChange.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsFindAfterProjsPathChange.Text = "Производить поиск ссылок сразу после смены папки проектов"
        '
        'mnuSettsSepaRename
        '
        Me.mnuSettsSepaRename.Name = "mnuSettsSepaRename"
        Me.mnuSettsSepaRename.Size = New System.Drawing.Size(475, 6)
        '
        'mnuSettsRenRenCopy
        '
        Me.mnuSettsRenRenCopy.CheckOnClick = True
        Me.mnuSettsRenRenCopy.Name = "mnuSettsRenRenCopy"
        Me.mnuSettsRenRenCopy.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsRenRenCopy.Text = "При переименовании/перемещении/копировании файла:"
        '
        'mnuSettsNewFnToObNa
        '
        Me.mnuSettsNewFnToObNa.CheckOnClick = True
        Me.mnuSettsNewFnToObNa.Image = CType(resources.GetObject("mnuSettsNewFnToObNa.Image"), System.Drawing.Image)
        Me.mnuSettsNewFnToObNa.Name = "mnuSettsNewFnToObNa"
        Me.mnuSettsNewFnToObNa.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsNewFnToObNa.Text = "       - новое имя записывать в его ОН"
        '
        'mnuSettsWithoutSqrBrakets
        '
        Me.mnuSettsWithoutSqrBrakets.CheckOnClick = True
        Me.mnuSettsWithoutSqrBrakets.Name = "mnuSettsWithoutSqrBrakets"
        Me.mnuSettsWithoutSqrBrakets.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsWithoutSqrBrakets.Text = "              -- отсекать текст [в квадтратных скобках]"
        '
        'mnuSettsRenDrawContainer
        '
        Me.mnuSettsRenDrawContainer.CheckOnClick = True
        Me.mnuSettsRenDrawContainer.Name = "mnuSettsRenDrawContainer"
        Me.mnuSettsRenDrawContainer.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsRenDrawContainer.Text = "       - переименовывать и чертеж  модели"
        '
        'mnuSettsUncheckReadOnly
        '
        Me.mnuSettsUncheckReadOnly.CheckOnClick = True
        Me.mnuSettsUncheckReadOnly.Enabled = False
        Me.mnuSettsUncheckReadOnly.Name = "mnuSettsUncheckReadOnly"
        Me.mnuSettsUncheckReadOnly.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsUncheckReadOnly.Text = "       - с&нимать атрибут ""Только чтение"" на время замены ссылок"
        '
        'mnuSettsCheckBeforeReplace
        '
        Me.mnuSettsCheckBeforeReplace.CheckOnClick = True
        Me.mnuSettsCheckBeforeReplace.Enabled = False
        Me.mnuSettsCheckBeforeReplace.Image = CType(resources.GetObject("mnuSettsCheckBeforeReplace.Image"), System.Drawing.Image)
        Me.mnuSettsCheckBeforeReplace.Name = "mnuSettsCheckBeforeReplace"
        Me.mnuSettsCheckBeforeReplace.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsCheckBeforeReplace.Text = "       Про&верять возможность замены ссылок перед заменой"
        '
        'mnuSettsSepaShow
        '
        Me.mnuSettsSepaShow.Name = "mnuSettsSepaShow"
        Me.mnuSettsSepaShow.Size = New System.Drawing.Size(475, 6)
        '
        'mnuSettsShowImage
        '
        Me.mnuSettsShowImage.CheckOnClick = True
        Me.mnuSettsShowImage.Enabled = False
        Me.mnuSettsShowImage.Image = CType(resources.GetObject("mnuSettsShowImage.Image"), System.Drawing.Image)
        Me.mnuSettsShowImage.Name = "mnuSettsShowImage"
        Me.mnuSettsShowImage.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsShowImage.Text = "Показывать &изображение"
        '
        'mnuSettsShowImageInCorner
        '
        Me.mnuSettsShowImageInCorner.CheckOnClick = True
        Me.mnuSettsShowImageInCorner.Enabled = False
        Me.mnuSettsShowImageInCorner.Image = CType(resources.GetObject("mnuSettsShowImageInCorner.Image"), System.Drawing.Image)
        Me.mnuSettsShowImageInCorner.Name = "mnuSettsShowImageInCorner"
        Me.mnuSettsShowImageInCorner.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsShowImageInCorner.Text = "Показывать изображение в правом верхнем &углу окна"
        '
        'mnuSettsShowConsBySelFold
        '
        Me.mnuSettsShowConsBySelFold.CheckOnClick = True
        Me.mnuSettsShowConsBySelFold.Image = CType(resources.GetObject("mnuSettsShowConsBySelFold.Image"), System.Drawing.Image)
        Me.mnuSettsShowConsBySelFold.Name = "mnuSettsShowConsBySelFold"
        Me.mnuSettsShowConsBySelFold.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsShowConsBySelFold.Text = "Показывать &контейнеры при выделении папки"
        '
        'mnuSettsShowRefsBySelFold
        '
        Me.mnuSettsShowRefsBySelFold.CheckOnClick = True
        Me.mnuSettsShowRefsBySelFold.Image = CType(resources.GetObject("mnuSettsShowRefsBySelFold.Image"), System.Drawing.Image)
        Me.mnuSettsShowRefsBySelFold.Name = "mnuSettsShowRefsBySelFold"
        Me.mnuSettsShowRefsBySelFold.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsShowRefsBySelFold.Text = "Показывать &ссылки при выделении папки"
        '
        'mnuSettsShowOnlyCADFiles
        '
        Me.mnuSettsShowOnlyCADFiles.CheckOnClick = True
        Me.mnuSettsShowOnlyCADFiles.Name = "mnuSettsShowOnlyCADFiles"
        Me.mnuSettsShowOnlyCADFiles.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsShowOnlyCADFiles.Text = "Показывать &только файлы КОМПАС-3D"
        '
        'mnuSettsShowHiddenFiles
        '
        Me.mnuSettsShowHiddenFiles.CheckOnClick = True
        Me.mnuSettsShowHiddenFiles.Name = "mnuSettsShowHiddenFiles"
        Me.mnuSettsShowHiddenFiles.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsShowHiddenFiles.Text = "Показывать скр&ытые файлы КОМПАС-3D"
        Me.mnuSettsShowHiddenFiles.ToolTipText = "Показывать скрытые файлы ~$*.SLD???"
        '
        'mnuSettsGoToNewFold
        '
        Me.mnuSettsGoToNewFold.CheckOnClick = True
        Me.mnuSettsGoToNewFold.Name = "mnuSettsGoToNewFold"
        Me.mnuSettsGoToNewFold.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsGoToNewFold.Text = "Ср&азу переходить в созданную папку"
        '
        'mnuSettsRequestToDelete
        '
        Me.mnuSettsRequestToDelete.CheckOnClick = True
        Me.mnuSettsRequestToDelete.Name = "mnuSettsRequestToDelete"
        Me.mnuSettsRequestToDelete.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsRequestToDelete.Text = "З&апрос на подтверждение удаления"
        '
        'mnuSettsSendToRecycleBin
        '
        Me.mnuSettsSendToRecycleBin.CheckOnClick = True
        Me.mnuSettsSendToRecycleBin.Image = CType(resources.GetObject("mnuSettsSendToRecycleBin.Image"), System.Drawing.Image)
        Me.mnuSettsSendToRecycleBin.Name = "mnuSettsSendToRecycleBin"
        Me.mnuSettsSendToRecycleBin.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsSendToRecycleBin.Text = "У&далять в Корзину"
        '
        'mnuMessAboutBadFiles
        '
        Me.mnuMessAboutBadFiles.CheckOnClick = True
        Me.mnuMessAboutBadFiles.Name = "mnuMessAboutBadFiles"
        Me.mnuMessAboutBadFiles.Size = New System.Drawing.Size(478, 22)
        Me.mnuMessAboutBadFiles.Text = "Сооб&щать о недоступных файлах во время поиска ссылок"
        '
        'mnuShowSearchReport
        '
        Me.mnuShowSearchReport.CheckOnClick = True
        Me.mnuShowSearchReport.Image = CType(resources.GetObject("mnuShowSearchReport.Image"), System.Drawing.Image)
        Me.mnuShowSearchReport.Name = "mnuShowSearchReport"
        Me.mnuShowSearchReport.Size = New System.Drawing.Size(478, 22)
        Me.mnuShowSearchReport.Text = "По окон&чанию поиска показывать отчет о недоступных файлах"
        '
        'mnuWriteOpenFileNames
        '
        Me.mnuWriteOpenFileNames.CheckOnClick = True
        Me.mnuWriteOpenFileNames.Name = "mnuWriteOpenFileNames"
        Me.mnuWriteOpenFileNames.Size = New System.Drawing.Size(478, 22)
        Me.mnuWriteOpenFileNames.Text = "Запис&ывать имена открываемых файлов в файл ""_OpenedFiles.log"""
        Me.mnuWriteOpenFileNames.ToolTipText = "Для орпеделения файлов на которых программа вылетает"
        '
        'mnuSettsSepaClosed
        '
        Me.mnuSettsSepaClosed.Name = "mnuSettsSepaClosed"
        Me.mnuSettsSepaClosed.Size = New System.Drawing.Size(475, 6)
        '
        'mnuSettsHide
        '
        Me.mnuSettsHide.Name = "mnuSettsHide"
        Me.mnuSettsHide.Size = New System.Drawing.Size(478, 22)
        Me.mnuSettsHide.Text = "Закрыт&ь меню Настройки"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpManual, Me.ToolStripSeparator2, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(70, 24)
        Me.mnuHelp.Text = "&Справка"
        '
        'mnuHelpManual
        '
        Me.mnuHelpManual.Name = "mnuHelpManual"
        Me.mnuHelpManual.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuHelpManual.Size = New System.Drawing.Size(287, 22)
        Me.mnuHelpManual.Text = "&Руководство пользователя"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(284, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Image = CType(resources.GetObject("mnuHelpAbout.Image"), System.Drawing.Image)
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelpAbout.Size = New System.Drawing.Size(287, 22)
        Me.mnuHelpAbout.Text = "&О программе"
        '
        'tlpFunkKeys
        '
        Me.tlpFunkKeys.ColumnCount = 11
        Me.tlpFunkKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpFunkKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 2.0!))
        Me.tlpFunkKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpFunkKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 2.0!))
        Me.tlpFunkKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpFunkKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 2.0!))
        Me.tlpFunkKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpFunkKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 2.0!))
        Me.tlpFunkKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpFunkKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 2.0!))
        Me.tlpFunkKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpFunkKeys.Controls.Add(Me.lblSepa1, 1, 0)
        Me.tlpFunkKeys.Controls.Add(Me.lblSepa4, 7, 0)
        Me.tlpFunkKeys.Controls.Add(Me.lblFileCopy, 2, 0)
        Me.tlpFunkKeys.Controls.Add(Me.lblFileRename, 0, 0)
        Me.tlpFunkKeys.Controls.Add(Me.lblFileMakeDir, 6, 0)
        Me.tlpFunkKeys.Controls.Add(Me.lblFileMove, 4, 0)
        Me.tlpFunkKeys.Controls.Add(Me.lblSepa3, 5, 0)
        Me.tlpFunkKeys.Controls.Add(Me.lblSepa2, 3, 0)
        Me.tlpFunkKeys.Controls.Add(Me.lblFileDelete, 8, 0)
        Me.tlpFunkKeys.Controls.Add(Me.lblAltF4, 10, 0)
        Me.tlpFunkKeys.Controls.Add(Me.lblSepa5, 9, 0)
        Me.tlpFunkKeys.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpFunkKeys.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tlpFunkKeys.Location = New System.Drawing.Point(0, 720)
        Me.tlpFunkKeys.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpFunkKeys.Name = "tlpFunkKeys"
        Me.tlpFunkKeys.RowCount = 1
        Me.tlpFunkKeys.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFunkKeys.Size = New System.Drawing.Size(1191, 29)
        Me.tlpFunkKeys.TabIndex = 4
        '
        'lblSepa1
        '
        Me.lblSepa1.AutoSize = True
        Me.lblSepa1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSepa1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSepa1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblSepa1.Image = CType(resources.GetObject("lblSepa1.Image"), System.Drawing.Image)
        Me.lblSepa1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSepa1.Location = New System.Drawing.Point(196, 0)
        Me.lblSepa1.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSepa1.Name = "lblSepa1"
        Me.lblSepa1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblSepa1.Size = New System.Drawing.Size(2, 29)
        Me.lblSepa1.TabIndex = 20
        Me.lblSepa1.Text = "F2 Переименование"
        Me.lblSepa1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSepa4
        '
        Me.lblSepa4.AutoSize = True
        Me.lblSepa4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSepa4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSepa4.Location = New System.Drawing.Point(790, 0)
        Me.lblSepa4.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSepa4.Name = "lblSepa4"
        Me.lblSepa4.Size = New System.Drawing.Size(2, 29)
        Me.lblSepa4.TabIndex = 3
        '
        'lblFileCopy
        '
        Me.lblFileCopy.AutoSize = True
        Me.lblFileCopy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileCopy.Enabled = False
        Me.lblFileCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFileCopy.Location = New System.Drawing.Point(198, 0)
        Me.lblFileCopy.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFileCopy.Name = "lblFileCopy"
        Me.lblFileCopy.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblFileCopy.Size = New System.Drawing.Size(196, 29)
        Me.lblFileCopy.TabIndex = 1
        Me.lblFileCopy.Text = "F5 Копирование"
        Me.lblFileCopy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFileRename
        '
        Me.lblFileRename.AutoSize = True
        Me.lblFileRename.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileRename.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFileRename.Location = New System.Drawing.Point(0, 0)
        Me.lblFileRename.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFileRename.Name = "lblFileRename"
        Me.lblFileRename.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblFileRename.Size = New System.Drawing.Size(196, 29)
        Me.lblFileRename.TabIndex = 0
        Me.lblFileRename.Text = "F2 Переименование"
        Me.lblFileRename.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFileMakeDir
        '
        Me.lblFileMakeDir.AutoSize = True
        Me.lblFileMakeDir.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileMakeDir.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFileMakeDir.Location = New System.Drawing.Point(594, 0)
        Me.lblFileMakeDir.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFileMakeDir.Name = "lblFileMakeDir"
        Me.lblFileMakeDir.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblFileMakeDir.Size = New System.Drawing.Size(196, 29)
        Me.lblFileMakeDir.TabIndex = 5
        Me.lblFileMakeDir.Text = "F7 Каталог"
        Me.lblFileMakeDir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFileMove
        '
        Me.lblFileMove.AutoSize = True
        Me.lblFileMove.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileMove.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFileMove.Location = New System.Drawing.Point(396, 0)
        Me.lblFileMove.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFileMove.Name = "lblFileMove"
        Me.lblFileMove.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblFileMove.Size = New System.Drawing.Size(196, 29)
        Me.lblFileMove.TabIndex = 18
        Me.lblFileMove.Text = "F6 Перемещение"
        Me.lblFileMove.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSepa3
        '
        Me.lblSepa3.AutoSize = True
        Me.lblSepa3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSepa3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSepa3.Location = New System.Drawing.Point(592, 0)
        Me.lblSepa3.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSepa3.Name = "lblSepa3"
        Me.lblSepa3.Size = New System.Drawing.Size(2, 29)
        Me.lblSepa3.TabIndex = 19
        '
        'lblSepa2
        '
        Me.lblSepa2.AutoSize = True
        Me.lblSepa2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSepa2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSepa2.Location = New System.Drawing.Point(394, 0)
        Me.lblSepa2.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSepa2.Name = "lblSepa2"
        Me.lblSepa2.Size = New System.Drawing.Size(2, 29)
        Me.lblSepa2.TabIndex = 21
        '
        'lblFileDelete
        '
        Me.lblFileDelete.AutoSize = True
        Me.lblFileDelete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileDelete.Location = New System.Drawing.Point(792, 0)
        Me.lblFileDelete.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFileDelete.Name = "lblFileDelete"
        Me.lblFileDelete.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblFileDelete.Size = New System.Drawing.Size(196, 29)
        Me.lblFileDelete.TabIndex = 22
        Me.lblFileDelete.Text = "F8 Удаление"
        Me.lblFileDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAltF4
        '
        Me.lblAltF4.AutoSize = True
        Me.lblAltF4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAltF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblAltF4.Location = New System.Drawing.Point(990, 0)
        Me.lblAltF4.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAltF4.Name = "lblAltF4"
        Me.lblAltF4.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblAltF4.Size = New System.Drawing.Size(201, 29)
        Me.lblAltF4.TabIndex = 4
        Me.lblAltF4.Text = "Alt+F4 Выход"
        Me.lblAltF4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSepa5
        '
        Me.lblSepa5.AutoSize = True
        Me.lblSepa5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSepa5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSepa5.Location = New System.Drawing.Point(988, 0)
        Me.lblSepa5.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSepa5.Name = "lblSepa5"
        Me.lblSepa5.Size = New System.Drawing.Size(2, 29)
        Me.lblSepa5.TabIndex = 23
        '
        'popupFile
        '
        Me.popupFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.popupFileOpen, Me.popupFileOpenFold, Me.popupFileShow, Me.popupFileOpenUsing, Me.popupFileOpenRefer, Me.popupFileShowUsing, Me.popupFileShowRefer, Me.popupFileSepa0, Me.popupFileRename, Me.popupFileRenameWithDraw, Me.popupFileCopy, Me.popupFileCopyWithDraw, Me.popupFileMove, Me.popupFileMoveWithDraw, Me.popupFileMakeDir, Me.popupFileDelete, Me.popupFileSepa1, Me.popupFileCopyName, Me.popupFileCopyPath, Me.popupFileCopyObNa, Me.popupFileSepa3, Me.popupFileFnTo, Me.popupFileChangeObNa, Me.popupFileChangeNa, Me.popupFileObNaToFn, Me.popupFileNaToFn, Me.popupFileObToFn, Me.popupFileSepaRef, Me.popupFileRefReplace, Me.popupFileRefDelete})
        Me.popupFile.Name = "popupLV"
        Me.popupFile.Size = New System.Drawing.Size(368, 600)
        '
        'popupFileOpen
        '
        Me.popupFileOpen.Name = "popupFileOpen"
        Me.popupFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.popupFileOpen.Size = New System.Drawing.Size(367, 22)
        Me.popupFileOpen.Text = "&Открыть файл"
        '
        'popupFileOpenFold
        '
        Me.popupFileOpenFold.Image = CType(resources.GetObject("popupFileOpenFold.Image"), System.Drawing.Image)
        Me.popupFileOpenFold.Name = "popupFileOpenFold"
        Me.popupFileOpenFold.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.popupFileOpenFold.Size = New System.Drawing.Size(367, 22)
        Me.popupFileOpenFold.Text = "Открыть п&апку в Проводнике"
        '
        'popupFileShow
        '
        Me.popupFileShow.Name = "popupFileShow"
        Me.popupFileShow.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Tab), System.Windows.Forms.Keys)
        Me.popupFileShow.Size = New System.Drawing.Size(367, 22)
        Me.popupFileShow.Text = "По&казать файл на панели"
        '
        'popupFileOpenUsing
        '
        Me.popupFileOpenUsing.Name = "popupFileOpenUsing"
        Me.popupFileOpenUsing.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.popupFileOpenUsing.Size = New System.Drawing.Size(367, 22)
        Me.popupFileOpenUsing.Text = "О&ткрыть файл-контейнер"
        '
        'popupFileOpenRefer
        '
        Me.popupFileOpenRefer.Name = "popupFileOpenRefer"
        Me.popupFileOpenRefer.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.popupFileOpenRefer.Size = New System.Drawing.Size(367, 22)
        Me.popupFileOpenRefer.Text = "О&ткрыть файл-ссылку"
        '
        'popupFileShowUsing
        '
        Me.popupFileShowUsing.Name = "popupFileShowUsing"
        Me.popupFileShowUsing.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.Tab), System.Windows.Forms.Keys)
        Me.popupFileShowUsing.Size = New System.Drawing.Size(367, 22)
        Me.popupFileShowUsing.Text = "Показать фа&йл-контейнер на панели"
        '
        'popupFileShowRefer
        '
        Me.popupFileShowRefer.Name = "popupFileShowRefer"
        Me.popupFileShowRefer.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.Tab), System.Windows.Forms.Keys)
        Me.popupFileShowRefer.Size = New System.Drawing.Size(367, 22)
        Me.popupFileShowRefer.Text = "Показать файл-ссы&лку на панели"
        '
        'popupFileSepa0
        '
        Me.popupFileSepa0.Name = "popupFileSepa0"
        Me.popupFileSepa0.Size = New System.Drawing.Size(364, 6)
        '
        'popupFileRename
        '
        Me.popupFileRename.Image = CType(resources.GetObject("popupFileRename.Image"), System.Drawing.Image)
        Me.popupFileRename.Name = "popupFileRename"
        Me.popupFileRename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.popupFileRename.Size = New System.Drawing.Size(367, 22)
        Me.popupFileRename.Text = "&Переименовать"
        '
        'popupFileRenameWithDraw
        '
        Me.popupFileRenameWithDraw.Image = CType(resources.GetObject("popupFileRenameWithDraw.Image"), System.Drawing.Image)
        Me.popupFileRenameWithDraw.Name = "popupFileRenameWithDraw"
        Me.popupFileRenameWithDraw.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.popupFileRenameWithDraw.Size = New System.Drawing.Size(367, 22)
        Me.popupFileRenameWithDraw.Text = "Переименовать с чертежом"
        '
        'popupFileCopy
        '
        Me.popupFileCopy.Image = CType(resources.GetObject("popupFileCopy.Image"), System.Drawing.Image)
        Me.popupFileCopy.Name = "popupFileCopy"
        Me.popupFileCopy.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.popupFileCopy.Size = New System.Drawing.Size(367, 22)
        Me.popupFileCopy.Text = "Копиро&вать"
        '
        'popupFileCopyWithDraw
        '
        Me.popupFileCopyWithDraw.Image = CType(resources.GetObject("popupFileCopyWithDraw.Image"), System.Drawing.Image)
        Me.popupFileCopyWithDraw.Name = "popupFileCopyWithDraw"
        Me.popupFileCopyWithDraw.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.popupFileCopyWithDraw.Size = New System.Drawing.Size(367, 22)
        Me.popupFileCopyWithDraw.Text = "Копировать с чертежом"
        '
        'popupFileMove
        '
        Me.popupFileMove.Image = CType(resources.GetObject("popupFileMove.Image"), System.Drawing.Image)
        Me.popupFileMove.Name = "popupFileMove"
        Me.popupFileMove.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.popupFileMove.Size = New System.Drawing.Size(367, 22)
        Me.popupFileMove.Text = "Пере&местить"
        '
        'popupFileMoveWithDraw
        '
        Me.popupFileMoveWithDraw.Image = CType(resources.GetObject("popupFileMoveWithDraw.Image"), System.Drawing.Image)
        Me.popupFileMoveWithDraw.Name = "popupFileMoveWithDraw"
        Me.popupFileMoveWithDraw.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
        Me.popupFileMoveWithDraw.Size = New System.Drawing.Size(367, 22)
        Me.popupFileMoveWithDraw.Text = "Переместить с чертежом"
        '
        'popupFileMakeDir
        '
        Me.popupFileMakeDir.Image = CType(resources.GetObject("popupFileMakeDir.Image"), System.Drawing.Image)
        Me.popupFileMakeDir.Name = "popupFileMakeDir"
        Me.popupFileMakeDir.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.popupFileMakeDir.Size = New System.Drawing.Size(367, 22)
        Me.popupFileMakeDir.Text = "&Создать каталог..."
        '
        'popupFileDelete
        '
        Me.popupFileDelete.Image = CType(resources.GetObject("popupFileDelete.Image"), System.Drawing.Image)
        Me.popupFileDelete.Name = "popupFileDelete"
        Me.popupFileDelete.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.popupFileDelete.Size = New System.Drawing.Size(367, 22)
        Me.popupFileDelete.Text = "&Удалить"
        '
        'popupFileSepa1
        '
        Me.popupFileSepa1.Name = "popupFileSepa1"
        Me.popupFileSepa1.Size = New System.Drawing.Size(364, 6)
        '
        'popupFileCopyName
        '
        Me.popupFileCopyName.Image = CType(resources.GetObject("popupFileCopyName.Image"), System.Drawing.Image)
        Me.popupFileCopyName.Name = "popupFileCopyName"
        Me.popupFileCopyName.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.popupFileCopyName.Size = New System.Drawing.Size(367, 22)
        Me.popupFileCopyName.Text = "Копировать им&я"
        '
        'popupFileCopyPath
        '
        Me.popupFileCopyPath.Image = CType(resources.GetObject("popupFileCopyPath.Image"), System.Drawing.Image)
        Me.popupFileCopyPath.Name = "popupFileCopyPath"
        Me.popupFileCopyPath.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.popupFileCopyPath.Size = New System.Drawing.Size(367, 22)
        Me.popupFileCopyPath.Text = "Копировать полн&ый путь"
        '
        'popupFileCopyObNa
        '
        Me.popupFileCopyObNa.Image = CType(resources.GetObject("popupFileCopyObNa.Image"), System.Drawing.Image)
        Me.popupFileCopyObNa.Name = "popupFileCopyObNa"
        Me.popupFileCopyObNa.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.popupFileCopyObNa.Size = New System.Drawing.Size(367, 22)
        Me.popupFileCopyObNa.Text = "Копировать Обозначение Наименование"
        '
        'popupFileSepa3
        '
        Me.popupFileSepa3.Name = "popupFileSepa3"
        Me.popupFileSepa3.Size = New System.Drawing.Size(364, 6)
        '
        'popupFileFnTo
        '
        Me.popupFileFnTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.popupFileFnToObNa, Me.popupFileFnToNa})
        Me.popupFileFnTo.Image = CType(resources.GetObject("popupFileFnTo.Image"), System.Drawing.Image)
        Me.popupFileFnTo.Name = "popupFileFnTo"
        Me.popupFileFnTo.Size = New System.Drawing.Size(367, 22)
        Me.popupFileFnTo.Text = "Имя фа&йла в"
        '
        'popupFileFnToObNa
        '
        Me.popupFileFnToObNa.Image = CType(resources.GetObject("popupFileFnToObNa.Image"), System.Drawing.Image)
        Me.popupFileFnToObNa.Name = "popupFileFnToObNa"
        Me.popupFileFnToObNa.Size = New System.Drawing.Size(234, 22)
        Me.popupFileFnToObNa.Text = "&Обозначение Наименование"
        '
        'popupFileFnToNa
        '
        Me.popupFileFnToNa.Image = CType(resources.GetObject("popupFileFnToNa.Image"), System.Drawing.Image)
        Me.popupFileFnToNa.Name = "popupFileFnToNa"
        Me.popupFileFnToNa.Size = New System.Drawing.Size(234, 22)
        Me.popupFileFnToNa.Text = "&Наименование"
        '
        'popupFileChangeObNa
        '
        Me.popupFileChangeObNa.Image = CType(resources.GetObject("popupFileChangeObNa.Image"), System.Drawing.Image)
        Me.popupFileChangeObNa.Name = "popupFileChangeObNa"
        Me.popupFileChangeObNa.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.popupFileChangeObNa.Size = New System.Drawing.Size(367, 22)
        Me.popupFileChangeObNa.Text = "Изменить О&бозначение Наименование..."
        Me.popupFileChangeObNa.ToolTipText = "Обновить Обозначение Наименование"
        '
        'popupFileChangeNa
        '
        Me.popupFileChangeNa.Image = CType(resources.GetObject("popupFileChangeNa.Image"), System.Drawing.Image)
        Me.popupFileChangeNa.Name = "popupFileChangeNa"
        Me.popupFileChangeNa.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.popupFileChangeNa.Size = New System.Drawing.Size(367, 22)
        Me.popupFileChangeNa.Text = "Изменить &Наименование..."
        Me.popupFileChangeNa.ToolTipText = "Обновить Наименование"
        '
        'popupFileObNaToFn
        '
        Me.popupFileObNaToFn.Image = CType(resources.GetObject("popupFileObNaToFn.Image"), System.Drawing.Image)
        Me.popupFileObNaToFn.Name = "popupFileObNaToFn"
        Me.popupFileObNaToFn.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.popupFileObNaToFn.Size = New System.Drawing.Size(367, 22)
        Me.popupFileObNaToFn.Text = "Обозначение Наименование — в имя &файла"
        Me.popupFileObNaToFn.ToolTipText = "Переименовать файл"
        '
        'popupFileNaToFn
        '
        Me.popupFileNaToFn.Image = CType(resources.GetObject("popupFileNaToFn.Image"), System.Drawing.Image)
        Me.popupFileNaToFn.Name = "popupFileNaToFn"
        Me.popupFileNaToFn.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.popupFileNaToFn.Size = New System.Drawing.Size(367, 22)
        Me.popupFileNaToFn.Text = "Наименование — в имя фа&йла"
        Me.popupFileNaToFn.ToolTipText = "Переименовать файл"
        '
        'popupFileObToFn
        '
        Me.popupFileObToFn.Image = CType(resources.GetObject("popupFileObToFn.Image"), System.Drawing.Image)
        Me.popupFileObToFn.Name = "popupFileObToFn"
        Me.popupFileObToFn.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.popupFileObToFn.Size = New System.Drawing.Size(367, 22)
        Me.popupFileObToFn.Text = "Обозначение — в имя фай&ла"
        Me.popupFileObToFn.ToolTipText = "Переименовать файл"
        '
        'popupFileSepaRef
        '
        Me.popupFileSepaRef.Name = "popupFileSepaRef"
        Me.popupFileSepaRef.Size = New System.Drawing.Size(364, 6)
        '
        'popupFileRefReplace
        '
        Me.popupFileRefReplace.Image = CType(resources.GetObject("popupFileRefReplace.Image"), System.Drawing.Image)
        Me.popupFileRefReplace.Name = "popupFileRefReplace"
        Me.popupFileRefReplace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.popupFileRefReplace.Size = New System.Drawing.Size(367, 22)
        Me.popupFileRefReplace.Text = "&Заменить ссылку..."
        '
        'popupFileRefDelete
        '
        Me.popupFileRefDelete.Image = CType(resources.GetObject("popupFileRefDelete.Image"), System.Drawing.Image)
        Me.popupFileRefDelete.Name = "popupFileRefDelete"
        Me.popupFileRefDelete.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.popupFileRefDelete.Size = New System.Drawing.Size(367, 22)
        Me.popupFileRefDelete.Text = "Удалить ссылку"
        '
        'fbdDir
        '
        Me.fbdDir.RootFolder = System.Environment.SpecialFolder.DesktopDirectory
        Me.fbdDir.ShowNewFolderButton = False
        '
        'ilConsRefs
        '
        Me.ilConsRefs.ImageStream = CType(resources.GetObject("ilConsRefs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilConsRefs.TransparentColor = System.Drawing.Color.Transparent
        Me.ilConsRefs.Images.SetKeyName(0, ICON_NO_EXT)
        Me.ilConsRefs.Images.SetKeyName(1, ICON_NOT_FOUND)
        Me.ilConsRefs.Images.SetKeyName(2, ICON_EMPTY)
        Me.ilConsRefs.Images.SetKeyName(3, "arrow_down")
        Me.ilConsRefs.Images.SetKeyName(4, "arrow_up")
        Me.ilConsRefs.Images.SetKeyName(5, ICON_USING)
        Me.ilConsRefs.Images.SetKeyName(6, ICON_REFER)
        Me.ilConsRefs.Images.SetKeyName(7, ICON_REFS_REPLACEABLE)
        Me.ilConsRefs.Images.SetKeyName(8, ICON_REFS_NOREPLACEABLE)
        Me.ilConsRefs.Images.SetKeyName(9, ICON_SCAN)
        Me.ilConsRefs.Images.SetKeyName(10, ICON_REPLACE)
        Me.ilConsRefs.Images.SetKeyName(11, ICON_A3D)
        Me.ilConsRefs.Images.SetKeyName(12, ICON_T3D)
        Me.ilConsRefs.Images.SetKeyName(13, ICON_M3D)
        Me.ilConsRefs.Images.SetKeyName(14, "cdt")
        Me.ilConsRefs.Images.SetKeyName(15, ICON_CDW)
        Me.ilConsRefs.Images.SetKeyName(16, ICON_CDW_NOKO)
        Me.ilConsRefs.Images.SetKeyName(17, "a3drep")
        Me.ilConsRefs.Images.SetKeyName(18, "t3drep")
        Me.ilConsRefs.Images.SetKeyName(19, "a3dnorep")
        Me.ilConsRefs.Images.SetKeyName(20, "t3dnorep")
        Me.ilConsRefs.Images.SetKeyName(21, "m3drep")
        Me.ilConsRefs.Images.SetKeyName(22, "m3dnorep")
        Me.ilConsRefs.Images.SetKeyName(23, "cdwrep")
        Me.ilConsRefs.Images.SetKeyName(24, "cdwnorep")
        Me.ilConsRefs.Images.SetKeyName(25, "a3dcontext")
        Me.ilConsRefs.Images.SetKeyName(26, "t3dcontext")
        Me.ilConsRefs.Images.SetKeyName(27, "m3dcontext")
        Me.ilConsRefs.Images.SetKeyName(28, "a3dmiss")
        Me.ilConsRefs.Images.SetKeyName(29, "t3dmiss")
        Me.ilConsRefs.Images.SetKeyName(30, "m3dmiss")
        Me.ilConsRefs.Images.SetKeyName(31, "a3dcontextmiss")
        Me.ilConsRefs.Images.SetKeyName(32, "t3dcontextmiss")
        Me.ilConsRefs.Images.SetKeyName(33, "m3dcontextmiss")
        Me.ilConsRefs.Images.SetKeyName(34, "a3dnotfound")
        Me.ilConsRefs.Images.SetKeyName(35, "t3dnotfound")
        Me.ilConsRefs.Images.SetKeyName(36, "m3dnotfound")
        Me.ilConsRefs.Images.SetKeyName(37, "a3dnotsearch")
        Me.ilConsRefs.Images.SetKeyName(38, "t3dnotsearch")
        Me.ilConsRefs.Images.SetKeyName(39, "m3dnotsearch")
        Me.ilConsRefs.Images.SetKeyName(40, "cdwnotfound")
        Me.ilConsRefs.Images.SetKeyName(41, "cdwnotsearch")
        Me.ilConsRefs.Images.SetKeyName(42, ICON_OK)
        Me.ilConsRefs.Images.SetKeyName(43, "a3dbase")
        Me.ilConsRefs.Images.SetKeyName(44, "t3dbase")
        Me.ilConsRefs.Images.SetKeyName(45, "m3dbase")
        Me.ilConsRefs.Images.SetKeyName(46, "a3dbasecontext")
        Me.ilConsRefs.Images.SetKeyName(47, "t3dbasecontext")
        Me.ilConsRefs.Images.SetKeyName(48, "m3dbasecontext")
        Me.ilConsRefs.Images.SetKeyName(49, "a3dbasemiss")
        Me.ilConsRefs.Images.SetKeyName(50, "t3dbasemiss")
        Me.ilConsRefs.Images.SetKeyName(51, "m3dbasemiss")
        Me.ilConsRefs.Images.SetKeyName(52, "a3dbasecontextmiss")
        Me.ilConsRefs.Images.SetKeyName(53, "t3dbasecontextmiss")
        Me.ilConsRefs.Images.SetKeyName(54, "m3dbasecontextmiss")
        Me.ilConsRefs.Images.SetKeyName(55, ICON_M3D_A3D)
        Me.ilConsRefs.Images.SetKeyName(56, "m3dt3d")
        Me.ilConsRefs.Images.SetKeyName(57, ICON_M3D_M3D)
        Me.ilConsRefs.Images.SetKeyName(58, "a3dnoko")
        Me.ilConsRefs.Images.SetKeyName(59, "t3dnoko")
        Me.ilConsRefs.Images.SetKeyName(60, ICON_M3D_NOKO)
        Me.ilConsRefs.Images.SetKeyName(61, "no_a3d")
        Me.ilConsRefs.Images.SetKeyName(62, "no_a3dnoko")
        Me.ilConsRefs.Images.SetKeyName(63, "no_m3dnoko")
        Me.ilConsRefs.Images.SetKeyName(64, "no_m3dm3d")
        Me.ilConsRefs.Images.SetKeyName(65, "no_m3da3d")
        Me.ilConsRefs.Images.SetKeyName(66, "no_m3dt3d")
        Me.ilConsRefs.Images.SetKeyName(67, "no_cdw")
        Me.ilConsRefs.Images.SetKeyName(68, "no_cdwnoko")
        Me.ilConsRefs.Images.SetKeyName(69, "no_frw")
        Me.ilConsRefs.Images.SetKeyName(70, "no_frwnoko")
        Me.ilConsRefs.Images.SetKeyName(71, ICON_FRW)
        Me.ilConsRefs.Images.SetKeyName(72, ICON_STP)
        Me.ilConsRefs.Images.SetKeyName(73, ICON_STEP)
        Me.ilConsRefs.Images.SetKeyName(74, "findwithlist")
        Me.ilConsRefs.Images.SetKeyName(75, "findfilesKO")
        Me.ilConsRefs.Images.SetKeyName(76, ICON_FLD_PROJ)
        Me.ilConsRefs.Images.SetKeyName(77, "dns")
        Me.ilConsRefs.Images.SetKeyName(78, "lcs")
        Me.ilConsRefs.Images.SetKeyName(79, "lcsmiss")
        Me.ilConsRefs.Images.SetKeyName(80, "lhs")
        Me.ilConsRefs.Images.SetKeyName(81, "lhsmiss")
        Me.ilConsRefs.Images.SetKeyName(82, "lts")
        Me.ilConsRefs.Images.SetKeyName(83, "ltsmiss")
        Me.ilConsRefs.Images.SetKeyName(84, "lyt")
        Me.ilConsRefs.Images.SetKeyName(85, "lytmiss")
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblStatus.Location = New System.Drawing.Point(3, 698)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(1190, 25)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SplitContainerVertical
        '
        Me.SplitContainerVertical.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainerVertical.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainerVertical.Location = New System.Drawing.Point(0, 67)
        Me.SplitContainerVertical.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainerVertical.Name = "SplitContainerVertical"
        Me.SplitContainerVertical.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainerVertical.Panel1
        '
        Me.SplitContainerVertical.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainerVertical.Panel1MinSize = 100
        '
        'SplitContainerVertical.Panel2
        '
        Me.SplitContainerVertical.Panel2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SplitContainerVertical.Panel2.Controls.Add(Me.tlpBottom)
        Me.SplitContainerVertical.Panel2MinSize = 40
        Me.SplitContainerVertical.Size = New System.Drawing.Size(1190, 630)
        Me.SplitContainerVertical.SplitterDistance = 462
        Me.SplitContainerVertical.SplitterWidth = 5
        Me.SplitContainerVertical.TabIndex = 9
        Me.SplitContainerVertical.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SplitContainerTop)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1190, 462)
        Me.Panel1.TabIndex = 6
        '
        'SplitContainerTop
        '
        Me.SplitContainerTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerTop.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerTop.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainerTop.Name = "SplitContainerTop"
        Me.SplitContainerTop.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainerTop.Panel1
        '
        Me.SplitContainerTop.Panel1.Controls.Add(Me.TableLayoutPanelTop)
        '
        'SplitContainerTop.Panel2
        '
        Me.SplitContainerTop.Panel2.Controls.Add(Me.SplitContainerPanels)
        Me.SplitContainerTop.Size = New System.Drawing.Size(1190, 462)
        Me.SplitContainerTop.SplitterDistance = 159
        Me.SplitContainerTop.SplitterWidth = 5
        Me.SplitContainerTop.TabIndex = 2
        Me.SplitContainerTop.TabStop = False
        '
        'TableLayoutPanelTop
        '
        Me.TableLayoutPanelTop.ColumnCount = 1
        Me.TableLayoutPanelTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelTop.Controls.Add(Me.lvCons, 0, 2)
        Me.TableLayoutPanelTop.Controls.Add(Me.tlpUsing, 0, 1)
        Me.TableLayoutPanelTop.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.TableLayoutPanelTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelTop.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelTop.Name = "TableLayoutPanelTop"
        Me.TableLayoutPanelTop.RowCount = 3
        Me.TableLayoutPanelTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanelTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanelTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelTop.Size = New System.Drawing.Size(1190, 159)
        Me.TableLayoutPanelTop.TabIndex = 0
        '
        'lvCons
        '
        Me.lvCons.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.contPath, Me.contType, Me.contSize, Me.contDate, Me.contReadOnly, Me.contOpener, Me.contPnum, Me.contRefs})
        Me.lvCons.ContextMenuStrip = Me.popupFile
        Me.lvCons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvCons.FullRowSelect = True
        Me.lvCons.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvCons.Location = New System.Drawing.Point(0, 46)
        Me.lvCons.Margin = New System.Windows.Forms.Padding(0)
        Me.lvCons.Name = LV_CONS
        Me.lvCons.Size = New System.Drawing.Size(1190, 113)
        Me.lvCons.SmallImageList = Me.ilConsRefs
        Me.lvCons.TabIndex = 0
        Me.lvCons.TabStop = False
        Me.lvCons.UseCompatibleStateImageBehavior = False
        Me.lvCons.View = System.Windows.Forms.View.Details
        '
        'contPath
        '
        Me.contPath.Tag = CONS_S1
        Me.contPath.Text = CONS_S1
        Me.contPath.Width = 453
        '
        'contType
        '
        Me.contType.Text = "Тип"
        Me.contType.Width = 84
        '
        'contSize
        '
        Me.contSize.Text = "Размер"
        Me.contSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.contSize.Width = 90
        '
        'contDate
        '
        Me.contDate.Text = "Дата"
        Me.contDate.Width = 100
        '
        'contReadOnly
        '
        Me.contReadOnly.Text = "Только чтение"
        Me.contReadOnly.Width = 110
        '
        'contOpener
        '
        Me.contOpener.Text = "Открыт кем"
        Me.contOpener.Width = 100
        '
        'contPnum
        '
        Me.contPnum.Text = "Обозначение Наименование"
        Me.contPnum.Width = 220
        '
        'contRefs
        '
        Me.contRefs.Text = "Ссылки"
        Me.contRefs.Width = 500
        '
        'tlpUsing
        '
        Me.tlpUsing.ColumnCount = 12
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 115.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpUsing.Controls.Add(Me.chkOnlyInThis, 1, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowM3dNoKO, 5, 0)
        Me.tlpUsing.Controls.Add(Me.lblRelPathCont, 0, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowA3d, 3, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowA3dNoKO, 4, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowM3dM3d, 6, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowM3dA3d, 7, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowCdw, 8, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowCdwNoKO, 9, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowFrw, 10, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowFrwNoKO, 11, 0)
        Me.tlpUsing.Controls.Add(Me.chkAllCons, 2, 0)
        Me.tlpUsing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpUsing.Location = New System.Drawing.Point(0, 23)
        Me.tlpUsing.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpUsing.Name = "tlpUsing"
        Me.tlpUsing.RowCount = 1
        Me.tlpUsing.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpUsing.Size = New System.Drawing.Size(1190, 23)
        Me.tlpUsing.TabIndex = 1
        '
        'chkOnlyInThis
        '
        Me.chkOnlyInThis.AutoSize = True
        Me.chkOnlyInThis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkOnlyInThis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkOnlyInThis.Location = New System.Drawing.Point(605, 0)
        Me.chkOnlyInThis.Margin = New System.Windows.Forms.Padding(0)
        Me.chkOnlyInThis.Name = "chkOnlyInThis"
        Me.chkOnlyInThis.Size = New System.Drawing.Size(110, 23)
        Me.chkOnlyInThis.TabIndex = 14
        Me.chkOnlyInThis.Text = "Содержат"
        Me.ToolTipText.SetToolTip(Me.chkOnlyInThis, "Показывать только контейнеры с файлом в составе")
        Me.chkOnlyInThis.UseVisualStyleBackColor = True
        '
        'chkShowM3dNoKO
        '
        Me.chkShowM3dNoKO.Checked = True
        Me.chkShowM3dNoKO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowM3dNoKO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowM3dNoKO.Image = CType(resources.GetObject("chkShowM3dNoKO.Image"), System.Drawing.Image)
        Me.chkShowM3dNoKO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowM3dNoKO.Location = New System.Drawing.Point(910, 0)
        Me.chkShowM3dNoKO.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowM3dNoKO.Name = "chkShowM3dNoKO"
        Me.chkShowM3dNoKO.Size = New System.Drawing.Size(40, 23)
        Me.chkShowM3dNoKO.TabIndex = 7
        Me.chkShowM3dNoKO.TabStop = False
        Me.ToolTipText.SetToolTip(Me.chkShowM3dNoKO, "Показывать детали с ссыллками на не моделеи")
        Me.chkShowM3dNoKO.UseVisualStyleBackColor = True
        '
        'lblRelPathCont
        '
        Me.lblRelPathCont.BackColor = System.Drawing.SystemColors.Control
        Me.lblRelPathCont.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRelPathCont.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblRelPathCont.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRelPathCont.Location = New System.Drawing.Point(0, 0)
        Me.lblRelPathCont.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRelPathCont.Name = "lblRelPathCont"
        Me.lblRelPathCont.Size = New System.Drawing.Size(605, 23)
        Me.lblRelPathCont.TabIndex = 2
        Me.lblRelPathCont.Text = "       Относительный путь"
        Me.lblRelPathCont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkShowA3d
        '
        Me.chkShowA3d.AutoSize = True
        Me.chkShowA3d.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowA3d.Checked = True
        Me.chkShowA3d.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowA3d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowA3d.Image = CType(resources.GetObject("chkShowA3d.Image"), System.Drawing.Image)
        Me.chkShowA3d.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowA3d.Location = New System.Drawing.Point(830, 0)
        Me.chkShowA3d.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowA3d.Name = "chkShowA3d"
        Me.chkShowA3d.Size = New System.Drawing.Size(40, 23)
        Me.chkShowA3d.TabIndex = 4
        Me.chkShowA3d.TabStop = False
        Me.ToolTipText.SetToolTip(Me.chkShowA3d, "Показывать сборки с ссылками на модели")
        Me.chkShowA3d.UseVisualStyleBackColor = False
        '
        'chkShowA3dNoKO
        '
        Me.chkShowA3dNoKO.AutoSize = True
        Me.chkShowA3dNoKO.Checked = True
        Me.chkShowA3dNoKO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowA3dNoKO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowA3dNoKO.Image = CType(resources.GetObject("chkShowA3dNoKO.Image"), System.Drawing.Image)
        Me.chkShowA3dNoKO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowA3dNoKO.Location = New System.Drawing.Point(870, 0)
        Me.chkShowA3dNoKO.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowA3dNoKO.Name = "chkShowA3dNoKO"
        Me.chkShowA3dNoKO.Size = New System.Drawing.Size(40, 23)
        Me.chkShowA3dNoKO.TabIndex = 5
        Me.chkShowA3dNoKO.TabStop = False
        Me.ToolTipText.SetToolTip(Me.chkShowA3dNoKO, "Показывать сборки с ссылками на не модели")
        Me.chkShowA3dNoKO.UseVisualStyleBackColor = True
        '
        'chkShowM3dM3d
        '
        Me.chkShowM3dM3d.Checked = True
        Me.chkShowM3dM3d.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowM3dM3d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowM3dM3d.Image = CType(resources.GetObject("chkShowM3dM3d.Image"), System.Drawing.Image)
        Me.chkShowM3dM3d.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowM3dM3d.Location = New System.Drawing.Point(950, 0)
        Me.chkShowM3dM3d.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowM3dM3d.Name = "chkShowM3dM3d"
        Me.chkShowM3dM3d.Size = New System.Drawing.Size(40, 23)
        Me.chkShowM3dM3d.TabIndex = 8
        Me.chkShowM3dM3d.TabStop = False
        Me.ToolTipText.SetToolTip(Me.chkShowM3dM3d, "Показывать детали с ссылками на детали")
        Me.chkShowM3dM3d.UseVisualStyleBackColor = True
        '
        'chkShowM3dA3d
        '
        Me.chkShowM3dA3d.Checked = True
        Me.chkShowM3dA3d.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowM3dA3d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowM3dA3d.Image = CType(resources.GetObject("chkShowM3dA3d.Image"), System.Drawing.Image)
        Me.chkShowM3dA3d.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowM3dA3d.Location = New System.Drawing.Point(990, 0)
        Me.chkShowM3dA3d.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowM3dA3d.Name = "chkShowM3dA3d"
        Me.chkShowM3dA3d.Size = New System.Drawing.Size(40, 23)
        Me.chkShowM3dA3d.TabIndex = 9
        Me.chkShowM3dA3d.TabStop = False
        Me.ToolTipText.SetToolTip(Me.chkShowM3dA3d, "Показывать детали с ссылками на сборки")
        Me.chkShowM3dA3d.UseVisualStyleBackColor = True
        '
        'chkShowCdw
        '
        Me.chkShowCdw.Checked = True
        Me.chkShowCdw.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowCdw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowCdw.Image = CType(resources.GetObject("chkShowCdw.Image"), System.Drawing.Image)
        Me.chkShowCdw.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowCdw.Location = New System.Drawing.Point(1030, 0)
        Me.chkShowCdw.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowCdw.Name = "chkShowCdw"
        Me.chkShowCdw.Size = New System.Drawing.Size(40, 23)
        Me.chkShowCdw.TabIndex = 10
        Me.chkShowCdw.TabStop = False
        Me.ToolTipText.SetToolTip(Me.chkShowCdw, "Показывать чертежи с ссылками на модели")
        Me.chkShowCdw.UseVisualStyleBackColor = True
        '
        'chkShowCdwNoKO
        '
        Me.chkShowCdwNoKO.AutoSize = True
        Me.chkShowCdwNoKO.Checked = True
        Me.chkShowCdwNoKO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowCdwNoKO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowCdwNoKO.Image = CType(resources.GetObject("chkShowCdwNoKO.Image"), System.Drawing.Image)
        Me.chkShowCdwNoKO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowCdwNoKO.Location = New System.Drawing.Point(1070, 0)
        Me.chkShowCdwNoKO.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowCdwNoKO.Name = "chkShowCdwNoKO"
        Me.chkShowCdwNoKO.Size = New System.Drawing.Size(40, 23)
        Me.chkShowCdwNoKO.TabIndex = 11
        Me.ToolTipText.SetToolTip(Me.chkShowCdwNoKO, "Показывать чертежи с ссыллками на не модели")
        Me.chkShowCdwNoKO.UseVisualStyleBackColor = True
        '
        'chkShowFrw
        '
        Me.chkShowFrw.AutoSize = True
        Me.chkShowFrw.Checked = True
        Me.chkShowFrw.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowFrw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowFrw.Image = CType(resources.GetObject("chkShowFrw.Image"), System.Drawing.Image)
        Me.chkShowFrw.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowFrw.Location = New System.Drawing.Point(1110, 0)
        Me.chkShowFrw.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowFrw.Name = "chkShowFrw"
        Me.chkShowFrw.Size = New System.Drawing.Size(40, 23)
        Me.chkShowFrw.TabIndex = 12
        Me.ToolTipText.SetToolTip(Me.chkShowFrw, "Показывать фрагменты с ссылками на модели")
        Me.chkShowFrw.UseVisualStyleBackColor = True
        '
        'chkShowFrwNoKO
        '
        Me.chkShowFrwNoKO.AutoSize = True
        Me.chkShowFrwNoKO.Checked = True
        Me.chkShowFrwNoKO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowFrwNoKO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowFrwNoKO.Image = CType(resources.GetObject("chkShowFrwNoKO.Image"), System.Drawing.Image)
        Me.chkShowFrwNoKO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowFrwNoKO.Location = New System.Drawing.Point(1150, 0)
        Me.chkShowFrwNoKO.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowFrwNoKO.Name = "chkShowFrwNoKO"
        Me.chkShowFrwNoKO.Size = New System.Drawing.Size(40, 23)
        Me.chkShowFrwNoKO.TabIndex = 13
        Me.ToolTipText.SetToolTip(Me.chkShowFrwNoKO, "Показывать фрагменты с ссылками на не модели")
        Me.chkShowFrwNoKO.UseVisualStyleBackColor = True
        '
        'chkAllCons
        '
        Me.chkAllCons.Checked = True
        Me.chkAllCons.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllCons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkAllCons.Location = New System.Drawing.Point(715, 0)
        Me.chkAllCons.Margin = New System.Windows.Forms.Padding(0)
        Me.chkAllCons.Name = "chkAllCons"
        Me.chkAllCons.Size = New System.Drawing.Size(115, 23)
        Me.chkAllCons.TabIndex = 3
        Me.chkAllCons.TabStop = False
        Me.chkAllCons.Text = "Повторяются"
        Me.chkAllCons.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 585.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.chkConsWithFileName, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblProjectsPath, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1190, 23)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'chkConsWithFileName
        '
        Me.chkConsWithFileName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkConsWithFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsWithFileName.Location = New System.Drawing.Point(605, 0)
        Me.chkConsWithFileName.Margin = New System.Windows.Forms.Padding(0)
        Me.chkConsWithFileName.Name = "chkConsWithFileName"
        Me.chkConsWithFileName.Size = New System.Drawing.Size(585, 23)
        Me.chkConsWithFileName.TabIndex = 4
        Me.chkConsWithFileName.TabStop = False
        Me.chkConsWithFileName.Text = "К&онтейнеры с сылками на файл с таким же именем"
        Me.chkConsWithFileName.UseVisualStyleBackColor = True
        '
        'lblProjectsPath
        '
        Me.lblProjectsPath.AutoSize = True
        Me.lblProjectsPath.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblProjectsPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProjectsPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblProjectsPath.ForeColor = System.Drawing.Color.MediumVioletRed
        Me.lblProjectsPath.Image = CType(resources.GetObject("lblProjectsPath.Image"), System.Drawing.Image)
        Me.lblProjectsPath.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblProjectsPath.Location = New System.Drawing.Point(3, 0)
        Me.lblProjectsPath.Name = "lblProjectsPath"
        Me.lblProjectsPath.Size = New System.Drawing.Size(599, 23)
        Me.lblProjectsPath.TabIndex = 5
        Me.lblProjectsPath.Tag = ""
        Me.lblProjectsPath.Text = "Папка проектов"
        Me.lblProjectsPath.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SplitContainerPanels
        '
        Me.SplitContainerPanels.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainerPanels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerPanels.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerPanels.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.SplitContainerPanels.Name = "SplitContainerPanels"
        '
        'SplitContainerPanels.Panel1
        '
        Me.SplitContainerPanels.Panel1.Controls.Add(Me.tlpLeft)
        Me.SplitContainerPanels.Panel1MinSize = 42
        '
        'SplitContainerPanels.Panel2
        '
        Me.SplitContainerPanels.Panel2.Controls.Add(Me.tlpRight)
        Me.SplitContainerPanels.Panel2MinSize = 42
        Me.SplitContainerPanels.Size = New System.Drawing.Size(1190, 298)
        Me.SplitContainerPanels.SplitterDistance = 578
        Me.SplitContainerPanels.SplitterWidth = 6
        Me.SplitContainerPanels.TabIndex = 2
        Me.SplitContainerPanels.TabStop = False
        '
        'tlpLeft
        '
        Me.tlpLeft.BackColor = System.Drawing.SystemColors.Control
        Me.tlpLeft.ColumnCount = 1
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLeft.Controls.Add(Me.lvL, 0, 2)
        Me.tlpLeft.Controls.Add(Me.TableLayoutPanel4, 0, 1)
        Me.tlpLeft.Controls.Add(Me.lblCountL, 0, 3)
        Me.tlpLeft.Controls.Add(Me.tlpDirsL, 0, 0)
        Me.tlpLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLeft.Location = New System.Drawing.Point(0, 0)
        Me.tlpLeft.Name = "tlpLeft"
        Me.tlpLeft.RowCount = 4
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.tlpLeft.Size = New System.Drawing.Size(578, 298)
        Me.tlpLeft.TabIndex = 0
        '
        'lvL
        '
        Me.lvL.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.leftName, Me.leftType, Me.leftSize, Me.leftDate, Me.leftReadOnly, Me.leftOpener, Me.leftPnum, Me.leftUsing, Me.leftRefs, Me.leftDesi})
        Me.lvL.ContextMenuStrip = Me.popupFile
        Me.lvL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lvL.FullRowSelect = True
        Me.lvL.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvL.Location = New System.Drawing.Point(0, 49)
        Me.lvL.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.lvL.Name = LV_L
        Me.lvL.ShowItemToolTips = True
        Me.lvL.Size = New System.Drawing.Size(577, 231)
        Me.lvL.SmallImageList = Me.ilPanels
        Me.lvL.TabIndex = 0
        Me.lvL.UseCompatibleStateImageBehavior = False
        Me.lvL.View = System.Windows.Forms.View.Details
        '
        'leftName
        '
        Me.leftName.Text = "Имя"
        Me.leftName.Width = 210
        '
        'leftType
        '
        Me.leftType.Text = "Тип"
        '
        'leftSize
        '
        Me.leftSize.Text = "Размер"
        Me.leftSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.leftSize.Width = 73
        '
        'leftDate
        '
        Me.leftDate.Text = "Дата"
        Me.leftDate.Width = 100
        '
        'leftReadOnly
        '
        Me.leftReadOnly.Text = "Только чтение"
        Me.leftReadOnly.Width = 110
        '
        'leftOpener
        '
        Me.leftOpener.Text = "Открыт кем"
        Me.leftOpener.Width = 100
        '
        'leftPnum
        '
        Me.leftPnum.Text = "Обозначение Наименование"
        Me.leftPnum.Width = 220
        '
        'leftUsing
        '
        Me.leftUsing.Text = "Применяемость"
        Me.leftUsing.Width = 120
        '
        'leftRefs
        '
        Me.leftRefs.Text = "Ссылки"
        Me.leftRefs.Width = 100
        '
        'leftDesi
        '
        Me.leftDesi.Text = "Разработал"
        Me.leftDesi.Width = 100
        '
        'ilPanels
        '
        Me.ilPanels.ImageStream = CType(resources.GetObject("ilPanels.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilPanels.TransparentColor = System.Drawing.Color.Transparent
        Me.ilPanels.Images.SetKeyName(0, ICON_FLD_PROJ)
        Me.ilPanels.Images.SetKeyName(1, ICON_FLD_COLL)
        Me.ilPanels.Images.SetKeyName(2, ICON_FLD_EXP)
        Me.ilPanels.Images.SetKeyName(3, ICON_NO_EXT)
        Me.ilPanels.Images.SetKeyName(4, ICON_NOT_FOUND)
        Me.ilPanels.Images.SetKeyName(5, ICON_EMPTY)
        Me.ilPanels.Images.SetKeyName(6, "arrow_down")
        Me.ilPanels.Images.SetKeyName(7, "arrow_up")
        Me.ilPanels.Images.SetKeyName(8, "A3D")
        Me.ilPanels.Images.SetKeyName(9, "T3D")
        Me.ilPanels.Images.SetKeyName(10, "M3D")
        Me.ilPanels.Images.SetKeyName(11, "CDW")
        Me.ilPanels.Images.SetKeyName(12, "CDT")
        Me.ilPanels.Images.SetKeyName(13, "FRW")
        Me.ilPanels.Images.SetKeyName(14, "PDF")
        Me.ilPanels.Images.SetKeyName(15, "STEP")
        Me.ilPanels.Images.SetKeyName(16, "STP")
        Me.ilPanels.Images.SetKeyName(17, "TXT")
        Me.ilPanels.Images.SetKeyName(18, "BAK")
        Me.ilPanels.Images.SetKeyName(19, ICON_REPLACE)
        Me.ilPanels.Images.SetKeyName(20, "DNS")
        Me.ilPanels.Images.SetKeyName(21, "LCS")
        Me.ilPanels.Images.SetKeyName(22, "LHS")
        Me.ilPanels.Images.SetKeyName(23, "LTS")
        Me.ilPanels.Images.SetKeyName(24, "LYT")
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.lblL, 0, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 27)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(578, 22)
        Me.TableLayoutPanel4.TabIndex = 1
        '
        'lblL
        '
        Me.lblL.BackColor = System.Drawing.Color.DarkMagenta
        Me.lblL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblL.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblL.Location = New System.Drawing.Point(0, 0)
        Me.lblL.Margin = New System.Windows.Forms.Padding(0)
        Me.lblL.Name = "lblL"
        Me.lblL.Size = New System.Drawing.Size(578, 22)
        Me.lblL.TabIndex = 2
        Me.lblL.Text = "lblL"
        '
        'lblCountL
        '
        Me.lblCountL.AutoSize = True
        Me.lblCountL.BackColor = System.Drawing.SystemColors.Control
        Me.lblCountL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountL.Location = New System.Drawing.Point(3, 280)
        Me.lblCountL.Name = "lblCountL"
        Me.lblCountL.Size = New System.Drawing.Size(572, 18)
        Me.lblCountL.TabIndex = 2
        Me.lblCountL.Text = "Папок 0 из 0, файлов 0 из 0"
        '
        'tlpDirsL
        '
        Me.tlpDirsL.ColumnCount = 6
        Me.tlpDirsL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 454.0!))
        Me.tlpDirsL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDirsL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDirsL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDirsL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDirsL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDirsL.Controls.Add(Me.cbPjL, 0, 0)
        Me.tlpDirsL.Controls.Add(Me.btnUpDirL, 4, 0)
        Me.tlpDirsL.Controls.Add(Me.btnTopDirL, 3, 0)
        Me.tlpDirsL.Controls.Add(Me.btnShowFocusedItemL, 5, 0)
        Me.tlpDirsL.Controls.Add(Me.cbLastDirsL, 1, 0)
        Me.tlpDirsL.Controls.Add(Me.btnAsR, 2, 0)
        Me.tlpDirsL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpDirsL.Location = New System.Drawing.Point(0, 0)
        Me.tlpDirsL.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpDirsL.Name = "tlpDirsL"
        Me.tlpDirsL.RowCount = 1
        Me.tlpDirsL.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDirsL.Size = New System.Drawing.Size(578, 27)
        Me.tlpDirsL.TabIndex = 3
        '
        'cbPjL
        '
        Me.cbPjL.BackColor = System.Drawing.SystemColors.Window
        Me.cbPjL.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbPjL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPjL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbPjL.FormattingEnabled = True
        Me.cbPjL.Location = New System.Drawing.Point(0, 0)
        Me.cbPjL.Margin = New System.Windows.Forms.Padding(0)
        Me.cbPjL.Name = "cbPjL"
        Me.cbPjL.Size = New System.Drawing.Size(454, 23)
        Me.cbPjL.TabIndex = 4
        Me.cbPjL.TabStop = False
        Me.ToolTipText.SetToolTip(Me.cbPjL, "Проекты")
        '
        'btnUpDirL
        '
        Me.btnUpDirL.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnUpDirL.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUpDirL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnUpDirL.Location = New System.Drawing.Point(518, 0)
        Me.btnUpDirL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnUpDirL.Name = "btnUpDirL"
        Me.btnUpDirL.Size = New System.Drawing.Size(30, 27)
        Me.btnUpDirL.TabIndex = 5
        Me.btnUpDirL.TabStop = False
        Me.btnUpDirL.Text = DIR_UP
        Me.ToolTipText.SetToolTip(Me.btnUpDirL, "Перейти в наддиректорию")
        Me.btnUpDirL.UseVisualStyleBackColor = True
        '
        'btnTopDirL
        '
        Me.btnTopDirL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTopDirL.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnTopDirL.FlatAppearance.BorderSize = 0
        Me.btnTopDirL.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTopDirL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnTopDirL.Location = New System.Drawing.Point(488, 0)
        Me.btnTopDirL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTopDirL.Name = "btnTopDirL"
        Me.btnTopDirL.Size = New System.Drawing.Size(30, 29)
        Me.btnTopDirL.TabIndex = 6
        Me.btnTopDirL.TabStop = False
        Me.btnTopDirL.Text = "\"
        Me.ToolTipText.SetToolTip(Me.btnTopDirL, "Перейти в корневую деректорию")
        Me.btnTopDirL.UseVisualStyleBackColor = True
        '
        'btnShowFocusedItemL
        '
        Me.btnShowFocusedItemL.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnShowFocusedItemL.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnShowFocusedItemL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnShowFocusedItemL.Location = New System.Drawing.Point(548, 0)
        Me.btnShowFocusedItemL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnShowFocusedItemL.Name = "btnShowFocusedItemL"
        Me.btnShowFocusedItemL.Size = New System.Drawing.Size(30, 27)
        Me.btnShowFocusedItemL.TabIndex = 17
        Me.btnShowFocusedItemL.TabStop = False
        Me.btnShowFocusedItemL.Text = "Ф"
        Me.ToolTipText.SetToolTip(Me.btnShowFocusedItemL, "Показать ""объект в фокусе""")
        Me.btnShowFocusedItemL.UseVisualStyleBackColor = True
        '
        'cbLastDirsL
        '
        Me.cbLastDirsL.BackColor = System.Drawing.SystemColors.Control
        Me.cbLastDirsL.Dock = System.Windows.Forms.DockStyle.Left
        Me.cbLastDirsL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLastDirsL.DropDownWidth = 300
        Me.cbLastDirsL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbLastDirsL.FormattingEnabled = True
        Me.cbLastDirsL.Location = New System.Drawing.Point(454, 0)
        Me.cbLastDirsL.Margin = New System.Windows.Forms.Padding(0)
        Me.cbLastDirsL.Name = "cbLastDirsL"
        Me.cbLastDirsL.Size = New System.Drawing.Size(4, 23)
        Me.cbLastDirsL.TabIndex = 18
        Me.cbLastDirsL.TabStop = False
        Me.ToolTipText.SetToolTip(Me.cbLastDirsL, "История открывавшихся папок")
        Me.cbLastDirsL.Visible = False
        '
        'btnAsR
        '
        Me.btnAsR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAsR.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAsR.Location = New System.Drawing.Point(458, 0)
        Me.btnAsR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAsR.Name = "btnAsR"
        Me.btnAsR.Size = New System.Drawing.Size(30, 29)
        Me.btnAsR.TabIndex = 19
        Me.btnAsR.TabStop = False
        Me.btnAsR.Text = "П"
        Me.ToolTipText.SetToolTip(Me.btnAsR, "Содержание как в правой панели")
        Me.btnAsR.UseVisualStyleBackColor = True
        '
        'tlpRight
        '
        Me.tlpRight.BackColor = System.Drawing.SystemColors.Control
        Me.tlpRight.ColumnCount = 1
        Me.tlpRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRight.Controls.Add(Me.lblCountR, 0, 3)
        Me.tlpRight.Controls.Add(Me.lvR, 0, 2)
        Me.tlpRight.Controls.Add(Me.lblR, 0, 1)
        Me.tlpRight.Controls.Add(Me.tlpDirsR, 0, 0)
        Me.tlpRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpRight.Location = New System.Drawing.Point(0, 0)
        Me.tlpRight.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tlpRight.Name = "tlpRight"
        Me.tlpRight.RowCount = 4
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.tlpRight.Size = New System.Drawing.Size(606, 298)
        Me.tlpRight.TabIndex = 2
        '
        'lblCountR
        '
        Me.lblCountR.AutoSize = True
        Me.lblCountR.BackColor = System.Drawing.SystemColors.Control
        Me.lblCountR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountR.Location = New System.Drawing.Point(3, 280)
        Me.lblCountR.Name = "lblCountR"
        Me.lblCountR.Size = New System.Drawing.Size(600, 18)
        Me.lblCountR.TabIndex = 22
        Me.lblCountR.Text = "Папок 0 из 0, файлов 0 из 0"
        '
        'lvR
        '
        Me.lvR.BackColor = System.Drawing.SystemColors.Window
        Me.lvR.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.rightName, Me.rightType, Me.rightSize, Me.rightDate, Me.rightReadOnly, Me.rightOpener, Me.rightPnum, Me.rightUsing, Me.rightRefs, Me.rightDesi})
        Me.lvR.ContextMenuStrip = Me.popupFile
        Me.lvR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lvR.FullRowSelect = True
        Me.lvR.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvR.HideSelection = False
        Me.lvR.Location = New System.Drawing.Point(0, 49)
        Me.lvR.Margin = New System.Windows.Forms.Padding(0)
        Me.lvR.Name = LV_R
        Me.lvR.ShowItemToolTips = True
        Me.lvR.Size = New System.Drawing.Size(606, 231)
        Me.lvR.SmallImageList = Me.ilPanels
        Me.lvR.TabIndex = 1
        Me.lvR.UseCompatibleStateImageBehavior = False
        Me.lvR.View = System.Windows.Forms.View.Details
        '
        'rightName
        '
        Me.rightName.Text = "Имя"
        Me.rightName.Width = 210
        '
        'rightType
        '
        Me.rightType.Text = "Тип"
        Me.rightType.Width = 80
        '
        'rightSize
        '
        Me.rightSize.Text = "Размер"
        Me.rightSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.rightSize.Width = 74
        '
        'rightDate
        '
        Me.rightDate.Text = "Дата"
        Me.rightDate.Width = 100
        '
        'rightReadOnly
        '
        Me.rightReadOnly.Text = "Только чтение"
        Me.rightReadOnly.Width = 110
        '
        'rightOpener
        '
        Me.rightOpener.Text = "Открыт кем"
        Me.rightOpener.Width = 100
        '
        'rightPnum
        '
        Me.rightPnum.Text = "Обозначение Наименование"
        Me.rightPnum.Width = 220
        '
        'rightUsing
        '
        Me.rightUsing.Text = "Применяемость"
        Me.rightUsing.Width = 120
        '
        'rightRefs
        '
        Me.rightRefs.Text = "Ссылки"
        Me.rightRefs.Width = 100
        '
        'rightDesi
        '
        Me.rightDesi.Text = "Разработал"
        Me.rightDesi.Width = 100
        '
        'lblR
        '
        Me.lblR.BackColor = System.Drawing.Color.DarkMagenta
        Me.lblR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblR.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblR.Location = New System.Drawing.Point(0, 27)
        Me.lblR.Margin = New System.Windows.Forms.Padding(0)
        Me.lblR.Name = "lblR"
        Me.lblR.Size = New System.Drawing.Size(606, 22)
        Me.lblR.TabIndex = 18
        Me.lblR.Text = "lblR"
        '
        'tlpDirsR
        '
        Me.tlpDirsR.ColumnCount = 6
        Me.tlpDirsR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 454.0!))
        Me.tlpDirsR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDirsR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDirsR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDirsR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDirsR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpDirsR.Controls.Add(Me.cbPjR, 0, 0)
        Me.tlpDirsR.Controls.Add(Me.btnUpDirR, 4, 0)
        Me.tlpDirsR.Controls.Add(Me.btnTopDirR, 3, 0)
        Me.tlpDirsR.Controls.Add(Me.btnShowFocusedItemR, 5, 0)
        Me.tlpDirsR.Controls.Add(Me.cbLastDirsR, 1, 0)
        Me.tlpDirsR.Controls.Add(Me.btnAsL, 2, 0)
        Me.tlpDirsR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpDirsR.Location = New System.Drawing.Point(0, 0)
        Me.tlpDirsR.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpDirsR.Name = "tlpDirsR"
        Me.tlpDirsR.RowCount = 1
        Me.tlpDirsR.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDirsR.Size = New System.Drawing.Size(606, 27)
        Me.tlpDirsR.TabIndex = 23
        '
        'cbPjR
        '
        Me.cbPjR.BackColor = System.Drawing.SystemColors.Window
        Me.cbPjR.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbPjR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPjR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbPjR.FormattingEnabled = True
        Me.cbPjR.Location = New System.Drawing.Point(0, 0)
        Me.cbPjR.Margin = New System.Windows.Forms.Padding(0)
        Me.cbPjR.Name = "cbPjR"
        Me.cbPjR.Size = New System.Drawing.Size(454, 23)
        Me.cbPjR.TabIndex = 14
        Me.cbPjR.TabStop = False
        Me.ToolTipText.SetToolTip(Me.cbPjR, "Проекты")
        '
        'btnUpDirR
        '
        Me.btnUpDirR.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnUpDirR.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUpDirR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnUpDirR.Location = New System.Drawing.Point(546, 0)
        Me.btnUpDirR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnUpDirR.Name = "btnUpDirR"
        Me.btnUpDirR.Size = New System.Drawing.Size(30, 27)
        Me.btnUpDirR.TabIndex = 16
        Me.btnUpDirR.TabStop = False
        Me.btnUpDirR.Text = DIR_UP
        Me.ToolTipText.SetToolTip(Me.btnUpDirR, "Перейти в наддиректорию")
        Me.btnUpDirR.UseVisualStyleBackColor = True
        '
        'btnTopDirR
        '
        Me.btnTopDirR.AutoSize = True
        Me.btnTopDirR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTopDirR.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnTopDirR.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTopDirR.Location = New System.Drawing.Point(516, 0)
        Me.btnTopDirR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTopDirR.Name = "btnTopDirR"
        Me.btnTopDirR.Size = New System.Drawing.Size(30, 27)
        Me.btnTopDirR.TabIndex = 17
        Me.btnTopDirR.TabStop = False
        Me.btnTopDirR.Text = "\"
        Me.ToolTipText.SetToolTip(Me.btnTopDirR, "Перейти в корневую деректорию")
        Me.btnTopDirR.UseVisualStyleBackColor = True
        '
        'btnShowFocusedItemR
        '
        Me.btnShowFocusedItemR.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnShowFocusedItemR.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnShowFocusedItemR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnShowFocusedItemR.Location = New System.Drawing.Point(576, 0)
        Me.btnShowFocusedItemR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnShowFocusedItemR.Name = "btnShowFocusedItemR"
        Me.btnShowFocusedItemR.Size = New System.Drawing.Size(30, 27)
        Me.btnShowFocusedItemR.TabIndex = 18
        Me.btnShowFocusedItemR.TabStop = False
        Me.btnShowFocusedItemR.Text = "Ф"
        Me.ToolTipText.SetToolTip(Me.btnShowFocusedItemR, "Показать ""объект в фокусе""")
        Me.btnShowFocusedItemR.UseVisualStyleBackColor = True
        '
        'cbLastDirsR
        '
        Me.cbLastDirsR.BackColor = System.Drawing.SystemColors.Control
        Me.cbLastDirsR.Dock = System.Windows.Forms.DockStyle.Left
        Me.cbLastDirsR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLastDirsR.DropDownWidth = 300
        Me.cbLastDirsR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbLastDirsR.FormattingEnabled = True
        Me.cbLastDirsR.Location = New System.Drawing.Point(454, 0)
        Me.cbLastDirsR.Margin = New System.Windows.Forms.Padding(0)
        Me.cbLastDirsR.Name = "cbLastDirsR"
        Me.cbLastDirsR.Size = New System.Drawing.Size(23, 23)
        Me.cbLastDirsR.TabIndex = 19
        Me.cbLastDirsR.TabStop = False
        Me.ToolTipText.SetToolTip(Me.cbLastDirsR, "История открывавшихся папок")
        Me.cbLastDirsR.Visible = False
        '
        'btnAsL
        '
        Me.btnAsL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAsL.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAsL.Location = New System.Drawing.Point(486, 0)
        Me.btnAsL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAsL.Name = "btnAsL"
        Me.btnAsL.Size = New System.Drawing.Size(30, 27)
        Me.btnAsL.TabIndex = 20
        Me.btnAsL.TabStop = False
        Me.btnAsL.Text = "Л"
        Me.ToolTipText.SetToolTip(Me.btnAsL, "Содержание как в левой панели")
        Me.btnAsL.UseVisualStyleBackColor = True
        '
        'tlpBottom
        '
        Me.tlpBottom.ColumnCount = 1
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottom.Controls.Add(Me.lvRefs, 0, 1)
        Me.tlpBottom.Controls.Add(Me.tlpRefs, 0, 0)
        Me.tlpBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpBottom.Location = New System.Drawing.Point(0, 0)
        Me.tlpBottom.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpBottom.Name = "tlpBottom"
        Me.tlpBottom.RowCount = 2
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottom.Size = New System.Drawing.Size(1190, 163)
        Me.tlpBottom.TabIndex = 10
        '
        'lvRefs
        '
        Me.lvRefs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.refsPath, Me.refsType, Me.refsSize, Me.refsDate, Me.refsReadOnly, Me.refsOpener, Me.refsPnum, Me.refsConts})
        Me.lvRefs.ContextMenuStrip = Me.popupFile
        Me.lvRefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvRefs.FullRowSelect = True
        Me.lvRefs.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvRefs.Location = New System.Drawing.Point(0, 49)
        Me.lvRefs.Margin = New System.Windows.Forms.Padding(0)
        Me.lvRefs.Name = LV_REFS
        Me.lvRefs.Size = New System.Drawing.Size(1190, 114)
        Me.lvRefs.SmallImageList = Me.ilConsRefs
        Me.lvRefs.TabIndex = 10
        Me.lvRefs.TabStop = False
        Me.lvRefs.UseCompatibleStateImageBehavior = False
        Me.lvRefs.View = System.Windows.Forms.View.Details
        '
        'refsPath
        '
        Me.refsPath.Tag = REFS_S1
        Me.refsPath.Text = REFS_S1
        Me.refsPath.Width = 453
        '
        'refsType
        '
        Me.refsType.Text = "Тип"
        Me.refsType.Width = 84
        '
        'refsSize
        '
        Me.refsSize.Text = "Размер"
        Me.refsSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.refsSize.Width = 90
        '
        'refsDate
        '
        Me.refsDate.Text = "Дата"
        Me.refsDate.Width = 100
        '
        'refsReadOnly
        '
        Me.refsReadOnly.Text = "Только чтение"
        Me.refsReadOnly.Width = 110
        '
        'refsOpener
        '
        Me.refsOpener.Text = "Открыт кем"
        Me.refsOpener.Width = 100
        '
        'refsPnum
        '
        Me.refsPnum.Text = "Обозначение Наименование"
        Me.refsPnum.Width = 220
        '
        'refsConts
        '
        Me.refsConts.Text = "Контейнеры"
        Me.refsConts.Width = 500
        '
        'tlpRefs
        '
        Me.tlpRefs.BackColor = System.Drawing.SystemColors.Control
        Me.tlpRefs.ColumnCount = 6
        Me.tlpRefs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRefs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 115.0!))
        Me.tlpRefs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.tlpRefs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.tlpRefs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.tlpRefs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpRefs.Controls.Add(Me.lblRelPathRefs, 0, 1)
        Me.tlpRefs.Controls.Add(Me.chkMissingRefs, 4, 1)
        Me.tlpRefs.Controls.Add(Me.chkExistingRefs, 4, 0)
        Me.tlpRefs.Controls.Add(Me.lblFullNameProjectsFolder, 0, 0)
        Me.tlpRefs.Controls.Add(Me.lblRefs, 1, 0)
        Me.tlpRefs.Controls.Add(Me.chkMissingContext, 5, 1)
        Me.tlpRefs.Controls.Add(Me.chkExistingContext, 5, 0)
        Me.tlpRefs.Controls.Add(Me.chkFilesModelsFromTop, 2, 0)
        Me.tlpRefs.Controls.Add(Me.chkFilesLibs, 3, 0)
        Me.tlpRefs.Controls.Add(Me.chkFilesModelsFromSub, 2, 1)
        Me.tlpRefs.Controls.Add(Me.chkAllRefs, 1, 1)
        Me.tlpRefs.Controls.Add(Me.chkFilesOther, 3, 1)
        Me.tlpRefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpRefs.Location = New System.Drawing.Point(0, 0)
        Me.tlpRefs.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpRefs.Name = "tlpRefs"
        Me.tlpRefs.RowCount = 2
        Me.tlpRefs.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpRefs.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpRefs.Size = New System.Drawing.Size(1190, 49)
        Me.tlpRefs.TabIndex = 11
        '
        'lblRelPathRefs
        '
        Me.lblRelPathRefs.BackColor = System.Drawing.SystemColors.Control
        Me.lblRelPathRefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRelPathRefs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblRelPathRefs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRelPathRefs.Location = New System.Drawing.Point(0, 24)
        Me.lblRelPathRefs.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRelPathRefs.Name = "lblRelPathRefs"
        Me.lblRelPathRefs.Size = New System.Drawing.Size(595, 25)
        Me.lblRelPathRefs.TabIndex = 12
        Me.lblRelPathRefs.Text = "       Относительный путь"
        Me.lblRelPathRefs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkMissingRefs
        '
        Me.chkMissingRefs.BackColor = System.Drawing.SystemColors.Control
        Me.chkMissingRefs.Checked = True
        Me.chkMissingRefs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMissingRefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkMissingRefs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkMissingRefs.ForeColor = System.Drawing.Color.Red
        Me.chkMissingRefs.Location = New System.Drawing.Point(1020, 24)
        Me.chkMissingRefs.Margin = New System.Windows.Forms.Padding(0)
        Me.chkMissingRefs.Name = "chkMissingRefs"
        Me.chkMissingRefs.Size = New System.Drawing.Size(130, 25)
        Me.chkMissingRefs.TabIndex = 14
        Me.chkMissingRefs.TabStop = False
        Me.chkMissingRefs.Tag = "П&устые"
        Me.chkMissingRefs.Text = "П&устые (0)"
        Me.ToolTipText.SetToolTip(Me.chkMissingRefs, "Показывать пустые ссылки")
        Me.chkMissingRefs.UseVisualStyleBackColor = False
        '
        'chkExistingRefs
        '
        Me.chkExistingRefs.BackColor = System.Drawing.SystemColors.Control
        Me.chkExistingRefs.Checked = True
        Me.chkExistingRefs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExistingRefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkExistingRefs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkExistingRefs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkExistingRefs.Location = New System.Drawing.Point(1020, 0)
        Me.chkExistingRefs.Margin = New System.Windows.Forms.Padding(0)
        Me.chkExistingRefs.Name = "chkExistingRefs"
        Me.chkExistingRefs.Size = New System.Drawing.Size(130, 24)
        Me.chkExistingRefs.TabIndex = 13
        Me.chkExistingRefs.TabStop = False
        Me.chkExistingRefs.Tag = "Непуст&ые"
        Me.chkExistingRefs.Text = "Непуст&ые (0)"
        Me.ToolTipText.SetToolTip(Me.chkExistingRefs, "Показывать непустые ссылки")
        Me.chkExistingRefs.UseVisualStyleBackColor = False
        '
        'lblFullNameProjectsFolder
        '
        Me.lblFullNameProjectsFolder.AutoSize = True
        Me.lblFullNameProjectsFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFullNameProjectsFolder.Image = CType(resources.GetObject("lblFullNameProjectsFolder.Image"), System.Drawing.Image)
        Me.lblFullNameProjectsFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFullNameProjectsFolder.Location = New System.Drawing.Point(3, 0)
        Me.lblFullNameProjectsFolder.Name = "lblFullNameProjectsFolder"
        Me.lblFullNameProjectsFolder.Size = New System.Drawing.Size(589, 24)
        Me.lblFullNameProjectsFolder.TabIndex = 19
        Me.lblFullNameProjectsFolder.Text = "       Путь к файлу со списком ссылок"
        '
        'lblRefs
        '
        Me.lblRefs.AutoSize = True
        Me.lblRefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRefs.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblRefs.Location = New System.Drawing.Point(598, 0)
        Me.lblRefs.Name = "lblRefs"
        Me.lblRefs.Size = New System.Drawing.Size(109, 24)
        Me.lblRefs.TabIndex = 20
        Me.lblRefs.Text = "Ссылки:"
        Me.lblRefs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkMissingContext
        '
        Me.chkMissingContext.AutoSize = True
        Me.chkMissingContext.BackColor = System.Drawing.SystemColors.Control
        Me.chkMissingContext.Checked = True
        Me.chkMissingContext.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMissingContext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkMissingContext.Image = CType(resources.GetObject("chkMissingContext.Image"), System.Drawing.Image)
        Me.chkMissingContext.Location = New System.Drawing.Point(1150, 24)
        Me.chkMissingContext.Margin = New System.Windows.Forms.Padding(0)
        Me.chkMissingContext.Name = "chkMissingContext"
        Me.chkMissingContext.Size = New System.Drawing.Size(40, 25)
        Me.chkMissingContext.TabIndex = 21
        Me.ToolTipText.SetToolTip(Me.chkMissingContext, "Показывать пустые ссылки файлы контекста")
        Me.chkMissingContext.UseVisualStyleBackColor = False
        '
        'chkExistingContext
        '
        Me.chkExistingContext.AutoSize = True
        Me.chkExistingContext.BackColor = System.Drawing.SystemColors.Control
        Me.chkExistingContext.Checked = True
        Me.chkExistingContext.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExistingContext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkExistingContext.Image = CType(resources.GetObject("chkExistingContext.Image"), System.Drawing.Image)
        Me.chkExistingContext.Location = New System.Drawing.Point(1150, 0)
        Me.chkExistingContext.Margin = New System.Windows.Forms.Padding(0)
        Me.chkExistingContext.Name = "chkExistingContext"
        Me.chkExistingContext.Size = New System.Drawing.Size(40, 24)
        Me.chkExistingContext.TabIndex = 22
        Me.ToolTipText.SetToolTip(Me.chkExistingContext, "Показывать непустые ссылки на файлы контекста")
        Me.chkExistingContext.UseVisualStyleBackColor = False
        '
        'chkFilesModelsFromTop
        '
        Me.chkFilesModelsFromTop.AutoSize = True
        Me.chkFilesModelsFromTop.BackColor = System.Drawing.SystemColors.Control
        Me.chkFilesModelsFromTop.Checked = True
        Me.chkFilesModelsFromTop.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilesModelsFromTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkFilesModelsFromTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkFilesModelsFromTop.Location = New System.Drawing.Point(710, 0)
        Me.chkFilesModelsFromTop.Margin = New System.Windows.Forms.Padding(0)
        Me.chkFilesModelsFromTop.Name = "chkFilesModelsFromTop"
        Me.chkFilesModelsFromTop.Size = New System.Drawing.Size(180, 24)
        Me.chkFilesModelsFromTop.TabIndex = 16
        Me.chkFilesModelsFromTop.TabStop = False
        Me.chkFilesModelsFromTop.Tag = "&Модели из сост."
        Me.chkFilesModelsFromTop.Text = "&Модели из сост.(0)"
        Me.ToolTipText.SetToolTip(Me.chkFilesModelsFromTop, "Показывать ссылки на модели из состава выделеннойго объекта")
        Me.chkFilesModelsFromTop.UseVisualStyleBackColor = False
        '
        'chkFilesLibs
        '
        Me.chkFilesLibs.AutoSize = True
        Me.chkFilesLibs.Checked = True
        Me.chkFilesLibs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilesLibs.Location = New System.Drawing.Point(890, 0)
        Me.chkFilesLibs.Margin = New System.Windows.Forms.Padding(0)
        Me.chkFilesLibs.Name = "chkFilesLibs"
        Me.chkFilesLibs.Size = New System.Drawing.Size(130, 20)
        Me.chkFilesLibs.TabIndex = 23
        Me.chkFilesLibs.Tag = "&Библ. стилей"
        Me.chkFilesLibs.Text = "&Библ. стилей (0)"
        Me.ToolTipText.SetToolTip(Me.chkFilesLibs, "Показывать ссылки на библиотеки стилей")
        Me.chkFilesLibs.UseVisualStyleBackColor = True
        '
        'chkFilesModelsFromSub
        '
        Me.chkFilesModelsFromSub.AutoSize = True
        Me.chkFilesModelsFromSub.Checked = True
        Me.chkFilesModelsFromSub.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilesModelsFromSub.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkFilesModelsFromSub.Location = New System.Drawing.Point(710, 24)
        Me.chkFilesModelsFromSub.Margin = New System.Windows.Forms.Padding(0)
        Me.chkFilesModelsFromSub.Name = "chkFilesModelsFromSub"
        Me.chkFilesModelsFromSub.Size = New System.Drawing.Size(180, 25)
        Me.chkFilesModelsFromSub.TabIndex = 24
        Me.chkFilesModelsFromSub.Tag = "Модели не из сост."
        Me.chkFilesModelsFromSub.Text = "Модели не из сост.(0)"
        Me.ToolTipText.SetToolTip(Me.chkFilesModelsFromSub, "Показывать ссылки на модели не из состава выделеннойго объекта")
        Me.chkFilesModelsFromSub.UseVisualStyleBackColor = True
        '
        'chkAllRefs
        '
        Me.chkAllRefs.BackColor = System.Drawing.SystemColors.Control
        Me.chkAllRefs.Checked = True
        Me.chkAllRefs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllRefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkAllRefs.Location = New System.Drawing.Point(595, 24)
        Me.chkAllRefs.Margin = New System.Windows.Forms.Padding(0)
        Me.chkAllRefs.Name = "chkAllRefs"
        Me.chkAllRefs.Size = New System.Drawing.Size(115, 25)
        Me.chkAllRefs.TabIndex = 15
        Me.chkAllRefs.TabStop = False
        Me.chkAllRefs.Text = "Повторя&ются"
        Me.chkAllRefs.UseVisualStyleBackColor = False
        '
        'chkFilesOther
        '
        Me.chkFilesOther.AutoSize = True
        Me.chkFilesOther.BackColor = System.Drawing.SystemColors.Control
        Me.chkFilesOther.Checked = True
        Me.chkFilesOther.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilesOther.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkFilesOther.Location = New System.Drawing.Point(890, 24)
        Me.chkFilesOther.Margin = New System.Windows.Forms.Padding(0)
        Me.chkFilesOther.Name = "chkFilesOther"
        Me.chkFilesOther.Size = New System.Drawing.Size(130, 25)
        Me.chkFilesOther.TabIndex = 17
        Me.chkFilesOther.TabStop = False
        Me.chkFilesOther.Text = "Про&чие"
        Me.ToolTipText.SetToolTip(Me.chkFilesOther, "Показывать ссылки на не модели КОМПАС-3D")
        Me.chkFilesOther.UseVisualStyleBackColor = False
        '
        'fsw
        '
        Me.fsw.EnableRaisingEvents = True
        Me.fsw.IncludeSubdirectories = True
        Me.fsw.SynchronizingObject = Me
        '
        'ToolStripMain
        '
        Me.ToolStripMain.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ToolStripMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripMain.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbFindRefs, Me.tsbFindRefsKO, Me.tsbUserStop, Me.tsbSepa0, Me.tsbReplaceCheck, Me.tsbSepa1, Me.tsbEmptyDel, Me.tsbHiddenDel, Me.tsbBackupAllDel, Me.tsbSepa2, Me.tsbFindFiles, Me.tsbSepa3, Me.tsbShowAllFiles, Me.tsbShowImage, Me.tsbAppVer, Me.tsbPreviewInCorner, Me.tsbSepaType1, Me.tsbSepaType2, Me.tsbType, Me.tsbSepaSize, Me.tsbSize, Me.tsbSepaDate, Me.tsbDate, Me.tsbSepaReadOnly, Me.tsbAttr, Me.tsbSepaOpener, Me.tsbOpen, Me.tsbSepaObNa, Me.tsbObNa, Me.tsbSepaDesi, Me.tsbDesi})
        Me.ToolStripMain.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 24)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripMain.Size = New System.Drawing.Size(1191, 31)
        Me.ToolStripMain.TabIndex = 10
        '
        'tsbFindRefs
        '
        Me.tsbFindRefs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFindRefs.Image = CType(resources.GetObject("tsbFindRefs.Image"), System.Drawing.Image)
        Me.tsbFindRefs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFindRefs.Name = "tsbFindRefs"
        Me.tsbFindRefs.Size = New System.Drawing.Size(28, 28)
        Me.tsbFindRefs.ToolTipText = "Повторить поиск ссылок и контейнеров   Ctrl+U"
        '
        'tsbFindRefsKO
        '
        Me.tsbFindRefsKO.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFindRefsKO.Image = CType(resources.GetObject("tsbFindRefsKO.Image"), System.Drawing.Image)
        Me.tsbFindRefsKO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFindRefsKO.Name = "tsbFindRefsKO"
        Me.tsbFindRefsKO.Size = New System.Drawing.Size(28, 28)
        Me.tsbFindRefsKO.ToolTipText = "Повторить поиск в файлах КОМПАС-3D Alt+U"
        '
        'tsbUserStop
        '
        Me.tsbUserStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUserStop.Image = CType(resources.GetObject("tsbUserStop.Image"), System.Drawing.Image)
        Me.tsbUserStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUserStop.Name = "tsbUserStop"
        Me.tsbUserStop.Size = New System.Drawing.Size(28, 28)
        Me.tsbUserStop.ToolTipText = "Отказ от поиска ссылок"
        Me.tsbUserStop.Visible = False
        '
        'tsbSepa0
        '
        Me.tsbSepa0.Name = "tsbSepa0"
        Me.tsbSepa0.Size = New System.Drawing.Size(6, 31)
        '
        'tsbReplaceCheck
        '
        Me.tsbReplaceCheck.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReplaceCheck.Enabled = False
        Me.tsbReplaceCheck.Image = CType(resources.GetObject("tsbReplaceCheck.Image"), System.Drawing.Image)
        Me.tsbReplaceCheck.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReplaceCheck.Name = "tsbReplaceCheck"
        Me.tsbReplaceCheck.Size = New System.Drawing.Size(28, 28)
        Me.tsbReplaceCheck.ToolTipText = "Проверить возможность замены ссылок   F9"
        '
        'tsbSepa1
        '
        Me.tsbSepa1.Name = "tsbSepa1"
        Me.tsbSepa1.Size = New System.Drawing.Size(6, 31)
        '
        'tsbEmptyDel
        '
        Me.tsbEmptyDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEmptyDel.Image = CType(resources.GetObject("tsbEmptyDel.Image"), System.Drawing.Image)
        Me.tsbEmptyDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEmptyDel.Name = "tsbEmptyDel"
        Me.tsbEmptyDel.Size = New System.Drawing.Size(28, 28)
        Me.tsbEmptyDel.ToolTipText = "Удалить все пустые папки   Ctrl+Shift+E"
        '
        'tsbHiddenDel
        '
        Me.tsbHiddenDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHiddenDel.Image = CType(resources.GetObject("tsbHiddenDel.Image"), System.Drawing.Image)
        Me.tsbHiddenDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHiddenDel.Name = "tsbHiddenDel"
        Me.tsbHiddenDel.Size = New System.Drawing.Size(28, 28)
        Me.tsbHiddenDel.ToolTipText = "Удалить скрытые файлы ~$*.??~   Ctrl+Shift+H"
        '
        'tsbBackupAllDel
        '
        Me.tsbBackupAllDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBackupAllDel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbBackupCurDel})
        Me.tsbBackupAllDel.Image = CType(resources.GetObject("tsbBackupAllDel.Image"), System.Drawing.Image)
        Me.tsbBackupAllDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBackupAllDel.Name = "tsbBackupAllDel"
        Me.tsbBackupAllDel.Size = New System.Drawing.Size(37, 28)
        Me.tsbBackupAllDel.Text = "ToolStripButton1"
        Me.tsbBackupAllDel.ToolTipText = "Удалить резервные копии *.bak   Ctrl+Shift+B"
        '
        'tsbBackupCurDel
        '
        Me.tsbBackupCurDel.Name = "tsbBackupCurDel"
        Me.tsbBackupCurDel.ShortcutKeys = CType(((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.tsbBackupCurDel.Size = New System.Drawing.Size(502, 22)
        Me.tsbBackupCurDel.Text = "Удалить резервные копии в текущей папке и ее подпапках"
        '
        'tsbSepa2
        '
        Me.tsbSepa2.Name = "tsbSepa2"
        Me.tsbSepa2.Size = New System.Drawing.Size(6, 31)
        '
        'tsbFindFiles
        '
        Me.tsbFindFiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFindFiles.Image = CType(resources.GetObject("tsbFindFiles.Image"), System.Drawing.Image)
        Me.tsbFindFiles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFindFiles.Name = "tsbFindFiles"
        Me.tsbFindFiles.Size = New System.Drawing.Size(28, 28)
        Me.tsbFindFiles.ToolTipText = "Искать файлы   Alt+F"
        '
        'tsbSepa3
        '
        Me.tsbSepa3.Name = "tsbSepa3"
        Me.tsbSepa3.Size = New System.Drawing.Size(6, 31)
        '
        'tsbShowAllFiles
        '
        Me.tsbShowAllFiles.CheckOnClick = True
        Me.tsbShowAllFiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShowAllFiles.Image = CType(resources.GetObject("tsbShowAllFiles.Image"), System.Drawing.Image)
        Me.tsbShowAllFiles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShowAllFiles.Name = "tsbShowAllFiles"
        Me.tsbShowAllFiles.Size = New System.Drawing.Size(28, 28)
        Me.tsbShowAllFiles.ToolTipText = "Показать все файлы из папок и подпапок"
        Me.tsbShowAllFiles.Visible = False
        '
        'tsbShowImage
        '
        Me.tsbShowImage.CheckOnClick = True
        Me.tsbShowImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShowImage.Enabled = False
        Me.tsbShowImage.Image = CType(resources.GetObject("tsbShowImage.Image"), System.Drawing.Image)
        Me.tsbShowImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShowImage.Name = "tsbShowImage"
        Me.tsbShowImage.Size = New System.Drawing.Size(28, 28)
        Me.tsbShowImage.ToolTipText = "Показывать изображение   Ctrl+2"
        '
        'tsbAppVer
        '
        Me.tsbAppVer.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbAppVer.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tsbAppVer.Name = "tsbAppVer"
        Me.tsbAppVer.Size = New System.Drawing.Size(185, 28)
        Me.tsbAppVer.Text = "Текущая версия КОМПАС-3D"
        '
        'tsbPreviewInCorner
        '
        Me.tsbPreviewInCorner.CheckOnClick = True
        Me.tsbPreviewInCorner.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPreviewInCorner.Enabled = False
        Me.tsbPreviewInCorner.Image = CType(resources.GetObject("tsbPreviewInCorner.Image"), System.Drawing.Image)
        Me.tsbPreviewInCorner.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPreviewInCorner.Name = "tsbPreviewInCorner"
        Me.tsbPreviewInCorner.Size = New System.Drawing.Size(28, 28)
        Me.tsbPreviewInCorner.Text = "ToolStripButton1"
        '
        'tsbSepaType1
        '
        Me.tsbSepaType1.Name = "tsbSepaType1"
        Me.tsbSepaType1.Size = New System.Drawing.Size(6, 31)
        '
        'tsbSepaType2
        '
        Me.tsbSepaType2.Name = "tsbSepaType2"
        Me.tsbSepaType2.Size = New System.Drawing.Size(6, 31)
        '
        'tsbType
        '
        Me.tsbType.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tsbType.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbType.Name = "tsbType"
        Me.tsbType.Size = New System.Drawing.Size(33, 28)
        Me.tsbType.Tag = SHOW_TYPE
        Me.tsbType.Text = "Тип"
        '
        'tsbSepaSize
        '
        Me.tsbSepaSize.Name = "tsbSepaSize"
        Me.tsbSepaSize.Size = New System.Drawing.Size(6, 31)
        '
        'tsbSize
        '
        Me.tsbSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSize.Image = CType(resources.GetObject("tsbSize.Image"), System.Drawing.Image)
        Me.tsbSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSize.Name = "tsbSize"
        Me.tsbSize.Size = New System.Drawing.Size(56, 28)
        Me.tsbSize.Tag = SHOW_SIZE
        Me.tsbSize.Text = "Размер"
        '
        'tsbSepaDate
        '
        Me.tsbSepaDate.Name = "tsbSepaDate"
        Me.tsbSepaDate.Size = New System.Drawing.Size(6, 31)
        '
        'tsbDate
        '
        Me.tsbDate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbDate.Image = CType(resources.GetObject("tsbDate.Image"), System.Drawing.Image)
        Me.tsbDate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDate.Name = "tsbDate"
        Me.tsbDate.Size = New System.Drawing.Size(40, 28)
        Me.tsbDate.Tag = SHOW_DATE
        Me.tsbDate.Text = "Дата"
        '
        'tsbSepaReadOnly
        '
        Me.tsbSepaReadOnly.Name = "tsbSepaReadOnly"
        Me.tsbSepaReadOnly.Size = New System.Drawing.Size(6, 31)
        '
        'tsbAttr
        '
        Me.tsbAttr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbAttr.Image = CType(resources.GetObject("tsbAttr.Image"), System.Drawing.Image)
        Me.tsbAttr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAttr.Name = "tsbAttr"
        Me.tsbAttr.Size = New System.Drawing.Size(99, 28)
        Me.tsbAttr.Tag = SHOW_READ_ONLY
        Me.tsbAttr.Text = "Только чтение"
        '
        'tsbSepaOpener
        '
        Me.tsbSepaOpener.Name = "tsbSepaOpener"
        Me.tsbSepaOpener.Size = New System.Drawing.Size(6, 31)
        '
        'tsbOpen
        '
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New System.Drawing.Size(81, 28)
        Me.tsbOpen.Tag = SHOW_OPENER
        Me.tsbOpen.Text = "Открыт кем"
        '
        'tsbSepaObNa
        '
        Me.tsbSepaObNa.Name = "tsbSepaObNa"
        Me.tsbSepaObNa.Size = New System.Drawing.Size(6, 31)
        '
        'tsbObNa
        '
        Me.tsbObNa.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbObNa.Image = CType(resources.GetObject("tsbObNa.Image"), System.Drawing.Image)
        Me.tsbObNa.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbObNa.Name = "tsbObNa"
        Me.tsbObNa.Size = New System.Drawing.Size(186, 28)
        Me.tsbObNa.Tag = SHOW_OBNA
        Me.tsbObNa.Text = "Обозначение Наименование"
        '
        'tsbSepaDesi
        '
        Me.tsbSepaDesi.Name = "tsbSepaDesi"
        Me.tsbSepaDesi.Size = New System.Drawing.Size(6, 31)
        '
        'tsbDesi
        '
        Me.tsbDesi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbDesi.Image = CType(resources.GetObject("tsbDesi.Image"), System.Drawing.Image)
        Me.tsbDesi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDesi.Name = "tsbDesi"
        Me.tsbDesi.Size = New System.Drawing.Size(82, 28)
        Me.tsbDesi.Tag = SHOW_DESI
        Me.tsbDesi.Text = "Разработал"
        '
        'bgw
        '
        Me.bgw.WorkerReportsProgress = True
        Me.bgw.WorkerSupportsCancellation = True
        '
        'ofdFile
        '
        Me.ofdFile.Title = "Выберите файл для замены ссылки"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1191, 749)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Controls.Add(Me.tlpFunkKeys)
        Me.Controls.Add(Me.SplitContainerVertical)
        Me.Controls.Add(Me.MenuMain)
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuMain
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Файловый Коммандер 3"
        Me.MenuMain.ResumeLayout(False)
        Me.MenuMain.PerformLayout()
        Me.tlpFunkKeys.ResumeLayout(False)
        Me.tlpFunkKeys.PerformLayout()
        Me.popupFile.ResumeLayout(False)
        Me.SplitContainerVertical.Panel1.ResumeLayout(False)
        Me.SplitContainerVertical.Panel2.ResumeLayout(False)
        Me.SplitContainerVertical.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainerTop.Panel1.ResumeLayout(False)
        Me.SplitContainerTop.Panel2.ResumeLayout(False)
        Me.SplitContainerTop.ResumeLayout(False)
        Me.TableLayoutPanelTop.ResumeLayout(False)
        Me.tlpUsing.ResumeLayout(False)
        Me.tlpUsing.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.SplitContainerPanels.Panel1.ResumeLayout(False)
        Me.SplitContainerPanels.Panel2.ResumeLayout(False)
        Me.SplitContainerPanels.ResumeLayout(False)
        Me.tlpLeft.ResumeLayout(False)
        Me.tlpLeft.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.tlpDirsL.ResumeLayout(False)
        Me.tlpRight.ResumeLayout(False)
        Me.tlpRight.PerformLayout()
        Me.tlpDirsR.ResumeLayout(False)
        Me.tlpDirsR.PerformLayout()
        Me.tlpBottom.ResumeLayout(False)
        Me.tlpRefs.ResumeLayout(False)
        Me.tlpRefs.PerformLayout()
        CType(Me.fsw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

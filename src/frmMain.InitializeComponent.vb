Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.ComponentModel

Imports Inv = Inventor
Imports InvConst = Inventor.InventorConstants

Partial Public Class frmMain

    Inherits System.Windows.Forms.Form

#Region "Код, автоматически создаваемый конструктором форм Windows "

    'Этот метод является обязательным для конструктора форм - не изменяйте 
    'его с помощью редактора кода.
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
        Me.mnuFileCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMoveRequest = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileMakeDir = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileCopyPath = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileNameToPnum = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilePnumToName = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileEditPnum = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileDeletePnum = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepaRef = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileRefReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileRefOLERemove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepa4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.ВыделениеToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelAllFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelOnlyAssm = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelOnlyPart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelOnlyDraw = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelAssmPart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdFindFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdFindRefs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCmdReplaceCheck = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdSepa0 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCmdLibrPathUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCmdOldVerDel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdNewVerDel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdLockfileDel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCmdSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCmdRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPjCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProjF5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetts = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsStartInCenter = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsStartWithLastDirs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsSplitFiftyFifty = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsSepa0 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSettsRequestToWorkingMode = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsAutoFind = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsCheckBeforeReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsShowImage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsShowConsBySelFold = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsShowRefsBySelFold = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsShowDesi = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsGoToNewFold = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsRequestToDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsSendToRecycleBin = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMessAboutBadFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowSearchReport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWriteOpenFileNames = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettsSepa1 = New System.Windows.Forms.ToolStripSeparator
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
        Me.popupFileCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileMove = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileMoveRequest = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileMakeDir = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.popupFileCopyPath = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.popupFileNameToPnum = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFilePnumToName = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileEditPnum = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileDeletePnum = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileSepaRef = New System.Windows.Forms.ToolStripSeparator
        Me.popupFileRefReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.popupFileRefOLERemove = New System.Windows.Forms.ToolStripMenuItem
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
        Me.contPnum = New System.Windows.Forms.ColumnHeader
        Me.contRefs = New System.Windows.Forms.ColumnHeader
        Me.tlpUsing = New System.Windows.Forms.TableLayoutPanel
        Me.lblRelPathCont = New System.Windows.Forms.Label
        Me.chkAllCons = New System.Windows.Forms.CheckBox
        Me.chkShowIam = New System.Windows.Forms.CheckBox
        Me.chkShowIamOLE = New System.Windows.Forms.CheckBox
        Me.chkShowIptOLE = New System.Windows.Forms.CheckBox
        Me.chkShowIptIpt = New System.Windows.Forms.CheckBox
        Me.chkShowIptIam = New System.Windows.Forms.CheckBox
        Me.chkShowIdw = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.chkConsWithFileName = New System.Windows.Forms.CheckBox
        Me.SplitContainerPanels = New System.Windows.Forms.SplitContainer
        Me.tlpLeft = New System.Windows.Forms.TableLayoutPanel
        Me.lvL = New System.Windows.Forms.ListView
        Me.leftName = New System.Windows.Forms.ColumnHeader
        Me.leftType = New System.Windows.Forms.ColumnHeader
        Me.leftSize = New System.Windows.Forms.ColumnHeader
        Me.leftDate = New System.Windows.Forms.ColumnHeader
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
        Me.refsPnum = New System.Windows.Forms.ColumnHeader
        Me.refsConts = New System.Windows.Forms.ColumnHeader
        Me.tlpRefs = New System.Windows.Forms.TableLayoutPanel
        Me.lblRelPathRefs = New System.Windows.Forms.Label
        Me.chkMissingRefs = New System.Windows.Forms.CheckBox
        Me.chkAllRefs = New System.Windows.Forms.CheckBox
        Me.chkExistsRefs = New System.Windows.Forms.CheckBox
        Me.chkFilesAI = New System.Windows.Forms.CheckBox
        Me.chkFilesNoAI = New System.Windows.Forms.CheckBox
        Me.chkTree = New System.Windows.Forms.CheckBox
        Me.fsw = New System.IO.FileSystemWatcher
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip
        Me.tsbFindRefs = New System.Windows.Forms.ToolStripButton
        Me.tsbSepa4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbReplaceCheck = New System.Windows.Forms.ToolStripButton
        Me.tsbSepa0 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbLibrPathsUpdate = New System.Windows.Forms.ToolStripButton
        Me.tsbSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbOlVerDel = New System.Windows.Forms.ToolStripButton
        Me.tsbNewVerDel = New System.Windows.Forms.ToolStripButton
        Me.tsbLockfileDel = New System.Windows.Forms.ToolStripButton
        Me.tsbSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbFindFiles = New System.Windows.Forms.ToolStripButton
        Me.tsbSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPreview = New System.Windows.Forms.ToolStripButton
        Me.tsbAppVer = New System.Windows.Forms.ToolStripLabel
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
        Me.MenuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.ВыделениеToolStripMenuItem, Me.mnuCmd, Me.mnuPjCopy, Me.mnuSetts, Me.mnuHelp})
        Me.MenuMain.Location = New System.Drawing.Point(0, 0)
        Me.MenuMain.Name = "MenuMain"
        Me.MenuMain.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuMain.Size = New System.Drawing.Size(976, 24)
        Me.MenuMain.TabIndex = 1
        Me.MenuMain.Text = "TTTTTTTTTT"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileOpenFold, Me.mnuFileShow, Me.mnuFileOpenUsing, Me.mnuFileOpenRefer, Me.mnuFileShowUsing, Me.mnuFileShowRefer, Me.mnuFileSepa0, Me.mnuFileRename, Me.mnuFileCopy, Me.mnuFileMove, Me.mnuFileMoveRequest, Me.mnuFileMakeDir, Me.mnuFileDelete, Me.mnuFileSepa1, Me.mnuFileCopyPath, Me.mnuFileSepa3, Me.mnuFileNameToPnum, Me.mnuFilePnumToName, Me.mnuFileEditPnum, Me.mnuFileDeletePnum, Me.mnuFileSepaRef, Me.mnuFileRefReplace, Me.mnuFileRefOLERemove, Me.mnuFileSepa4, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(45, 24)
        Me.mnuFile.Text = "&Файл"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileOpen.Text = "&Открыть файл"
        '
        'mnuFileOpenFold
        '
        Me.mnuFileOpenFold.Image = CType(resources.GetObject("mnuFileOpenFold.Image"), System.Drawing.Image)
        Me.mnuFileOpenFold.Name = "mnuFileOpenFold"
        Me.mnuFileOpenFold.ShortcutKeyDisplayString = "Ctrl+E"
        Me.mnuFileOpenFold.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileOpenFold.Text = "Открыть папку в Проводнике"
        '
        'mnuFileShow
        '
        Me.mnuFileShow.Name = "mnuFileShow"
        Me.mnuFileShow.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Tab), System.Windows.Forms.Keys)
        Me.mnuFileShow.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileShow.Text = "По&казать файл на панели"
        '
        'mnuFileOpenUsing
        '
        Me.mnuFileOpenUsing.Name = "mnuFileOpenUsing"
        Me.mnuFileOpenUsing.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpenUsing.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileOpenUsing.Text = "О&ткрыть файл-контейнер"
        '
        'mnuFileOpenRefer
        '
        Me.mnuFileOpenRefer.Name = "mnuFileOpenRefer"
        Me.mnuFileOpenRefer.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpenRefer.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileOpenRefer.Text = "О&ткрыть файл-ссылку"
        '
        'mnuFileShowUsing
        '
        Me.mnuFileShowUsing.Name = "mnuFileShowUsing"
        Me.mnuFileShowUsing.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.Tab), System.Windows.Forms.Keys)
        Me.mnuFileShowUsing.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileShowUsing.Text = "Пок&азать файл-контейнер на панели"
        '
        'mnuFileShowRefer
        '
        Me.mnuFileShowRefer.Name = "mnuFileShowRefer"
        Me.mnuFileShowRefer.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.Tab), System.Windows.Forms.Keys)
        Me.mnuFileShowRefer.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileShowRefer.Text = "Пок&азать ссылку на панели"
        '
        'mnuFileSepa0
        '
        Me.mnuFileSepa0.Name = "mnuFileSepa0"
        Me.mnuFileSepa0.Size = New System.Drawing.Size(342, 6)
        '
        'mnuFileRename
        '
        Me.mnuFileRename.Image = CType(resources.GetObject("mnuFileRename.Image"), System.Drawing.Image)
        Me.mnuFileRename.Name = "mnuFileRename"
        Me.mnuFileRename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.mnuFileRename.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileRename.Text = "&Переименовать"
        '
        'mnuFileCopy
        '
        Me.mnuFileCopy.Image = CType(resources.GetObject("mnuFileCopy.Image"), System.Drawing.Image)
        Me.mnuFileCopy.Name = "mnuFileCopy"
        Me.mnuFileCopy.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuFileCopy.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileCopy.Text = "Копировать"
        '
        'mnuFileMove
        '
        Me.mnuFileMove.Image = CType(resources.GetObject("mnuFileMove.Image"), System.Drawing.Image)
        Me.mnuFileMove.ImageTransparentColor = System.Drawing.Color.White
        Me.mnuFileMove.Name = "mnuFileMove"
        Me.mnuFileMove.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.mnuFileMove.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileMove.Text = "Пере&местить"
        '
        'mnuFileMoveRequest
        '
        Me.mnuFileMoveRequest.Image = CType(resources.GetObject("mnuFileMoveRequest.Image"), System.Drawing.Image)
        Me.mnuFileMoveRequest.Name = "mnuFileMoveRequest"
        Me.mnuFileMoveRequest.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
        Me.mnuFileMoveRequest.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileMoveRequest.Text = "Переместит&ь с запросом"
        '
        'mnuFileMakeDir
        '
        Me.mnuFileMakeDir.Image = CType(resources.GetObject("mnuFileMakeDir.Image"), System.Drawing.Image)
        Me.mnuFileMakeDir.Name = "mnuFileMakeDir"
        Me.mnuFileMakeDir.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.mnuFileMakeDir.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileMakeDir.Text = "&Создать каталог..."
        '
        'mnuFileDelete
        '
        Me.mnuFileDelete.Image = CType(resources.GetObject("mnuFileDelete.Image"), System.Drawing.Image)
        Me.mnuFileDelete.Name = "mnuFileDelete"
        Me.mnuFileDelete.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.mnuFileDelete.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileDelete.Text = "&Удалить"
        '
        'mnuFileSepa1
        '
        Me.mnuFileSepa1.Name = "mnuFileSepa1"
        Me.mnuFileSepa1.Size = New System.Drawing.Size(342, 6)
        '
        'mnuFileCopyPath
        '
        Me.mnuFileCopyPath.Image = CType(resources.GetObject("mnuFileCopyPath.Image"), System.Drawing.Image)
        Me.mnuFileCopyPath.Name = "mnuFileCopyPath"
        Me.mnuFileCopyPath.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuFileCopyPath.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileCopyPath.Text = "Копировать путь в &буфер обмена"
        '
        'mnuFileSepa3
        '
        Me.mnuFileSepa3.Name = "mnuFileSepa3"
        Me.mnuFileSepa3.Size = New System.Drawing.Size(342, 6)
        '
        'mnuFileNameToPnum
        '
        Me.mnuFileNameToPnum.Image = CType(resources.GetObject("mnuFileNameToPnum.Image"), System.Drawing.Image)
        Me.mnuFileNameToPnum.Name = "mnuFileNameToPnum"
        Me.mnuFileNameToPnum.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuFileNameToPnum.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileNameToPnum.Text = "&Имя файла — в Part Number"
        Me.mnuFileNameToPnum.ToolTipText = "Обновить Part Number"
        '
        'mnuFilePnumToName
        '
        Me.mnuFilePnumToName.Image = CType(resources.GetObject("mnuFilePnumToName.Image"), System.Drawing.Image)
        Me.mnuFilePnumToName.Name = "mnuFilePnumToName"
        Me.mnuFilePnumToName.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFilePnumToName.Size = New System.Drawing.Size(345, 22)
        Me.mnuFilePnumToName.Text = "Part Number — в имя &файла"
        Me.mnuFilePnumToName.ToolTipText = "Переименовать файл"
        '
        'mnuFileEditPnum
        '
        Me.mnuFileEditPnum.Image = CType(resources.GetObject("mnuFileEditPnum.Image"), System.Drawing.Image)
        Me.mnuFileEditPnum.Name = "mnuFileEditPnum"
        Me.mnuFileEditPnum.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuFileEditPnum.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileEditPnum.Text = "&Редактировать Part Number"
        '
        'mnuFileDeletePnum
        '
        Me.mnuFileDeletePnum.Image = CType(resources.GetObject("mnuFileDeletePnum.Image"), System.Drawing.Image)
        Me.mnuFileDeletePnum.Name = "mnuFileDeletePnum"
        Me.mnuFileDeletePnum.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuFileDeletePnum.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileDeletePnum.Text = "У&далить Part Number"
        '
        'mnuFileSepaRef
        '
        Me.mnuFileSepaRef.Name = "mnuFileSepaRef"
        Me.mnuFileSepaRef.Size = New System.Drawing.Size(342, 6)
        '
        'mnuFileRefReplace
        '
        Me.mnuFileRefReplace.Image = CType(resources.GetObject("mnuFileRefReplace.Image"), System.Drawing.Image)
        Me.mnuFileRefReplace.Name = "mnuFileRefReplace"
        Me.mnuFileRefReplace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuFileRefReplace.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileRefReplace.Text = "&Заменить ссылку..."
        '
        'mnuFileRefOLERemove
        '
        Me.mnuFileRefOLERemove.Image = CType(resources.GetObject("mnuFileRefOLERemove.Image"), System.Drawing.Image)
        Me.mnuFileRefOLERemove.Name = "mnuFileRefOLERemove"
        Me.mnuFileRefOLERemove.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuFileRefOLERemove.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileRefOLERemove.Text = "Уда&лить ссылку"
        '
        'mnuFileSepa4
        '
        Me.mnuFileSepa4.Name = "mnuFileSepa4"
        Me.mnuFileSepa4.Size = New System.Drawing.Size(342, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Image = CType(resources.GetObject("mnuFileExit.Image"), System.Drawing.Image)
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuFileExit.Size = New System.Drawing.Size(345, 22)
        Me.mnuFileExit.Text = "&Выход"
        '
        'ВыделениеToolStripMenuItem
        '
        Me.ВыделениеToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelAllFiles, Me.mnuSelOnlyAssm, Me.mnuSelOnlyPart, Me.mnuSelOnlyDraw, Me.mnuSelAssmPart})
        Me.ВыделениеToolStripMenuItem.Name = "ВыделениеToolStripMenuItem"
        Me.ВыделениеToolStripMenuItem.Size = New System.Drawing.Size(76, 24)
        Me.ВыделениеToolStripMenuItem.Text = "В&ыделение"
        '
        'mnuSelAllFiles
        '
        Me.mnuSelAllFiles.Image = CType(resources.GetObject("mnuSelAllFiles.Image"), System.Drawing.Image)
        Me.mnuSelAllFiles.Name = "mnuSelAllFiles"
        Me.mnuSelAllFiles.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuSelAllFiles.Size = New System.Drawing.Size(284, 22)
        Me.mnuSelAllFiles.Text = "&Выделить все файлы"
        '
        'mnuSelOnlyAssm
        '
        Me.mnuSelOnlyAssm.Image = CType(resources.GetObject("mnuSelOnlyAssm.Image"), System.Drawing.Image)
        Me.mnuSelOnlyAssm.Name = "mnuSelOnlyAssm"
        Me.mnuSelOnlyAssm.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuSelOnlyAssm.Size = New System.Drawing.Size(284, 22)
        Me.mnuSelOnlyAssm.Text = "Выделить &сборки"
        '
        'mnuSelOnlyPart
        '
        Me.mnuSelOnlyPart.Image = CType(resources.GetObject("mnuSelOnlyPart.Image"), System.Drawing.Image)
        Me.mnuSelOnlyPart.Name = "mnuSelOnlyPart"
        Me.mnuSelOnlyPart.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuSelOnlyPart.Size = New System.Drawing.Size(284, 22)
        Me.mnuSelOnlyPart.Text = "Выделить &детали"
        '
        'mnuSelOnlyDraw
        '
        Me.mnuSelOnlyDraw.Image = CType(resources.GetObject("mnuSelOnlyDraw.Image"), System.Drawing.Image)
        Me.mnuSelOnlyDraw.Name = "mnuSelOnlyDraw"
        Me.mnuSelOnlyDraw.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuSelOnlyDraw.Size = New System.Drawing.Size(284, 22)
        Me.mnuSelOnlyDraw.Text = "Выделить &чертежи"
        '
        'mnuSelAssmPart
        '
        Me.mnuSelAssmPart.Image = CType(resources.GetObject("mnuSelAssmPart.Image"), System.Drawing.Image)
        Me.mnuSelAssmPart.Name = "mnuSelAssmPart"
        Me.mnuSelAssmPart.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuSelAssmPart.Size = New System.Drawing.Size(284, 22)
        Me.mnuSelAssmPart.Text = "Выделить сборки &и детали"
        '
        'mnuCmd
        '
        Me.mnuCmd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCmdFindFiles, Me.mnuCmdFindRefs, Me.mnuCmdSepa3, Me.mnuCmdReplaceCheck, Me.mnuCmdSepa0, Me.mnuCmdLibrPathUpdate, Me.mnuCmdSepa1, Me.mnuCmdOldVerDel, Me.mnuCmdNewVerDel, Me.mnuCmdLockfileDel, Me.mnuCmdSepa2, Me.mnuCmdRefresh})
        Me.mnuCmd.Name = "mnuCmd"
        Me.mnuCmd.Size = New System.Drawing.Size(65, 24)
        Me.mnuCmd.Text = "&Команды"
        '
        'mnuCmdFindFiles
        '
        Me.mnuCmdFindFiles.Image = CType(resources.GetObject("mnuCmdFindFiles.Image"), System.Drawing.Image)
        Me.mnuCmdFindFiles.Name = "mnuCmdFindFiles"
        Me.mnuCmdFindFiles.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuCmdFindFiles.Size = New System.Drawing.Size(327, 22)
        Me.mnuCmdFindFiles.Text = "&Искать файлы..."
        '
        'mnuCmdFindRefs
        '
        Me.mnuCmdFindRefs.Image = CType(resources.GetObject("mnuCmdFindRefs.Image"), System.Drawing.Image)
        Me.mnuCmdFindRefs.Name = "mnuCmdFindRefs"
        Me.mnuCmdFindRefs.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuCmdFindRefs.Size = New System.Drawing.Size(327, 22)
        Me.mnuCmdFindRefs.Text = "&Повторить поиск ссылок и контейнеров"
        '
        'mnuCmdSepa3
        '
        Me.mnuCmdSepa3.Name = "mnuCmdSepa3"
        Me.mnuCmdSepa3.Size = New System.Drawing.Size(324, 6)
        '
        'mnuCmdReplaceCheck
        '
        Me.mnuCmdReplaceCheck.Image = CType(resources.GetObject("mnuCmdReplaceCheck.Image"), System.Drawing.Image)
        Me.mnuCmdReplaceCheck.Name = "mnuCmdReplaceCheck"
        Me.mnuCmdReplaceCheck.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.mnuCmdReplaceCheck.Size = New System.Drawing.Size(327, 22)
        Me.mnuCmdReplaceCheck.Text = "Проверить &возможность замены ссылок"
        '
        'mnuCmdSepa0
        '
        Me.mnuCmdSepa0.Name = "mnuCmdSepa0"
        Me.mnuCmdSepa0.Size = New System.Drawing.Size(324, 6)
        '
        'mnuCmdLibrPathUpdate
        '
        Me.mnuCmdLibrPathUpdate.Image = CType(resources.GetObject("mnuCmdLibrPathUpdate.Image"), System.Drawing.Image)
        Me.mnuCmdLibrPathUpdate.Name = "mnuCmdLibrPathUpdate"
        Me.mnuCmdLibrPathUpdate.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuCmdLibrPathUpdate.Size = New System.Drawing.Size(327, 22)
        Me.mnuCmdLibrPathUpdate.Text = "Обновить пути библиотек"
        '
        'mnuCmdSepa1
        '
        Me.mnuCmdSepa1.Name = "mnuCmdSepa1"
        Me.mnuCmdSepa1.Size = New System.Drawing.Size(324, 6)
        '
        'mnuCmdOldVerDel
        '
        Me.mnuCmdOldVerDel.Image = CType(resources.GetObject("mnuCmdOldVerDel.Image"), System.Drawing.Image)
        Me.mnuCmdOldVerDel.Name = "mnuCmdOldVerDel"
        Me.mnuCmdOldVerDel.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuCmdOldVerDel.Size = New System.Drawing.Size(327, 22)
        Me.mnuCmdOldVerDel.Text = "&Удалить резервные копии"
        Me.mnuCmdOldVerDel.ToolTipText = "Удаление:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- резервных копий моделей," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- резервных копий файлов проектов," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- пустых папок OldVersions."
        '
        'mnuCmdNewVerDel
        '
        Me.mnuCmdNewVerDel.Image = CType(resources.GetObject("mnuCmdNewVerDel.Image"), System.Drawing.Image)
        Me.mnuCmdNewVerDel.Name = "mnuCmdNewVerDel"
        Me.mnuCmdNewVerDel.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuCmdNewVerDel.Size = New System.Drawing.Size(327, 22)
        Me.mnuCmdNewVerDel.Text = "У&далить файлы .newVer."
        '
        'mnuCmdLockfileDel
        '
        Me.mnuCmdLockfileDel.Image = CType(resources.GetObject("mnuCmdLockfileDel.Image"), System.Drawing.Image)
        Me.mnuCmdLockfileDel.Name = "mnuCmdLockfileDel"
        Me.mnuCmdLockfileDel.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.mnuCmdLockfileDel.Size = New System.Drawing.Size(327, 22)
        Me.mnuCmdLockfileDel.Text = "Удалить файлы lockfile.lck"
        '
        'mnuCmdSepa2
        '
        Me.mnuCmdSepa2.Name = "mnuCmdSepa2"
        Me.mnuCmdSepa2.Size = New System.Drawing.Size(324, 6)
        '
        'mnuCmdRefresh
        '
        Me.mnuCmdRefresh.Image = CType(resources.GetObject("mnuCmdRefresh.Image"), System.Drawing.Image)
        Me.mnuCmdRefresh.Name = "mnuCmdRefresh"
        Me.mnuCmdRefresh.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnuCmdRefresh.Size = New System.Drawing.Size(327, 22)
        Me.mnuCmdRefresh.Text = "&Обновить содержимое панелей"
        '
        'mnuPjCopy
        '
        Me.mnuPjCopy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuProjF5})
        Me.mnuPjCopy.Enabled = False
        Me.mnuPjCopy.Name = "mnuPjCopy"
        Me.mnuPjCopy.Size = New System.Drawing.Size(56, 24)
        Me.mnuPjCopy.Text = "&Проект"
        Me.mnuPjCopy.Visible = False
        '
        'mnuProjF5
        '
        Me.mnuProjF5.Enabled = False
        Me.mnuProjF5.Image = CType(resources.GetObject("mnuProjF5.Image"), System.Drawing.Image)
        Me.mnuProjF5.Name = "mnuProjF5"
        Me.mnuProjF5.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuProjF5.Size = New System.Drawing.Size(204, 22)
        Me.mnuProjF5.Text = "&Копировать проект"
        '
        'mnuSetts
        '
        Me.mnuSetts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSettsStartInCenter, Me.mnuSettsStartWithLastDirs, Me.mnuSettsSplitFiftyFifty, Me.mnuSettsSepa0, Me.mnuSettsRequestToWorkingMode, Me.mnuSettsAutoFind, Me.mnuSettsCheckBeforeReplace, Me.mnuSettsShowImage, Me.mnuSettsShowConsBySelFold, Me.mnuSettsShowRefsBySelFold, Me.mnuSettsShowDesi, Me.mnuSettsGoToNewFold, Me.mnuSettsRequestToDelete, Me.mnuSettsSendToRecycleBin, Me.mnuMessAboutBadFiles, Me.mnuShowSearchReport, Me.mnuWriteOpenFileNames, Me.mnuSettsSepa1, Me.mnuSettsHide})
        Me.mnuSetts.Name = "mnuSetts"
        Me.mnuSetts.Size = New System.Drawing.Size(73, 24)
        Me.mnuSetts.Text = "&Настройки"
        '
        'mnuSettsStartInCenter
        '
        Me.mnuSettsStartInCenter.CheckOnClick = True
        Me.mnuSettsStartInCenter.Image = CType(resources.GetObject("mnuSettsStartInCenter.Image"), System.Drawing.Image)
        Me.mnuSettsStartInCenter.Name = "mnuSettsStartInCenter"
        Me.mnuSettsStartInCenter.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsStartInCenter.Text = "Загружать окно в &центре экрана"
        '
        'mnuSettsStartWithLastDirs
        '
        Me.mnuSettsStartWithLastDirs.CheckOnClick = True
        Me.mnuSettsStartWithLastDirs.Image = CType(resources.GetObject("mnuSettsStartWithLastDirs.Image"), System.Drawing.Image)
        Me.mnuSettsStartWithLastDirs.Name = "mnuSettsStartWithLastDirs"
        Me.mnuSettsStartWithLastDirs.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsStartWithLastDirs.Text = "&Загружать последние каталоги"
        '
        'mnuSettsSplitFiftyFifty
        '
        Me.mnuSettsSplitFiftyFifty.CheckOnClick = True
        Me.mnuSettsSplitFiftyFifty.Image = CType(resources.GetObject("mnuSettsSplitFiftyFifty.Image"), System.Drawing.Image)
        Me.mnuSettsSplitFiftyFifty.Name = "mnuSettsSplitFiftyFifty"
        Me.mnuSettsSplitFiftyFifty.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D5), System.Windows.Forms.Keys)
        Me.mnuSettsSplitFiftyFifty.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsSplitFiftyFifty.Text = "&Разделение окна по центру"
        Me.mnuSettsSplitFiftyFifty.ToolTipText = "Вид окна"
        '
        'mnuSettsSepa0
        '
        Me.mnuSettsSepa0.Name = "mnuSettsSepa0"
        Me.mnuSettsSepa0.Size = New System.Drawing.Size(422, 6)
        '
        'mnuSettsRequestToWorkingMode
        '
        Me.mnuSettsRequestToWorkingMode.CheckOnClick = True
        Me.mnuSettsRequestToWorkingMode.Name = "mnuSettsRequestToWorkingMode"
        Me.mnuSettsRequestToWorkingMode.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsRequestToWorkingMode.Text = "Запрос на выбор ре&жима работы"
        '
        'mnuSettsAutoFind
        '
        Me.mnuSettsAutoFind.CheckOnClick = True
        Me.mnuSettsAutoFind.Name = "mnuSettsAutoFind"
        Me.mnuSettsAutoFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D0), System.Windows.Forms.Keys)
        Me.mnuSettsAutoFind.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsAutoFind.Text = "Про&изводить поиск ссылок сразу после загрузки"
        '
        'mnuSettsCheckBeforeReplace
        '
        Me.mnuSettsCheckBeforeReplace.CheckOnClick = True
        Me.mnuSettsCheckBeforeReplace.Image = CType(resources.GetObject("mnuSettsCheckBeforeReplace.Image"), System.Drawing.Image)
        Me.mnuSettsCheckBeforeReplace.Name = "mnuSettsCheckBeforeReplace"
        Me.mnuSettsCheckBeforeReplace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys)
        Me.mnuSettsCheckBeforeReplace.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsCheckBeforeReplace.Text = "Про&верять возможность замены ссылок перед заменой"
        '
        'mnuSettsShowImage
        '
        Me.mnuSettsShowImage.CheckOnClick = True
        Me.mnuSettsShowImage.Image = CType(resources.GetObject("mnuSettsShowImage.Image"), System.Drawing.Image)
        Me.mnuSettsShowImage.Name = "mnuSettsShowImage"
        Me.mnuSettsShowImage.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.mnuSettsShowImage.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsShowImage.Text = "Показывать &изображение"
        '
        'mnuSettsShowConsBySelFold
        '
        Me.mnuSettsShowConsBySelFold.CheckOnClick = True
        Me.mnuSettsShowConsBySelFold.Name = "mnuSettsShowConsBySelFold"
        Me.mnuSettsShowConsBySelFold.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.mnuSettsShowConsBySelFold.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsShowConsBySelFold.Text = "Показывать &контейнеры при выделении папки"
        '
        'mnuSettsShowRefsBySelFold
        '
        Me.mnuSettsShowRefsBySelFold.CheckOnClick = True
        Me.mnuSettsShowRefsBySelFold.Name = "mnuSettsShowRefsBySelFold"
        Me.mnuSettsShowRefsBySelFold.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D4), System.Windows.Forms.Keys)
        Me.mnuSettsShowRefsBySelFold.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsShowRefsBySelFold.Text = "Показывать &ссылки при выделении папки"
        '
        'mnuSettsShowDesi
        '
        Me.mnuSettsShowDesi.CheckOnClick = True
        Me.mnuSettsShowDesi.Name = "mnuSettsShowDesi"
        Me.mnuSettsShowDesi.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D6), System.Windows.Forms.Keys)
        Me.mnuSettsShowDesi.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsShowDesi.Text = "Показывать с&войство файла AI ""Designer"" (""Разработал"")"
        '
        'mnuSettsGoToNewFold
        '
        Me.mnuSettsGoToNewFold.CheckOnClick = True
        Me.mnuSettsGoToNewFold.Name = "mnuSettsGoToNewFold"
        Me.mnuSettsGoToNewFold.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsGoToNewFold.Text = "&Сразу переходить в созданную папку"
        '
        'mnuSettsRequestToDelete
        '
        Me.mnuSettsRequestToDelete.CheckOnClick = True
        Me.mnuSettsRequestToDelete.Name = "mnuSettsRequestToDelete"
        Me.mnuSettsRequestToDelete.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsRequestToDelete.Text = "З&апрос на подтверждение удаления"
        '
        'mnuSettsSendToRecycleBin
        '
        Me.mnuSettsSendToRecycleBin.CheckOnClick = True
        Me.mnuSettsSendToRecycleBin.Image = CType(resources.GetObject("mnuSettsSendToRecycleBin.Image"), System.Drawing.Image)
        Me.mnuSettsSendToRecycleBin.Name = "mnuSettsSendToRecycleBin"
        Me.mnuSettsSendToRecycleBin.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsSendToRecycleBin.Text = "&Удалять в Корзину"
        '
        'mnuMessAboutBadFiles
        '
        Me.mnuMessAboutBadFiles.CheckOnClick = True
        Me.mnuMessAboutBadFiles.Name = "mnuMessAboutBadFiles"
        Me.mnuMessAboutBadFiles.Size = New System.Drawing.Size(425, 22)
        Me.mnuMessAboutBadFiles.Text = "С&ообщать о недоступных файлах во время поиска ссылок"
        '
        'mnuShowSearchReport
        '
        Me.mnuShowSearchReport.CheckOnClick = True
        Me.mnuShowSearchReport.Image = CType(resources.GetObject("mnuShowSearchReport.Image"), System.Drawing.Image)
        Me.mnuShowSearchReport.Name = "mnuShowSearchReport"
        Me.mnuShowSearchReport.Size = New System.Drawing.Size(425, 22)
        Me.mnuShowSearchReport.Text = "По окон&чанию поиска показывать отчет о недоступных файлах"
        '
        'mnuWriteOpenFileNames
        '
        Me.mnuWriteOpenFileNames.CheckOnClick = True
        Me.mnuWriteOpenFileNames.Name = "mnuWriteOpenFileNames"
        Me.mnuWriteOpenFileNames.Size = New System.Drawing.Size(425, 22)
        Me.mnuWriteOpenFileNames.Text = "Запис&ывать имена открываемых файлов в файл ""_OpenedFiles.log"""
        Me.mnuWriteOpenFileNames.ToolTipText = "Для орпеделения файлов на которых программа вылетает"
        '
        'mnuSettsSepa1
        '
        Me.mnuSettsSepa1.Name = "mnuSettsSepa1"
        Me.mnuSettsSepa1.Size = New System.Drawing.Size(422, 6)
        '
        'mnuSettsHide
        '
        Me.mnuSettsHide.Name = "mnuSettsHide"
        Me.mnuSettsHide.Size = New System.Drawing.Size(425, 22)
        Me.mnuSettsHide.Text = "Закрыт&ь меню Настройки"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpManual, Me.ToolStripSeparator2, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(62, 24)
        Me.mnuHelp.Text = "&Справка"
        '
        'mnuHelpManual
        '
        Me.mnuHelpManual.Name = "mnuHelpManual"
        Me.mnuHelpManual.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuHelpManual.Size = New System.Drawing.Size(265, 22)
        Me.mnuHelpManual.Text = "Руководство пользователя"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(262, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Image = CType(resources.GetObject("mnuHelpAbout.Image"), System.Drawing.Image)
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelpAbout.Size = New System.Drawing.Size(265, 22)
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
        Me.tlpFunkKeys.Controls.Add(Me.lblAltF4, F_USED, 0)
        Me.tlpFunkKeys.Controls.Add(Me.lblSepa5, 9, 0)
        Me.tlpFunkKeys.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpFunkKeys.Location = New System.Drawing.Point(0, 640)
        Me.tlpFunkKeys.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpFunkKeys.Name = "tlpFunkKeys"
        Me.tlpFunkKeys.RowCount = 1
        Me.tlpFunkKeys.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFunkKeys.Size = New System.Drawing.Size(976, 23)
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
        Me.lblSepa1.Location = New System.Drawing.Point(160, 0)
        Me.lblSepa1.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSepa1.Name = "lblSepa1"
        Me.lblSepa1.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblSepa1.Size = New System.Drawing.Size(2, 23)
        Me.lblSepa1.TabIndex = 20
        Me.lblSepa1.Text = "F2 Переименование"
        Me.lblSepa1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSepa4
        '
        Me.lblSepa4.AutoSize = True
        Me.lblSepa4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSepa4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSepa4.Location = New System.Drawing.Point(646, 0)
        Me.lblSepa4.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSepa4.Name = "lblSepa4"
        Me.lblSepa4.Size = New System.Drawing.Size(2, 23)
        Me.lblSepa4.TabIndex = 3
        '
        'lblFileCopy
        '
        Me.lblFileCopy.AutoSize = True
        Me.lblFileCopy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileCopy.Enabled = False
        Me.lblFileCopy.Location = New System.Drawing.Point(162, 0)
        Me.lblFileCopy.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFileCopy.Name = "lblFileCopy"
        Me.lblFileCopy.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblFileCopy.Size = New System.Drawing.Size(160, 23)
        Me.lblFileCopy.TabIndex = 1
        Me.lblFileCopy.Text = "F5 Копирование"
        Me.lblFileCopy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFileRename
        '
        Me.lblFileRename.AutoSize = True
        Me.lblFileRename.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileRename.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFileRename.Location = New System.Drawing.Point(0, 0)
        Me.lblFileRename.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFileRename.Name = "lblFileRename"
        Me.lblFileRename.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblFileRename.Size = New System.Drawing.Size(160, 23)
        Me.lblFileRename.TabIndex = 0
        Me.lblFileRename.Text = "F2 Переименование"
        Me.lblFileRename.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFileMakeDir
        '
        Me.lblFileMakeDir.AutoSize = True
        Me.lblFileMakeDir.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileMakeDir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFileMakeDir.Location = New System.Drawing.Point(486, 0)
        Me.lblFileMakeDir.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFileMakeDir.Name = "lblFileMakeDir"
        Me.lblFileMakeDir.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblFileMakeDir.Size = New System.Drawing.Size(160, 23)
        Me.lblFileMakeDir.TabIndex = 5
        Me.lblFileMakeDir.Text = "F7 Каталог"
        Me.lblFileMakeDir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFileMove
        '
        Me.lblFileMove.AutoSize = True
        Me.lblFileMove.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileMove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFileMove.Location = New System.Drawing.Point(324, 0)
        Me.lblFileMove.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFileMove.Name = "lblFileMove"
        Me.lblFileMove.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblFileMove.Size = New System.Drawing.Size(160, 23)
        Me.lblFileMove.TabIndex = 18
        Me.lblFileMove.Text = "F6 Перемещение"
        Me.lblFileMove.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSepa3
        '
        Me.lblSepa3.AutoSize = True
        Me.lblSepa3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSepa3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSepa3.Location = New System.Drawing.Point(484, 0)
        Me.lblSepa3.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSepa3.Name = "lblSepa3"
        Me.lblSepa3.Size = New System.Drawing.Size(2, 23)
        Me.lblSepa3.TabIndex = 19
        '
        'lblSepa2
        '
        Me.lblSepa2.AutoSize = True
        Me.lblSepa2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSepa2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSepa2.Location = New System.Drawing.Point(322, 0)
        Me.lblSepa2.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSepa2.Name = "lblSepa2"
        Me.lblSepa2.Size = New System.Drawing.Size(2, 23)
        Me.lblSepa2.TabIndex = 21
        '
        'lblFileDelete
        '
        Me.lblFileDelete.AutoSize = True
        Me.lblFileDelete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileDelete.Location = New System.Drawing.Point(648, 0)
        Me.lblFileDelete.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFileDelete.Name = "lblFileDelete"
        Me.lblFileDelete.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblFileDelete.Size = New System.Drawing.Size(160, 23)
        Me.lblFileDelete.TabIndex = 22
        Me.lblFileDelete.Text = "F8 Удаление"
        Me.lblFileDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAltF4
        '
        Me.lblAltF4.AutoSize = True
        Me.lblAltF4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAltF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblAltF4.Location = New System.Drawing.Point(810, 0)
        Me.lblAltF4.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAltF4.Name = "lblAltF4"
        Me.lblAltF4.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblAltF4.Size = New System.Drawing.Size(166, 23)
        Me.lblAltF4.TabIndex = 4
        Me.lblAltF4.Text = "Alt+F4 Выход"
        Me.lblAltF4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSepa5
        '
        Me.lblSepa5.AutoSize = True
        Me.lblSepa5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSepa5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSepa5.Location = New System.Drawing.Point(808, 0)
        Me.lblSepa5.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSepa5.Name = "lblSepa5"
        Me.lblSepa5.Size = New System.Drawing.Size(2, 23)
        Me.lblSepa5.TabIndex = 23
        '
        'popupFile
        '
        Me.popupFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.popupFileOpen, Me.popupFileOpenFold, Me.popupFileShow, Me.popupFileOpenUsing, Me.popupFileOpenRefer, Me.popupFileShowUsing, Me.popupFileShowRefer, Me.popupFileSepa0, Me.popupFileRename, Me.popupFileCopy, Me.popupFileMove, Me.popupFileMoveRequest, Me.popupFileMakeDir, Me.popupFileDelete, Me.popupFileSepa1, Me.popupFileCopyPath, Me.ToolStripSeparator1, Me.popupFileNameToPnum, Me.popupFilePnumToName, Me.popupFileEditPnum, Me.popupFileDeletePnum, Me.popupFileSepaRef, Me.popupFileRefReplace, Me.popupFileRefOLERemove})
        Me.popupFile.Name = "popupLV"
        Me.popupFile.Size = New System.Drawing.Size(346, 468)
        '
        'popupFileOpen
        '
        Me.popupFileOpen.Name = "popupFileOpen"
        Me.popupFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.popupFileOpen.Size = New System.Drawing.Size(345, 22)
        Me.popupFileOpen.Text = "&Открыть файл"
        '
        'popupFileOpenFold
        '
        Me.popupFileOpenFold.Image = CType(resources.GetObject("popupFileOpenFold.Image"), System.Drawing.Image)
        Me.popupFileOpenFold.Name = "popupFileOpenFold"
        Me.popupFileOpenFold.ShortcutKeyDisplayString = "Ctrl+E"
        Me.popupFileOpenFold.Size = New System.Drawing.Size(345, 22)
        Me.popupFileOpenFold.Text = "Открыть папку в Проводнике"
        '
        'popupFileShow
        '
        Me.popupFileShow.Name = "popupFileShow"
        Me.popupFileShow.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Tab), System.Windows.Forms.Keys)
        Me.popupFileShow.Size = New System.Drawing.Size(345, 22)
        Me.popupFileShow.Text = "По&казать файл на панели"
        '
        'popupFileOpenUsing
        '
        Me.popupFileOpenUsing.Name = "popupFileOpenUsing"
        Me.popupFileOpenUsing.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.popupFileOpenUsing.Size = New System.Drawing.Size(345, 22)
        Me.popupFileOpenUsing.Text = "О&ткрыть файл-контейнер"
        '
        'popupFileOpenRefer
        '
        Me.popupFileOpenRefer.Name = "popupFileOpenRefer"
        Me.popupFileOpenRefer.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.popupFileOpenRefer.Size = New System.Drawing.Size(345, 22)
        Me.popupFileOpenRefer.Text = "О&ткрыть файл-ссылку"
        '
        'popupFileShowUsing
        '
        Me.popupFileShowUsing.Name = "popupFileShowUsing"
        Me.popupFileShowUsing.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.Tab), System.Windows.Forms.Keys)
        Me.popupFileShowUsing.Size = New System.Drawing.Size(345, 22)
        Me.popupFileShowUsing.Text = "Пок&азать файл-контейнер на панели"
        '
        'popupFileShowRefer
        '
        Me.popupFileShowRefer.Name = "popupFileShowRefer"
        Me.popupFileShowRefer.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.Tab), System.Windows.Forms.Keys)
        Me.popupFileShowRefer.Size = New System.Drawing.Size(345, 22)
        Me.popupFileShowRefer.Text = "Пок&азать ссылку на панели"
        '
        'popupFileSepa0
        '
        Me.popupFileSepa0.Name = "popupFileSepa0"
        Me.popupFileSepa0.Size = New System.Drawing.Size(342, 6)
        '
        'popupFileRename
        '
        Me.popupFileRename.Image = CType(resources.GetObject("popupFileRename.Image"), System.Drawing.Image)
        Me.popupFileRename.Name = "popupFileRename"
        Me.popupFileRename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.popupFileRename.Size = New System.Drawing.Size(345, 22)
        Me.popupFileRename.Text = "&Переименовать"
        '
        'popupFileCopy
        '
        Me.popupFileCopy.Image = CType(resources.GetObject("popupFileCopy.Image"), System.Drawing.Image)
        Me.popupFileCopy.Name = "popupFileCopy"
        Me.popupFileCopy.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.popupFileCopy.Size = New System.Drawing.Size(345, 22)
        Me.popupFileCopy.Text = "Копировать"
        '
        'popupFileMove
        '
        Me.popupFileMove.Image = CType(resources.GetObject("popupFileMove.Image"), System.Drawing.Image)
        Me.popupFileMove.Name = "popupFileMove"
        Me.popupFileMove.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.popupFileMove.Size = New System.Drawing.Size(345, 22)
        Me.popupFileMove.Text = "Пере&местить"
        '
        'popupFileMoveRequest
        '
        Me.popupFileMoveRequest.Image = CType(resources.GetObject("popupFileMoveRequest.Image"), System.Drawing.Image)
        Me.popupFileMoveRequest.Name = "popupFileMoveRequest"
        Me.popupFileMoveRequest.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
        Me.popupFileMoveRequest.Size = New System.Drawing.Size(345, 22)
        Me.popupFileMoveRequest.Text = "Переместит&ь с запросом"
        '
        'popupFileMakeDir
        '
        Me.popupFileMakeDir.Image = CType(resources.GetObject("popupFileMakeDir.Image"), System.Drawing.Image)
        Me.popupFileMakeDir.Name = "popupFileMakeDir"
        Me.popupFileMakeDir.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.popupFileMakeDir.Size = New System.Drawing.Size(345, 22)
        Me.popupFileMakeDir.Text = "&Создать каталог..."
        '
        'popupFileDelete
        '
        Me.popupFileDelete.Image = CType(resources.GetObject("popupFileDelete.Image"), System.Drawing.Image)
        Me.popupFileDelete.Name = "popupFileDelete"
        Me.popupFileDelete.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.popupFileDelete.Size = New System.Drawing.Size(345, 22)
        Me.popupFileDelete.Text = "&Удалить"
        '
        'popupFileSepa1
        '
        Me.popupFileSepa1.Name = "popupFileSepa1"
        Me.popupFileSepa1.Size = New System.Drawing.Size(342, 6)
        '
        'popupFileCopyPath
        '
        Me.popupFileCopyPath.Image = CType(resources.GetObject("popupFileCopyPath.Image"), System.Drawing.Image)
        Me.popupFileCopyPath.Name = "popupFileCopyPath"
        Me.popupFileCopyPath.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.popupFileCopyPath.Size = New System.Drawing.Size(345, 22)
        Me.popupFileCopyPath.Text = "Копировать путь в &буфер обмена"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(342, 6)
        '
        'popupFileNameToPnum
        '
        Me.popupFileNameToPnum.Image = CType(resources.GetObject("popupFileNameToPnum.Image"), System.Drawing.Image)
        Me.popupFileNameToPnum.Name = "popupFileNameToPnum"
        Me.popupFileNameToPnum.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.popupFileNameToPnum.Size = New System.Drawing.Size(345, 22)
        Me.popupFileNameToPnum.Text = "&Имя файла — в Part Number"
        Me.popupFileNameToPnum.ToolTipText = "Обновить Part Number"
        '
        'popupFilePnumToName
        '
        Me.popupFilePnumToName.Image = CType(resources.GetObject("popupFilePnumToName.Image"), System.Drawing.Image)
        Me.popupFilePnumToName.Name = "popupFilePnumToName"
        Me.popupFilePnumToName.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.popupFilePnumToName.Size = New System.Drawing.Size(345, 22)
        Me.popupFilePnumToName.Text = "Part Number — в имя &файла"
        Me.popupFilePnumToName.ToolTipText = "Переименовать файл"
        '
        'popupFileEditPnum
        '
        Me.popupFileEditPnum.Image = CType(resources.GetObject("popupFileEditPnum.Image"), System.Drawing.Image)
        Me.popupFileEditPnum.Name = "popupFileEditPnum"
        Me.popupFileEditPnum.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.popupFileEditPnum.Size = New System.Drawing.Size(345, 22)
        Me.popupFileEditPnum.Text = "&Редактировать Part Number"
        '
        'popupFileDeletePnum
        '
        Me.popupFileDeletePnum.Image = CType(resources.GetObject("popupFileDeletePnum.Image"), System.Drawing.Image)
        Me.popupFileDeletePnum.Name = "popupFileDeletePnum"
        Me.popupFileDeletePnum.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.popupFileDeletePnum.Size = New System.Drawing.Size(345, 22)
        Me.popupFileDeletePnum.Text = "У&далить Part Number"
        '
        'popupFileSepaRef
        '
        Me.popupFileSepaRef.Name = "popupFileSepaRef"
        Me.popupFileSepaRef.Size = New System.Drawing.Size(342, 6)
        '
        'popupFileRefReplace
        '
        Me.popupFileRefReplace.Image = CType(resources.GetObject("popupFileRefReplace.Image"), System.Drawing.Image)
        Me.popupFileRefReplace.Name = "popupFileRefReplace"
        Me.popupFileRefReplace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.popupFileRefReplace.Size = New System.Drawing.Size(345, 22)
        Me.popupFileRefReplace.Text = "&Заменить ссылку..."
        '
        'popupFileRefOLERemove
        '
        Me.popupFileRefOLERemove.Image = CType(resources.GetObject("popupFileRefOLERemove.Image"), System.Drawing.Image)
        Me.popupFileRefOLERemove.Name = "popupFileRefOLERemove"
        Me.popupFileRefOLERemove.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.popupFileRefOLERemove.Size = New System.Drawing.Size(345, 22)
        Me.popupFileRefOLERemove.Text = "Уда&лить ссылку"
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
        Me.ilConsRefs.Images.SetKeyName(2, "empty")
        Me.ilConsRefs.Images.SetKeyName(3, "arrow_down")
        Me.ilConsRefs.Images.SetKeyName(4, "arrow_up")
        Me.ilConsRefs.Images.SetKeyName(5, ICON_USING)
        Me.ilConsRefs.Images.SetKeyName(6, ICON_REFER)
        Me.ilConsRefs.Images.SetKeyName(7, ICON_REFS_REPLACEABLE)
        Me.ilConsRefs.Images.SetKeyName(8, ICON_REFS_NOREPLACEABLE)
        Me.ilConsRefs.Images.SetKeyName(9, ICON_SCAN)
        Me.ilConsRefs.Images.SetKeyName(F_USED, ICON_REPLACE)
        Me.ilConsRefs.Images.SetKeyName(11, ICON_IAM)
        Me.ilConsRefs.Images.SetKeyName(12, ICON_IPT)
        Me.ilConsRefs.Images.SetKeyName(13, ICON_IDW)
        Me.ilConsRefs.Images.SetKeyName(14, "iamrep")
        Me.ilConsRefs.Images.SetKeyName(15, "iamnorep")
        Me.ilConsRefs.Images.SetKeyName(16, "iptrep")
        Me.ilConsRefs.Images.SetKeyName(17, "iptnorep")
        Me.ilConsRefs.Images.SetKeyName(18, "idwrep")
        Me.ilConsRefs.Images.SetKeyName(19, "idwnorep")
        Me.ilConsRefs.Images.SetKeyName(20, "iamsupr")
        Me.ilConsRefs.Images.SetKeyName(21, "iptsupp")
        Me.ilConsRefs.Images.SetKeyName(22, "iammiss")
        Me.ilConsRefs.Images.SetKeyName(23, "iptmiss")
        Me.ilConsRefs.Images.SetKeyName(24, "iamsuppmiss")
        Me.ilConsRefs.Images.SetKeyName(25, "iptsuppmiss")
        Me.ilConsRefs.Images.SetKeyName(26, "iptnotsearch")
        Me.ilConsRefs.Images.SetKeyName(27, "iamnotfound")
        Me.ilConsRefs.Images.SetKeyName(28, "iamnotsearch")
        Me.ilConsRefs.Images.SetKeyName(29, "idwnotfound")
        Me.ilConsRefs.Images.SetKeyName(30, "idwnotsearch")
        Me.ilConsRefs.Images.SetKeyName(31, "iptnotfound")
        Me.ilConsRefs.Images.SetKeyName(32, "iambase")
        Me.ilConsRefs.Images.SetKeyName(33, "iambasesupp")
        Me.ilConsRefs.Images.SetKeyName(34, "iambasemiss")
        Me.ilConsRefs.Images.SetKeyName(35, "iambasesuppmiss")
        Me.ilConsRefs.Images.SetKeyName(36, "iptbase")
        Me.ilConsRefs.Images.SetKeyName(37, "iptbasesupp")
        Me.ilConsRefs.Images.SetKeyName(38, "iptbasemiss")
        Me.ilConsRefs.Images.SetKeyName(39, "iptbasesuppmiss")
        Me.ilConsRefs.Images.SetKeyName(40, ICON_IPT_IAM)
        Me.ilConsRefs.Images.SetKeyName(41, ICON_IPT_IPT)
        Me.ilConsRefs.Images.SetKeyName(42, ICON_IAM_OLE)
        Me.ilConsRefs.Images.SetKeyName(43, ICON_IPT_OLE)
        Me.ilConsRefs.Images.SetKeyName(44, "no_iam")
        Me.ilConsRefs.Images.SetKeyName(45, "no_iamole")
        Me.ilConsRefs.Images.SetKeyName(46, "no_iptole")
        Me.ilConsRefs.Images.SetKeyName(47, "no_iptipt")
        Me.ilConsRefs.Images.SetKeyName(48, "no_iptiam")
        Me.ilConsRefs.Images.SetKeyName(49, "no_idw")
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblStatus.Location = New System.Drawing.Point(0, 620)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(975, 20)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SplitContainerVertical
        '
        Me.SplitContainerVertical.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainerVertical.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainerVertical.Location = New System.Drawing.Point(0, 55)
        Me.SplitContainerVertical.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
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
        Me.SplitContainerVertical.Size = New System.Drawing.Size(975, 565)
        Me.SplitContainerVertical.SplitterDistance = 418
        Me.SplitContainerVertical.TabIndex = 9
        Me.SplitContainerVertical.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SplitContainerTop)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(975, 418)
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
        Me.SplitContainerTop.Size = New System.Drawing.Size(975, 418)
        Me.SplitContainerTop.SplitterDistance = 149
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
        Me.TableLayoutPanelTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 19.0!))
        Me.TableLayoutPanelTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 19.0!))
        Me.TableLayoutPanelTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelTop.Size = New System.Drawing.Size(975, 149)
        Me.TableLayoutPanelTop.TabIndex = 0
        '
        'lvCons
        '
        Me.lvCons.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.contPath, Me.contType, Me.contSize, Me.contDate, Me.contPnum, Me.contRefs})
        Me.lvCons.ContextMenuStrip = Me.popupFile
        Me.lvCons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvCons.FullRowSelect = True
        Me.lvCons.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvCons.Location = New System.Drawing.Point(0, 38)
        Me.lvCons.Margin = New System.Windows.Forms.Padding(0)
        Me.lvCons.Name = LV_CONS
        Me.lvCons.Size = New System.Drawing.Size(975, 111)
        Me.lvCons.SmallImageList = Me.ilConsRefs
        Me.lvCons.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvCons.TabIndex = 0
        Me.lvCons.TabStop = False
        Me.lvCons.UseCompatibleStateImageBehavior = False
        Me.lvCons.View = System.Windows.Forms.View.Details
        '
        'contPath
        '
        Me.contPath.Text = "Контейнеры"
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
        'contPnum
        '
        Me.contPnum.Text = "Part Number"
        Me.contPnum.Width = 220
        '
        'contRefs
        '
        Me.contRefs.Text = "Ссылки"
        Me.contRefs.Width = 500
        '
        'tlpUsing
        '
        Me.tlpUsing.ColumnCount = 8
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 188.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.tlpUsing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpUsing.Controls.Add(Me.lblRelPathCont, 0, 0)
        Me.tlpUsing.Controls.Add(Me.chkAllCons, 1, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowIam, 2, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowIamOLE, 3, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowIptOLE, 4, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowIptIpt, 5, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowIptIam, 6, 0)
        Me.tlpUsing.Controls.Add(Me.chkShowIdw, 7, 0)
        Me.tlpUsing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpUsing.Location = New System.Drawing.Point(0, 19)
        Me.tlpUsing.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpUsing.Name = "tlpUsing"
        Me.tlpUsing.RowCount = 1
        Me.tlpUsing.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpUsing.Size = New System.Drawing.Size(975, 19)
        Me.tlpUsing.TabIndex = 1
        '
        'lblRelPathCont
        '
        Me.lblRelPathCont.BackColor = System.Drawing.SystemColors.Control
        Me.lblRelPathCont.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRelPathCont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblRelPathCont.Image = CType(resources.GetObject("lblRelPathCont.Image"), System.Drawing.Image)
        Me.lblRelPathCont.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRelPathCont.Location = New System.Drawing.Point(0, 0)
        Me.lblRelPathCont.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRelPathCont.Name = "lblRelPathCont"
        Me.lblRelPathCont.Size = New System.Drawing.Size(535, 19)
        Me.lblRelPathCont.TabIndex = 2
        Me.lblRelPathCont.Text = "       Относительный путь"
        Me.lblRelPathCont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkAllCons
        '
        Me.chkAllCons.Checked = True
        Me.chkAllCons.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllCons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkAllCons.Location = New System.Drawing.Point(535, 0)
        Me.chkAllCons.Margin = New System.Windows.Forms.Padding(0)
        Me.chkAllCons.Name = "chkAllCons"
        Me.chkAllCons.Size = New System.Drawing.Size(188, 19)
        Me.chkAllCons.TabIndex = 3
        Me.chkAllCons.TabStop = False
        Me.chkAllCons.Text = "Конте&йнеры повторяются"
        Me.chkAllCons.UseVisualStyleBackColor = True
        '
        'chkShowIam
        '
        Me.chkShowIam.AutoSize = True
        Me.chkShowIam.Checked = True
        Me.chkShowIam.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowIam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowIam.Image = CType(resources.GetObject("chkShowIam.Image"), System.Drawing.Image)
        Me.chkShowIam.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowIam.Location = New System.Drawing.Point(723, 0)
        Me.chkShowIam.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowIam.Name = "chkShowIam"
        Me.chkShowIam.Size = New System.Drawing.Size(42, 19)
        Me.chkShowIam.TabIndex = 4
        Me.chkShowIam.TabStop = False
        Me.ToolTipText.SetToolTip(Me.chkShowIam, "Показывать сборки с сылками на файлы Autodesk Inventor")
        Me.chkShowIam.UseVisualStyleBackColor = True
        '
        'chkShowIamOLE
        '
        Me.chkShowIamOLE.AutoSize = True
        Me.chkShowIamOLE.Checked = True
        Me.chkShowIamOLE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowIamOLE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowIamOLE.Image = CType(resources.GetObject("chkShowIamOLE.Image"), System.Drawing.Image)
        Me.chkShowIamOLE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowIamOLE.Location = New System.Drawing.Point(765, 0)
        Me.chkShowIamOLE.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowIamOLE.Name = "chkShowIamOLE"
        Me.chkShowIamOLE.Size = New System.Drawing.Size(42, 19)
        Me.chkShowIamOLE.TabIndex = 5
        Me.chkShowIamOLE.TabStop = False
        Me.ToolTipText.SetToolTip(Me.chkShowIamOLE, "Показывать сборки с сылками на файлы не Autodesk Inventor")
        Me.chkShowIamOLE.UseVisualStyleBackColor = True
        '
        'chkShowIptOLE
        '
        Me.chkShowIptOLE.Checked = True
        Me.chkShowIptOLE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowIptOLE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowIptOLE.Image = CType(resources.GetObject("chkShowIptOLE.Image"), System.Drawing.Image)
        Me.chkShowIptOLE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowIptOLE.Location = New System.Drawing.Point(807, 0)
        Me.chkShowIptOLE.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowIptOLE.Name = "chkShowIptOLE"
        Me.chkShowIptOLE.Size = New System.Drawing.Size(42, 19)
        Me.chkShowIptOLE.TabIndex = 7
        Me.chkShowIptOLE.TabStop = False
        Me.ToolTipText.SetToolTip(Me.chkShowIptOLE, "Показывать детали с сыллками на файлы не Autodesk Inventor")
        Me.chkShowIptOLE.UseVisualStyleBackColor = True
        '
        'chkShowIptIpt
        '
        Me.chkShowIptIpt.Checked = True
        Me.chkShowIptIpt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowIptIpt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowIptIpt.Image = CType(resources.GetObject("chkShowIptIpt.Image"), System.Drawing.Image)
        Me.chkShowIptIpt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowIptIpt.Location = New System.Drawing.Point(849, 0)
        Me.chkShowIptIpt.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowIptIpt.Name = "chkShowIptIpt"
        Me.chkShowIptIpt.Size = New System.Drawing.Size(42, 19)
        Me.chkShowIptIpt.TabIndex = 8
        Me.chkShowIptIpt.TabStop = False
        Me.ToolTipText.SetToolTip(Me.chkShowIptIpt, "Показывать детали, созданные на основе деталей")
        Me.chkShowIptIpt.UseVisualStyleBackColor = True
        '
        'chkShowIptIam
        '
        Me.chkShowIptIam.Checked = True
        Me.chkShowIptIam.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowIptIam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowIptIam.Image = CType(resources.GetObject("chkShowIptIam.Image"), System.Drawing.Image)
        Me.chkShowIptIam.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowIptIam.Location = New System.Drawing.Point(891, 0)
        Me.chkShowIptIam.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowIptIam.Name = "chkShowIptIam"
        Me.chkShowIptIam.Size = New System.Drawing.Size(42, 19)
        Me.chkShowIptIam.TabIndex = 9
        Me.chkShowIptIam.TabStop = False
        Me.ToolTipText.SetToolTip(Me.chkShowIptIam, "Показывать детали, созданные на основе сборок")
        Me.chkShowIptIam.UseVisualStyleBackColor = True
        '
        'chkShowIdw
        '
        Me.chkShowIdw.Checked = True
        Me.chkShowIdw.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowIdw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkShowIdw.Image = CType(resources.GetObject("chkShowIdw.Image"), System.Drawing.Image)
        Me.chkShowIdw.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShowIdw.Location = New System.Drawing.Point(933, 0)
        Me.chkShowIdw.Margin = New System.Windows.Forms.Padding(0)
        Me.chkShowIdw.Name = "chkShowIdw"
        Me.chkShowIdw.Size = New System.Drawing.Size(42, 19)
        Me.chkShowIdw.TabIndex = F_USED
        Me.chkShowIdw.TabStop = False
        Me.ToolTipText.SetToolTip(Me.chkShowIdw, "Показывать чертежи")
        Me.chkShowIdw.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 440.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.chkConsWithFileName, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(975, 19)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'chkConsWithFileName
        '
        Me.chkConsWithFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsWithFileName.Location = New System.Drawing.Point(535, 0)
        Me.chkConsWithFileName.Margin = New System.Windows.Forms.Padding(0)
        Me.chkConsWithFileName.Name = "chkConsWithFileName"
        Me.chkConsWithFileName.Size = New System.Drawing.Size(314, 19)
        Me.chkConsWithFileName.TabIndex = 4
        Me.chkConsWithFileName.TabStop = False
        Me.chkConsWithFileName.Text = "Конте&йнеры с сылками на файл с таким же именем"
        Me.chkConsWithFileName.UseVisualStyleBackColor = True
        '
        'SplitContainerPanels
        '
        Me.SplitContainerPanels.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainerPanels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerPanels.Location = New System.Drawing.Point(0, 0)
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
        Me.SplitContainerPanels.Size = New System.Drawing.Size(975, 265)
        Me.SplitContainerPanels.SplitterDistance = 474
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
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tlpLeft.Size = New System.Drawing.Size(474, 265)
        Me.tlpLeft.TabIndex = 0
        '
        'lvL
        '
        Me.lvL.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.leftName, Me.leftType, Me.leftSize, Me.leftDate, Me.leftPnum, Me.leftUsing, Me.leftRefs, Me.leftDesi})
        Me.lvL.ContextMenuStrip = Me.popupFile
        Me.lvL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lvL.FullRowSelect = True
        Me.lvL.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvL.Location = New System.Drawing.Point(0, 40)
        Me.lvL.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.lvL.Name = LV_L
        Me.lvL.ShowItemToolTips = True
        Me.lvL.Size = New System.Drawing.Size(473, 210)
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
        'leftPnum
        '
        Me.leftPnum.Text = "Part Number"
        Me.leftPnum.Width = 220
        '
        'leftUsing
        '
        Me.leftUsing.Text = "Применяемость"
        Me.leftUsing.Width = 100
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
        Me.ilPanels.Images.SetKeyName(0, ICON_FLD_COLL)
        Me.ilPanels.Images.SetKeyName(1, ICON_FLD_EXP)
        Me.ilPanels.Images.SetKeyName(2, ICON_NO_EXT)
        Me.ilPanels.Images.SetKeyName(3, ICON_NOT_FOUND)
        Me.ilPanels.Images.SetKeyName(4, "empty")
        Me.ilPanels.Images.SetKeyName(5, "arrow_down")
        Me.ilPanels.Images.SetKeyName(6, "arrow_up")
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.lblL, 0, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 22)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(474, 18)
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
        Me.lblL.Size = New System.Drawing.Size(474, 18)
        Me.lblL.TabIndex = 2
        Me.lblL.Text = "lblL"
        '
        'lblCountL
        '
        Me.lblCountL.AutoSize = True
        Me.lblCountL.BackColor = System.Drawing.SystemColors.Control
        Me.lblCountL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountL.Location = New System.Drawing.Point(3, 250)
        Me.lblCountL.Name = "lblCountL"
        Me.lblCountL.Size = New System.Drawing.Size(468, 15)
        Me.lblCountL.TabIndex = 2
        Me.lblCountL.Text = "Папок 0 из 0, файлов 0 из 0"
        '
        'tlpDirsL
        '
        Me.tlpDirsL.ColumnCount = 6
        Me.tlpDirsL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpDirsL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDirsL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpDirsL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpDirsL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpDirsL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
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
        Me.tlpDirsL.Size = New System.Drawing.Size(474, 22)
        Me.tlpDirsL.TabIndex = 3
        '
        'cbPjL
        '
        Me.cbPjL.BackColor = System.Drawing.SystemColors.Window
        Me.cbPjL.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbPjL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPjL.FormattingEnabled = True
        Me.cbPjL.Location = New System.Drawing.Point(0, 0)
        Me.cbPjL.Margin = New System.Windows.Forms.Padding(0)
        Me.cbPjL.Name = "cbPjL"
        Me.cbPjL.Size = New System.Drawing.Size(120, 21)
        Me.cbPjL.TabIndex = 4
        Me.cbPjL.TabStop = False
        Me.ToolTipText.SetToolTip(Me.cbPjL, "Проекты")
        '
        'btnUpDirL
        '
        Me.btnUpDirL.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnUpDirL.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUpDirL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnUpDirL.Location = New System.Drawing.Point(430, 0)
        Me.btnUpDirL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnUpDirL.Name = "btnUpDirL"
        Me.btnUpDirL.Size = New System.Drawing.Size(22, 22)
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
        Me.btnTopDirL.Location = New System.Drawing.Point(408, 0)
        Me.btnTopDirL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTopDirL.Name = "btnTopDirL"
        Me.btnTopDirL.Size = New System.Drawing.Size(22, 22)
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
        Me.btnShowFocusedItemL.Location = New System.Drawing.Point(452, 0)
        Me.btnShowFocusedItemL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnShowFocusedItemL.Name = "btnShowFocusedItemL"
        Me.btnShowFocusedItemL.Size = New System.Drawing.Size(22, 22)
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
        Me.cbLastDirsL.FormattingEnabled = True
        Me.cbLastDirsL.Location = New System.Drawing.Point(120, 0)
        Me.cbLastDirsL.Margin = New System.Windows.Forms.Padding(0)
        Me.cbLastDirsL.Name = "cbLastDirsL"
        Me.cbLastDirsL.Size = New System.Drawing.Size(19, 21)
        Me.cbLastDirsL.TabIndex = 18
        Me.cbLastDirsL.TabStop = False
        Me.ToolTipText.SetToolTip(Me.cbLastDirsL, "История открывавшихся папок")
        Me.cbLastDirsL.Visible = False
        '
        'btnAsR
        '
        Me.btnAsR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAsR.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAsR.Location = New System.Drawing.Point(386, 0)
        Me.btnAsR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAsR.Name = "btnAsR"
        Me.btnAsR.Size = New System.Drawing.Size(22, 22)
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
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tlpRight.Size = New System.Drawing.Size(497, 265)
        Me.tlpRight.TabIndex = 2
        '
        'lblCountR
        '
        Me.lblCountR.AutoSize = True
        Me.lblCountR.BackColor = System.Drawing.SystemColors.Control
        Me.lblCountR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountR.Location = New System.Drawing.Point(3, 250)
        Me.lblCountR.Name = "lblCountR"
        Me.lblCountR.Size = New System.Drawing.Size(491, 15)
        Me.lblCountR.TabIndex = 22
        Me.lblCountR.Text = "Папок 0 из 0, файлов 0 из 0"
        '
        'lvR
        '
        Me.lvR.BackColor = System.Drawing.SystemColors.Window
        Me.lvR.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.rightName, Me.rightType, Me.rightSize, Me.rightDate, Me.rightPnum, Me.rightUsing, Me.rightRefs, Me.rightDesi})
        Me.lvR.ContextMenuStrip = Me.popupFile
        Me.lvR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lvR.FullRowSelect = True
        Me.lvR.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvR.HideSelection = False
        Me.lvR.Location = New System.Drawing.Point(0, 40)
        Me.lvR.Margin = New System.Windows.Forms.Padding(0)
        Me.lvR.Name = LV_R
        Me.lvR.ShowItemToolTips = True
        Me.lvR.Size = New System.Drawing.Size(497, 210)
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
        'rightPnum
        '
        Me.rightPnum.Text = "Part Number"
        Me.rightPnum.Width = 220
        '
        'rightUsing
        '
        Me.rightUsing.Text = "Применяемость"
        Me.rightUsing.Width = 100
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
        Me.lblR.Location = New System.Drawing.Point(0, 22)
        Me.lblR.Margin = New System.Windows.Forms.Padding(0)
        Me.lblR.Name = "lblR"
        Me.lblR.Size = New System.Drawing.Size(497, 18)
        Me.lblR.TabIndex = 18
        Me.lblR.Text = "lblR"
        '
        'tlpDirsR
        '
        Me.tlpDirsR.ColumnCount = 6
        Me.tlpDirsR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpDirsR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDirsR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpDirsR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpDirsR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpDirsR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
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
        Me.tlpDirsR.Size = New System.Drawing.Size(497, 22)
        Me.tlpDirsR.TabIndex = 23
        '
        'cbPjR
        '
        Me.cbPjR.BackColor = System.Drawing.SystemColors.Window
        Me.cbPjR.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbPjR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPjR.FormattingEnabled = True
        Me.cbPjR.Location = New System.Drawing.Point(0, 0)
        Me.cbPjR.Margin = New System.Windows.Forms.Padding(0)
        Me.cbPjR.Name = "cbPjR"
        Me.cbPjR.Size = New System.Drawing.Size(120, 21)
        Me.cbPjR.TabIndex = 14
        Me.cbPjR.TabStop = False
        Me.ToolTipText.SetToolTip(Me.cbPjR, "Проекты")
        '
        'btnUpDirR
        '
        Me.btnUpDirR.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnUpDirR.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUpDirR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnUpDirR.Location = New System.Drawing.Point(452, 0)
        Me.btnUpDirR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnUpDirR.Name = "btnUpDirR"
        Me.btnUpDirR.Size = New System.Drawing.Size(22, 22)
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
        Me.btnTopDirR.Location = New System.Drawing.Point(430, 0)
        Me.btnTopDirR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTopDirR.Name = "btnTopDirR"
        Me.btnTopDirR.Size = New System.Drawing.Size(22, 22)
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
        Me.btnShowFocusedItemR.Location = New System.Drawing.Point(474, 0)
        Me.btnShowFocusedItemR.Margin = New System.Windows.Forms.Padding(0)
        Me.btnShowFocusedItemR.Name = "btnShowFocusedItemR"
        Me.btnShowFocusedItemR.Size = New System.Drawing.Size(22, 22)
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
        Me.cbLastDirsR.FormattingEnabled = True
        Me.cbLastDirsR.Location = New System.Drawing.Point(120, 0)
        Me.cbLastDirsR.Margin = New System.Windows.Forms.Padding(0)
        Me.cbLastDirsR.Name = "cbLastDirsR"
        Me.cbLastDirsR.Size = New System.Drawing.Size(19, 21)
        Me.cbLastDirsR.TabIndex = 19
        Me.cbLastDirsR.TabStop = False
        Me.ToolTipText.SetToolTip(Me.cbLastDirsR, "История открывавшихся папок")
        Me.cbLastDirsR.Visible = False
        '
        'btnAsL
        '
        Me.btnAsL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAsL.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAsL.Location = New System.Drawing.Point(408, 0)
        Me.btnAsL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAsL.Name = "btnAsL"
        Me.btnAsL.Size = New System.Drawing.Size(22, 22)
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
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottom.Size = New System.Drawing.Size(975, 143)
        Me.tlpBottom.TabIndex = F_USED
        '
        'lvRefs
        '
        Me.lvRefs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.refsPath, Me.refsType, Me.refsSize, Me.refsDate, Me.refsPnum, Me.refsConts})
        Me.lvRefs.ContextMenuStrip = Me.popupFile
        Me.lvRefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvRefs.FullRowSelect = True
        Me.lvRefs.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvRefs.Location = New System.Drawing.Point(0, 40)
        Me.lvRefs.Margin = New System.Windows.Forms.Padding(0)
        Me.lvRefs.Name = LV_REFS
        Me.lvRefs.Size = New System.Drawing.Size(975, 103)
        Me.lvRefs.SmallImageList = Me.ilConsRefs
        Me.lvRefs.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvRefs.TabIndex = F_USED
        Me.lvRefs.TabStop = False
        Me.lvRefs.UseCompatibleStateImageBehavior = False
        Me.lvRefs.View = System.Windows.Forms.View.Details
        '
        'refsPath
        '
        Me.refsPath.Text = "Ссылки"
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
        'refsPnum
        '
        Me.refsPnum.Text = "Part Number"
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
        Me.tlpRefs.ColumnCount = 4
        Me.tlpRefs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRefs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpRefs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 155.0!))
        Me.tlpRefs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 135.0!))
        Me.tlpRefs.Controls.Add(Me.lblRelPathRefs, 0, 1)
        Me.tlpRefs.Controls.Add(Me.chkMissingRefs, 3, 1)
        Me.tlpRefs.Controls.Add(Me.chkAllRefs, 1, 1)
        Me.tlpRefs.Controls.Add(Me.chkExistsRefs, 3, 0)
        Me.tlpRefs.Controls.Add(Me.chkFilesAI, 2, 0)
        Me.tlpRefs.Controls.Add(Me.chkFilesNoAI, 2, 1)
        Me.tlpRefs.Controls.Add(Me.chkTree, 1, 0)
        Me.tlpRefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpRefs.Location = New System.Drawing.Point(0, 0)
        Me.tlpRefs.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpRefs.Name = "tlpRefs"
        Me.tlpRefs.RowCount = 2
        Me.tlpRefs.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpRefs.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpRefs.Size = New System.Drawing.Size(975, 40)
        Me.tlpRefs.TabIndex = 11
        '
        'lblRelPathRefs
        '
        Me.lblRelPathRefs.BackColor = System.Drawing.SystemColors.Control
        Me.lblRelPathRefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRelPathRefs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblRelPathRefs.Image = CType(resources.GetObject("lblRelPathRefs.Image"), System.Drawing.Image)
        Me.lblRelPathRefs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRelPathRefs.Location = New System.Drawing.Point(0, 20)
        Me.lblRelPathRefs.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRelPathRefs.Name = "lblRelPathRefs"
        Me.lblRelPathRefs.Size = New System.Drawing.Size(535, 20)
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
        Me.chkMissingRefs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkMissingRefs.ForeColor = System.Drawing.Color.Red
        Me.chkMissingRefs.Location = New System.Drawing.Point(840, 20)
        Me.chkMissingRefs.Margin = New System.Windows.Forms.Padding(0)
        Me.chkMissingRefs.Name = "chkMissingRefs"
        Me.chkMissingRefs.Size = New System.Drawing.Size(135, 20)
        Me.chkMissingRefs.TabIndex = 14
        Me.chkMissingRefs.TabStop = False
        Me.chkMissingRefs.Text = "П&устые ссылки"
        Me.ToolTipText.SetToolTip(Me.chkMissingRefs, "Показывать пустые ссылки")
        Me.chkMissingRefs.UseVisualStyleBackColor = False
        '
        'chkAllRefs
        '
        Me.chkAllRefs.BackColor = System.Drawing.SystemColors.Control
        Me.chkAllRefs.Checked = True
        Me.chkAllRefs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllRefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkAllRefs.Location = New System.Drawing.Point(535, 20)
        Me.chkAllRefs.Margin = New System.Windows.Forms.Padding(0)
        Me.chkAllRefs.Name = "chkAllRefs"
        Me.chkAllRefs.Size = New System.Drawing.Size(150, 20)
        Me.chkAllRefs.TabIndex = 15
        Me.chkAllRefs.TabStop = False
        Me.chkAllRefs.Text = "Ссылк&и повторяются"
        Me.chkAllRefs.UseVisualStyleBackColor = False
        '
        'chkExistsRefs
        '
        Me.chkExistsRefs.BackColor = System.Drawing.SystemColors.Control
        Me.chkExistsRefs.Checked = True
        Me.chkExistsRefs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExistsRefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkExistsRefs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkExistsRefs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkExistsRefs.Location = New System.Drawing.Point(840, 0)
        Me.chkExistsRefs.Margin = New System.Windows.Forms.Padding(0)
        Me.chkExistsRefs.Name = "chkExistsRefs"
        Me.chkExistsRefs.Size = New System.Drawing.Size(135, 20)
        Me.chkExistsRefs.TabIndex = 13
        Me.chkExistsRefs.TabStop = False
        Me.chkExistsRefs.Text = "Н&епустые ссылки"
        Me.ToolTipText.SetToolTip(Me.chkExistsRefs, "Показывать непустые ссылки")
        Me.chkExistsRefs.UseVisualStyleBackColor = False
        '
        'chkFilesAI
        '
        Me.chkFilesAI.AutoSize = True
        Me.chkFilesAI.BackColor = System.Drawing.SystemColors.Control
        Me.chkFilesAI.Checked = True
        Me.chkFilesAI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilesAI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkFilesAI.Location = New System.Drawing.Point(685, 0)
        Me.chkFilesAI.Margin = New System.Windows.Forms.Padding(0)
        Me.chkFilesAI.Name = "chkFilesAI"
        Me.chkFilesAI.Size = New System.Drawing.Size(155, 20)
        Me.chkFilesAI.TabIndex = 16
        Me.chkFilesAI.TabStop = False
        Me.chkFilesAI.Text = "Ссы&лки на файлы AI"
        Me.chkFilesAI.UseVisualStyleBackColor = False
        '
        'chkFilesNoAI
        '
        Me.chkFilesNoAI.AutoSize = True
        Me.chkFilesNoAI.BackColor = System.Drawing.SystemColors.Control
        Me.chkFilesNoAI.Checked = True
        Me.chkFilesNoAI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilesNoAI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkFilesNoAI.Location = New System.Drawing.Point(685, 20)
        Me.chkFilesNoAI.Margin = New System.Windows.Forms.Padding(0)
        Me.chkFilesNoAI.Name = "chkFilesNoAI"
        Me.chkFilesNoAI.Size = New System.Drawing.Size(155, 20)
        Me.chkFilesNoAI.TabIndex = 17
        Me.chkFilesNoAI.TabStop = False
        Me.chkFilesNoAI.Text = "Ссылки н&а файлы не AI"
        Me.chkFilesNoAI.UseVisualStyleBackColor = False
        '
        'chkTree
        '
        Me.chkTree.AutoSize = True
        Me.chkTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkTree.Location = New System.Drawing.Point(535, 0)
        Me.chkTree.Margin = New System.Windows.Forms.Padding(0)
        Me.chkTree.Name = "chkTree"
        Me.chkTree.Size = New System.Drawing.Size(150, 20)
        Me.chkTree.TabIndex = 18
        Me.chkTree.Text = "&Дерево ссылок"
        Me.chkTree.UseVisualStyleBackColor = True
        Me.chkTree.Visible = False
        '
        'fsw
        '
        Me.fsw.EnableRaisingEvents = True
        Me.fsw.IncludeSubdirectories = True
        Me.fsw.SynchronizingObject = Me
        '
        'ToolStripMain
        '
        Me.ToolStripMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripMain.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbFindRefs, Me.tsbSepa4, Me.tsbReplaceCheck, Me.tsbSepa0, Me.tsbLibrPathsUpdate, Me.tsbSepa1, Me.tsbOlVerDel, Me.tsbNewVerDel, Me.tsbLockfileDel, Me.tsbSepa2, Me.tsbFindFiles, Me.tsbSepa3, Me.tsbPreview, Me.tsbAppVer})
        Me.ToolStripMain.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 24)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripMain.Size = New System.Drawing.Size(976, 31)
        Me.ToolStripMain.TabIndex = F_USED
        '
        'tsbFindRefs
        '
        Me.tsbFindRefs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFindRefs.Image = CType(resources.GetObject("tsbFindRefs.Image"), System.Drawing.Image)
        Me.tsbFindRefs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFindRefs.Name = "tsbFindRefs"
        Me.tsbFindRefs.Size = New System.Drawing.Size(28, 28)
        Me.tsbFindRefs.ToolTipText = "Повторить поиск ссылок и контейнеров   Ctrl+F"
        '
        'tsbSepa4
        '
        Me.tsbSepa4.Name = "tsbSepa4"
        Me.tsbSepa4.Size = New System.Drawing.Size(6, 31)
        '
        'tsbReplaceCheck
        '
        Me.tsbReplaceCheck.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReplaceCheck.Image = CType(resources.GetObject("tsbReplaceCheck.Image"), System.Drawing.Image)
        Me.tsbReplaceCheck.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReplaceCheck.Name = "tsbReplaceCheck"
        Me.tsbReplaceCheck.Size = New System.Drawing.Size(28, 28)
        Me.tsbReplaceCheck.ToolTipText = "Проверить возможность замены ссылок   F9"
        '
        'tsbSepa0
        '
        Me.tsbSepa0.Name = "tsbSepa0"
        Me.tsbSepa0.Size = New System.Drawing.Size(6, 31)
        '
        'tsbLibrPathsUpdate
        '
        Me.tsbLibrPathsUpdate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLibrPathsUpdate.Image = CType(resources.GetObject("tsbLibrPathsUpdate.Image"), System.Drawing.Image)
        Me.tsbLibrPathsUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLibrPathsUpdate.Name = "tsbLibrPathsUpdate"
        Me.tsbLibrPathsUpdate.Size = New System.Drawing.Size(28, 28)
        Me.tsbLibrPathsUpdate.ToolTipText = "Обновить пути библиотек   Ctrl+Shift+L"
        '
        'tsbSepa1
        '
        Me.tsbSepa1.Name = "tsbSepa1"
        Me.tsbSepa1.Size = New System.Drawing.Size(6, 31)
        '
        'tsbOlVerDel
        '
        Me.tsbOlVerDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOlVerDel.Image = CType(resources.GetObject("tsbOlVerDel.Image"), System.Drawing.Image)
        Me.tsbOlVerDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOlVerDel.Name = "tsbOlVerDel"
        Me.tsbOlVerDel.Size = New System.Drawing.Size(28, 28)
        Me.tsbOlVerDel.ToolTipText = "Удалить резервные копии   Ctrl+Shift+O"
        '
        'tsbNewVerDel
        '
        Me.tsbNewVerDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNewVerDel.Image = CType(resources.GetObject("tsbNewVerDel.Image"), System.Drawing.Image)
        Me.tsbNewVerDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNewVerDel.Name = "tsbNewVerDel"
        Me.tsbNewVerDel.Size = New System.Drawing.Size(28, 28)
        Me.tsbNewVerDel.ToolTipText = "Удалить файлы .newVer.   Ctrl+Shift+N"
        '
        'tsbLockfileDel
        '
        Me.tsbLockfileDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLockfileDel.Image = CType(resources.GetObject("tsbLockfileDel.Image"), System.Drawing.Image)
        Me.tsbLockfileDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLockfileDel.Name = "tsbLockfileDel"
        Me.tsbLockfileDel.Size = New System.Drawing.Size(28, 28)
        Me.tsbLockfileDel.ToolTipText = "Удалить файлы lockfile.lck   Ctrl+Shift+K"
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
        'tsbPreview
        '
        Me.tsbPreview.CheckOnClick = True
        Me.tsbPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPreview.Image = CType(resources.GetObject("tsbPreview.Image"), System.Drawing.Image)
        Me.tsbPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPreview.Name = "tsbPreview"
        Me.tsbPreview.Size = New System.Drawing.Size(28, 28)
        Me.tsbPreview.ToolTipText = "Показывать изображение   Ctrl+2"
        '
        'tsbAppVer
        '
        Me.tsbAppVer.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbAppVer.Name = "tsbAppVer"
        Me.tsbAppVer.Size = New System.Drawing.Size(183, 28)
        Me.tsbAppVer.Text = "Текущая версия Autodesk Inventor"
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
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(976, 663)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.tlpFunkKeys)
        Me.Controls.Add(Me.SplitContainerVertical)
        Me.Controls.Add(Me.MenuMain)
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuMain
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Брагин Коммандер"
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
#End Region

End Class

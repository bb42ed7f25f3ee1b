' Declares the main form's controls and the constants and fields that the rest of the form class
' works with. The window is split into a left and a right file list, each with a folder combo box
' and a count label, plus lists with path-first columns beside them. Many commands exist as
' several items with the same suffix: a main-menu item, a popup twin and sometimes a toolbar
' button. Every control is declared WithEvents, so event handlers in the class's other parts can
' attach to them with Handles clauses. The constants fix the list-column indices, the field slots
' of file arrays, settings keys, user messages and icon keys.
Imports System.ComponentModel
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The splitter holds the two file panels, and the TableLayoutPanels inside it stack each
    ''' panel's label, folder combo and list.
    ''' </summary>
    Friend WithEvents SplitContainerPanels As System.Windows.Forms.SplitContainer
    Friend WithEvents tlpLeft As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' The text of the LV_L and LV_R constants below matches the field names lvL and lvR.
    ''' </summary>
    Friend WithEvents lvL As System.Windows.Forms.ListView
    ''' <summary>
    ''' The left list declares eight column headers (Name, Type, Size, Date, Pnum, Using, Refs,
    ''' Desi), one for each SUB_ index from 0 to 7; the right list declares the same eight.
    ''' </summary>
    Friend WithEvents leftName As System.Windows.Forms.ColumnHeader
    Friend WithEvents leftType As System.Windows.Forms.ColumnHeader
    Friend WithEvents leftSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents leftDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblL As System.Windows.Forms.Label
    Friend WithEvents lblCountL As System.Windows.Forms.Label
    Friend WithEvents tlpRight As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblR As System.Windows.Forms.Label
    Friend WithEvents lvR As System.Windows.Forms.ListView
    Friend WithEvents rightName As System.Windows.Forms.ColumnHeader
    Friend WithEvents rightType As System.Windows.Forms.ColumnHeader
    Friend WithEvents rightSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents rightDate As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' The cont and refs header sets each have six columns and start with a path rather than a
    ''' name.
    ''' </summary>
    Friend WithEvents contPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents contType As System.Windows.Forms.ColumnHeader
    Friend WithEvents contSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents contDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblCountR As System.Windows.Forms.Label
    Friend WithEvents mnuSettsSepa0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMain As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' A BackgroundWorker runs DoWork on a pool thread, so controls may only be touched from its
    ''' ProgressChanged and RunWorkerCompleted handlers, which run on the UI thread.
    ''' </summary>
    Friend WithEvents bgw As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuFilePnumToName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTipText As System.Windows.Forms.ToolTip
    Friend WithEvents leftPnum As System.Windows.Forms.ColumnHeader
    Friend WithEvents rightPnum As System.Windows.Forms.ColumnHeader
    Friend WithEvents contPnum As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' Commands with a popup twin share a suffix: Open, EditPnum, DeletePnum, RefOLERemove,
    ''' CopyPath, OpenFold, MoveRequest and Copy.
    ''' </summary>
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSepa0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents popupFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileSepa0 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Several Cmd menu items have a tsb toolbar button with the same wording, for example
    ''' FindRefs, FindFiles and LockfileDel.
    ''' </summary>
    Friend WithEvents mnuCmdFindRefs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileEditPnum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileEditPnum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileDeletePnum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileDeletePnum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents leftUsing As System.Windows.Forms.ColumnHeader
    Friend WithEvents leftRefs As System.Windows.Forms.ColumnHeader
    Friend WithEvents rightUsing As System.Windows.Forms.ColumnHeader
    Friend WithEvents rightRefs As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuSettsSplitFiftyFifty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbReplaceCheck As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSettsStartInCenter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsStartWithLastDirs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbFindRefs As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlpRefs As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblRelPathRefs As System.Windows.Forms.Label
    Friend WithEvents chkExistsRefs As System.Windows.Forms.CheckBox
    Friend WithEvents chkMissingRefs As System.Windows.Forms.CheckBox
    Friend WithEvents contRefs As System.Windows.Forms.ColumnHeader
    Friend WithEvents tlpUsing As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblRelPathCont As System.Windows.Forms.Label
    Friend WithEvents lvRefs As System.Windows.Forms.ListView
    Friend WithEvents refsPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsType As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsPnum As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsConts As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkFilesAI As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilesNoAI As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' One combo box per panel, paired by the L and R suffix with lvL and lvR.
    ''' </summary>
    Friend WithEvents cbLastDirsL As System.Windows.Forms.ComboBox
    Friend WithEvents cbLastDirsR As System.Windows.Forms.ComboBox
    Friend WithEvents mnuCmdLibrPathUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbLibrPathsUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuFileRefOLERemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileRefOLERemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsCheckBeforeReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbLockfileDel As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCmdLockfileDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsSendToRecycleBin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkTree As System.Windows.Forms.CheckBox
    Friend WithEvents btnAsR As System.Windows.Forms.Button
    Friend WithEvents btnAsL As System.Windows.Forms.Button
    Friend WithEvents mnuCmdSepa2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSepa3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSettsShowConsBySelFold As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These six checkboxes share their suffixes with the icon keys ICON_IAM, ICON_IAM_OLE,
    ''' ICON_IPT_OLE, ICON_IPT_IPT, ICON_IPT_IAM and ICON_IDW.
    ''' </summary>
    Friend WithEvents chkShowIam As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowIamOLE As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowIptOLE As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowIptIpt As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowIptIam As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowIdw As System.Windows.Forms.CheckBox
    Friend WithEvents mnuSettsShowRefsBySelFold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowSearchReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileCopyPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSepa4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents popupFileCopyPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileOpenFold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileOpenFold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbAppVer As System.Windows.Forms.ToolStripLabel
    Friend WithEvents mnuHelpManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSettsSepa1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSettsHide As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These are the Desi columns at index SUB_DESI (7). The same word appears in mnuSettsShowDesi
    ''' and the SHOW_DESI key.
    ''' </summary>
    Friend WithEvents leftDesi As System.Windows.Forms.ColumnHeader
    Friend WithEvents rightDesi As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuSettsShowDesi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsGoToNewFold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsRequestToDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileMoveRequest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileMoveRequest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkConsWithFileName As System.Windows.Forms.CheckBox
    Friend WithEvents mnuFileCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileCopy As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can change controls
    ''' directly.
    ''' </summary>
    Friend WithEvents tmrEnd As System.Windows.Forms.Timer
    Friend WithEvents mnuSettsAutoFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsRequestToWorkingMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCmdFindFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbFindFiles As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCmdSepa3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMessAboutBadFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSepa4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWriteOpenFileNames As System.Windows.Forms.ToolStripMenuItem

#Region "Поля кнстант и переменных"

    ' Номера подэлементов строки ListView
    Private Const SUB_NAME As Integer = 0
    ''' <summary>
    ''' SUB_NAME is 0, and SubItems(0) of a ListViewItem is the item's own Text, so the name is the
    ''' item text and the other values count from subitem 1.
    ''' </summary>
    Private Const SUB_TYPE As Integer = 1
    Private Const SUB_SIZE As Integer = 2
    Private Const SUB_DATE As Integer = 3
    Private Const SUB_PNUM As Integer = 4
    Private Const SUB_USED As Integer = 5
    ''' <summary>
    ''' SUB_PATH_OTHER and SUB_USED share index 5, so a row holds only one of the two values in that
    ''' slot; writing one replaces the other.
    ''' </summary>
    Private Const SUB_PATH_OTHER As Integer = 5
    Private Const SUB_REFS As Integer = 6
    ''' <summary>
    ''' SUB_DESI (7) is the highest index, so a row that reaches it needs eight subitems, counting
    ''' the Text at 0.
    ''' </summary>
    Private Const SUB_DESI As Integer = 7

    ''' <summary>
    ''' Ends with a space so that a version number can be appended directly.
    ''' </summary>
    Private Const CURR_VER_AI As String = "Текущая версия Autodesk Inventor "
    Private Const SELECT_NEW_REFERENCE As String = "Выбор новой ссылки"
    ''' <summary>
    ''' Uses the FileDialog.Filter form "description|pattern"; joining both filters with "|" gives a
    ''' dialog with two entries.
    ''' </summary>
    Private Const FILTER_IPT As String = "Детали Autodesk Inventor (*.ipt)|*.ipt"
    Private Const FILTER_IAM As String = "Сборки Autodesk Inventor (*.iam)|*.iam"
    ''' <summary>
    ''' This text and the next stand in a list when no search has run yet.
    ''' </summary>
    Private Const CONS_NOT_SEARCHING As String = "Поиск контейнеров не произведен"
    Private Const REFS_NOT_SEARCHING As String = "Поиск ссылок не произведен"
    ''' <summary>
    ''' Asks for one of three answers: Yes to work with changes, No for reading only, Cancel to
    ''' stop. This suits MessageBoxButtons.YesNoCancel.
    ''' </summary>
    Private Const SELECT_WORKING_MODE As String = "Уважаемый пользователь, если Вы планируете:" & vbCrLf & "- вносить изменения, нажмите на кнопку Да (Yes);" & vbCrLf & "- только чтение, нажмите на кнопку Нет (No)." & vbCrLf & vbCrLf & "Для отказа от продолжения работы," & vbCrLf & "нажмите на кнопку Отмена (Cancel)."

    ' Ключи настроек
    Private Const WINDOW_LOC_SIZE As String = "WindowLocationAndSize"
    ''' <summary>
    ''' Each key string names one stored option. Renaming a string means a value saved under the old
    ''' name is no longer found.
    ''' </summary>
    Private Const START_IN_CENTER As String = "StartInCenter"
    Private Const START_WITH_LAST_DIRS As String = "StartWithLastDirs"
    ''' <summary>
    ''' The left and right keys mirror the L and R pairing of the panels.
    ''' </summary>
    Private Const LAST_DIR_LEFT As String = "LastDirLeft"
    Private Const LAST_DIR_RIGHT As String = "LastDirRight"
    Private Const LAST_ACTIVE_PANEL_NAME As String = "LastActivePanelName"
    Private Const SPLIT_50_50 As String = "SplitFiftyFifty"
    Private Const REQUEST_TO_WORKING_MODE As String = "RequestToWorkingMode"
    Private Const AUTO_FIND As String = "AutoFind"
    Private Const CHECK_BEFORE_REPLACE As String = "CheckBeforeReplace"
    Private Const REQUEST_TO_DELETE As String = "RequestToDelete"
    Private Const SEND_TO_RECYCLEBIN As String = "SendToRecycleBin"
    Private Const SHOW_IMAGE As String = "ShowImage"
    Private Const SHOW_CONS_WITH_FILE_NAME As String = "ShowContainersWithFileName"
    Private Const SHOW_CONS_BY_SEL_FOLD As String = "ShowContainersBySelFolder"
    Private Const SHOW_REFS_BY_SEL_FOLD As String = "ShowReferencesBySelFolder"
    Private Const SHOW_DESI As String = "ShowDesigner"
    Private Const GO_TO_NEW_FOLD As String = "GoToNewFolder"
    Private Const MESS_ABOUT_BAD_FILES As String = "MessagesAboutBadFiles"
    Private Const SHOW_SEARCH_REPORT As String = "ShowSearchReport"
    Private Const WRITE_OPEN_FILE_NAMES As String = "WriteOpenFileNames"
    ''' <summary>
    ''' These two are plain folder names, not settings keys, although they sit in the same block.
    ''' </summary>
    Private Const FOLD_LANMERO As String = "LanmeRo"
    Private Const FOLD_BACKUP As String = "Backup"

    ' Сообщения
    Private Const PROJECT_PATH_NOT_FOUND As String = "Не найден путь к файлу проекта"
    ''' <summary>
    ''' This block holds user-facing texts; several end with a colon or a space so that a path or
    ''' name can follow.
    ''' </summary>
    Private Const FILES_NOT_FOUND As String = "Файлы для поиска ссылок не нйдены"
    Private Const NOT_DATA_FROM_FILES As String = "Нет возможности получить данные из файлов:"
    ''' <summary>
    ''' Short status words: one for items not applied, one for items applied, and one for items that
    ''' have references.
    ''' </summary>
    Private Const NOT_USED As String = "Не применяется"
    Private Const IS_USED As String = "Применен"
    Private Const REFS_EXISTS As String = "Ссылки есть"
    Private Const CONS_NOT_FOUND As String = "Контейнеры не найдены"
    Private Const REFS_NOT_FOUND As String = "Ссылки не найдены"
    Private Const CONS_S1 As String = "Контейнеры "
    Private Const REFS_S1 As String = "Ссылки "
    Private Const FILE_WITH_NAME As String = "Файл с именем"
    Private Const ALREADY_EXIST As String = "уже существует"
    Private Const REFERENCE_NOT_REPLACED As String = "Ссылка не заменена"
    ''' <summary>
    ''' Starts with " - " so that it can be appended to an existing caption.
    ''' </summary>
    Private Const READ_ONLY As String = " - Только чтение"
    Private Const APP_RUN_BY_USER As String = "Программа запущена пользователем"
    ''' <summary>
    ''' The trailing space leaves room for the user name that follows.
    ''' </summary>
    Private Const APP_ALREADY_RUN_BY_USER As String = "Программа уже запущена пользователем "
    ''' <summary>
    ''' A yes/no question: the text says only one copy of the program may run, and asks whether to
    ''' continue read-only.
    ''' </summary>
    Private Const CONTINUE_READ_ONLY As String = "Во избежание ошибок не допускается" & vbCrLf & "запуск более одного экземпляра программы." & vbCrLf & vbCrLf & "Продолжить работу в режиме ""Только чтение""?"
    Private Const FILE_CONTAINER As String = "Файл-контейнер"
    Private Const NO_REPLACED_FILE_CONTAINER As String = "не заменен на файл-контейнер"
    ''' <summary>
    ''' This text and the next report that showing results for folders is switched off in the
    ''' settings.
    ''' </summary>
    Private Const CONS_FOR_FOLDS_OFF As String = "Показ контейнеров для папок отключен в настройках"
    Private Const REFS_FOR_FOLDS_OFF As String = "Показ ссылок для папок отключен в настройках"
    ''' <summary>
    ''' Each of these progress texts ends with "..." and describes an operation that is still
    ''' running.
    ''' </summary>
    Private Const BACKUPING_CONTAINER_3P As String = "Резервирование контейнера ..."
    Private Const DELETING_BACKUP_COPYES_3P As String = "Удаление резервных копий ..."
    Private Const RESTORE_CONTAINERS_3P As String = "Восстановление контейнеров ..."
    Private Const CHECKING_REF_REPLACE_3P As String = "Проверка замены ссылки ..."
    Private Const COPYING_FILE_3P As String = "Копирование файла ..."
    Private Const DELETING_FILE_3P As String = "Удаление файла ..."
    Private Const UPDATING_PANELS_3P As String = "Обновление панелей ..."
    Private Const RENAMING_3P As String = "Переименование ..."
    Private Const MOVING_3P As String = "Перемещение ..."

    ' Индексы полей в массивах файлов
    Private Const F_NAME As Integer = 0
    ''' <summary>
    ''' F_NAME above is slot 0; these slots index the per-file string arrays, so every array built
    ''' for a file must keep this order.
    ''' </summary>
    Private Const F_EXTE As Integer = 1
    Private Const F_SIZE As Integer = 2
    Private Const F_TIME As Integer = 3
    Private Const F_PNUM As Integer = 4
    Private Const F_DESI As Integer = 5
    Private Const F_ICON As Integer = 6
    ''' <summary>
    ''' The F_COLR slot holds a folder flag that controls the row background, as the mArrFolds
    ''' comment notes.
    ''' </summary>
    Private Const F_COLR As Integer = 7
    Private Const F_PATH As Integer = 8
    ''' <summary>
    ''' Unlike the SUB_ indices, F_PATH_OTHER (9) and F_USED (10) have separate slots here.
    ''' </summary>
    Private Const F_PATH_OTHER As Integer = 9
    Private Const F_USED As Integer = 10
    Private Const F_REFS As Integer = 11
    ''' <summary>
    ''' F_MAX equals the last slot, F_REFS. An array declared with F_MAX as its upper bound
    ''' therefore has 12 elements (0 to 11), and a new field needs F_MAX raised too.
    ''' </summary>
    Private Const F_MAX As Integer = 11

    ''' <summary>
    ''' Count captions; FILES_COLON starts in lower case, so it reads as a continuation.
    ''' </summary>
    Private Const FOLDS_COLON As String = "Папок: "
    Private Const FILES_COLON As String = "файлов: "
    Private Const LV_CONS As String = "lvCons"
    Private Const LV_REFS As String = "lvRefs"
    Private Const LV_L As String = "lvL"
    Private Const LV_R As String = "lvR"
    ''' <summary>
    ''' As a pattern, the bracket matches one character that is L or R, so the names LV_L and LV_R
    ''' fit it and LV_CONS and LV_REFS do not.
    ''' </summary>
    Private Const MASK_LV_LR As String = "lv[LR]"
    ''' <summary>
    ''' The c suffix makes these Char literals, not one-character Strings.
    ''' </summary>
    Private Const RND_L As Char = "("c
    Private Const RND_R As Char = ")"c
    Private Const BULLET As String = "•"
    Private Const COLON As String = ":"
    ''' <summary>
    ''' ".." is the usual entry that stands for the parent folder.
    ''' </summary>
    Private Const DIR_UP As String = ".."
    Private Const FOLDER As String = "Папка"
    Private Const OLD_VERSIONS As String = "OldVersions"
    ''' <summary>
    ''' Read as a Like pattern, each ? matches one character, so a three-letter icon key plus
    ''' SUFF_REP, such as "iptrep", fits. "iptnorep" does not fit, because it is two characters
    ''' longer, and MASK_NOREP matches it instead.
    ''' </summary>
    Private Const MASK_REP As String = "???rep"
    Private Const MASK_NOREP As String = "???norep"
    Private Const PATH_NOT_FOUND As String = "Путь к Папке проектов не найден"
    Private Const FOLDER_NOT_FOUND As String = "Не найдена папка: "
    Private Const INVALID_ENTRY_NAME As String = "Недопустимое имя "
    ''' <summary>
    ''' A yes/no warning: when not all container kinds are ticked, a reference in a container
    ''' missing from the list is not replaced.
    ''' </summary>
    Private Const ATTENSION As String = "Внимание! Отмечены не все виды контейнеров." & vbCrLf & "Ссылка в контейнере, отсутствующем в списке," & vbCrLf & "не будет заменена." & vbCrLf & vbCrLf & "Все равно продолжить?"
    Private Const INPUT_MAKE_DIR As String = "Создать новый каталог (папку):"
    Private Const INPUT_PART_NUMBER As String = "Введите новое значение Part Number:"
    ''' <summary>
    ''' The user types the name without extension, so the file's extension must be added back
    ''' afterwards.
    ''' </summary>
    Private Const INPUT_FILE_NAME As String = "Введите новое имя файла" & vbCrLf & "(без расширения):"
    Private Const INPUT_FILE_NAME_AFTER_MOVE As String = "Введите имя файла после перемещения" & vbCrLf & "(без расширения):"

    ' Ключи значков
    Private Const ICON_IAM As String = "iam"
    ''' <summary>
    ''' All icon keys are lower-case strings. The three-letter ones (iam, ipt, idw) are the shape
    ''' that MASK_REP and MASK_NOREP expect in front of a suffix.
    ''' </summary>
    Private Const ICON_IPT As String = "ipt"
    Private Const ICON_IDW As String = "idw"
    Private Const ICON_IAM_OLE As String = "iamole"
    Private Const ICON_IPT_OLE As String = "iptole"
    Private Const ICON_IPT_IPT As String = "iptipt"
    Private Const ICON_IPT_IAM As String = "iptiam"
    Private Const ICON_NO_EXT As String = "icon_no_ext"
    Private Const ICON_NOT_FOUND As String = "icon_not_found"
    ''' <summary>
    ''' Collapsed, expanded and plain folder icons.
    ''' </summary>
    Private Const ICON_FLD_COLL As String = "fld_coll"
    Private Const ICON_FLD_EXP As String = "fld_exp"
    Private Const ICON_FLD As String = "fld"
    ''' <summary>
    ''' Replaceable and non-replaceable reference icons; their key endings correspond to SUFF_REP
    ''' and SUFF_NOREP.
    ''' </summary>
    Private Const ICON_REFS_REPLACEABLE As String = "refsreplaceable"
    Private Const ICON_REFS_NOREPLACEABLE As String = "refsnoreplaceable"
    Private Const ICON_USING As String = "using"
    Private Const ICON_REFER As String = "refer"
    Private Const ICON_SCAN As String = "scan"
    Private Const ICON_REPLACE As String = "replace"
    ''' <summary>
    ''' These suffixes are appended to a base key; "rep" and "norep" give keys that the ??? masks
    ''' match.
    ''' </summary>
    Private Const SUFF_REP As String = "rep"
    Private Const SUFF_NOREP As String = "norep"
    Private Const SUFF_NOT_SEARCH As String = "notsearch"
    Private Const SUFF_NOT_FOUND As String = "notfound"
    ''' <summary>
    ''' Known color names in text form; Color.FromName resolves both, and ButtonShadow is a system
    ''' color.
    ''' </summary>
    Private Const COLOR_LABEL_ACTIVE As String = "DarkMagenta"
    Private Const COLOR_LABEL_INACTIVE As String = "ButtonShadow"
    ''' <summary>
    ''' The spaces on both sides let this word sit between two numbers.
    ''' </summary>
    Private Const S_FOR_S As String = " из "
    ''' <summary>
    ''' This is exactly what Color.GrayText.ToString() returns, so a color can be compared with it
    ''' as text.
    ''' </summary>
    Private Const COLOR_GRAY_TEXT As String = "Color [GrayText]"

#Region "Члены, используемые в вызывающей форме"


#End Region ' Члены, используемые в вызывающей форме

#Region "Массивы"

    '   массивы для замены ссылок:  
    Private mArrAiFiles() As String
    ''' <summary>
    ''' These arrays are declared without bounds and stay Nothing until they are assigned or resized
    ''' with ReDim.
    ''' </summary>
    Private mArrAiPnums() As String
    Private mArrAiCons() As String
    Private mArrAiRefs() As String

    ''' <summary>
    ''' Also Nothing until assigned, so code that reads it before a fill must allow for that.
    ''' </summary>
    Private mArrFiles() As String

    ' Массивы признаков папок для F_COLR - цвет фона строки в ListView
    Private mArrFolds() As String

    ' Колонка для признака контейнера (F_COLR) 

#End Region ' Массивы

    '   для переименования и перемещения

    Private moListViewItemFocused As ListViewItem

    '   для контроля этапов замены

    '   для выделения только деталейь или сборок

    '   необходимый путь выбран/не выбран
    ' обход ошибки с дважды вызываемым при одном щелчке мыши событием mnuFolder_Click

    Private mProjectsPaths As String()

#End Region ' Поля кнстант и переменных

    Private Const NO_ As String = "no_"
    ''' <summary>
    ''' A single Cyrillic capital letter, kept as a String rather than a Char.
    ''' </summary>
    Private Const SYM_YA As String = "Я"
    ''' <summary>
    ''' A named -1 for code that needs the value as a constant.
    ''' </summary>
    Private Const MINUS_1 As Integer = -1
    Private Const ULINE As String = "_"
    ''' <summary>
    ''' Read as wildcard patterns, "_*" matches text that starts with an underscore and "*_" matches
    ''' text that ends with one; the two- and three-underscore variants below work the same way.
    ''' </summary>
    Private Const UL_AST As String = "_*"
    Private Const AST_UL As String = "*_"
    Private Const ULINE2 As String = "__"
    Private Const UL2_AST As String = "__*"
    Private Const AST_UL2 As String = "*__"
    Private Const ULINE3 As String = "___"
    Private Const UL3_AST As String = "___*"
    Private Const AST_UL3 As String = "*___"
    ''' <summary>
    ''' A forward slash, not the backslash that Windows uses as its path separator.
    ''' </summary>
    Private Const SLASH As String = "/"

End Class

' Declares the state of the main form of a tool that shows KOMPAS model, assembly and drawing
' files in two panels, next to lists of containers and references. The constants give list-view
' column and subitem indices, per-file field indices, setting names, user messages, image-list
' keys and wildcard patterns. The fields hold the current option flags, the arrays of found files
' and links, and flags for whichever file operation is under way. Every field is declared without
' an initializer, so each starts at its type default. Option Strict and Infer rules apply to every
' line here, so COM objects from the KOMPAS interop libraries need explicit casts and explicit As
' types.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.ComponentModel
Imports System.IO

Imports KompasAPI7
Imports Kompas6API5
Imports Kompas6Constants
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Объявления констант, переменных"

#Region "Константы"
    Private Const FOLD_DATA As String = "_DATA"
    Private Const FOLD_SOFT As String = "_SOFT"
    ''' <summary>
    ''' Wildcard pattern in the style of the Like operator. The * matches any run of characters,
    ''' backslashes included, so a path such as X:\A\B\РАЗРАБОТКА\_SOFT\tool.exe also fits, not only
    ''' paths one folder below the drive root.
    ''' </summary>
    Private Const MASK_X_RAZRABOTKA_SOFT As String = "X:\*\РАЗРАБОТКА\_SOFT*"
    ''' <summary>
    ''' Built by concatenation, so each pattern follows the value of SYM_ASTERICS. Changing SYM_ASTERICS changes all
    ''' of them at once.
    ''' </summary>
    Private Const LL_AST As String = "_" & SYM_ASTERICS    '"_*"
    ''' <summary>
    ''' With Like, "_" is an ordinary character, so "*_" matches any text ending in an underscore.
    ''' "name___" therefore fits all three ending patterns, and telling one, two or three
    ''' underscores apart means trying the three-underscore pattern first.
    ''' </summary>
    Private Const AST_LL As String = SYM_ASTERICS & "_"    '"*_"
    ''' <summary>
    ''' LL2 and LL3 carry no asterisk, so they suit exact or substring comparison rather than Like
    ''' matching.
    ''' </summary>
    Private Const LL2 As String = "_" & "_"
    Private Const LL2_AST As String = "_" & "_" & SYM_ASTERICS    '"__*"
    Private Const AST_LL2 As String = SYM_ASTERICS & "_" & "_"    '"*__"
    Private Const LL3 As String = "_" & "_" & "_"
    Private Const LL3_AST As String = "_" & "_" & "_" & SYM_ASTERICS    '"___*"
    Private Const AST_LL3 As String = SYM_ASTERICS & "_" & "_" & "_"    '"*___"
    ''' <summary>
    ''' Names of system colors given as plain strings rather than Color values; a misspelling is not
    ''' caught at compile time.
    ''' </summary>
    Private Const CONTROL_DARK As String = "ControlDark"
    Private Const CONTROL_TEXT As String = "ControlText"
    ''' <summary>
    ''' Column positions 0 to 9 of a list view, in display order. Index 0 is the item's own text,
    ''' because ListViewItem.SubItems(0) is the item itself.
    ''' </summary>
    Private Const COL_PATH As Integer = 0
    Private Const COL_TYPE As Integer = 1
    Private Const COL_SIZE As Integer = 2
    Private Const COL_DATE As Integer = 3
    Private Const COL_ATTR As Integer = 4
    Private Const COL_OPEN As Integer = 5
    Private Const COL_OBNA As Integer = 6
    Private Const COL_CONS As Integer = 7
    Private Const COL_REFS As Integer = 8
    Private Const COL_DESI As Integer = 9
    ''' <summary>
    ''' Subitem positions for a second layout. They agree with the COL_ values at 0–5, 8 and 9, but
    ''' slot 6 holds PNUM instead of OBNA and slot 7 holds USED instead of CONS.
    ''' </summary>
    Private Const SUB_NAME As Integer = 0
    Private Const SUB_TYPE As Integer = 1
    Private Const SUB_SIZE As Integer = 2
    Private Const SUB_DATE As Integer = 3
    Private Const SUB_ATTR As Integer = 4
    Private Const SUB_OPEN As Integer = 5
    Private Const SUB_PNUM As Integer = 6
    Private Const SUB_USED As Integer = 7
    ''' <summary>
    ''' Shares index 7 with SUB_USED, so both names read and write the same subitem slot.
    ''' </summary>
    Private Const SUB_PATH_OTHER As Integer = 7
    Private Const SUB_REFS As Integer = 8
    Private Const SUB_DESI As Integer = 9
    Private Const SELECT_NEW_REFERENCE As String = "Выбор новой ссылки"
    ''' <summary>
    ''' Each filter uses the FileDialog format "description|pattern". Several are offered by joining
    ''' them with "|", e.g. FILTER_A3D &amp; "|" &amp; FILTER_M3D gives two entries, and FilterIndex
    ''' counts them from 1.
    ''' </summary>
    Private Const FILTER_A3D As String = "КОМПАС-Сборки (*.a3d)|*.a3d"
    Private Const FILTER_T3D As String = "КОМПАС-Технологичекие сборки (*.t3d)|*.t3d"
    Private Const FILTER_M3D As String = "КОМПАС-Детали (*.m3d)|*.m3d"
    Private Const FILTER_FRW As String = "КОМПАС-Фрагменты (*.frw)|*.frw"
    Private Const FILTER_STEP As String = "STEP AP203,214,242 (*.stp)|*.stp"

    ''' <summary>
    ''' Placeholder texts for the container and reference lists while no search has run yet.
    ''' </summary>
    Private Const CONS_NOT_SEARCHING As String = "Поиск контейнеров не произведен"
    Private Const REFS_NOT_SEARCHING As String = "Поиск ссылок не произведен"

    ''' <summary>
    ''' Literal text is mixed with ChrW calls on constant arguments, which VB accepts in a Const
    ''' expression, so the whole message is still fixed at compile time. The wording names the Yes,
    ''' No and Cancel buttons, so it fits a three-button box.
    ''' </summary>
    Private Const SELECT_WORKING_MODE As String = "Уважаемый пользователь, если Вы планируете:" & vbCrLf & "- вносить изменения, нажмите на кнопку Да (Yes);" & vbCrLf & "- только чтение, нажмите на кнопку Нет (No)." & vbCrLf & vbCrLf & ChrW(1044) & ChrW(1083) & ChrW(1103) &
        " отказа от продолжения работы," & vbCrLf & ChrW(1085) & ChrW(1072) & ChrW(1078) & ChrW(1084) & ChrW(1080) & ChrW(1090) & ChrW(1077) &
        " на кнопку Отмена (Cancel)."

    ''' <summary>
    ''' Setting names. Each value is PascalCase text, and most have a field of matching name in the
    ''' settings region below, e.g. PROJ_COPY_CUR_TO_SUB and mbProjCopyCurToSub. The text, not the
    ''' constant name, is what any comparison sees.
    ''' </summary>
    Private Const PROJ_COPY_DEST_PATH As String = "ProjCopyDestPath"
    Private Const PROJ_COPY_CUR_TO_ONE As String = "ProjCopyCurToOne"
    Private Const PROJ_COPY_CUR_TO_SUB As String = "ProjCopyCurToSub"
    Private Const PROJ_COPY_ALL_TO_ONE As String = "ProjCopyAllToOne"
    Private Const PROJ_COPY_ALL_TO_SUB As String = "ProjCopyAllToSub"
    Private Const PROJ_COPY_REP_REF As String = "ProjCopyRepRef"
    Private Const PROJECTS_PATH As String = "ProjectsPath"
    ''' <summary>
    ''' The window position and size are held as one string (msWinLocSize), not as separate numbers.
    ''' </summary>
    Private Const WINDOW_LOC_SIZE As String = "WindowLocationAndSize"
    Private Const START_IN_CENTER As String = "StartInCenter"
    Private Const START_WITH_LAST_DIRS As String = "StartWithLastDirs"
    Private Const LAST_DIR_LEFT As String = "LastDirLeft"
    Private Const LAST_DIR_RIGHT As String = "LastDirRight"
    Private Const LAST_ACTIVE_PANEL_NAME As String = "LastActivePanelName"
    Private Const SPLIT_50_50 As String = "SplitFiftyFifty"
    Private Const REQUEST_TO_WORKING_MODE As String = "RequestToWorkingMode"
    Private Const FIND_AFTER_LOAD As String = "FindAfterLoad"
    Private Const FIND_AFTER_PROJS_PATH_CHANGE As String = "FindAfterProjectsPathChange"
    Private Const NEW_FN_TO_OBNA As String = "NewFnToObNa"
    Private Const WITHOUT_SQR_BRAKETS As String = "WithoutSqrBrakets"
    Private Const REN_DRAW_CONTAINER As String = "RenDrawContainer"
    Private Const UNCHECK_READ_ONLY As String = "UncheckReadOnly"
    Private Const CHECK_BEFORE_REPLACE As String = "CheckBeforeReplace"
    Private Const REQUEST_TO_DELETE As String = "RequestToDelete"
    Private Const SEND_TO_RECYCLEBIN As String = "SendToRecycleBin"
    Private Const SHOW_IMAGE As String = "ShowImage"
    Private Const SHOW_IMAGE_IN_CORNER As String = "ShowImageInCorner"
    Private Const SHOW_CONS_WITH_FILE_NAME As String = "ShowContainersWithFileName"
    Private Const SHOW_CONS_BY_SEL_FOLD As String = "ShowContainersBySelFolder"
    Private Const SHOW_REFS_BY_SEL_FOLD As String = "ShowReferencesBySelFolder"
    Private Const SHOW_ONLY_CAD_FILES As String = "ShowOnlyCADFiles"
    Private Const SHOW_HIDDEN_FILES As String = "ShowHiddenFiles"
    Private Const SHOW_TYPE As String = "ShowType"
    Private Const SHOW_DATE As String = "ShowDate"
    Private Const SHOW_SIZE As String = "ShowSize"
    Private Const SHOW_READ_ONLY As String = "ShowReadOnly"
    Private Const SHOW_OBNA As String = "ShowObNa"
    Private Const SHOW_OPENER As String = "ShowOpener"
    Private Const SHOW_DESI As String = "ShowDesigner"
    Private Const SHOW_ALL_FILES_L As String = "ShowAllFilesL"
    Private Const SHOW_ALL_FILES_R As String = "ShowAllFilesR"
    Private Const GO_TO_NEW_FOLD As String = "GoToNewFolder"
    Private Const MESS_ABOUT_BAD_FILES As String = "MessagesAboutBadFiles"
    Private Const SHOW_SEARCH_REPORT As String = "ShowSearchReport"
    Private Const WRITE_OPEN_FILE_NAMES As String = "WriteOpenFileNames"
    ''' <summary>
    ''' User messages in Russian; those spanning several lines join their parts with vbCrLf, so the
    ''' breaks are fixed in the constant.
    ''' </summary>
    Private Const PROJECT_PATH_NOT_FOUND As String = "Не найден путь к файлу проекта"
    Private Const PROJECTS_PATHS_NOT_FOUND As String = "Не найдены пути к файлам проектов"
    Private Const FILES_NOT_FOUND As String = "Файлы для поиска ссылок не найдены." & vbCrLf & "Выберите Папку проектов в Настройки > Папка проектов"

    Private Const NOT_DATA_FROM_FILES As String = "Нет возможности получить данные из файлов:"

    ''' <summary>
    ''' A one-character marker in place of a word, set against the word in IS_USED.
    ''' </summary>
    Private Const NOT_USED As String = ChrW(8212)
    Private Const IS_USED As String = "Применен"
    Private Const REFS_EXISTS As String = "Ссылки есть"
    Private Const CONS_NOT_FOUND As String = "Контейнеры не найдены"
    Private Const REFS_NOT_FOUND As String = "Ссылки не найдены"
    Private Const CONS_S1 As String = "Контейнеры "
    Private Const REFS_S1 As String = "Ссылки "
    Private Const FILE_WITH_NAME As String = "Файл с именем"
    Private Const ALREADY_EXIST As String = "уже существует"
    Private Const REFERENCE_NOT_REPLACED As String = "Ссылка не заменена"
    Private Const APP_RUN_BY_USER As String = "Программа запущена пользователем"
    ''' <summary>
    ''' Ends with a space, so a name appended directly reads as one sentence; APP_RUN_BY_USER has no
    ''' trailing space.
    ''' </summary>
    Private Const APP_ALREADY_RUN_BY_USER As String = "Программа уже запущена пользователем "
    ''' <summary>
    ''' The doubled quote marks embed literal quotation marks around the read-only mode name.
    ''' </summary>
    Private Const CONTINUE_READ_ONLY As String = "Во избежание ошибок не допускается" & vbCrLf & _
        "запуск более одного экземпляра программы." & vbCrLf & vbCrLf & _
        "Продолжить работу в режиме ""Только чтение""?"
    Private Const FILE_CONTAINER As String = "Файл-контейнер"
    Private Const NO_REPLACED_FILE_CONTAINER As String = "не заменен на файл-контейнер"
    Private Const AUTO_SEARCH_OFF As String = "Поиск ссылок сразу после загрузки отключен в настройках"
    Private Const CONS_FOR_FOLDS_OFF As String = "Показ контейнеров для папок отключен в настройках"
    Private Const REFS_FOR_FOLDS_OFF As String = "Показ ссылок для папок отключен в настройках"
    ''' <summary>
    ''' Progress texts all end in "..."; the last of them is spelled with the suffix 3P rather than
    ''' P3, but the text follows the same form.
    ''' </summary>
    Private Const BACKUPING_CONTAINER_P3 As String = "Резервирование контейнера ..."
    Private Const DELETING_BACKUP_COPYES_P3 As String = "Удаление резервных копий ..."
    Private Const RESTORE_CONTAINERS_P3 As String = "Восстановление контейнеров ..."
    Private Const CHECKING_REF_REPLACE_P3 As String = "Проверка замены ссылки ..."
    Private Const COPYING_FILE_P3 As String = "Копирование файла ..."
    Private Const DELETING_FILE_P3 As String = "Удаление файла ..."
    Private Const UPDATING_PANELS_3P As String = "Обновление панелей ..."
    Private Const RENAMING_P3 As String = "Переименование ..."
    Private Const MOVING_P3 As String = "Перемещение ..."
    Private Const REPLACE_REFERENCE_Q As String = "Вы уверены в замене ссылки?"

    ''' <summary>
    ''' Slots 0 to 14 of a per-file record. Besides the displayed values, they cover icon key,
    ''' color, path, other path, usage, the file itself and references.
    ''' </summary>
    Private Const F_NAME As Integer = 0
    Private Const F_TYPE As Integer = 1
    Private Const F_SIZE As Integer = 2
    Private Const F_TIME As Integer = 3
    Private Const F_ATTR As Integer = 4
    Private Const F_OPEN As Integer = 5
    Private Const F_OBNA As Integer = 6
    Private Const F_DESI As Integer = 7
    Private Const F_ICON As Integer = 8
    Private Const F_COLR As Integer = 9
    Private Const F_PATH As Integer = 10
    Private Const F_PATH_OTHER As Integer = 11
    Private Const F_USED As Integer = 12
    Private Const F_THIS As Integer = 13
    Private Const F_REFS As Integer = 14
    ''' <summary>
    ''' Equals F_REFS, the highest slot. In VB an array declared with upper bound F_MAX has 15
    ''' elements, one per F_ slot, and a new slot past 14 must raise this value too.
    ''' </summary>
    Private Const F_MAX As Integer = 14

    ''' <summary>
    ''' Count prefixes with a trailing space, e.g. FOLDS_COLON &amp; 3 gives "Папок: 3".
    ''' </summary>
    Private Const FOLDS_COLON As String = "Папок: "
    Private Const FILES_COLON As String = "файлов: "

    ''' <summary>
    ''' The text equals the field names of the list views declared below (lvCons, lvRefs). The two
    ''' panel lists match these names as well.
    ''' </summary>
    Private Const LV_CONS As String = "lvCons"
    Private Const LV_REFS As String = "lvRefs"
    Private Const LV_L As String = "lvL"
    Private Const LV_R As String = "lvR"
    ''' <summary>
    ''' In Like syntax, [LR] matches one character that is L or R. "lvL" and "lvR" match, but
    ''' "lvCons" and "lvRefs" do not, since the pattern is exactly three characters long.
    ''' </summary>
    Private Const MASK_LV_LR As String = "lv[LR]"

    Private Const BULLET As String = ChrW(&H2022)
    Private Const COLON As String = ":"
    ''' <summary>
    ''' The conventional parent-folder entry name.
    ''' </summary>
    Private Const DIR_UP As String = ".."
    Private Const FOLDER As String = "Папка"
    ''' <summary>
    ''' Each ? matches exactly one character, so "???rep" matches a six-character key such as
    ''' ICON_A3D &amp; SUFF_REP = "a3drep". It does not match "m3da3drep", which is nine characters
    ''' long; MASK_NOREP works the same way for "a3dnorep".
    ''' </summary>
    Private Const MASK_REP As String = "???rep"
    Private Const MASK_NOREP As String = "???norep"
    Private Const PATH_NOT_FOUND As String = "Путь к Папке проектов не найден"
    Private Const FOLDER_NOT_FOUND As String = "Не найдена папка: "
    ''' <summary>
    ''' These prefixes end in a space or ": ", so a name, path or mask is appended directly after
    ''' them.
    ''' </summary>
    Private Const INVALID_ENTRY_NAME As String = "Недопустимое имя "
    ''' <summary>
    ''' Confirmation text for when not every container kind is ticked; the wording says a link in an
    ''' unlisted container stays unchanged.
    ''' </summary>
    Private Const ATTENSION As String = "Внимание! Отмечены не все виды контейнеров." & vbCrLf & _
                                    "Ссылка в контейнере, отсутствующем в списке," & vbCrLf & _
                                    "не будет заменена." & vbCrLf & vbCrLf & _
                                    "Все равно продолжить?"
    Private Const INPUT_MAKE_DIR As String = "Создать новый каталог (папку):"
    Private Const INPUT_PART_NUMBER As String = "Введите новое значение Part Number:"
    Private Const INPUT_FILE_NAME As String = "Введите новое имя файла" & vbCrLf & _
        "(без расширения):"
    ''' <summary>
    ''' One input line carries both values, the designation first and then the name after a space.
    ''' </summary>
    Private Const INPUT_OBNA As String = "Введите новые Обозначение" & vbCrLf & _
        "и, через пробел, Наименование:"
    ''' <summary>
    ''' The prompt states that entering only a name drops the designation.
    ''' </summary>
    Private Const INPUT_NA As String = "Введите новое Наименование" & vbCrLf & _
        "(Обозначение будет удалено):"
    Private Const INPUT_FILE_NAME_AFTER_MOVE As String = "Введите имя файла после перемещения" & vbCrLf & _
        "(без расширения):"
    ''' <summary>
    ''' The example mask in the prompt, *.m3d, is a wildcard over file names.
    ''' </summary>
    Private Const INPUT_FIND_MASK As String = "Искать файлы по маске имени" & vbCrLf & _
        "(например, *.m3d):"
    Private Const FILES_BY_MASK_NOT_FOUND As String = "Не найдены файлы по маске "

    ''' <summary>
    ''' Image-list keys. Plain keys are file extensions, "noko" variants append that suffix to the
    ''' extension, and combined keys join two extensions.
    ''' </summary>
    Private Const ICON_A3D As String = "a3d"
    Private Const ICON_T3D As String = "t3d"
    Private Const ICON_M3D As String = "m3d"
    Private Const ICON_CDW As String = "cdw"
    Private Const ICON_FRW As String = "frw"
    Private Const ICON_STP As String = "stp"
    Private Const ICON_STEP As String = "step"
    ''' <summary>
    ''' Literal concatenations: ICON_M3D &amp; ICON_A3D = "m3da3d" and ICON_M3D &amp; ICON_M3D =
    ''' "m3dm3d".
    ''' </summary>
    Private Const ICON_M3D_A3D As String = "m3da3d"
    Private Const ICON_M3D_M3D As String = "m3dm3d"
    Private Const ICON_A3D_NOKO As String = "a3dnoko"
    Private Const ICON_T3D_NOKO As String = "t3dnoko"
    Private Const ICON_M3D_NOKO As String = "m3dnoko"
    Private Const ICON_CDW_NOKO As String = "cdwnoko"
    Private Const ICON_FRW_NOKO As String = "frwnoko"
    ''' <summary>
    ''' These two keys use underscores and do not follow the extension-based pattern.
    ''' </summary>
    Private Const ICON_NO_EXT As String = "icon_no_ext"
    Private Const ICON_NOT_FOUND As String = "icon_not_found"
    Private Const ICON_FLD_PROJ As String = "fld_proj"
    Private Const ICON_FLD_COLL As String = "fld_coll"
    Private Const ICON_FLD_EXP As String = "fld_exp"
    Private Const ICON_FLD As String = "fld"
    ''' <summary>
    ''' A Boolean field declared among the icon constants; it starts False.
    ''' </summary>
    Private mbRefsReplaceable As Boolean

    Private Const ICON_REFS_REPLACEABLE As String = "refsreplaceable"
    Private Const ICON_REFS_NOREPLACEABLE As String = "refsnoreplaceable"
    Private Const ICON_OK As String = "ok"
    Private Const ICON_EMPTY As String = "empty"
    Private Const ICON_USING As String = "using"
    Private Const ICON_REFER As String = "refer"
    Private Const ICON_SCAN As String = "scan"
    Private Const ICON_REPLACE As String = "replace"

    ''' <summary>
    ''' Suffixes that combine with icon keys, e.g. "a3d" &amp; SUFF_NOREP = "a3dnorep".
    ''' </summary>
    Private Const SUFF_REP As String = "rep"
    Private Const SUFF_NOREP As String = "norep"
    Private Const SUFF_NOT_SEARCH As String = "notsearch"
    Private Const SUFF_NOT_FOUND As String = "notfound"

    ''' <summary>
    ''' Color names as strings, in the form Color.FromName accepts.
    ''' </summary>
    Private Const COLOR_LABEL_ACTIVE As String = "DarkMagenta"
    Private Const COLOR_LABEL_INACTIVE As String = "ButtonShadow"
    Private Const S_FROM_S As String = " из "
    Private Const STOPED_BY_USER As String = "Остановлено пользователем"
    ''' <summary>
    ''' The text Color.ToString returns for the named system color GrayText, so it can be compared
    ''' with a color's string form rather than with a Color value.
    ''' </summary>
    Private Const COLOR_GRAY_TEXT As String = "Color [GrayText]"

    Private Const NO_ As String = "no_"

    Private Const SYM_YA As String = "Я"

    ''' <summary>
    ''' A named -1, the value list and index searches use for "not found".
    ''' </summary>
    Private Const MINUS_1 As Integer = -1

#End Region

#Region "Переменные"

    ''' <summary>
    ''' A Color structure that starts as Color.Empty until assigned.
    ''' </summary>
    Private oColorWindowText As Color

#Region "Парапметры в m_colSett"
    ''' <summary>
    ''' Option flags, one per setting name above; all start False until something assigns them.
    ''' </summary>
    Private mbProjCopyCurToSub As Boolean
    Private mbProjCopyCurToOne As Boolean
    Private mbProjCopyAllToSub As Boolean
    Private mbProjCopyAllToOne As Boolean
    Private mbProjCopyRepRef As Boolean

    ''' <summary>
    ''' String settings start as Nothing, not as an empty string, so reading them before they are
    ''' set yields Nothing.
    ''' </summary>
    Private msWinLocSize As String
    Private mbStartWithLastDirs As Boolean
    Private msLastDirL As String
    Private msLastDirR As String
    Private msLastActivePanelName As String

    Private mbStartInCenter As Boolean
    Private mbRequestToWorkingMode As Boolean
    Private mbFindAfterLoad As Boolean
    Private mbFindAfterProjsPathChange As Boolean
    Private mbNewFnToObNa As Boolean
    Private mbWithoutSqrBrakets As Boolean
    Private mbRenDrawContainer As Boolean
    Private mbUncheckReadOnly As Boolean
    Private mbCheckBeforeReplace As Boolean
    Private mbSplitFiftyFifty As Boolean
    '------------SHOW-----------------------
    Private mbShowAllFilesL As Boolean
    ''' <summary>
    ''' Separate flags for the left and right panels, so each panel keeps its own show-all state.
    ''' </summary>
    Private mbShowAllFilesR As Boolean
    Private mbShowImage As Boolean
    ''' <summary>
    ''' Kept apart from mbShowImage, so the checked state of a menu item can differ from the setting
    ''' value.
    ''' </summary>
    Private mbShowImageChecked As Boolean
    Private mbShowType As Boolean
    Private mbShowSize As Boolean
    Private mbShowDate As Boolean
    Private mbShowReadOnly As Boolean
    Private mbShowOpener As Boolean
    Private mbShowObNa As Boolean
    Private mbShowDesi As Boolean
    Private mbShowConsBySelFold As Boolean
    Private mbShowRefsBySelFold As Boolean
    Private mbShowOnlyCADFiles As Boolean
    Private mbShowHiddenFiles As Boolean
    Private mbGoToNewFold As Boolean

    Private mbShowSearchReport As Boolean

    ''' <summary>
    ''' Dynamic arrays with no bounds; each is Nothing until ReDim or an assignment, and UBound on
    ''' one that is still Nothing throws.
    ''' </summary>
    Private mArrKoFiles() As String
    Private mArrObNa() As String
    Private mArrKoCons() As String
    Private mArrKoRefs() As String
    Private mArrFiles() As String
    Private mArrFolds() As String

    ''' <summary>
    ''' Declared as String arrays despite the Col prefix; the same Nothing-until-sized rule applies.
    ''' </summary>
    Private mColConsRefs() As String
    Private mColPanel() As String

    ''' <summary>
    ''' Operation and state flags. All start False, and each keeps its value until code sets it
    ''' again.
    ''' </summary>
    Private mbFindWasExec As Boolean
    Private mbNotComboChanged As Boolean
    Private mbMoveRename As Boolean
    Private mbCopy As Boolean
    Private mbMakeDirectory As Boolean
    Private mbPanelGotFocus As Boolean

    ''' <summary>
    ''' moListViewItemFocused holds a reference to a list item, Nothing until one is stored.
    ''' </summary>
    Private mbListViewItemSlect As Boolean
    Private moListViewItemFocused As ListViewItem

    ''' <summary>
    ''' Three flags that follow a reference-replace check and its cancellation.
    ''' </summary>
    Private mbReplaceCheck As Boolean
    Private mbReplaceCheckCancel As Boolean
    Private mbReplacesReference As Boolean

    Private mbSelectFiles As Boolean
    Private msSelectedPath As String
    Private mbGoToFold As Boolean
    Private mbGoToFile As Boolean
    Private mbSelectProject As Boolean
    ''' <summary>
    ''' mbLoad starts False like the other flags.
    ''' </summary>
    Private mbLoad As Boolean
    Private mArrProjectPaths() As String
    Private msProjCopyDestPath As String
#End Region

    Private mbPreviewInCornerChecked As Boolean

#End Region

#End Region

#Region "Элементы управления"
    ''' <summary>
    ''' Container for the form's components, to which components created with it are added, so that
    ''' disposing it disposes them too.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents MenuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents tlpFunkKeys As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents fbdDir As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents mnuCmd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ВыделениеToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelAllFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelOnlyAssm As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Two image lists; the ICON_ keys above are string keys into lists such as these.
    ''' </summary>
    Friend WithEvents ilConsRefs As System.Windows.Forms.ImageList
    Friend WithEvents lblFileRename As System.Windows.Forms.Label
    Friend WithEvents lblFileMakeDir As System.Windows.Forms.Label
    Friend WithEvents lblAltF4 As System.Windows.Forms.Label
    Friend WithEvents lblSepa4 As System.Windows.Forms.Label
    Friend WithEvents lblFileCopy As System.Windows.Forms.Label
    Friend WithEvents lblFileMove As System.Windows.Forms.Label
    Friend WithEvents lblSepa3 As System.Windows.Forms.Label
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents popupFileRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileMakeDir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileSepa1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileChangeObNa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileObNaToFn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCmdRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents mnuProjCopier As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSepa1 As System.Windows.Forms.Label
    Friend WithEvents lblSepa2 As System.Windows.Forms.Label
    Friend WithEvents mnuProjCopyAllToOne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileMakeDir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSepa1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileChangeObNa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSepaRef As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainerVertical As System.Windows.Forms.SplitContainer
    Friend WithEvents tlpBottom As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' File-system watcher; its events reach any method with a matching Handles clause.
    ''' </summary>
    Friend WithEvents fsw As System.IO.FileSystemWatcher
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainerTop As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanelTop As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' Declared WithEvents, like every control field here. Assigning a new object to the field
    ''' moves the Handles-bound handlers to that object.
    ''' </summary>
    Friend WithEvents lvCons As System.Windows.Forms.ListView
    Friend WithEvents chkAllCons As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllRefs As System.Windows.Forms.CheckBox
    Friend WithEvents popupFileSepaRef As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents popupFileRefReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileRefReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSepa3 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Open-file dialog that the FILTER_ strings fit, since they use its Filter format.
    ''' </summary>
    Friend WithEvents ofdFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuCmdReplaceCheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpenUsing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpenRefer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileOpenUsing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileOpenRefer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileShowUsing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileShowUsing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileShowRefer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileShowRefer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlpDirsL As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' Left and right path combo boxes, mirrored by cbPjR and the L/R buttons, one set per panel.
    ''' </summary>
    Friend WithEvents cbPjL As System.Windows.Forms.ComboBox
    Friend WithEvents btnUpDirL As System.Windows.Forms.Button
    Friend WithEvents btnTopDirL As System.Windows.Forms.Button
    Friend WithEvents tlpDirsR As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbPjR As System.Windows.Forms.ComboBox
    Friend WithEvents btnUpDirR As System.Windows.Forms.Button
    Friend WithEvents btnTopDirR As System.Windows.Forms.Button
    Friend WithEvents mnuSelOnlyPart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelOnlyDraw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelAssmPart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnShowFocusedItemL As System.Windows.Forms.Button
    Friend WithEvents btnShowFocusedItemR As System.Windows.Forms.Button
    Friend WithEvents mnuFileDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblFileDelete As System.Windows.Forms.Label
    Friend WithEvents lblSepa5 As System.Windows.Forms.Label
    Friend WithEvents tsbSepa1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCmdSepa1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSepa2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbShowImage As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSettsShowImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ilPanels As System.Windows.Forms.ImageList
    Friend WithEvents lvRefs As System.Windows.Forms.ListView
    ''' <summary>
    ''' Column headers of lvRefs. Their order sets the column indices that the COL_ or SUB_
    ''' constants address.
    ''' </summary>
    Friend WithEvents refsPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsType As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsPnum As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsConts As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuMessAboutBadFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSepa0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWriteOpenFileNames As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbPreviewInCorner As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSettsShowImageInCorner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmProjectsPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents contOpener As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsOpener As System.Windows.Forms.ColumnHeader
    Friend WithEvents leftOpener As System.Windows.Forms.ColumnHeader
    Friend WithEvents rightOpener As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuCmdEmptyDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbEmptyDel As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSettsShowOnlyCADFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsShowHiddenFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbShowAllFiles As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuFileCopyName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileCopyName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCmdBackupAllDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblFullNameProjectsFolder As System.Windows.Forms.Label
    Friend WithEvents lblRefs As System.Windows.Forms.Label
    Friend WithEvents mnuFileObToFn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileObToFn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileCopyObNa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileCopyObNa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsNewFnToObNa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCmdFindRefsKO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbFindRefs As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFindRefsKO As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkShowCdwNoKO As System.Windows.Forms.CheckBox
    Friend WithEvents mnuFileRefDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileRefDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkMissingContext As System.Windows.Forms.CheckBox
    Friend WithEvents chkExistingContext As System.Windows.Forms.CheckBox
    Friend WithEvents lblProjectsPath As System.Windows.Forms.Label
    Friend WithEvents chkFilesLibs As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowFrw As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowFrwNoKO As System.Windows.Forms.CheckBox
    Friend WithEvents mnuSettsUncheckReadOnly As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A stop button that pairs with the STOPED_BY_USER message text.
    ''' </summary>
    Friend WithEvents tsbUserStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuFileFnTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileFnToObNa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileFnToNa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileFnTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileFnToObNa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileFnToNa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsRenDrawContainer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsSepaRename As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSettsRenRenCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsSepaShow As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbType As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSize As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSepaType2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbDate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAttr As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSepaSize As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbDesi As System.Windows.Forms.ToolStripButton
    Friend WithEvents contReadOnly As System.Windows.Forms.ColumnHeader
    Friend WithEvents rightReadOnly As System.Windows.Forms.ColumnHeader
    Friend WithEvents leftReadOnly As System.Windows.Forms.ColumnHeader
    Friend WithEvents refsReadOnly As System.Windows.Forms.ColumnHeader
    Friend WithEvents tsbSepaDate As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSepaReadOnly As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSepaOpener As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSepaDesi As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A drop-down toolbar button whose menu includes tsbBackupCurDel.
    ''' </summary>
    Friend WithEvents tsbBackupAllDel As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsbBackupCurDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCmdBackupCurDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSepaObNa As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbObNa As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A text box inside a menu or tool strip, alongside the projects-path menu item.
    ''' </summary>
    Friend WithEvents tstbProjectsPath As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents mnuSettsFindAfterProjsPathChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettsWithoutSqrBrakets As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileCopyWithDraw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileMoveWithDraw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileCopyWithDraw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileMoveWithDraw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileRenameWithDraw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents popupFileRenameWithDraw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkFilesModelsFromSub As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlyInThis As System.Windows.Forms.CheckBox
    Friend WithEvents tsbSepaType1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuProjCopyCurToSub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjCopyCurToOne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmProjCopyPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjCopyAllToSub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjCopyRepRef As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The last of the project-copy menu items; their checked states map to the mbProjCopy fields
    ''' and their setting names.
    ''' </summary>
    Friend WithEvents mnuProjCopy As System.Windows.Forms.ToolStripMenuItem
#End Region

End Class

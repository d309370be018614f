''' <summary>
''' Shared constants, global settings and helper routines for a Windows Forms tool that manages
''' files under a projects folder. Helpers such as AppTitle, RelativePath and UserStop read globals
''' like gsProjectsPath, gbModeReadOnly, gbAppExit and gbUserStop, which other code sets. Win32
''' declarations let GetIconHandle fetch a small shell icon for a path. UpdateArrayFilesListNew
''' edits the global gArrFilesListNew in place, treating a line that contains " * " as the end of
''' the current entry's group. The message helpers put the version in gsAppVer into their captions,
''' and DocCodeOfDrawing takes a document code and revision out of a file name.
''' </summary>
Module modCommon

#Region "Консты"
    ''' <summary>
    ''' AppTitle starts the window title with this text, but the message box captions below repeat
    ''' the same literal instead of using the constant, so a change must be made in both places.
    ''' </summary>
    Public Const ZENDETEC_R As String = "Брагин Коммандер 3"
    Public Const ZENDETEC_E As String = "SyneTro"
    Public Const PROJECTS_FOLDER As String = "Папка проектов: "
    ''' <summary>
    ''' These action labels end in spaces, so a path appended directly after one stays separated;
    ''' IN_FILE and ARROW have spaces on both sides for the same reason.
    ''' </summary>
    Public Const START_SESSION As String = "Загружено  "
    Public Const END_SESSION As String = "Выгружено  "
    Public Const FILE_MOVE As String = "Перемещение  "
    Public Const FILE_COPY As String = "Копирование  "
    Public Const FILE_DELETE As String = "Удаление файла  "
    Public Const FOLD_DELETE As String = "Удаление папки  "
    Public Const FOLD_CREATE As String = "Создание папки  "
    Public Const REF_REPLACE As String = "Замена ссылки  "
    Public Const REF_DELETE As String = "Удаление ссылки  "
    Public Const PN_CHANGE As String = "Изменение Обозначения Наименования  "
    Public Const PN_DELETE_IN_FILE As String = "Удаление PN   "
    Public Const IN_FILE As String = "  в файле  "
    Public Const ARROW As String = "  ==>  "

    ''' <summary>
    ''' MINUS_READ_ONLY is the suffix AppTitle adds while gbModeReadOnly is set.
    ''' </summary>
    Public Const READ_ONLY As String = "Только чтение"
    Public Const S2_READ_ONLY As String = "  Read only"
    Public Const MINUS_READ_ONLY As String = " - Только чтение"
    Public Const FOLD_ZENDETEC As String = "ZendeTec"
    Public Const FOLD_BACKUP As String = "Backup"

    ''' <summary>
    ''' The "not found" value of IndexOf, which the comparisons below test against.
    ''' </summary>
    Public Const MINUS_1 As Integer = -1
    ''' <summary>
    ''' The empty string, used as the default for optional parameters and to blank array entries.
    ''' </summary>
    Public Const NS As String = ""
    Public Const S1 As String = " "
    ''' <summary>
    ''' Built by concatenation, so S7 is seven spaces; MainStatus uses it to move label text clear
    ''' of an image.
    ''' </summary>
    Public Const S2 As String = S1 & S1
    Public Const S3 As String = S2 & S1
    Public Const S4 As String = S3 & S1
    Public Const S7 As String = S3 & S4
    Public Const PROCENT As String = "%"
    Public Const SYM_0 As String = "0"
    Public Const SYM_1 As String = "1"

    ' Бэкслэш под эскейп так и под экранирование
    Public Const B_S2 As String = "\\"
    Public Const B_S As Char = "\"c

    ' Слэш
    Public Const CHR_SLASH As Char = "/"c
    ''' <summary>
    ''' FullPathLike uses this string form to rewrite "\" separators as "/".
    ''' </summary>
    Public Const SOLIDUS As String = "/"

    Public Const L_L As String = "_"
    Public Const MINUS As String = "-"
    Public Const DOT As String = "."
    Public Const SYM_QUOTE As String = """"
    Public Const SYM_COLON As String = ":"
    Public Const SYM_ASTERICS As String = "*"
    Public Const SYM_SEMICOLON As String = ";"
    Public Const SYM_PLUS As String = "+"
    Public Const QUEST As String = "?"
    Public Const SYM_LT As String = "<"
    Public Const SYM_GT As String = ">"
    Public Const SYM_VLINE As String = "|"
    Public Const SYM_EXCLAMATION As String = "!"


    ' Круглые скобки
    Public Const RND_L As Char = "("c, RND_R As Char = ")"c

    ' Квадратные скобки
    Public Const SQR_L As Char = "["c, SQR_R As Char = "]"c

    Public Const SYM_APOS As String = "'"
    Public Const STR_APOS2 As String = SYM_APOS + SYM_APOS
    Public Const SYM_COMMA As String = ","
    Public Const SETTS As String = "Settings"
#End Region

#Region "Переменные"
    Public gsAppName As String
    Public gsAppPath As String
    Public gsAppDir As String
    Public gsAppVer As String
#End Region

#Region "Приватные Константы"
    ' Приватные константы
    Private Const SHGFI_ICON As Integer = &H100
    ''' <summary>
    ''' Bit flags for the uFlags argument of SHGetFileInfo, combined with Or. LARGEICON is zero, so
    ''' it is the default when SMALLICON is absent; GetIconHandle passes ICON Or SMALLICON.
    ''' </summary>
    Private Const SHGFI_DISPLAYNAME As Integer = &H200
    Private Const SHGFI_TYPENAME As Integer = &H400
    Private Const SHGFI_ATTRIBUTES As Integer = &H800
    Private Const SHGFI_ICONLOCATION As Integer = &H1000
    Private Const SHGFI_EXETYPE As Integer = &H2000
    Private Const SHGFI_SYSICONINDEX As Integer = &H4000
    Private Const SHGFI_LINKOVERLAY As Integer = &H8000
    Private Const SHGFI_SELECTED As Integer = &H10000
    Private Const SHGFI_LARGEICON As Integer = &H0
    Private Const SHGFI_SMALLICON As Integer = &H1
    Private Const SHGFI_OPENICON As Integer = &H2
    Private Const SHGFI_SHELLICONSIZE As Integer = &H4
    Private Const SHGFI_PIDL As Integer = &H8
    Private Const SHGFI_USEFILEATTRIBUTES As Integer = &H10
#End Region

#Region "Глобальные переменные, используемые в приложении"
    ' Объект для измерения времени выполнения подпрограмм
    Public goSW As Object


    Public gbMessAboutBadFiles As Boolean = False       ' Сообщать о плохих файлах и папках при обновлениинайденных параметров 
    Public gbWriteOpenFileNames As Boolean = False      ' Сохранять имена открытых файлов в FLS файл


    Public gbModeReadOnly As Boolean = False            ' True - режим 'Только чтение'

    ''' <summary>
    ''' Read once when the module is initialised, not on each use.
    ''' </summary>
    Public gsComp As String = Environment.MachineName   ' Компьютер
    Public gsUser As String = Environment.UserName      ' Пользователь

    'Папка проектов
    Public gsProjectsPath As String = NS

    Public giImageTop As Integer = 0                    ' Начальные координаты изображения
    Public giImageRight As Integer = 0                  ' Начальные координаты изображения

    Public gbMainMove As Boolean = False                ' True - идет перетаскивание главной формы

    Public gbShowImageInCorner As Boolean = False

    ''' <summary>
    ''' UserStop polls both flags, so setting either one makes loops that call UserStop stop.
    ''' </summary>
    Public gbAppExit As Boolean = False
    Public gbUserStop As Boolean = False
#End Region

#Region "Структуры"
    ' Структура с информацией об элементе оболочки Windows
    Public Structure SHFILEINFO
        ''' <summary>
        ''' The field order and the fixed buffer sizes (260 and 80) must match the native layout,
        ''' because Marshal.SizeOf of this structure is passed as cbFileInfo; with the ANSI
        ''' SHGetFileInfoA entry point each character is one byte.
        ''' </summary>
        Public hIcon As IntPtr                        ' : дескриптор пиктограммы
        Public iIcon As Integer                       ' : индекс пиктограммы
        Public dwAttributes As Integer                ' : SFGAO_ flags
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)>
        Public szDisplayName As String                ' : отображаемое имя (или путь)
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)>
        Public szTypeName As String                   ' : тип
    End Structure
#End Region

#Region "Функции, вызываемые из Kernel32.Dll"
    ' Остановка выполнения текущего потока (на dwMilliseconds мсек)
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ' Борьба с мерцанием формы
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer

    ' Получение информации об объекте файловой системы
    Public Declare Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfoA" _
                ( _
                <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal pszPath As String, _
                ByVal dwFileAttributes As Integer, _
                ByRef psfi As SHFILEINFO, _
                ByVal cbFileInfo As Integer, _
                ByVal uFlags As Integer _
                ) As Integer

    ' Удаление пиктограммы
    Public Declare Function DestroyIcon Lib "user32" (ByVal hIcon As Integer) As Integer

#End Region

  
    Public Function AppTitle() As String
        ' With gsAppVer "1.2", gsProjectsPath "P:\Proj" and read-only mode on, the result is the
        ' title text, " 1.2", two spaces, "[P:\Proj]" and then " - Только чтение".
        Return (ZENDETEC_R & " " & gsAppVer & S2 & SQR_L & gsProjectsPath & SQR_R) + IIf(gbModeReadOnly, MINUS_READ_ONLY, NS)
    End Function

    ''' <summary>
    ''' ffn Like sMask, where sMask names a full path by a drive letter ("[aA-zZ]:\*…"). Where the
    ''' platform separates with "/", a rooted path ("/home/…", maybe with "\" the code wrote) is
    ''' tried too, against the same mask without the drive letter and with "/" for "\".
    ''' </summary>
    Public Function FullPathLike(ByVal ffn As String, ByVal sMask As String) As Boolean
        If ffn Like sMask Then Return True
        ' Where the separator is "\", only the direct Like match counts.
        If IO.Path.DirectorySeparatorChar = "\"c Then Return False
        Return ffn.Replace("\", SOLIDUS) Like sMask.Replace("[aA-zZ]:", NS).Replace("[A-Z]:", NS).Replace("\", SOLIDUS)
    End Function

    ' Остановка выполнения основной программы
    Public Function UserStop() As Boolean
        ' DoEvents lets the form handle pending input, such as a stop click, before the flags are
        ' read, so long loops must call this to stay responsive.
        System.Windows.Forms.Application.DoEvents()
        Return gbAppExit Or gbUserStop
    End Function

    Public Sub Main()
        ' Visual styles must be enabled before the first form is created; Run blocks until frmMain
        ' closes.
        Application.EnableVisualStyles()
        Application.Run(frmMain)
    End Sub

#Region "Иконки"
    ' Получение дескриптора иконки по имени файла
    Public Function GetIconHandle(ByRef ffn As String) As Integer
        Dim i As Integer
        ' Переменная с информацией об объекте файловой системы
        Dim uInfo As New SHFILEINFO

        ' uInfo starts zeroed, so hIcon stays zero if the call fails; the return value is not
        ' checked. Under Win32 rules a handle returned with SHGFI_ICON belongs to the caller,
        ' which releases it with DestroyIcon.
        i = SHGetFileInfo _
            ( _
            ffn, _
            0, _
            uInfo, _
            Runtime.InteropServices.Marshal.SizeOf(uInfo), _
            SHGFI_ICON Or SHGFI_SMALLICON _
            )

        'Возвращаем дескриптов иконки
        Return uInfo.hIcon.ToInt32
    End Function

#End Region


    ''' <summary>
    ''' For a file this opens the folder that holds it, and for a folder it opens the folder itself;
    ''' a path that is neither returns False.
    ''' </summary>
    Public Function ExplorerOpen(ByVal pt As String) As Boolean
        If pt.Length = 0 Then Return False

        Dim sPath As String = NS
        If FileExists(pt, False) Then
            sPath = System.IO.Path.GetDirectoryName(pt)
        ElseIf DirectoryExists(pt, False) Then
            sPath = pt
        Else
            Return False
        End If

        Try
            ' Process.Start can return Nothing when the shell reuses an existing process, in which
            ' case this returns False even though a window opened; any exception also returns
            ' False.
            Return Not System.Diagnostics.Process.Start(sPath) Is Nothing
        Catch ex As Exception

        End Try
        Return False
    End Function


    Public Sub ProcessStart(ByVal pt As String)
        If pt.Length = 0 Then Return

        ' The wait cursor stays up while the program starts, and for up to one second more through
        ' WaitForExit(1000).
        frmMain.Cursor = Cursors.WaitCursor

        Try
            Dim oProcessStart As Process = Process.Start(pt)
            ' If Process.Start returns no object, this line throws; the exception is caught with
            ' the others, and the cursor is still reset below.
            oProcessStart.WaitForExit(1000)
        Catch ex As Exception

        End Try

        frmMain.Cursor = Cursors.Default
    End Sub

    ' Обновление имени файла или папки в gArrFilesListNew
    ' Берем строку в виде "Date/Time[=Length]=FolderName\NewFileName.ext"
    Public Function UpdateArrayFilesListNew(ByVal sDateSizePathOld As String, Optional ByVal ffnCont As String = NS _
                                            , Optional ByVal ffnRefOld As String = NS _
                                            , Optional ByVal ffnRefNew As String = NS _
                                            , Optional ByVal ffnContCopy As String = NS) As Boolean
        ' Поиск в массиве строки sDateSizePathOld
        ' Если не нашли - выходим
        Dim iInd As Integer = Array.IndexOf(gArrFilesListNew, sDateSizePathOld)
        ' Array.IndexOf needs an exact, case-sensitive match of the whole line. With no match,
        ' nothing changes and the function returns False.
        If iInd < 0 Then Return False

        ' Three modes, in this priority: copy when ffnContCopy is given, rename or move when
        ' ffnCont is given, and delete otherwise. In each mode the lines after the matched one, up
        ' to the next line holding " * ", belong to it.
        If ffnContCopy.Length > 0 Then
            ' Вставка файла для копирования
            Dim ii As Integer = gArrFilesListNew.GetUpperBound(0) + 1
            ' The array grows by one element for each line added, and each ReDim Preserve copies
            ' the whole array.
            ReDim Preserve gArrFilesListNew(ii)
            gArrFilesListNew(ii) = DateSizePath(ffnContCopy, NS)

            ' VB fixes the To bound when the loop starts, so lines appended inside it are not
            ' visited again. Example: with [H1, r1, r2, H2] and H1 as the source, Hc is appended,
            ' then r1 and r2, and the loop stops at H2, giving [H1, r1, r2, H2, Hc, r1, r2].
            For i As Integer = iInd + 1 To ii
                If gArrFilesListNew(i).IndexOf(" * ") > MINUS_1 Then Exit For

                ii += 1
                ReDim Preserve gArrFilesListNew(ii)
                gArrFilesListNew(ii) = gArrFilesListNew(i)
            Next

        ElseIf ffnCont.Length > 0 Then
            ' Заменяем ffnContOld на ffnContNew
            ' Берем строку в виде "Date/Time[=Length]=FolderName\NewFileName.ext"
            gArrFilesListNew(iInd) = DateSizePath(ffnCont, NS)

            ' Without an old reference, only the header line is rewritten.
            If ffnRefOld.Length = 0 Then Return True

            ' Every matching reference in the group is replaced, not only the first.
            For i As Integer = iInd + 1 To gArrFilesListNew.GetUpperBound(0)
                If gArrFilesListNew(i).IndexOf(" * ") > MINUS_1 Then Exit For

                ' Reference lines are stored as a space and a marker (" •", " §" or a second space)
                ' followed by the path; the path is matched without regard to case and the marker
                ' kept.
                If String.Compare(Mid(gArrFilesListNew(i), 3), ffnRefOld, True) = 0 Then
                    gArrFilesListNew(i) = Left(gArrFilesListNew(i), 2) & ffnRefNew
                End If
            Next

        Else
            ' Если удаляем файл или папку - обнуляем строку с ffn в массиве gArrFilesListNew

            ' Обнуляем файл или папку
            gArrFilesListNew(iInd) = NS

            ' Deletion blanks lines instead of removing them, so the indexes of other entries stay
            ' valid; blank lines hold no " * ", so this loop stops at the next real group.
            For i As Integer = iInd + 1 To gArrFilesListNew.GetUpperBound(0)
                If gArrFilesListNew(i).IndexOf(" * ") > MINUS_1 Then Exit For

                ' Обнуляем ссылку или PN
                gArrFilesListNew(i) = NS
            Next
        End If

        Return True
    End Function

    Public Sub MainStatus(ByVal sStatus As String, Optional ByVal sImageKey As String = NS)
        ' With an image key, the text is shifted right by S7 so the image on the left does not
        ' cover it; if the image cannot be fetched, the label has no image.
        With frmMain.lblStatus
            .Text = sStatus
            If sImageKey.Length > 0 Then
                ' Если задана картинка, то пробелами сдвигаем текст далее
                .Text = S7 & sStatus
                Try
                    .Image = frmMain.ilPanels.Images.Item(sImageKey)
                Catch ex As Exception
                    .Image = Nothing
                End Try
            Else
                .Text = sStatus
                .Image = Nothing
            End If
            ' Refresh repaints at once, so the status shows during long synchronous work that does
            ' not return to the message loop.
            .Refresh()
        End With
    End Sub

    ' Относительный путь
    Public Function RelativePath(ByVal ffn As String) As String
        ' Nothing gives an empty string, not Nothing.
        If ffn Is Nothing Then Return ""
        ' Position 0 means the path starts with the projects folder, compared without regard to
        ' case. For "P:\Proj\A\b.cdw" under "P:\Proj" the result is "\A\b.cdw", keeping the
        ' leading backslash. An empty projects path returns the name unchanged. The projects folder
        ' must end where a separator follows, so "P:\Proj2\b.cdw" stays whole.
        If ffn.IndexOf((gsProjectsPath), System.StringComparison.CurrentCultureIgnoreCase) = 0 AndAlso _
           (ffn.Length = gsProjectsPath.Length OrElse "\/".IndexOf(ffn(gsProjectsPath.Length)) > -1 OrElse gsProjectsPath Like "*[\/]") Then
            ' If gsProjectsPath ends with a separator, such as "P:\Proj\", the result has no
            ' leading one: "A\b.cdw". On failure the message is shown and the full path is
            ' returned.
            Try
                Return ffn.Substring(gsProjectsPath.Length)
            Catch ex As Exception
                MsgExcl("RelativePath: " & ex.Message)
            End Try
        End If
        Return ffn
    End Function

    Public Function ArrayIsEmpty(ByVal arrObj() As Object) As Boolean
        ' Both Nothing and a zero-length array count as empty.
        If arrObj Is Nothing Then Return True
        Return arrObj.Length = 0
    End Function

    Public Function MsgExcl(ByVal sText As String, Optional ByVal mbb As MessageBoxButtons = MessageBoxButtons.OK) As DialogResult
        ' Goes through EscAsNo, so with YesNo buttons Esc comes back as No; MsgInfo below does
        ' not, and returns Cancel as given.
        Return EscAsNo(MessageBox.Show(sText, "Брагин Коммандер 3 " & gsAppVer, mbb, MessageBoxIcon.Exclamation), mbb)
    End Function

    Public Function MsgInfo(ByVal sText As String, Optional ByVal mbb As MessageBoxButtons = MessageBoxButtons.OK) As DialogResult
        Return MessageBox.Show(sText, "Брагин Коммандер 3 " & gsAppVer, mbb, MessageBoxIcon.Information)
    End Function

    Public Function MsgQues(ByVal sText As String, Optional ByVal mbb As MessageBoxButtons = MessageBoxButtons.OK) As DialogResult
        Return EscAsNo(MessageBox.Show(sText, "Брагин Коммандер 3 " & gsAppVer, mbb, MessageBoxIcon.Question), mbb)
    End Function

    ''' <summary>
    ''' Esc on a Yes/No box: Mono answers Cancel, where Windows' Yes/No box ignores Esc; it reads as No.
    ''' </summary>
    Private Function EscAsNo(ByVal dr As DialogResult, ByVal mbb As MessageBoxButtons) As DialogResult
        ' Other button sets, such as YesNoCancel, keep Cancel because it is a real answer there.
        If mbb = MessageBoxButtons.YesNo AndAlso dr = DialogResult.Cancel Then Return DialogResult.No
        Return dr
    End Function

    Public Sub MsgExce(ByVal sSubName As String, Optional ByVal ex As Exception = Nothing)
        ' Builds "name:", a new line, the exception message, a new line, then the stack trace;
        ' with no exception only the name is shown. The box has an OK button and the exclamation
        ' icon.
        Dim sb As New System.Text.StringBuilder
        sb.Append(sSubName)
        If Not ex Is Nothing Then
            sb.Append(":")
            sb.AppendLine()
            sb.Append(ex.Message)
            sb.AppendLine()
            sb.Append(ex.StackTrace)
        End If
        MsgExcl(sb.ToString())
    End Sub

    Public Function GetProjectsPath(Optional ByRef sPathDATA As String = "") As String
        ' Candidate roots are tried in order and the first existing one wins; sPathDATA is set
        ' ByRef to the data folder that goes with it. If none exists or a check throws, the result
        ' is empty and sPathDATA keeps its incoming value.
        Try
            If DirectoryExists("X:\РАЗРАБОТКА", False) Then
                sPathDATA = "X:\РАЗРАБОТКА\DATA"
                Return "X:\РАЗРАБОТКА"
            ElseIf DirectoryExists("W:\РАЗРАБОТКА", False) Then
                ' На работе у меня может быть несколько вариантов
                sPathDATA = "W:\DATA"
                Return "W:\РАЗРАБОТКА"
            ElseIf DirectoryExists("X:\045\045-045\РАЗРАБОТКА", False) Then
                sPathDATA = "X:\045\045-045\РАЗРАБОТКА\_DATA"
                Return "X:\045\045-045\РАЗРАБОТКА"
            End If
        Catch ex As Exception

        End Try
        Return NS
    End Function

    '' Код документа по имени его файла fnWithoutExtention
    Public Function DocCodeOfDrawing(ByVal fnWithoutExtention As String) As String
        ' Слово до пробела или сам текст
        Dim iInd As Integer
        Dim sName As String = NS
        Dim sAddition As String = NS
        Dim sRevision As String = NS

        ' Позиция первого пробела
        iInd = fnWithoutExtention.IndexOf(S1)

        Try
            ' A name without a space is upper-cased whole, any trailing "(...)" is split off as
            ' the revision, and the code is looked for at the end of what remains.
            If iInd = MINUS_1 Then
                sName = fnWithoutExtention.Substring(0).ToUpper

                ' Ищем возможную ревизию
                iInd = sName.LastIndexOf(RND_R)
                If iInd = sName.Length - 1 Then
                    ' Searches backwards from the final ")" for the nearest "(". Example:
                    ' "A.001СБ(2)" gives sRevision "(2)" and sName "A.001СБ".
                    iInd = sName.LastIndexOf(RND_L, iInd)
                    If iInd > MINUS_1 Then
                        sRevision = sName.Substring(iInd)
                        sName = sName.Substring(0, iInd)
                    End If
                End If

                ' Select Case True takes the first Case that is true; with none, only the revision
                ' is returned, which may be empty.
                Select Case True
                    Case sName Like "*СБ"
                        Return "СБ" & sRevision
                    Case sName Like "*ВО"
                        Return "ВО" & sRevision
                    Case sName Like "*ТЧ"
                        Return "ТЧ" & sRevision
                    Case sName Like "*ГЧ"
                        Return "ГЧ" & sRevision

                    Case sName Like "*МЭ"
                        Return "МЭ" & sRevision
                    Case sName Like "*МЧ"
                        Return "МЧ" & sRevision
                    Case sName Like "*УЧ"
                        Return "УЧ" & sRevision
                    Case Else
                        Return sRevision
                End Select
            End If

            ' With a space, the code and revision are looked for first at the end of the first
            ' word, as in the branch above: "A.001СБ Сборка" gives "СБ".
            sName = fnWithoutExtention.Substring(0, iInd).ToUpper.Trim

            ' Ищем возможную ревизию
            iInd = sName.LastIndexOf(RND_R)
            If iInd = sName.Length - 1 Then
                iInd = sName.LastIndexOf(RND_L, iInd)
                If iInd > MINUS_1 Then
                    sRevision = sName.Substring(iInd)
                    sName = sName.Substring(0, iInd)
                End If
            End If

            Select Case True
                Case sName Like "*СБ"
                    Return "СБ" & sRevision
                Case sName Like "*ВО"
                    Return "ВО" & sRevision
                Case sName Like "*ТЧ"
                    Return "ТЧ" & sRevision
                Case sName Like "*ГЧ"
                    Return "ГЧ" & sRevision

                Case sName Like "*МЭ"
                    Return "МЭ" & sRevision
                Case sName Like "*МЧ"
                    Return "МЧ" & sRevision
                Case sName Like "*УЧ"
                    Return "УЧ" & sRevision

                Case sName Like "*(#)", sName Like "*(##)"
                    Return sRevision

            End Select

            ' If the first word holds no code, the code is looked for at the start of the text
            ' after the first space.
            iInd = fnWithoutExtention.IndexOf(S1)

            ' Код на начало имени файла 
            sName = fnWithoutExtention.Substring(iInd).ToUpper.Trim
            iInd = sName.IndexOf(RND_L)
            ' The revision counts only when "(" follows a two-letter code directly. For "СБ(2)
            ' СБОРКА", ")" is at index 4 and Substring(2, 3) gives "(2)".
            If iInd = 2 Then
                iInd = sName.IndexOf(RND_R, iInd)
                If iInd > MINUS_1 Then sRevision = sName.Substring(2, iInd - 1).Trim
            End If

            Select Case True
                Case sName Like "СБ*"
                    ' These results start with a space, which sets a code found after the first
                    ' space apart from one at the end of the first word: "A.001 СБ(2) Сборка"
                    ' gives " СБ(2)".
                    Return " СБ" + sRevision
                Case sName Like "ВО*"
                    Return " ВО" + sRevision
                Case sName Like "ТЧ*"
                    Return " ТЧ" + sRevision
                Case sName Like "ГЧ*"
                    Return " ГЧ" + sRevision

                Case sName Like "МЭ*"
                    Return " МЭ" + sRevision
                Case sName Like "МЧ*"
                    Return " МЧ" + sRevision
                Case sName Like "УЧ*"
                    Return " УЧ" + sRevision
                Case Else
                    Return sRevision
            End Select
        Catch ex As Exception
            ' The error is shown with its stack trace, and an empty string is returned.
            MsgExce("DocTypeOfDrawing", ex)
        End Try
        Return NS
    End Function

End Module

' Builds and reuses a text cache, one per projects path, of the files matching the a3d, m3d, cdw
' and related masks and the references each file holds, and supplies the file and folder helpers
' this work needs. FindReferences walks the given paths. When a file's date-size-path key still
' appears in the previous cache, it copies that file's block; otherwise it calls
' ReferencesFromContainer. Either way it fills gConRef, the caller's arrays and gArrFilesListNew,
' which FileWriteProjectsPathTXT then writes back. GetPartNumberFromFilesList and
' GetDesignerFromFilesList later read the PN and DE lines from gArrFilesListNew by the same key.
' DeleteEmptyDirs, DeleteBackupFiles and DeleteFiles take candidates from a prepared list file or
' a folder scan, preview them, ask once and then delete one by one, while the remaining wrappers
' turn System.IO failures into False, Nothing or an empty string.
Imports System.IO
Imports System.Text

Module modWorkWithFiles

    Public Const ZERO As Integer = 0

    ''' <summary>
    ''' Column indexes of gConRef. Each row describes one reference: the container path, the
    ''' referenced path, two in-this markers, the context marker and the missing marker. REF_MAX is
    ''' the last column and sizes the first dimension of gConRef.
    ''' </summary>
    Public Const REF_CONT_PATH As Integer = 0
    Public Const REF_PATH As Integer = 1
    Public Const REF_CONT_IN_THIS As Integer = 2
    Public Const REF_IN_THIS As Integer = 3
    Public Const REF_CONTEXT As Integer = 4
    Public Const REF_MISS As Integer = 5
    Public Const REF_MAX As Integer = 5

    Private Const FILE_R As String = "Файл"
    Private Const FOLD_R As String = "Папка"
    ''' <summary>
    ''' Name of the folder that holds the cache files and the per-user logs; it is placed under
    ''' gsPathDATA, gsAppPath or the temp folder.
    ''' </summary>
    Private Const FOLD_TELDENEX_CMD_3 As String = "ZendeTec"
    ''' <summary>
    ''' Base name of the log that FindReferences deletes at the start of each search and that
    ''' UserWhoRunCopyApp skips when it looks for user logs.
    ''' </summary>
    Private Const OPENED_FILES As String = "_OpenedFiles"

    ''' <summary>
    ''' Suffixes accepted by TeldenexFilesList; each one selects a per-type list file whose name is
    ''' BFLS plus the suffix plus .txt.
    ''' </summary>
    Private Const S1_A3D As String = " A3D"
    Private Const S1_M3D As String = " M3D"
    Private Const S1_CDW As String = " CDW"

    Private Const DOT_TXT As String = ".txt"

    'Папки и файлы
    Public Const W_DATA As String = "W:\DATA"
    Public Const W_RAZR_DATA As String = "W:\РАЗРАБОТКА\DATA"

    ''' <summary>
    ''' Base names of the shared folder list and files list, both read from gsPathDATA.
    ''' </summary>
    Private Const BDLS As String = "TeldenexDirsList"
    Private Const BFLS As String = "TeldenexFilesList"

    Private Const BDLS_TXT As String = BDLS + DOT_TXT
    Private Const BFLS_TXT As String = BFLS + DOT_TXT

    Private Const BFLS_A3D_TXT As String = BFLS + S1_A3D + DOT_TXT
    Private Const BFLS_M3D_TXT As String = BFLS + S1_M3D + DOT_TXT
    Private Const BFLS_CDW_TXT As String = BFLS + S1_CDW + DOT_TXT

    Private Const S1_PPP As String = " ..."

    Private Const LOAD_S1 As String = "Загрузка "
    Public Const LOAD_DIRS_LIST As String = LOAD_S1 & "списка папок ..."
    Public Const LOAD_FILES_LIST As String = LOAD_S1 & "списка файлов ..."

    Public Const SEARCH_FILES_KO As String = "Поиск файлов КОМПАС-3D ..."
    Public Const FOUND_FILES_KO As String = "Найдено файлов КОМПАС-3D — "
    Public Const SEARCH_CONTAINERS As String = "Поиск контейнеров ... "
    Public Const SEARCH_REFERENCES As String = "Поиск ссылок ... "


    Public Const PROJECTS_PATH As String = "Папка проектов      "
    Public Const USER_NAME As String = "Пользователь        "
    Public Const FOUND_FILES As String = "Найдено файлов      "
    Public Const FOUND_CONS As String = "Найдено контейнеров "
    Public Const FOUND_REFS As String = "Найдено ссылок      "
    Public Const BEGINIG_SEARCH As String = "Начало поиска       "
    Public Const ENDING_SEARCH As String = "Окончание поиска    "
    Public Const SEARCH_TIME_S8 As String = "Время поиска        "
    Public Const SEARCH_TIME_PPP As String = "Время поиска ... "
    Public Const SEARCH_TIME_DASH As String = "Время поиска — "

    Public Const NOT_POSSIBLE_DELETE_FILE As String = "Невозможно удалить файл"
    Public Const NOT_POSSIBLE_DELETE_OPEN_FILE As String = "Невозможно удалить открытый файл"
    Public Const NOT_POSSIBLE_DELETE_FOLD As String = "Невозможно удалить папку"

    Private Const UNIT_SEC As String = "с"
    Private Const UNIT_MIN As String = "мин"
    Private Const UNIT_HOUR As String = "ч"
    Private Const LESS_THEN As String = "менее"

    Public Const REF_IS_NOT_REPLACE As String = "Ссылка не может быть заменена"

    ''' <summary>
    ''' Markers stored in the gConRef columns; an empty string in a column means that flag is off.
    ''' </summary>
    Public Const IN_THIS As String = "in_this"
    Public Const CONTEXT As String = "context"
    Public Const MISS As String = "miss"
    Public Const BASE As String = "base"

    Public Const FORMAT_0_0 As String = "0.0"

    ''' <summary>
    ''' Positions inside a cached reference line: the marker symbol sits at index 1 and the path
    ''' starts at index 2. This matches the " •", " §" and two-space prefixes that FindReferences
    ''' writes on the scan path.
    ''' </summary>
    Private Const POS_SYM_IN_THIS As Integer = 1
    Private Const POS_SYM_CONTEXT As Integer = 1
    Private Const POS_REFER_FFN As Integer = 2

    ''' <summary>
    ''' Leading symbols of a raw reference. FileInThis and FileContext strip them, and
    ''' FindReferences writes them back into the cache line at index 1.
    ''' </summary>
    Public Const SYM_IN_THIS As String = "•"
    Public Const SYM_CONTEXT As String = "§"

    ''' <summary>
    ''' Cache line tags. " * " separates size and path in a file's key line, so meeting it ends the
    ''' previous block. "  PN " and "  DE " must start their lines at index 0 to be recognised.
    ''' </summary>
    Public Const S1_AST_S1 As String = " * "
    Public Const S2_PNUM_S1 As String = "  PN "
    Public Const S2_DESI_S1 As String = "  DE "
    Public Const S1_PROC_S1 As String = " % "
    Public Const COLON As String = ":"
    Public Const COMMA As String = ","

    Private Const ASTER As String = "*"
    Private Const TILDE As String = "~"
    Private Const DOLLAR As String = "$"
    Private Const TILDE_DOLLAR As String = "~$"
    ''' <summary>
    ''' Placeholders written when a file's length or write time can't be read. A part number equal
    ''' to QQQQQQ puts the file into the no-access list in FindReferences.
    ''' </summary>
    Private Const QQQQQQ As String = "??????"
    Private Const DATE_TIME_QUESTIONS As String = "??.??.???? ??:??:??"

    Public Const OBJ_HIDDEN As String = "~$*.??~"
    Public Const OBJ_BACKUP As String = "*.bak"

    Public Const SEARCH_EMPTY_DIRS_PPP As String = "Поиск пустых папок ..."
    Public Const SEARCH_HIDDEN_PPP As String = "Поиск файлов ~$*.??~ ..."
    Public Const SEARCH_BACKUP_PPP As String = "Поиск файлов *.bak ..."
    Public Const FOUND_EMPTY_DIRS As String = "Найдено пустых папок — "
    Public Const NOT_FOUND_EMPTY_DIRS As String = "Пустые папки не найдены"
    Public Const NOT_FOUND_HIDDEN As String = "Файлы ~$*.??~ не найднены"
    Public Const NOT_FOUND_BACKUP As String = "файлы *.bak не найднены"
    Public Const EMPTY_DIRS_DELETE_QUESTION As String = "Вы действительно хотите удалить" & vbNewLine & "все пустые папки?"
    Public Const DELETED_EMPTY_DIRS As String = "Удалено пустых папок — "
    Public Const DELETED_HIDDEN As String = "Удалено файлов ~$*.??~ — "
    Public Const DELETED_BACKUP As String = "Удалено файлов *.bak — "
    Public Const DELETE_FOLDS_3P As String = "Удаление папок ..."
    Public Const DELETE_FILES_3P As String = "Удаление файлов ..."

    Private Const NOT_FOUNDED_CONTINUE_1 As String = "не найден." & vbNewLine & vbNewLine & "Продолжить?"
    Private Const NOT_DELETED_CONTINUE_1 As String = "не удален." & vbNewLine & vbNewLine & "Продолжить?"
    Private Const NOT_FOUNDED_CONTINUE_2 As String = "не найдена." & vbNewLine & vbNewLine & "Продолжить?"
    Private Const NOT_DELETED_CONTINUE_2 As String = "не удалена." & vbNewLine & vbNewLine & "Продолжить?"

    Public Const TYPE_A3D As String = "a3d"
    Public Const TYPE_T3D As String = "t3d"
    Public Const TYPE_M3D As String = "m3d"
    Public Const TYPE_CDW As String = "cdw"
    Public Const TYPE_FRW As String = "frw"
    Public Const TYPE_SPW As String = "spw"
    Public Const TYPE_KDW As String = "kdw"
    Public Const TYPE_A3T As String = "a3t"
    Public Const TYPE_T3T As String = "t3t"
    Public Const TYPE_M3t As String = "m3t"
    Public Const TYPE_CDt As String = "cdy"
    Public Const TYPE_FRT As String = "frt"
    Public Const TYPE_SPT As String = "spt"
    Public Const TYPE_KDt As String = "kdt"
    Public Const TYPE_NOKO As String = "noko"
    Public Const TYPE_STP As String = "stp"
    Public Const TYPE_STEP As String = "step"
    Public Const TYPE_TXT As String = "TXT"

    ''' <summary>
    ''' Like patterns that match an extension in either letter case, one bracket per character. The
    ''' MASK_ variants prefixed with "*." match a whole file name.
    ''' </summary>
    Public Const MASK_EXT_A3D As String = "[aA]3[dD]"
    Public Const MASK_EXT_T3D As String = "[tT]3[dD]"
    Public Const MASK_EXT_M3D As String = "[mM]3[dD]"
    Public Const MASK_EXT_CDW As String = "[cC][dD][wW]"
    Public Const MASK_EXT_A3T As String = "[aA]3[tT]"
    Public Const MASK_EXT_T3T As String = "[tT]3[tT]"
    Public Const MASK_EXT_M3T As String = "[mM]3[tT]"
    Public Const MASK_EXT_CDT As String = "[cC][dD][tT]"
    Public Const MASK_EXT_FRW As String = "[fF][rR][wW]"
    Public Const MASK_EXT_STP As String = "[sS][tT][pP]"
    Public Const MASK_EXT_STEP As String = "[sS][tT][eE][pP]"

    Public Const MASK_A3D As String = "*.[aA]3[dD]"
    Public Const MASK_T3D As String = "*.[tT]3[dD]"
    Public Const MASK_M3D As String = "*.[mM]3[dD]"
    Public Const MASK_CDW As String = "*.[cC][dD][wW]"
    Public Const MASK_A3T As String = "*.[aA]3[tT]"
    Public Const MASK_T3T As String = "*.[tT]3[tT]"
    Public Const MASK_M3T As String = "*.[mM]3[tT]"
    Public Const MASK_CDT As String = "*.[cC][dD][tT]"
    Public Const MASK_FRW As String = "*.[fF][rR][wW]"
    Public Const MASK_STP As String = "*.[sS][tT][pP]"
    Public Const MASK_STEP As String = "*.[sS][tT][eE][pP]"

    ''' <summary>
    ''' Each bracket is tested independently, so the pattern accepts every combination of one letter
    ''' from each set. For example, .a3d, .m3d, .t3d, .cdw and .frw all pass.
    ''' </summary>
    Public Const MASK_MODEL_GRAPHIC_EXT As String = ".[aAcCfFmMtT][3dDrR][dDwW]"
    Public Const MASK_FILE_MODEL As String = "*.[aAmMtT]3[dD]"
    Public Const MASK_PATH_ALL As String = "*"
    Public Const MASK_PATH_HIDDEN As String = "[aA-zZ]:*\~$*.[aAcCmM][3dD]~"
    Public Const MASK_PATH_BACKUP As String = "[aA-zZ]:*\*.[bB][aA][kK]"
    Public Const DOT_ZIP As String = ".ZIP"
    Public Const PATTERN_EMPTY As String = "*"
    Public Const PATTERN_HIDDEN As String = "~$*.??~"
    Public Const PATTERN_BACKUP As String = "*.bak"
    Public Const MASK_FFN_MODEL_GRAPHIC As String = "*.[aAcCfFmMtT][3dDrR][dDwW]"
    Public Const MASK_AT3D_M3D As String = "*.[aAmMtT]3[dD]"
    Public Const MASK_T3D_A3D_M3D_CDW_FRW As String = "*.[aAcCfFmMtT][3dDrR][dDwW]"
    Public Const MASK_T3D_A3D_M3D As String = "*.[aAmMtT]3[dD]"
    Public Const MASK_FFN_KO As String = "[aA-zZ]:\*?*.[aAcCfFmMtT][3dDrR][dDwW]"
    Public Const MASK_LYT_LTS_LCS_LHS As String = "*.[lL][cChHtTyY][tTsS]"
    Public Const MASK_FFN_LIBR As String = "[aA-zZ]:\*?*.[lL][cChHtTyY][tTsS]"
    Public Const MASK_FFN_MODEL As String = "[aA-zZ]:\*?*.[aAmMtT]3[dD]"
    Public Const MASK_ALL_FOLDS As String = "*.*"
    Public Const MASK_ALL_FILES As String = "*.*"
    ''' <summary>
    ''' Used by EntryNameIsValid. Inside brackets, * and ? are literal, so this matches any name
    ''' that contains one of / \ : * ? " &lt; &gt; | anywhere.
    ''' </summary>
    Public Const MASK_NO_PATH As String = "*[/\:*?""<>|]*"
    ''' <summary>
    ''' Names that begin with a space, end with a space, or end with a dot.
    ''' </summary>
    Public Const MASK_BEGIN_SPACE As String = " *"
    Public Const MASK_END_SPACE As String = "* "
    Public Const MASK_LAST_DOT As String = "*."
    Public Const MASK_FILES_KO As String = "*.[acmt][d3][dw]"

    ''' <summary>
    ''' MASK_LOG finds every per-user log and the opened-files log, which live in the same folder.
    ''' </summary>
    Private Const TYPE_LOG As String = "log"
    Private Const DOT_LOG As String = ".log"
    Private Const MASK_LOG As String = "*.log"

    Public Const IGNORE_CASE As StringComparison = StringComparison.CurrentCultureIgnoreCase

    '*************************************************************************************************
    Public REF_PATH_ALL As Integer = 0
    Public REF_PATH_TOP As Integer = 2

    Public gbRequestToDelete As Boolean = True
    ''' <summary>
    ''' When True, FileDelete and DirectoryDelete send items to the Recycle Bin through
    ''' My.Computer.FileSystem instead of removing them at once.
    ''' </summary>
    Public gbSendToRecycleBin As Boolean = False

    '*************************************************************************************************
    Public gConRef(REF_MAX, ZERO) As String 'column, row
    Public gArrFilesListNew(2000000) As String

    ''' <summary>
    ''' Every list, cache and log read or write in this module uses this encoding, so a cache is
    ''' always read back with the same encoding it was written in.
    ''' </summary>
    Public goTextEncodDef As Encoding = Encoding.Default

    ''' <summary>
    ''' Folder of the shared list files and preferred parent of the FOLD_TELDENEX_CMD_3 folder. When
    ''' it is empty or missing, the cache and log helpers fall back to gsAppPath and then to the
    ''' temp folder.
    ''' </summary>
    Public gsPathDATA As String = ""

    ''' <summary>
    ''' Seconds since local midnight, from 0 to 86399. SearchTime subtracts two such values, so only
    ''' the time of day counts.
    ''' </summary>
    Private Function SecondsNow() As Integer
        Dim oNow As Date = Date.Now
        Return oNow.Hour * 3600 + oNow.Minute * 60 + oNow.Second
    End Function

    ''' <summary>
    ''' Fills arrObNa, arrCons and arrRefs for the files in arrKoFiles, which must not be Nothing.
    ''' arrObNa is indexed like arrKoFiles. arrCons and arrRefs are packed from index 0 and, after a
    ''' full run, trimmed and sorted. Progress goes to the four list-view items and the main form
    ''' title. Cached files whose part number is QQQQQQ go to sbNoAccessFiles, and a summary goes to
    ''' sSearchResult. When bFindRefsKO is True, the previous cache is ignored and every file is
    ''' scanned.
    ''' </summary>
    Public Sub FindReferences(ByRef arrKoFiles() As String,
                              ByRef arrObNa() As String,
                              ByRef arrCons() As String,
                              ByRef arrRefs() As String,
                              oUsingItem As ListViewItem,
                              oUsingItemSearchTime As ListViewItem,
                              oRefsItem As ListViewItem,
                              oRefsItemSearchTime As ListViewItem,
                              sbNoAccessFiles As System.Text.StringBuilder,
                              ByRef sSearchResult As String,
                              Optional bFindRefsKO As Boolean = False)
        Dim arrFilesListLast() As String = Nothing
        Dim arrRefsOfCont() As String = Nothing

        Dim bFilesListLastExists As Boolean = False
        Dim iA3D As Integer = 0
        Dim iM3D As Integer = 0
        Dim iCDW As Integer = 0

        Dim sbOb As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim sbDesi As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim sDesigner As String = ""
        Dim sObNa As String = ""
        Dim sTime As String = ""
        Dim sRef As String = ""

        ' Format receives the pattern as its expression, so the first progress text is "0.0 % ".
        ' The loop replaces it with real values.
        Dim sProgress As String = Format(FORMAT_0_0) & S1_PROC_S1

        ' Last used row of gConRef, shared by the cache path and the scan path; -1 means no row
        ' yet.
        Dim iConRef As Integer = -1
        Dim iCell As Integer
        Dim iObjNewCell As Integer = 0
        Dim iPercent As Integer = 0
        Dim iPercentPrev As Integer = 0
        Dim iCons As Integer = -1
        Dim iRef As Integer = -1

        Dim SecStart As Integer
        Dim bRefMiss As Boolean
        Dim sPercent As String
        Dim iKoFilesFound As Integer
        Dim sFullPathOpenedFilesLog As String

        '*************************************************************************************************
        Const sDECL As String = "FindReferences_"
        '*************************************************************************************************
        ReDim Preserve gConRef(REF_MAX, 1500000)

        SecStart = SecondsNow()

        ' The cache file name is shown while the previous cache loads.
        oUsingItem.Text = LOAD_S1 & ProjectsPathTXT()
        oRefsItem.Text = LOAD_S1 & ProjectsPathTXT()

        ' A stop requested at this point leaves every output as the caller passed it.
        If UserStop() Then Exit Sub

        ' A forced scan behaves exactly as if no previous cache existed.
        If bFindRefsKO Then
            arrFilesListLast = Nothing
        Else
            arrFilesListLast = FileReadProjectsPathTXT()
        End If

        ' From here on, a Nothing cache means every file is scanned. It can come from a missing
        ' file, a read error or a forced scan.
        bFilesListLastExists = Not arrFilesListLast Is Nothing

        With frmMain
            ' The image on item 1 of both list views shows whether the previous cache is in use.
            .lvCons.Items(1).ImageKey = IIf(bFilesListLastExists, "findwithlist", "findfilesKO")
            .lvRefs.Items(1).ImageKey = IIf(bFilesListLastExists, "findwithlist", "findfilesKO")
        End With

        iCell = 2

        gArrFilesListNew(ZERO) = "Fenbeza Коммандер 3  " & gsAppVer
        gArrFilesListNew(1) = USER_NAME
        gArrFilesListNew(2) = PROJECTS_PATH & gsProjectsPath
        gArrFilesListNew(3) = FOUND_FILES
        gArrFilesListNew(4) = FOUND_CONS
        gArrFilesListNew(5) = FOUND_REFS
        gArrFilesListNew(6) = BEGINIG_SEARCH & Date.Now.ToString
        gArrFilesListNew(7) = ENDING_SEARCH
        gArrFilesListNew(8) = SEARCH_TIME_S8
        iObjNewCell = 9

        oUsingItem.Text = SEARCH_CONTAINERS & sProgress
        oRefsItem.Text = SEARCH_REFERENCES & sProgress

        With frmMain
            .Text = sProgress & AppTitle()
            .lblProjectsPath.Text = "       " & gsProjectsPath
        End With

        ' This is an upper bound, not a count. An empty arrKoFiles gives -1, the arrays below
        ' become empty, and the loop body never runs.
        iKoFilesFound = arrKoFiles.GetUpperBound(0)

        ' ReDim without Preserve replaces whatever the caller passed. Each array gets one slot per
        ' file, and RefToArray doubles arrRefs when distinct references outnumber the files.
        ReDim arrObNa(iKoFilesFound)
        ReDim arrCons(iKoFilesFound)
        ReDim arrRefs(iKoFilesFound)

        ' Cleared for this run; only the cache path appends to it.
        sbNoAccessFiles.Length = 0

        ' The opened-files log is deleted so that, when gbWriteOpenFileNames is set, it lists only
        ' the files scanned in this search.
        sFullPathOpenedFilesLog = FullPathOpenedFilesLog()

        If FileExists(sFullPathOpenedFilesLog) Then
            FileDelete(sFullPathOpenedFilesLog)
        End If

        Try

            For iKoFile As Integer = ZERO To iKoFilesFound

                ' Counts by extension for the summary; the first matching Case wins. Files that
                ' match none of these masks, such as frw, are still processed but not counted.
                Select Case True
                    Case arrKoFiles(iKoFile) Like MASK_A3D, arrKoFiles(iKoFile) Like MASK_A3T
                        iA3D += 1
                    Case arrKoFiles(iKoFile) Like MASK_T3D, arrKoFiles(iKoFile) Like MASK_T3T
                        iA3D += 1
                    Case arrKoFiles(iKoFile) Like MASK_M3D, arrKoFiles(iKoFile) Like MASK_M3T
                        iM3D += 1
                    Case arrKoFiles(iKoFile) Like MASK_CDW, arrKoFiles(iKoFile) Like MASK_CDT
                        iCDW += 1
                End Select

                ' The file's key line is written before the rest of its block. On a cache hit,
                ' this same text is the line found in the previous cache.
                iObjNewCell = FilesListNewNextIndex(iObjNewCell)
                Dim sPathVer As String = ""
                gArrFilesListNew(iObjNewCell) = DateSizePath(arrKoFiles(iKoFile), sPathVer)

                ' Progress in tenths of a percent. For example, index 250 with an upper bound of
                ' 999 gives CInt(250000 / 999) = 250, shown as 25.0 with the current culture's
                ' decimal separator. Math.Max prevents a division by zero for a single file.
                iPercent = CInt(iKoFile * 1000 / Math.Max(iKoFilesFound, 1))
                sPercent = Format((iPercent / 10), FORMAT_0_0) & S1_PROC_S1
                Dim sPercentNew As String = SEARCH_CONTAINERS & sPercent

                ' The labels are set only when the text changes, so the controls are not redrawn
                ' for every file.
                If Not (oUsingItem.Text.Equals(sPercentNew)) Then
                    oUsingItem.Text = SEARCH_CONTAINERS & sPercent
                    oRefsItem.Text = SEARCH_REFERENCES & sPercent
                    frmMain.Text = sPercent & AppTitle()
                End If

                ' sTime keeps its last value for the summary built after the loop.
                sTime = SearchTime(SecStart)
                Dim sTimeNew As String = SEARCH_TIME_PPP & sTime
                If Not (oUsingItemSearchTime.Text.Equals(sTimeNew)) Then
                    oUsingItemSearchTime.Text = sTimeNew
                    oRefsItemSearchTime.Text = sTimeNew
                End If

                iPercentPrev = iPercent

                ' Stopping here leaves the Sub before the arrays are trimmed and sorted and before
                ' the cache is written. arrCons and arrRefs keep their full size with Nothing
                ' tails, and sSearchResult is left unchanged. gArrFilesListNew ends at its last
                ' line written, so a block is read to its end as after a whole search.
                If UserStop() Then ReDim Preserve gArrFilesListNew(iObjNewCell) : Exit Sub
                '********************************************************************************************* Контейнеры ***************
                sbOb.Remove(0, sbOb.Length)
                ' The builders are emptied for each file, so a block without a PN line gives an
                ' empty string in arrObNa instead of the previous file's value.
                sbDesi.Remove(0, sbDesi.Length)

                ' Cache path. The previous cache is searched for exactly this key, which includes
                ' write time and size, so a file changed since the last search is not found and is
                ' scanned again.
                If bFilesListLastExists Then
                    Dim iKoFilePosition As Integer = Array.IndexOf(arrFilesListLast, gArrFilesListNew(iObjNewCell))

                    If iKoFilePosition > -1 Then
                        Dim bListRefMiss As Boolean = False

                        ' Copies the lines after the key up to the next key line. PN and DE lines
                        ' are remembered; every other non-empty line is a reference and becomes a
                        ' gConRef row.
                        For iKoFilePos As Integer = iKoFilePosition + 1 To arrFilesListLast.GetUpperBound(0)

                            If arrFilesListLast(iKoFilePos).IndexOf(S1_AST_S1) > ZERO Then
                                Exit For
                            End If
                            ' The lines of a deleted file are left empty (UpdateArrayFilesListNew); they are dropped.
                            If arrFilesListLast(iKoFilePos).Length = 0 Then Continue For

                            If arrFilesListLast(iKoFilePos).IndexOf(S2_PNUM_S1) = ZERO Then
                                sbOb.Remove(ZERO, sbOb.Length)
                                sbOb.Append(arrFilesListLast(iKoFilePos).Substring((S2_PNUM_S1.Length())))
                            Else
                                If arrFilesListLast(iKoFilePos).IndexOf(S2_DESI_S1) = ZERO Then
                                    sbDesi.Remove(ZERO, sbDesi.Length)
                                    sbDesi.Append(arrFilesListLast(iKoFilePos).Substring((S2_DESI_S1.Length())))
                                Else
                                    iConRef += 1
                                    gConRef(REF_CONT_PATH, iConRef) = arrKoFiles(iKoFile)
                                    ' The markers count only at index 1, where the scan path
                                    ' writes " •" or " §". Substring(POS_REFER_FFN) then drops the
                                    ' two prefix characters to leave the path.
                                    Dim iInThisPosit As Integer = arrFilesListLast(iKoFilePos).IndexOf("•")
                                    Dim iContextPosit As Integer = arrFilesListLast(iKoFilePos).IndexOf("§")

                                    Dim bInThis As Boolean = iInThisPosit.Equals(POS_SYM_IN_THIS)
                                    Dim bContext As Boolean = iContextPosit.Equals(POS_SYM_CONTEXT)
                                    bRefMiss = False

                                    ' The missing flag is computed again rather than copied, so a
                                    ' referenced file deleted since the last search is flagged.
                                    sRef = arrFilesListLast(iKoFilePos).Substring(POS_REFER_FFN)
                                    bRefMiss = FileMissing(sRef)

                                    gConRef(REF_PATH, iConRef) = sRef
                                    gConRef(REF_CONT_IN_THIS, iConRef) = IIf(bInThis, IN_THIS, "")
                                    gConRef(REF_IN_THIS, iConRef) = IIf(bInThis, IN_THIS, "")
                                    gConRef(REF_CONTEXT, iConRef) = IIf(bContext, CONTEXT, "")
                                    gConRef(REF_MISS, iConRef) = IIf(bRefMiss, MISS, "")

                                    ' Any reference line makes this file a container, just as a
                                    ' non-Nothing reference array does on the scan path.
                                    If Not bListRefMiss Then
                                        bListRefMiss = True
                                    End If

                                    ' RefToArray adds the path to arrRefs only the first time it
                                    ' is seen.
                                    RefToArray(arrRefs, gConRef(REF_PATH, iConRef), iRef)
                                End If
                            End If

                            ' Every kept line, PN and DE included, is copied unchanged into the
                            ' new cache, so the block carries over to the next search.
                            iObjNewCell = FilesListNewNextIndex(iObjNewCell)
                            gArrFilesListNew(iObjNewCell) = arrFilesListLast(iKoFilePos)
                        Next iKoFilePos

                        ' Holds the last PN value of the block, or an empty string when the block
                        ' has none.
                        arrObNa(iKoFile) = sbOb.ToString

                        If arrObNa(iKoFile).Equals(QQQQQQ) Then
                            ' AppendLine comes first, so each name follows a line break and the
                            ' text starts with one.
                            sbNoAccessFiles.AppendLine.Append(RelativePath(arrKoFiles(iKoFile)))
                        End If

                        If bListRefMiss Then
                            iCons += 1
                            arrCons(iCons) = arrKoFiles(iKoFile)
                        End If

                        ' Skips the scan below, because the block was already rebuilt from the
                        ' cache.
                        Continue For
                    End If
                End If

                ' sPathVer holds the write time up to its last space, as DateSizePath sets it. The
                ' second argument is the extension after the last dot.
                MainStatus(RelativePath(arrKoFiles(iKoFile)) & "   " & sPathVer,
                           arrKoFiles(iKoFile).Substring(arrKoFiles(iKoFile).LastIndexOf(".") + 1))

                ' The relative path is added to the log that was cleared at the start of this
                ' search.
                If gbWriteOpenFileNames Then FoundFilesAppend(sFullPathOpenedFilesLog, RelativePath(arrKoFiles(iKoFile)))

                If Not UserStop() Then

                    ' Scan path. ReferencesFromContainer returns this file's raw references; sObNa
                    ' and sDesigner hold what the PN and DE lines below store.
                    arrRefsOfCont = ReferencesFromContainer(arrKoFiles(iKoFile), sObNa, sDesigner)

                    arrObNa(iKoFile) = sObNa

                    iObjNewCell = FilesListNewNextIndex(iObjNewCell)
                    ' The "  PN " line holds sObNa and the "  DE " line holds
                    ' sDesigner. Reading from the cache puts the PN text into arrObNa, which
                    ' matches what a fresh scan stores at the line above.
                    gArrFilesListNew(iObjNewCell) = S2_PNUM_S1 & sObNa

                    sbDesi.Remove(0, sbDesi.Length)
                    iObjNewCell = FilesListNewNextIndex(iObjNewCell)
                    gArrFilesListNew(iObjNewCell) = S2_DESI_S1 & sDesigner

                    ' The file counts as a container whenever an array comes back, even if every
                    ' entry is later skipped.
                    If Not arrRefsOfCont Is Nothing Then
                        iCons += 1
                        arrCons(iCons) = arrKoFiles(iKoFile)

                        Dim iRefsMax As Integer = arrRefsOfCont.GetUpperBound(0)

                        For iRefOfCont As Integer = 0 To iRefsMax

                            If arrRefsOfCont(iRefOfCont) Is Nothing Then
                                Continue For
                            End If

                            sRef = arrRefsOfCont(iRefOfCont)
                            ' FileInThis and FileContext take sRef by reference and strip a
                            ' leading marker. They must run before FileMissing and the drive test,
                            ' which then see the bare path. FileContext checks the string after
                            ' FileInThis may already have shortened it.
                            Dim bRefInThis As Boolean = FileInThis(sRef)
                            Dim bRefContext As Boolean = FileContext(sRef)
                            Dim bRefMissing As Boolean = FileMissing(sRef)

                            ' References that don't start with a drive letter, colon and backslash
                            ' are left out of gConRef, the cache and arrRefs, even though their
                            ' flags were already computed.
                            If Not FullPathLike(sRef, "[A-Z]:\*") Then Continue For

                            ' Exit For leaves only the reference loop; the stop check after
                            ' MainStatus below then leaves the Sub.
                            If UserStop() Then
                                Exit For
                            End If

                            ' One gConRef row per kept reference, in the column order of the REF_
                            ' constants.
                            iConRef += 1
                            gConRef(REF_CONT_PATH, iConRef) = arrKoFiles(iKoFile)
                            gConRef(REF_PATH, iConRef) = sRef
                            gConRef(REF_CONT_IN_THIS, iConRef) = IIf(bRefInThis, IN_THIS, "")
                            gConRef(REF_IN_THIS, iConRef) = IIf(bRefInThis, IN_THIS, "")
                            gConRef(REF_CONTEXT, iConRef) = IIf(bRefContext, CONTEXT, "")
                            gConRef(REF_MISS, iConRef) = IIf(bRefMissing, MISS, "")

                            iObjNewCell = FilesListNewNextIndex(iObjNewCell)
                            ' In-this wins over context when both markers were found, since only
                            ' one symbol fits at index 1.
                            Select Case True
                                Case bRefInThis
                                    gArrFilesListNew(iObjNewCell) = " •" & sRef
                                Case bRefContext
                                    gArrFilesListNew(iObjNewCell) = " §" & sRef
                                Case Else
                                    gArrFilesListNew(iObjNewCell) = "  " & sRef
                            End Select
                            RefToArray(arrRefs, gConRef(REF_PATH, iConRef), iRef)

                        Next iRefOfCont
                    End If
                End If

                ' Clears the status line that showed the current file.
                MainStatus("", "")

                If UserStop() Then ReDim Preserve gArrFilesListNew(iObjNewCell) : Exit Sub
            Next iKoFile

            ' Only a complete run trims and sorts. Both sorts ignore case by the current culture,
            ' so arrCons is no longer in arrKoFiles order.
            If iCons > -1 Then
                ReDim Preserve arrCons(iCons)
                Array.Sort(arrCons, StringComparer.CurrentCultureIgnoreCase)
            End If

            If iRef > -1 Then
                ReDim Preserve arrRefs(iRef)
                Array.Sort(arrRefs, StringComparer.CurrentCultureIgnoreCase)
            End If

            gArrFilesListNew(3) = FOUND_FILES & (iKoFilesFound + 1).ToString
            gArrFilesListNew(4) = FOUND_CONS & (iCons + 1)
            gArrFilesListNew(5) = FOUND_REFS & (iRef + 1)

            With frmMain
                .Text = AppTitle()
                .lblProjectsPath.Text = "       " & gsProjectsPath
            End With

            ' Trims gConRef to rows 0 through iConRef. A failure is reported, and the rows then
            ' keep their full size.
            Try
                ReDim Preserve gConRef(REF_MAX, iConRef)
            Catch ex As Exception
                MsgExce(sDECL + "1", ex)
            End Try

            ' The cache is cut to its last written line, stamped with end time, duration and user,
            ' and only then written. So a run stopped early never replaces the previous cache
            ' file.
            Try
                ReDim Preserve gArrFilesListNew(iObjNewCell)
                gArrFilesListNew(7) = ENDING_SEARCH & Date.Now.ToString
                gArrFilesListNew(8) = SEARCH_TIME_S8 & SearchTime(SecStart)
                gArrFilesListNew(1) = USER_NAME & Environment.UserName
                FileWriteProjectsPathTXT()
            Catch ex As Exception
                MsgExce(sDECL + "2", ex)
            End Try

        Catch ex As Exception
            MsgExce(sDECL + "0", ex)
        End Try

        ' sTime is empty only when the loop never ran, so an empty list still reports a time.
        If sTime.Length = ZERO Then sTime = "1 c"
        ' Built even after an exception was caught above; the per-type counts come from the
        ' extension tally in the loop.
        sSearchResult = "Время поиска ссылок — " & sTime &
            ".  Просмотрено файлов — " & (iKoFilesFound + 1) & ":  сборок—" & iA3D &
            ",  деталей—" & iM3D & ",  чертежей—" & iCDW & "."

    End Sub 'FindReferences

    Private Function FileKoMissing(ByVal arrKoFiles() As String, ByVal ffn As String) As Boolean
        Dim bFileKoMissing As Boolean

        Try
            bFileKoMissing = (Array.BinarySearch(arrKoFiles, ffn,
                                                 System.Collections.CaseInsensitiveComparer.Default) < ZERO)
        Catch ex As Exception
            bFileKoMissing = True
        End Try

        Return bFileKoMissing
    End Function

    ''' <summary>
    ''' Reports whether the reference starts with "•" and, if so, removes that one character from
    ''' the caller's string. An empty string gives False. The argument must not be Nothing.
    ''' </summary>
    Private Function FileInThis(ByRef ffnRef As String) As Boolean
        If ffnRef.Length = ZERO Then Return False

        Dim bInTh As Boolean = (ffnRef.IndexOf("•") = ZERO)

        If bInTh Then
            ffnRef = ffnRef.Substring(1)
        End If

        Return bInTh
    End Function

    ''' <summary>
    ''' Same as FileInThis, but for "§".
    ''' </summary>
    Private Function FileContext(ByRef ffnRef As String) As Boolean
        If ffnRef.Length = ZERO Then Return False

        Dim bContext As Boolean = (ffnRef.IndexOf("§") = ZERO)

        If bContext Then
            ffnRef = ffnRef.Substring(1)
        End If

        Return bContext
    End Function

    ''' <summary>
    ''' Nothing and an empty string both count as empty; a string of spaces does not.
    ''' </summary>
    Public Function StringIsNotEmpty(sString As String) As Boolean
        If sString Is Nothing Then Return False
        If sString.Length = ZERO Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Returns the next index of gArrFilesListNew, growing the array first when that index is past
    ''' the end. Growth doubles the size: an upper bound of 2,000,000 becomes 4,000,001, so the list
    ''' is copied only a few times however many lines a search writes.
    ''' </summary>
    Private Function FilesListNewNextIndex(ByVal j As Integer) As Integer
        j += 1

        If j > gArrFilesListNew.GetUpperBound(ZERO) Then
            ReDim Preserve gArrFilesListNew(gArrFilesListNew.GetUpperBound(ZERO) * 2 + 1)
        End If

        Return j
    End Function

    ''' <summary>
    ''' Appends ffnCon unless an exactly equal, case-sensitive entry is already present. arrCons
    ''' must not be Nothing, and the array grows by one slot per added path, without sorting.
    ''' </summary>
    Public Sub ConToArray(ByRef arrCons() As String, ByVal ffnCon As String)
        If Array.IndexOf(arrCons, ffnCon) = -1 Then
            Dim iCon As Integer = arrCons.GetUpperBound(ZERO)
            iCon += 1
            ReDim Preserve arrCons(iCon)
            arrCons(iCon) = ffnCon 'Нужно добавить сортировку
        End If
    End Sub

    ''' <summary>
    ''' Adds ffnRef after the last used slot iRef unless it is already present. Array.IndexOf
    ''' compares exactly, so two paths that differ only in letter case are both kept. The search
    ''' also covers the Nothing tail, which never equals a real path.
    ''' </summary>
    Private Sub RefToArray(ByRef arrRefs() As String, ByVal ffnRef As String, ByRef iRef As Integer)
        If Array.IndexOf(arrRefs, ffnRef) < ZERO Then
            iRef += 1
            If iRef > arrRefs.GetUpperBound(ZERO) Then
                ' Same doubling as FilesListNewNextIndex. An upper bound of 0 becomes 1, then 3,
                ' then 7. Slots after iRef stay Nothing until FindReferences trims the array.
                ReDim Preserve arrRefs(arrRefs.GetUpperBound(ZERO) * 2 + 1)
            End If

            arrRefs(iRef) = ffnRef 'Нужно добавить сортировку
        End If

    End Sub

    ''' <summary>
    ''' Sets the write time to now. Any failure, such as a missing or locked file, gives False
    ''' without a message.
    ''' </summary>
    Public Function FileSetLastWriteTime(ffn As String) As Boolean
        Try
            File.SetLastWriteTime(ffn, Date.Now)
            Return True
        Catch ex As Exception
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Finds the block of ffn in gArrFilesListNew by the same date-size-path key that
    ''' FindReferences writes. The answer is empty when the file changed after the list was built or
    ''' when the list has no block for it. Only names matching MASK_AT3D_M3D are looked up.
    ''' </summary>
    Public Function GetPartNumberFromFilesList(ffn As String) As String
        If Not ffn Like MASK_AT3D_M3D Then Return ""

        Dim sFFN As String = ffn
        Dim iIndexOf As Integer

        Dim sDate As String = ""
        Dim oKey As Object = DateSizePath(sFFN, sDate)

        iIndexOf = Array.IndexOf(gArrFilesListNew, oKey)

        If iIndexOf > -1 Then
            ' The next key line ends the block without a PN line.
            For iLine = iIndexOf + 1 To gArrFilesListNew.GetUpperBound(ZERO)
                If gArrFilesListNew(iLine).IndexOf(S1_AST_S1) > -1 Then
                    Exit For
                End If

                ' Reads the "  PN " line, which FindReferences fills with sObNa.
                If gArrFilesListNew(iLine).IndexOf(S2_PNUM_S1) = ZERO Then
                    Dim sPartNumber As String = gArrFilesListNew(iLine).Substring(S2_PNUM_S1.Length)
                    ' Doubled apostrophes are collapsed until none remain, then every apostrophe
                    ' becomes a double quote. For example, 10''''x becomes 10''x, then 10'x, and
                    ' is returned as 10"x.
                    Do While sPartNumber.IndexOf("''") >= 0
                        sPartNumber = sPartNumber.Replace("''", "'")
                    Loop

                    sPartNumber = sPartNumber.Replace("'", """")
                    Return sPartNumber
                End If
            Next iLine
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Same lookup as GetPartNumberFromFilesList, returning the text of the first "  DE " line of
    ''' the block. The path is tested with FullPathLike and MASK_FFN_KO instead of a Like on the
    ''' name.
    ''' </summary>
    Public Function GetDesignerFromFilesList(ffn As String) As String
        If Not FullPathLike(ffn, MASK_FFN_KO) Then Return ""

        Dim sFFN As String = ffn
        Dim iIndexOf As Integer

        Dim sDate As String = ""
        Dim oKey As Object = DateSizePath(sFFN, sDate)

        iIndexOf = Array.IndexOf(gArrFilesListNew, oKey)

        If iIndexOf > -1 Then
            For iLine = iIndexOf + 1 To gArrFilesListNew.GetUpperBound(ZERO)
                If gArrFilesListNew(iLine).IndexOf(S1_AST_S1) > -1 Then
                    Exit For
                End If

                If gArrFilesListNew(iLine).IndexOf(S2_DESI_S1) = ZERO Then
                    Return gArrFilesListNew(iLine).Substring(S2_DESI_S1.Length)
                End If
            Next iLine
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Finds folders with no files and no subfolders among those returned by GetArrayDirs, shows
    ''' the count and a preview, asks once, then deletes them one at a time. Emptiness is tested
    ''' again at delete time, so a folder emptied by an earlier deletion in the same pass is also
    ''' removed if it comes later in the list, although it was not in the count.
    ''' </summary>
    Public Sub DeleteEmptyDirs(ByVal sSearchStatus As String,
                               ByVal sSearchPattern As String,
                               ByVal sMaskPath As String,
                               ByVal sMessFound As String,
                               ByVal sMessNotFound As String,
                               ByVal sMessDeleted As String,
                               ByVal sQuesDelete As String)

        Dim arrDir() As String
        Dim iCountDirsFound As Integer = 0
        Dim iEmtDirsFound As Integer

        ' Refresh paints the wait cursor before the slow listing starts.
        frmMain.Cursor = Cursors.WaitCursor
        frmMain.Refresh()

        MainStatus(sSearchStatus, "")

        arrDir = GetArrayDirs(sSearchStatus, sSearchPattern, sMaskPath, sMessNotFound, iCountDirsFound)

        ' Zero covers no list, an empty scan, a failed scan and a stop. Except after a stop,
        ' GetArrayDirs has already shown the not-found message.
        If iCountDirsFound <> ZERO Then

            With New System.Text.StringBuilder

                iEmtDirsFound = ZERO

                ' The first pass only counts and builds the preview; nothing is deleted before the
                ' question is answered.
                For Each sObjectForDelete As String In arrDir
                    If DirectoryExists(sObjectForDelete) Then
                        If DirectoryIsEmpty(sObjectForDelete) Then
                            iEmtDirsFound += 1

                            ' The preview lists the first 25 names, and "..." follows the 25th.
                            If iEmtDirsFound < 25 Then
                                .Append(RelativePath(sObjectForDelete)).Append(vbNewLine)
                            ElseIf iEmtDirsFound = 25 Then
                                .Append(RelativePath(sObjectForDelete)).Append(vbNewLine).Append("...")
                            End If

                        End If
                    End If
                Next sObjectForDelete

                If iEmtDirsFound = ZERO Then
                    MsgExcl(sMessNotFound, MessageBoxButtons.OK)
                Else
                    Dim sMessQues As String

                    sMessQues = sMessFound & iEmtDirsFound.ToString & vbNewLine & vbNewLine &
                           sQuesDelete & .ToString

                    Dim dlgResult As DialogResult = MsgQues(sMessQues, MessageBoxButtons.YesNo)

                    ' Any answer other than No goes ahead.
                    If dlgResult <> DialogResult.No Then
                        Dim iDeletedCount As Integer
                        Dim sObjectForDelete, sMessF, sMessA As String

                        MainStatus(DELETE_FOLDS_3P, "")
                        iDeletedCount = ZERO

                        For Each sObjectForDelete In arrDir
                            If DirectoryExists(sObjectForDelete) Then
                                If DirectoryIsEmpty(sObjectForDelete) Then

                                    MainStatus("Удаление папки  " & sObjectForDelete, "")

                                    ' Called without recursion, so a folder that gained content
                                    ' since the test is not deleted; the user can then continue or
                                    ' stop.
                                    If DirectoryDelete(sObjectForDelete) Then
                                        iDeletedCount += 1
                                    Else
                                        sMessF = "Папка" & vbNewLine & sObjectForDelete & vbNewLine & "не удалена." &
                                            vbNewLine & vbNewLine & "Продолжить?"

                                        dlgResult = MsgExcl(sMessF, MessageBoxButtons.YesNo)

                                        If dlgResult = DialogResult.No Then
                                            Exit For
                                        End If
                                    End If

                                End If
                            End If
                        Next sObjectForDelete
                        MainStatus("", "")

                        ' The count reports folders actually removed, which can differ from the
                        ' number found.
                        sMessA = sMessDeleted & iDeletedCount.ToString
                        MsgInfo(sMessA, MessageBoxButtons.OK)
                    End If

                End If
            End With

        End If

        MainStatus("", "")
        frmMain.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Lists candidates through GetArrayFiles and asks once, showing the count and the preview it
    ''' returns. Then it deletes every candidate that matches sMaskPath and still exists, logging
    ''' each deletion through FileLogAppend. Returns the number of files deleted: 0 when nothing was
    ''' found or the user answered No.
    ''' </summary>
    Public Function DeleteBackupFiles(ByVal sSearchPath As String,
                                      ByVal sSearchStatus As String,
                                      ByVal sSearchPattern As String,
                                      ByVal sMaskPath As String,
                                      ByVal sMessFound As String,
                                      ByVal sMessNotFound As String,
                                      ByVal sMessDeleted As String,
                                      ByVal sQuesDelete As String) As Integer

        Dim arrFilesToDelete() As String
        Dim iFilesFound As Integer = 0
        Dim iFilesDelete As Integer
        Dim sFilesFound As String = ""

        frmMain.Cursor = Cursors.WaitCursor
        frmMain.Refresh()

        arrFilesToDelete = GetArrayFiles(sSearchPath, sSearchStatus, sSearchPattern, sMaskPath, sMessNotFound, iFilesFound, sFilesFound)

        If iFilesFound <> ZERO Then

            Dim sMessQues As String = sMessFound & iFilesFound.ToString & vbNewLine & vbNewLine &
                                   sQuesDelete & sFilesFound

            Dim dlgResult As DialogResult = MsgQues(sMessQues, MessageBoxButtons.YesNo)

            If dlgResult <> DialogResult.No Then

                MainStatus(DELETE_FILES_3P, "")
                iFilesDelete = ZERO

                For Each sObjectForDeleteFile As String In arrFilesToDelete
                    ' GetArrayFiles returns the unfiltered list, so the mask is applied again
                    ' here; paths that don't match are skipped without a message.
                    If Not FullPathLike(sObjectForDeleteFile, sMaskPath) Then

                    ElseIf Not FileExists(sObjectForDeleteFile) Then
                        Dim sMessF As String = "Файл" & vbNewLine & sObjectForDeleteFile & vbNewLine & "не найден." &
                                               vbNewLine & vbNewLine & "Продолжить?"
                        dlgResult = MsgExcl(sMessF, MessageBoxButtons.YesNo)

                        If dlgResult = DialogResult.No Then
                            Exit For
                        End If
                    Else
                        MainStatus("Удаление файла  " & sObjectForDeleteFile, "")

                        ' FileDelete is called without messages or its own question, since the
                        ' user has already agreed for the whole set.
                        If FileDelete(sObjectForDeleteFile) Then
                            iFilesDelete += 1
                            FileLogAppend("Удаление файла  " & sObjectForDeleteFile)
                        Else
                            Dim sMess As String = "Файл" & vbNewLine & sObjectForDeleteFile & vbNewLine & "не удален." &
                                                  vbNewLine & vbNewLine & "Продолжить?"

                            dlgResult = MsgExcl(sMess, MessageBoxButtons.YesNo)

                            If dlgResult = DialogResult.No Then Exit For
                        End If
                    End If
                Next sObjectForDeleteFile

                MainStatus("", "")

                MsgInfo(sMessDeleted & iFilesDelete.ToString, MessageBoxButtons.OK)
            End If
        End If

        MainStatus("", "")
        frmMain.Cursor = Cursors.Default
        Return iFilesDelete
    End Function

    ''' <summary>
    ''' Same flow as DeleteBackupFiles, plus a stop check before the listing and a question worded
    ''' from sSearchPattern. Returns the number of files removed.
    ''' </summary>
    Public Function DeleteFiles(ByVal sSearchPath As String,
                                ByVal sSearchStatus As String,
                                ByVal sSearchPattern As String,
                                ByVal sMaskPath As String,
                                ByVal sMessNotFound As String,
                                ByVal sMessDeleted As String,
                                ByVal sObjectForDelete As String) As Integer

        Dim arrFilesToDelete() As String
        Dim iFilesDelete As Integer
        Dim iFilesFound As Integer
        Dim sFilesFound As String

        frmMain.Cursor = Cursors.WaitCursor

        If UserStop() Then frmMain.Cursor = Cursors.Default : Return 0

        sFilesFound = ""
        iFilesDelete = ZERO
        iFilesFound = ZERO

        arrFilesToDelete = GetArrayFiles(sSearchPath, sSearchStatus, sSearchPattern, sMaskPath,
                                         sMessNotFound, iFilesFound, sFilesFound)

        If iFilesFound <> ZERO Then

            Dim sTypeFilesR As String = ""
            Dim sTypeFilesA As String = ""
            ' Only these two exact pattern strings get wording; any other pattern leaves both
            ' labels empty in the question.
            Select Case sSearchPattern
                Case "~$*.??~"
                    sTypeFilesR = "скрытх файлов"
                    sTypeFilesA = "скрытые файлы"
                Case "*.bak"
                    sTypeFilesR = "резервных копий"
                    sTypeFilesA = "резервные копии"
            End Select


            Dim sMessQues As String = "В папке" & vbNewLine & sSearchPath & vbNewLine &
                                      vbNewLine & "найдено " & sTypeFilesR & " " & iFilesFound.ToString &
                                      vbNewLine & vbNewLine & "Вы действительно хотите удалить" & vbNewLine &
                                      "все " & sTypeFilesA & "?" & vbNewLine & vbNewLine & sFilesFound

            Dim dlgResult As DialogResult = MsgExcl(sMessQues, MessageBoxButtons.YesNo)

            If dlgResult <> DialogResult.No Then

                MainStatus(DELETE_FILES_3P, "")

                For Each sObjectForDeleteFile As String In arrFilesToDelete
                    If Not FullPathLike(sObjectForDeleteFile, sMaskPath) Then
                        Continue For
                    End If

                    MainStatus(DELETE_FILES_3P & sObjectForDeleteFile, "")
                    If Not FileExists(sObjectForDeleteFile) Then
                        Dim sMessF As String = "В папке" & vbNewLine & sSearchPath & vbNewLine &
                                               vbNewLine & "Файл" & vbNewLine & sObjectForDeleteFile & vbNewLine & "не найден." &
                                               vbNewLine & vbNewLine & "Продолжить?"
                        dlgResult = MsgExcl(sMessF, MessageBoxButtons.YesNo)

                        If dlgResult = DialogResult.No Then
                            Exit For
                        End If
                    Else

                        If FileDelete(sObjectForDeleteFile) Then
                            iFilesDelete += 1
                            FileLogAppend("Удаление файла  " & sObjectForDeleteFile)
                        Else
                            Dim sMessF As String = "В папке" & vbNewLine & sSearchPath & vbNewLine &
                            vbNewLine & "Файл" & vbNewLine & sObjectForDeleteFile & vbNewLine & "не удален." &
                                   vbNewLine & vbNewLine & "Продолжить?"

                            dlgResult = MsgExcl(sMessF, MessageBoxButtons.YesNo)

                            If dlgResult = DialogResult.No Then
                                Exit For
                            End If
                        End If

                    End If
                Next sObjectForDeleteFile

                MainStatus("", "")

                MsgInfo(sMessDeleted & iFilesDelete.ToString, MessageBoxButtons.OK)
            End If
        End If

        frmMain.Cursor = Cursors.Default

        Return iFilesDelete
    End Function

    ''' <summary>
    ''' Takes the folder list from TeldenexDirsList when that file can be read; otherwise scans
    ''' gsProjectsPath recursively for sSearchPattern. iDirsCount is the array length, with every
    ''' line of the list file counted. A zero count shows sMessNotFound, except after a stop, which
    ''' returns Nothing at once.
    ''' </summary>
    Private Function GetArrayDirs(ByVal sSearchStatus As String,
                                  ByVal sSearchPattern As String,
                                  ByVal sMaskPath As String,
                                  ByVal sMessNotFound As String,
                                  ByRef iDirsCount As Integer) As String()
        iDirsCount = ZERO
        MainStatus(LOAD_DIRS_LIST, "")

        Dim arrDir() As String = Nothing

        Try
            arrDir = TeldenexDirsList()
        Catch ex As Exception
        End Try

        If arrDir Is Nothing Then
            MainStatus(sSearchStatus, "")

            If UserStop() Then
                Return Nothing
            End If

            arrDir = DirectoryGetDirs(gsProjectsPath & "\", sSearchPattern, SearchOption.AllDirectories)

            ' DirectoryGetDirs gives Nothing after showing its own error, which leaves the count
            ' at zero.
            If Not ArrayIsEmpty(arrDir) Then
                iDirsCount = arrDir.Length
            End If
        Else
            iDirsCount = arrDir.Length
        End If

        MainStatus("", "")

        If iDirsCount = ZERO Then
            MsgExcl(sMessNotFound, MessageBoxButtons.OK)
        End If

        Return arrDir
    End Function

    ''' <summary>
    ''' Reads candidate paths from TeldenexFilesList, and scans sSearchPath with sSearchPattern only
    ''' when that list is missing or empty. The returned array is not filtered: iFilesCount counts
    ''' the entries that match sMaskPath, and sFilesPaths previews them.
    ''' </summary>
    Private Function GetArrayFiles(ByVal sSearchPath As String,
                                   ByVal sSearchStatus As String,
                                   ByVal sSearchPattern As String,
                                   ByVal sMaskPath As String,
                                   ByVal sMessNotFound As String,
                                   ByRef iFilesCount As Integer,
                                   Optional ByRef sFilesPaths As String = "") As String()

        iFilesCount = ZERO
        MainStatus(LOAD_FILES_LIST, "")
        sFilesPaths = ""

        Dim arrFiles() As String = Nothing

        ' When the list file exists, its paths are used as they are, whatever sSearchPath is.
        arrFiles = TeldenexFilesList("")

        If ArrayIsEmpty(arrFiles) Then
            MainStatus(sSearchStatus, "")

            If UserStop() Then
                Return Nothing
            End If

            arrFiles = DirectoryGetFiles(sSearchPath & "\", sSearchPattern, SearchOption.AllDirectories)
        End If

        MainStatus("", "")

        ' No candidates at all: the message names the folder, Nothing is returned, and the count
        ' stays 0.
        If ArrayIsEmpty(arrFiles) Then
            sMessNotFound = "В папке" & vbNewLine & sSearchPath & vbNewLine & vbNewLine & sMessNotFound
            MsgExcl(sMessNotFound, MessageBoxButtons.OK)
            Return Nothing
        End If

        With New StringBuilder

            If Not (arrFiles Is Nothing) AndAlso arrFiles.Length > ZERO Then
                For Each sObjectForDeleteFile As String In arrFiles

                    If Not FullPathLike(sObjectForDeleteFile, sMaskPath) Then Continue For

                    ' Counting starts at 0, so the first 25 matching paths are listed plainly, the
                    ' 26th is followed by "...", and later ones are only counted.
                    If iFilesCount < 25 Then
                        .Append(RelativePath(sObjectForDeleteFile)).Append(vbNewLine)
                    ElseIf iFilesCount = 25 Then
                        .Append(RelativePath(sObjectForDeleteFile)).Append(vbNewLine).Append("...")
                    End If

                    iFilesCount += 1
                Next sObjectForDeleteFile
            End If

            sFilesPaths = .ToString
        End With

        ' Candidates exist but none matches sMaskPath. The message is shown without the folder
        ' line and the unfiltered array is still returned, so callers depend on the zero count.
        If iFilesCount = ZERO Then
            MsgExcl(sMessNotFound, MessageBoxButtons.OK)
        End If

        Return arrFiles
    End Function

    ''' <summary>
    ''' Builds the key line of a file block: the write-time text, a space, the length, " * " and the
    ''' full path. For example, a 2048-byte file gives its write time, then " 2048 * ", then its
    ''' path. sDate receives the write time up to its last space. Any change in time or size yields
    ''' a different key.
    ''' </summary>
    Public Function DateSizePath(ffn As String, Optional ByRef sDate As String = "") As String
        sDate = ""
        Dim sLastWriteTime As String = FileGetLastWriteTime(ffn)
        Dim sLen As String = GetFileLen(ffn)
        ' Relies on a space inside the time text; DATE_TIME_QUESTIONS, the fallback, contains one.
        sDate = sLastWriteTime.Substring(0, sLastWriteTime.LastIndexOf(" "))
        Return sLastWriteTime + " " + sLen + S1_AST_S1 + ffn
    End Function

    ''' <summary>
    ''' A length that can't be read, for example for a missing file, becomes QQQQQQ instead of an
    ''' exception.
    ''' </summary>
    Public Function GetFileLen(ffn As String) As String
        Try
            Return FileLen(ffn).ToString
        Catch ex As Exception
            Return QQQQQQ
        End Try
    End Function

    ''' <summary>
    ''' The text uses the current culture's date format; a failure gives DATE_TIME_QUESTIONS.
    ''' </summary>
    Public Function FileGetLastWriteTime(ffn As String) As String
        Try
            Return File.GetLastWriteTime(ffn).ToString()
        Catch ex As Exception
            Return DATE_TIME_QUESTIONS
        End Try
    End Function

    ''' <summary>
    ''' Any error shows a message and returns Nothing. With AllDirectories, one unreadable subfolder
    ''' therefore loses the whole result.
    ''' </summary>
    Public Function DirectoryGetDirs(ByVal sPath As String,
                                     ByVal sSearchPattern As String,
                                     Optional ByVal searchOption As System.IO.SearchOption = System.IO.SearchOption.AllDirectories) As String()

        Dim arrDirs() As String = Nothing

        Try
            arrDirs = Directory.GetDirectories(sPath, sSearchPattern, searchOption)
            Return arrDirs
        Catch ex As Exception
            MsgExce("DirectoryGetDirs", ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' With a pattern, this is one recursive Directory.GetFiles call. With an empty pattern, the
    ''' results for the ten listed extensions are joined in call order, unsorted, and Nothing comes
    ''' back when none matched.
    ''' </summary>
    Public Function DirectoryGetFiles(ByVal sPath As String,
                                      Optional ByVal sSearchPattern As String = "",
                                      Optional ByVal searchOption As System.IO.SearchOption = System.IO.SearchOption.AllDirectories) As String()

        Dim arrFiles() As String = Nothing

        If sSearchPattern.Length > ZERO Then
            ' A missing or unreadable folder is shown and gives Nothing.
            Try
                Return Directory.GetFiles(sPath, sSearchPattern, searchOption)
            Catch ex As Exception
                MsgExce("DirectoryGetFiles", ex)
                Return Nothing
            End Try
        End If

        Dim arrAllFiles() As String = Nothing

        DirectoryGetFiles2(sPath, arrAllFiles, "*.a3d", searchOption)
        DirectoryGetFiles2(sPath, arrAllFiles, "*.a3t", searchOption)
        DirectoryGetFiles2(sPath, arrAllFiles, "*.t3d", searchOption)
        DirectoryGetFiles2(sPath, arrAllFiles, "*.t3t", searchOption)
        DirectoryGetFiles2(sPath, arrAllFiles, "*.m3d", searchOption)
        DirectoryGetFiles2(sPath, arrAllFiles, "*.m3t", searchOption)
        DirectoryGetFiles2(sPath, arrAllFiles, "*.cdw", searchOption)
        DirectoryGetFiles2(sPath, arrAllFiles, "*.cdt", searchOption)
        DirectoryGetFiles2(sPath, arrAllFiles, "*.frw", searchOption)
        DirectoryGetFiles2(sPath, arrAllFiles, "*.frt", searchOption)

        Try
            Return arrAllFiles
        Catch ex As Exception
            MsgExce("DirectoryGetFiles", ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Appends the files for one pattern to arrFiles and returns only that batch. For example, with
    ''' 3 paths present (upper bound 2) and 4 new ones, arrFiles grows to upper bound 6 and the new
    ''' paths go to indexes 3 to 6. An empty batch leaves arrFiles unchanged, even if it is Nothing.
    ''' An error shows a message and keeps what earlier calls collected.
    ''' </summary>
    Private Function DirectoryGetFiles2(ByVal sPath As String,
                                        ByRef arrFiles() As String,
                                        Optional ByVal sSearchPattern As String = "",
                                        Optional ByVal searchOption As System.IO.SearchOption = System.IO.SearchOption.AllDirectories) As String()
        Dim arrFilesNew() As String

        Try

            arrFilesNew = Directory.GetFiles(sPath, sSearchPattern, searchOption)

            If arrFilesNew Is Nothing Then
                Return Nothing
            End If

            If arrFilesNew.Length > ZERO Then
                If arrFiles Is Nothing Then
                    arrFiles = arrFilesNew
                Else
                    Dim iLastIndex As Integer = arrFiles.GetUpperBound(ZERO)
                    ReDim Preserve arrFiles(iLastIndex + arrFilesNew.Length)
                    Array.Copy(arrFilesNew, ZERO, arrFiles, iLastIndex + 1, arrFilesNew.Length)
                End If
            End If

            Return arrFilesNew

        Catch ex As Exception
            MsgExce("DirectoryGetFiles2", ex)

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the shared folder list. A missing or unreadable file gives Nothing without a message,
    ''' which GetArrayDirs takes as the signal to scan.
    ''' </summary>
    Public Function TeldenexDirsList() As String()
        Try
            Return File.ReadAllLines(PathCombine(gsPathDATA, BDLS_TXT), goTextEncodDef)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' An empty suffix reads the main files list. S1_A3D, S1_M3D and S1_CDW each select a per-type
    ''' list, and a failure reading it falls back to the main list. Any other suffix gives Nothing,
    ''' and every failure is silent.
    ''' </summary>
    Public Function TeldenexFilesList(Optional ByVal sSuffix As String = "") As String()
        Dim sFFN As String = PathCombine(gsPathDATA, BFLS_TXT)

        If sSuffix.Length = ZERO Then
            Try
                Return File.ReadAllLines(PathCombine(gsPathDATA, BFLS_TXT), goTextEncodDef)
            Catch ex As Exception
                Return Nothing
            End Try
        End If

        Try
            Select Case sSuffix
                Case S1_A3D
                    Return File.ReadAllLines(PathCombine(gsPathDATA, BFLS_A3D_TXT), goTextEncodDef)
                Case S1_M3D
                    Return File.ReadAllLines(PathCombine(gsPathDATA, BFLS_M3D_TXT), goTextEncodDef)
                Case S1_CDW
                    Return File.ReadAllLines(PathCombine(gsPathDATA, BFLS_CDW_TXT), goTextEncodDef)
            End Select

            Return Nothing
        Catch ex As Exception
            Try
                Return File.ReadAllLines(PathCombine(gsPathDATA, BFLS_TXT), goTextEncodDef)
            Catch ex1 As Exception
                Return Nothing
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Reads the previous cache for the current projects path. Returns Nothing when the file
    ''' doesn't exist or can't be read, which makes FindReferences scan every file.
    ''' </summary>
    Public Function FileReadProjectsPathTXT() As String()
        Dim sFullPathListRefs As String = FullPathListRefs()
        Try

            Return File.ReadAllLines(sFullPathListRefs, goTextEncodDef)
        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Writes gArrFilesListNew as it stands, one line per element. A write failure is not reported.
    ''' </summary>
    Public Sub FileWriteProjectsPathTXT()
        Dim sFullPathListRefs As String = FullPathListRefs()

        Try
            File.WriteAllLines(sFullPathListRefs, gArrFilesListNew, goTextEncodDef)
        Catch ex As Exception
            Application.DoEvents()
        End Try

    End Sub

    ''' <summary>
    ''' Joins the folder from FullDirNameZendeTec with the name from ProjectsPathTXT. When no folder
    ''' could be found or created, the folder part is empty and Path.Combine returns the bare file
    ''' name, which is a path relative to the current directory.
    ''' </summary>
    Public Function FullPathListRefs() As String
        Dim sFullDirNameZendeTec As String = FullDirNameZendeTec()

        Dim sProjectsPathTXT As String = ProjectsPathTXT()

        Dim sFullPathListRefs As String = PathCombine(sFullDirNameZendeTec, sProjectsPathTXT)

        Return sFullPathListRefs
    End Function

    Public Function ProjectsPathTXT() As String
        ' The cache file name is derived from the projects path. For example, "W:\РАЗРАБОТКА\DATA"
        ' gives "W%РАЗРАБОТКА%DATA.txt". "/" is replaced too, so a rooted "/" path stays a file name
        ' inside the ZendeTec folder.
        Return gsProjectsPath.Replace(":", "").Replace("\", "%").Replace("/", "%") & DOT_TXT
    End Function

    ''' <summary>
    ''' Returns all lines, and sets sFirstLine to the first line without its first character when
    ''' that line is longer than one character. For example, a first line xAB gives AB, and a
    ''' one-character line is kept whole. An empty file shows a message but still returns its empty
    ''' array; a read error returns Nothing.
    ''' </summary>
    Public Function FileReadAllLines(ffn As String,
                                     Optional ByRef sFirstLine As String = "") As String()

        Dim arrContents() As String = Nothing

        sFirstLine = ""

        Try
            arrContents = File.ReadAllLines(ffn,
                                            goTextEncodDef)
            If arrContents(0).Length > 1 Then
                sFirstLine = arrContents(0).Substring(1)
            Else
                sFirstLine = arrContents(0)
            End If
        Catch ex As Exception
            MsgExce("FileReadAllLines", ex)
        End Try

        Return arrContents
    End Function

    ''' <summary>
    ''' Appends one timestamped line to the per-user log, whose name is the user name in lower case.
    ''' The folder is FOLD_TELDENEX_CMD_3 under gsPathDATA when gsPathDATA exists, otherwise under
    ''' gsAppPath. If that folder can't be created, the temp folder is used, and if even that fails
    ''' nothing is written. Each entry starts with a line break, so the file begins with an empty
    ''' line.
    ''' </summary>
    Public Sub FileLogAppend(sContents As String)
        Dim sPathLogFile As String = PathCombine(IIf(DirectoryExists(gsPathDATA),
                                                     gsPathDATA, gsAppPath), FOLD_TELDENEX_CMD_3)

        If Not DirectoryExists(sPathLogFile) Then
            If Not DirectoryCreate(sPathLogFile) Then

                Dim sTempPath As String = FileIO.SpecialDirectories.Temp
                sPathLogFile = PathCombine(sTempPath, FOLD_TELDENEX_CMD_3)

                If Not DirectoryExists(sPathLogFile) Then
                    If Not DirectoryCreate(sPathLogFile, True) Then
                        Exit Sub
                    End If
                End If

            End If
        End If

        Dim sFNameLogFile As String = Environment.UserName.ToLower() & DOT_LOG
        Dim sFullPathLogFile As String = PathCombine(sPathLogFile, sFNameLogFile)

        Try
            File.AppendAllText(sFullPathLogFile,
               vbNewLine & Now.ToString & " " & sContents, goTextEncodDef)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same line format as FileLogAppend, written to the file FindReferences passes in; failures
    ''' are ignored.
    ''' </summary>
    Public Sub FoundFilesAppend(ffnOpenedFiles As String, sRelFileName As String)
        Try
            File.AppendAllText(ffnOpenedFiles,
                               vbNewLine & Now.ToString & " " & sRelFileName, goTextEncodDef)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first of gsPathDATA, gsAppPath and the temp folder under which
    ''' FOLD_TELDENEX_CMD_3 exists or can be created, or an empty string when all three fail.
    ''' gsPathDATA is skipped when it does not exist; the other two are tried regardless.
    ''' </summary>
    Public Function FullDirNameZendeTec() As String
        Dim sFullDirNameZendeTec As String = ""

        If DirectoryExists(gsPathDATA) Then
            sFullDirNameZendeTec = PathCombine(gsPathDATA, FOLD_TELDENEX_CMD_3)
            If DirectoryExists(sFullDirNameZendeTec) Then Return sFullDirNameZendeTec
            If DirectoryCreate(sFullDirNameZendeTec) Then Return sFullDirNameZendeTec
        End If

        sFullDirNameZendeTec = PathCombine(gsAppPath, FOLD_TELDENEX_CMD_3)
        If DirectoryExists(sFullDirNameZendeTec) Then Return sFullDirNameZendeTec
        If DirectoryCreate(sFullDirNameZendeTec) Then Return sFullDirNameZendeTec

        Dim sTempPath As String = FileIO.SpecialDirectories.Temp
        sFullDirNameZendeTec = PathCombine(sTempPath, FOLD_TELDENEX_CMD_3)
        If DirectoryExists(sFullDirNameZendeTec) Then Return sFullDirNameZendeTec
        If DirectoryCreate(sFullDirNameZendeTec) Then Return sFullDirNameZendeTec

        Return ""
    End Function

    ''' <summary>
    ''' Uses the same folder choice as the cache file. FindReferences deletes this log at the start
    ''' of each search and may refill it.
    ''' </summary>
    Public Function FullPathOpenedFilesLog() As String
        Dim sFullDirNameZendeTec As String = FullDirNameZendeTec()

        Dim sOpenedFilesLog As String = OPENED_FILES & DOT_LOG

        Dim sFullPathOpenedFilesLog As String = PathCombine(sFullDirNameZendeTec, sOpenedFilesLog)

        Return sFullPathOpenedFilesLog
    End Function

    ''' <summary>
    ''' Looks through the per-user logs in the folder FileLogAppend tries first, skipping the
    ''' opened-files log. Returns the name of the first log, in the order Directory.GetFiles gives,
    ''' whose last line contains neither "  Read only" nor "Выгружено  ". A missing folder or no
    ''' logs gives an empty string, and the temp-folder fallback is not searched.
    ''' </summary>
    Public Function UserWhoRunCopyApp() As String
        Dim sPathLogFile As String = PathCombine(IIf(DirectoryExists(gsPathDATA),
                                                     gsPathDATA, gsAppPath), FOLD_TELDENEX_CMD_3)

        If Not DirectoryExists(sPathLogFile) Then Return ""

        Dim pathsLogs As String() = Directory.GetFiles(sPathLogFile, MASK_LOG,
                                                       SearchOption.TopDirectoryOnly)

        If ArrayIsEmpty(pathsLogs) Then Return ""

        For Each sPathLog As String In pathsLogs
            If sPathLog.IndexOf(OPENED_FILES) < ZERO Then
                Dim arrContentsLog As String() = FileReadAllLines(sPathLog)

                If Not ArrayIsEmpty(arrContentsLog) Then
                    ' Only the last line of each log is checked.
                    If arrContentsLog(arrContentsLog.GetUpperBound(ZERO)).IndexOf("  Read only") < ZERO And
                       arrContentsLog(arrContentsLog.GetUpperBound(ZERO)).IndexOf("Выгружено  ") < ZERO Then

                        Return Path.GetFileNameWithoutExtension(sPathLog)
                    End If
                End If
            End If
        Next sPathLog

        Return ""
    End Function

    ''' <summary>
    ''' Copies with overwrite, then deletes the source. If the copy succeeds but the delete fails,
    ''' False is returned and both files exist.
    ''' </summary>
    Public Function FileMove(sffn As String, dffn As String, Optional bMess As Boolean = False) As Boolean
        Try
            If FileCopy(sffn, dffn) Then Return FileDelete(sffn)
        Catch ex As Exception
            If bMess Then MsgExce("FileMove", ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Directory.Move fails when the target already exists or lies on another volume. Any failure
    ''' gives False, with a message only when bMess is True.
    ''' </summary>
    Public Function FoldMove(sffn As String, dffn As String, Optional bMess As Boolean = False) As Boolean
        Try
            Directory.Move(sffn, dffn)
        Catch ex As Exception
            If bMess Then MsgExce("FoldMove", ex)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' An error counts as not existing; a message is shown only when bMsg is True.
    ''' </summary>
    Public Function FileExists(ffn As String, Optional bMsg As Boolean = False) As Boolean
        Try
            Return File.Exists(ffn)
        Catch ex As Exception
            If bMsg Then MsgExce("FileExists", ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' The opposite answer to FileExists, with an error counted as missing.
    ''' </summary>
    Public Function FileMissing(ffn As String, Optional bMsg As Boolean = False) As Boolean
        Try
            Return Not File.Exists(ffn)
        Catch ex As Exception
            If bMsg Then MsgExce("FileMissing", ex)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Overwrites dffn, then confirms success by checking that it exists.
    ''' </summary>
    Public Function FileCopy(sffn As String, dffn As String,
                             Optional bMsg As Boolean = False) As Boolean
        Try
            File.Copy(sffn, dffn, True)
            Return FileExists(dffn, bMsg)
        Catch ex As Exception
            If bMsg Then MsgExce("FileCopy", ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Optionally asks first, then either recycles or deletes according to gbSendToRecycleBin.
    ''' Direct deletion clears the attributes first so read-only files can be removed. Success means
    ''' the file no longer exists afterwards, not just that no exception was raised.
    ''' </summary>
    Public Function FileDelete(ffn As String,
                               Optional bMess As Boolean = False,
                               Optional bRequestToDelete As Boolean = False) As Boolean

        Try
            If bRequestToDelete Then
                Dim dlgResult As DialogResult = MsgExcl("Вы действительно хотите удалить файл " & vbNewLine &
                    vbNewLine & Path.GetFileName(ffn) & "?", MessageBoxButtons.YesNo)

                If dlgResult = DialogResult.No Then
                    Return False
                End If
            End If


            If gbSendToRecycleBin Then
                My.Computer.FileSystem.DeleteFile(ffn,
                        FileIO.UIOption.OnlyErrorDialogs,
                        FileIO.RecycleOption.SendToRecycleBin)
            Else
                File.SetAttributes(ffn, FileAttributes.Normal)
                File.Delete(ffn)
            End If

            Return Not FileExists(ffn, bMess)
        Catch ex As Exception
            ' When bMess is set, OpenedDocument is asked about the file, and a non-Nothing result
            ' selects the open-file message.
            If bMess Then
                If Not OpenedDocument(ffn, True, False, False, -1, False) Is Nothing Then
                    MsgExcl("Невозможно удалить открытый файл" & vbNewLine & ffn, MessageBoxButtons.OK)
                Else
                    MsgExcl("Невозможно удалить файл" & vbNewLine &
                            ffn, MessageBoxButtons.OK)
                End If
            End If
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Nothing as the first part gives an empty string. Path.Combine returns sPath2 alone when
    ''' sPath2 is rooted. An exception shows both parts and gives an empty string.
    ''' </summary>
    Public Function PathCombine(ByVal sPath1 As String, ByVal sPath2 As String) As String
        If sPath1 Is Nothing Then Return ""

        Try
            Return Path.Combine(sPath1, sPath2)
        Catch ex As Exception
            MsgExcl("PathCombine:" & vbNewLine &
                    "sPath1 = " & sPath1 & vbNewLine &
                    "sPath2 = " & sPath2, MessageBoxButtons.OK)
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Accepts a single name of 1 to 256 characters that contains none of / \ : * ? " &lt; &gt; |,
    ''' doesn't start or end with a space, and doesn't end with a dot. For example, part.m3d passes,
    ''' while part. and " part" fail.
    ''' </summary>
    Public Function EntryNameIsValid(fn As String) As Boolean
        ' далеко не полная проверка на валидность имени
        If fn Is Nothing Then Return False
        If fn.Length = ZERO Or fn.Length > 256 Then Return False
        If fn Like MASK_NO_PATH Then Return False
        If fn Like MASK_BEGIN_SPACE Then Return False
        If fn Like MASK_END_SPACE Then Return False
        If fn Like MASK_LAST_DOT Then Return False

        Return True
    End Function

    Public Function DirectoryExisting(fdn As String) As String
        ' Walks up one separator at a time until a folder exists. At least one ancestor must
        ' exist; once no separator is left, LastIndexOfAny returns -1 and Substring throws.
        Do While Not DirectoryExists(fdn)
            fdn = fdn.Substring(0, fdn.LastIndexOfAny({"\"c, IO.Path.DirectorySeparatorChar}))
        Loop
        Return fdn
    End Function

    ''' <summary>
    ''' An exception leaves bExists at its default, False.
    ''' </summary>
    Public Function DirectoryExists(fdn As String, Optional bMsg As Boolean = False) As Boolean
        Dim bExists As Boolean

        Try
            bExists = System.IO.Directory.Exists(fdn)
        Catch ex As Exception
            If bMsg Then MsgExce("DirectoryExists", ex)
        End Try

        Return bExists
    End Function

    ''' <summary>
    ''' Without recursion, Directory.Delete refuses a folder that still has content, and the result
    ''' is False. As in FileDelete, success means the folder is gone afterwards.
    ''' </summary>
    Public Function DirectoryDelete(fdn As String,
                                    Optional bRecursive As Boolean = False,
                                    Optional bMess As Boolean = False,
                                    Optional bRequestToDelete As Boolean = False) As Boolean

        Try
            If bRequestToDelete Then
                Dim dlgResult As DialogResult = MsgExcl("Вы действительно хотите удалить" & vbNewLine &
                                    "папку """ & Path.GetFileName(fdn) & """ ?", MessageBoxButtons.YesNo)

                If dlgResult = DialogResult.No Then Return False
            End If

            If gbSendToRecycleBin Then
                My.Computer.FileSystem.DeleteDirectory(fdn,
                        FileIO.UIOption.OnlyErrorDialogs,
                        FileIO.RecycleOption.SendToRecycleBin)
            Else
                Directory.Delete(fdn, bRecursive)
            End If

            Return Not DirectoryExists(fdn)
        Catch ex As Exception
            If bMess Then MsgExcl("Невозможно удалить папку" & vbNewLine & fdn, MessageBoxButtons.OK)
        End Try

        Return False
    End Function


    ''' <summary>
    ''' CreateDirectory also creates missing parents and accepts an existing folder; success is
    ''' confirmed with DirectoryExists. An empty name gives False.
    ''' </summary>
    Public Function DirectoryCreate(fdn As String, Optional bMsg As Boolean = False) As Boolean
        If fdn.Length = ZERO Then Return False

        Try
            Directory.CreateDirectory(fdn)
            Return DirectoryExists(fdn)
        Catch ex As Exception
            If bMsg Then MsgExce("DirectoryCreate", ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Empty means no files and no subfolders at the top level. A missing or unreadable folder
    ''' throws here, so the callers shown test DirectoryExists first.
    ''' </summary>
    Public Function DirectoryIsEmpty(fdn As String) As Boolean
        Dim arrFiles() As String = Directory.GetFiles(fdn, "*.*", SearchOption.TopDirectoryOnly)
        Dim arrDirs() As String = Directory.GetDirectories(fdn, "*.*", SearchOption.TopDirectoryOnly)

        Return ArrayIsEmpty(arrFiles) And ArrayIsEmpty(arrDirs)
    End Function

    ''' <summary>
    ''' Formats the time elapsed since iStartTime. For example, 3725 seconds gives 62 whole minutes,
    ''' so 1 hour, 2 minutes and 5 seconds, written as "1 ч 2 мин 5 с". Zero seconds gives " менее 1
    ''' с". Durations of a day or more wrap around, since only the time of day is known.
    ''' </summary>
    Private Function SearchTime(iStartTime As Integer) As String
        Dim iHour As Integer = 0
        Dim iAllMin As Integer = 0
        Dim iMin As Integer = 0
        Dim iDeltaTime As Integer
        Dim iSecNow As Integer = 0

        iSecNow = SecondsNow()

        ' A search that passes midnight adds the day it crossed.
        iDeltaTime = (iSecNow - iStartTime + 86400) Mod 86400

        iAllMin = iDeltaTime \ 60
        iHour = iAllMin \ 60
        Dim iSec As Integer = (iDeltaTime) Mod 60
        iMin = (iAllMin) Mod 60

        With New StringBuilder
            If iHour > ZERO Then .Append(iHour.ToString).Append(" ").Append("ч")
            If iMin > ZERO Then
                If iHour > ZERO Then .Append(" ")
                .Append(iMin.ToString).Append(" ").Append(UNIT_MIN)
            End If
            If (iHour > ZERO) Or (iMin > ZERO) Then
                .Append(" ")
            Else
                ' Anything under one second is reported as less than one second.
                If iSec = ZERO Then
                    iSec = 1
                    .Append(" ").Append(LESS_THEN).Append(" ")
                End If
            End If
            .Append(iSec.ToString).Append(" ").Append("с")

            SearchTime = .ToString
        End With

    End Function

    ''' <summary>
    ''' Builds the companion name with HiddenFileNameKO in the same folder. When that file exists,
    ''' returns its first line minus the first character, as read by FileReadAllLines; otherwise
    ''' returns an empty string.
    ''' </summary>
    Public Function WhoOpenedFile(ffn As String) As String
        If Not FullPathLike(ffn, MASK_FFN_KO) Then Return ""

        Dim sBaseName As String
        Dim sDirectoryName As String
        Dim sFFNHidden As String
        Dim sWho As String = ""

        sBaseName = Path.GetFileName(ffn)
        sDirectoryName = Path.GetDirectoryName(ffn)
        sFFNHidden = sDirectoryName & "\" & HiddenFileNameKO(sBaseName)

        If Not File.Exists(sFFNHidden) Then Return ""

        FileReadAllLines(sFFNHidden, sWho)

        Return sWho
    End Function

    ''' <summary>
    ''' Returns the read-only label only for these four exact attribute sets. Any other flag
    ''' alongside ReadOnly, such as System, gives an empty string, as does an error.
    ''' </summary>
    Public Function ReadOnlyFile(ffn As String) As String

        Try
            Dim FA As System.IO.FileAttributes = File.GetAttributes(ffn)
            If FA = FileAttributes.ReadOnly Or
               FA = (FileAttributes.ReadOnly Or FileAttributes.Archive) Or
               FA = (FileAttributes.ReadOnly Or FileAttributes.Hidden Or FileAttributes.Archive) Or
               FA = (FileAttributes.ReadOnly Or FileAttributes.Hidden) Then
                Return "Только чтение"
            End If
            Return ""
        Catch ex As Exception
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Drops the first two characters and the last one, then wraps the rest in ~$ and ~. For
    ''' example, part.m3d (8 characters) gives Substring(2, 5) = rt.m3 and so ~$rt.m3~, which
    ''' matches PATTERN_HIDDEN. Names shorter than 6 characters give an empty string.
    ''' </summary>
    Private Function HiddenFileNameKO(fnKO As String) As String
        If fnKO.Length < 6 Then Return ""

        Return TILDE_DOLLAR & fnKO.Substring(2, fnKO.Length - 3) & TILDE
    End Function

    ''' <summary>
    ''' Recreates under fdnDest the folders of ffn that lie below the first folder beneath
    ''' gsProjectsPath, and returns the target file path. For example, with gsProjectsPath P:\Proj
    ''' and ffn P:\Proj\A\B\C\x.m3d, A\B\C loses A, fdnDest\B and fdnDest\B\C are created if
    ''' missing, and fdnDest\B\C\x.m3d is returned. ffn must lie in a folder below gsProjectsPath,
    ''' or the Substring throws.
    ''' </summary>
    Public Function MakeSubFolders(fdnDest As String, ffn As String) As String
        Dim bCreate As Boolean
        Dim fdn As String
        Dim fn As String
        Dim iProjectsPathLength As Integer
        Dim sSubFolders As String
        Dim sDirectoryName As String
        Dim arrFld As String()

        fn = Path.GetFileName(ffn)

        sDirectoryName = Path.GetDirectoryName(ffn)

        iProjectsPathLength = gsProjectsPath.Length

        sSubFolders = sDirectoryName.Substring(iProjectsPathLength + 1)

        ' With a single level, such as A, there is no backslash; IndexOf gives -1 and the whole of
        ' A is kept.
        sSubFolders = sSubFolders.Substring(sSubFolders.IndexOf(CChar("\")) + 1)

        arrFld = Split(sSubFolders, "\")

        fdn = fdnDest

        ' A folder that can't be created shows the error and returns an empty string; folders
        ' created before it remain.
        For i = 0 To arrFld.GetUpperBound(ZERO)
            fdn &= "\" & arrFld(i)
            bCreate = Not Directory.Exists(fdn)
            If bCreate Then
                Try
                    Directory.CreateDirectory(fdn)
                Catch ex As Exception
                    MsgExcl("MakeSubFolders" & vbNewLine & ex.Message, MessageBoxButtons.OK)
                    Return ""
                End Try
            End If
        Next i

        Return fdn & "\" & fn
    End Function

End Module

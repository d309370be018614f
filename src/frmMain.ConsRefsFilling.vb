' Fills the containers and references lists from the gConRef table and builds their list items,
' with helpers for used, container and designation lookups. FillingListViewConsOrRefs takes the
' path from SelectedItemPath, then filters and orders the matching gConRef rows into a string
' array indexed by F_ column. It passes each row to ListViewItemAdd, which also builds file panel
' rows and tells the two kinds apart by whether size or time is set. Each item's Name holds its
' full path, which SelectedItemPath and FoldsFilesCount read back. The lookups share mArrKoCons
' and mArrKoRefs, and several helpers return a neutral value while MyBaseLoad() is true.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts folders and files in the list, with their selected subsets, and writes them to the
    ''' list's count label. It then shows the relative path of the first selected item or, with none
    ''' selected, the focused one. The DIR_UP row is left out of both counts.
    ''' </summary>
    Private Sub FoldsFilesCount(ByVal lv As ListView)
        Dim lblCount As Label = LabelCount(lv)
        Dim nCountFoldsAll As Integer = 0
        Dim nCountFoldsSel As Integer = 0
        Dim nCountFilesAll As Integer = 0
        Dim nCountFilesSel As Integer = 0
        Dim oLvItem As ListViewItem
        For Each oLvItem In lv.Items
            If Not oLvItem.Text.Equals(DIR_UP) Then
                ' A row with empty type text is counted as a folder and any other row as a file.
                If oLvItem.SubItems(SUB_TYPE).Text.Length = 0 Then
                    nCountFoldsAll += 1
                    If oLvItem.Selected Then nCountFoldsSel += 1
                Else
                    nCountFilesAll += 1
                    If oLvItem.Selected Then nCountFilesSel += 1
                End If
            End If
        Next
        '
        lblCount.Text = FOLDS_COLON & nCountFoldsSel.ToString & S_FROM_S & nCountFoldsAll.ToString _
                       & ", файлов: " _
                       & nCountFilesSel.ToString & S_FROM_S & nCountFilesAll.ToString
        '
        If lv.SelectedItems.Count > 0 Then
            With lv.SelectedItems(0)
                Call ShowRelativePath(.Name, .ImageKey)
            End With
        ElseIf lv.FocusedItem IsNot Nothing Then
            With lv.FocusedItem
                Call ShowRelativePath(.Name, .ImageKey)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the Name of the first selected item, else the focused item, in the panel that
    ''' ActivePanel returns. It returns "" when there is no panel or no such item. Items built by
    ''' ListViewItemAdd keep their full path in Name, so for those the result is a full path.
    ''' </summary>
    Private Function SelectedItemPath() As String
        Dim lvItem As ListViewItem = Nothing
        Dim lv As ListView = ActivePanel(lvItem)
        If lv Is Nothing Then Return ""
        '
        If lv.SelectedItems.Count > 0 Then
            Return lv.SelectedItems(0).Name
        ElseIf lv.FocusedItem IsNot Nothing Then
            Return lv.FocusedItem.Name
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Fills lvCons or lvRefs with the gConRef rows that relate to the path from SelectedItemPath.
    ''' One gConRef column is searched for that path and the other is shown: lvCons searches column
    ''' 1 and shows column 0, and lvRefs does the reverse. Matching rows pass the option boxes and
    ''' deduplication, are written into arrFilesFiltered, are reordered so rows flagged "in_this"
    ''' come first, and become items through ListViewItemAdd. This method only adds to the list and
    ''' never clears it.
    ''' </summary>
    Private Sub FillingListViewConsOrRefs(ByRef lv As ListView)
        Dim bRefresh As Boolean = False
        Dim sFFN As String = SelectedItemPath()
        ' With nothing selected in the active panel, the list is left untouched.
        If sFFN.Length = 0 Then Exit Sub
        Dim bDirExists As Boolean = False
        Try
            ' A failure in the directory test is reported, and the path is then treated as a file
            ' because bDirExists stays False.
            bDirExists = modWorkWithFiles.DirectoryExists(sFFN, False)
        Catch ex As Exception
            Call modCommon.MsgExce("FillingListViewConsOrRefs", ex)
        End Try
        '
        bRefresh = lv Is lvRefs
        Dim bDirNotExists As Boolean = Not bDirExists
        If bDirExists Then
            ' A folder is selected while per-folder display is off for this list. Only the header
            ' and one or two notice rows are added, and the search below is skipped.
            If lv Is lvCons And Not mbShowConsBySelFold Then
                lvCons.Columns(0).Text = CONS_S1
                lvCons.Items.Add(CONS_FOR_FOLDS_OFF)
                If Not mbFindWasExec Then
                    lvCons.Items.Add(CONS_NOT_SEARCHING)
                End If
                Exit Sub
            ElseIf lv Is lvRefs And Not mbShowRefsBySelFold Then
                lvRefs.Columns(0).Text = REFS_S1
                lvRefs.Items.Add(REFS_FOR_FOLDS_OFF)
                If Not mbFindWasExec Then
                    lvRefs.Items.Add(REFS_NOT_SEARCHING)
                End If
                Exit Sub
            End If
        End If
        '
        Dim sWildkardForCons As String = ""
        If bDirExists Then
            ' The trailing separator makes the substring test match only paths inside this folder;
            ' without it "C:\A" would also match "C:\AB\x.m3d".
            sFFN &= IO.Path.DirectorySeparatorChar
        ElseIf bDirNotExists Then
            If chkConsWithFileName.Checked Then
                ' For a file with chkConsWithFileName on, the wildcard also matches rows whose
                ' search column ends with the same file name in another folder. For example,
                ' "C:\p\a.m3d" gives "*\a.m3d", which matches "D:\q\a.m3d". Such rows are shown
                ' gray.
                sWildkardForCons = "*" & IO.Path.DirectorySeparatorChar & System.IO.Path.GetFileName(sFFN)
            End If
        End If
        '
        Dim nColShown As Integer = 1
        Dim nColSearch As Integer = 0
        ' The upper bound of dimension 1 is the last gConRef row index, so arrFilesFiltered has
        ' room for every row; it is trimmed later.
        Dim nRows As Integer = gConRef.GetUpperBound(1)
        Dim arrFilesFiltered(F_MAX, nRows) As String
        Dim sHeader As String = ""
        Dim sIconName As String = ""
        Dim sTextNotFound As String = ""
        ' bOnlyInThis is set only for lvCons, so lvRefs never applies that filter. When
        ' bOnlyInThisIsEmpty is True, a row whose shown path is already listed is skipped.
        Dim bOnlyInThis As Boolean = False
        Dim bOnlyInThisIsEmpty As Boolean = True
        '
        Dim bShowA3d As Boolean = chkShowA3d.Checked
        Dim bShowA3dNoKO As Boolean = chkShowA3dNoKO.Checked
        Dim bShowM3dNoKO As Boolean = chkShowM3dNoKO.Checked
        Dim bShowM3dM3d As Boolean = chkShowM3dM3d.Checked
        Dim bShowM3dA3d As Boolean = chkShowM3dA3d.Checked
        Dim bShowCdw As Boolean = chkShowCdw.Checked
        Dim bShowCdwNoKO As Boolean = chkShowCdwNoKO.Checked
        Dim bShowFrw As Boolean = chkShowFrw.Checked
        Dim bShowFrwNoKO As Boolean = chkShowFrwNoKO.Checked
        '
        If lv Is lvCons Then
            ' nColShown is the column shown in the list and nColSearch the column searched; the two
            ' lists swap them.
            nColShown = 0
            nColSearch = 1
            sHeader = CONS_S1
            sIconName = ICON_USING
            ' The placeholder text depends on whether a search has already run (mbFindWasExec).
            sTextNotFound = IIf(mbFindWasExec, CONS_NOT_FOUND, CONS_NOT_SEARCHING)
            bOnlyInThis = chkOnlyInThis.Checked
            bOnlyInThisIsEmpty = Not chkAllCons.Checked
        ElseIf lv Is lvRefs Then
            nColShown = 1
            nColSearch = 0
            sHeader = REFS_S1
            sIconName = ICON_REFER
            sTextNotFound = IIf(mbFindWasExec, REFS_NOT_FOUND, REFS_NOT_SEARCHING)
            bOnlyInThisIsEmpty = Not chkAllRefs.Checked
            ' lvRefs never uses the file-name wildcard, so only substring matches of the selected
            ' path reach it.
            sWildkardForCons = ""
        End If
        Dim sExt As String
        Dim sbFileExt As New System.Text.StringBuilder
        ' Index of the last filled row in arrFilesFiltered; -1 means no row has been added.
        Dim nLastInCons_R As Integer = -1
        '
        Dim nCountLibs As Integer = 0
        Dim nCountOther As Integer = 0
        Dim nCountRefsAll As Integer = 0
        Dim nCountRefsExisting As Integer = 0
        Dim nCountFromTop As Integer = 0
        Dim nCountFromSub As Integer = 0
        Dim nCountRefsMissing As Integer = 0
        Dim bConFoundBeforeSearch As Boolean = False
        Dim bRefInThis As Boolean = False
        '
        If gConRef.Length > 0 AndAlso gConRef(nColSearch, 0) IsNot Nothing Then
            ' Holds the shown paths already added, filled from index 0. Array.IndexOf compares
            ' them exactly and case-sensitively.
            Dim arrUniqueCons_Refs(nRows) As String
            Dim nRowInArrUCR As Integer = -1
            For i As Integer = 0 To nRows
                Dim clrFore As Color = Nothing
                Dim nIndx As Integer = -1
                Try
                    ' Case-insensitive substring match of the selected path, which carries a
                    ' trailing separator for a folder. An exception, such as from an unset cell,
                    ' is swallowed and leaves -1, so the row counts as not matching.
                    nIndx = gConRef(nColSearch, i).IndexOf(sFFN, StringComparison.CurrentCultureIgnoreCase)
                Catch ex As Exception

                End Try
                If nIndx = -1 Then
                    If sWildkardForCons.Length > 0 AndAlso gConRef(nColSearch, i) Like sWildkardForCons Then
                        clrFore = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.GrayText)
                    Else
                        ' если она не содержит то, что мы ищем, она нас не интересует
                        Continue For
                    End If
                ElseIf sFFN.IndexOf(gsProjectsPath, StringComparison.CurrentCultureIgnoreCase) > -1 Then
                    ' A matched row shows in normal text when the selected path lies under
                    ' gsProjectsPath, and gray otherwise.
                    clrFore = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.WindowText)
                Else
                    clrFore = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.GrayText)
                End If
                ' With the "only in this" option, a row whose REF_IN_THIS cell is empty lands in
                ' this empty branch and is dropped. The ElseIf then drops a shown path that is
                ' already listed, when deduplication is on.
                If (bOnlyInThis AndAlso gConRef(REF_IN_THIS, i).Length = 0) Then
                ElseIf (bOnlyInThisIsEmpty AndAlso Array.IndexOf(arrUniqueCons_Refs, gConRef(nColShown, i)) > -1) Then
                    ' уже есть в массиве уникальных
                    Continue For
                Else
                    ' Each flag is true only when its cell equals the marker word exactly and
                    ' case-sensitively.
                    bConFoundBeforeSearch = gConRef(REF_CONT_IN_THIS, i).Equals("in_this")
                    bRefInThis = gConRef(REF_IN_THIS, i).Equals("in_this")
                    Dim bRefContext As Boolean = gConRef(REF_CONTEXT, i).Equals("context")
                    Dim bRefMissing As Boolean = gConRef(REF_MISS, i).Equals("miss")
                    ' A row with an empty shown cell is dropped, since only code inside this If
                    ' adds rows.
                    If Not gConRef(nColShown, i).Length = 0 Then
                        sbFileExt.Length = 0
                        ' Extension without the dot, e.g. "C:\p\y.a3d" gives "a3d"; a path without one
                        ' gives "".
                        sExt = (System.IO.Path.GetExtension(gConRef(nColShown, i))).TrimStart("."c)
                        ' sbFileExt starts as the extension and gains suffixes below. The result
                        ' serves as both the image key and the category key that the check boxes
                        ' filter on.
                        sbFileExt.Append(sExt)
                        ' For lvRefs, when REF_PATH is an a3d, m3d, t3d, stp or step file, the key
                        ' gets "base" (only if REF_CONT_PATH is an m3d) and then the REF_CONTEXT
                        ' text. The REF_MISS text is always appended. For example, "a3d" with an
                        ' m3d container, REF_CONTEXT "context" and an empty REF_MISS gives
                        ' "a3dbasecontext".
                        If nColShown = 1 Then
                            ' ищем включения...
                            If ((gConRef(REF_PATH, i) Like "*.[aAmMtT]3[dD]") _
                                Or (gConRef(REF_PATH, i) Like "*.[sS][tT][pP]") _
                                Or (gConRef(REF_PATH, i) Like "*.[sS][tT][eE][pP]")) Then
                                Dim sVariant As String = IIf(gConRef(REF_CONT_PATH, i) Like "*.[mM]3[dD]", "base", "")
                                sbFileExt.Append(sVariant).Append(gConRef(REF_CONTEXT, i))
                            End If
                            sbFileExt.Append(gConRef(REF_MISS, i))
                        ElseIf nColShown = 0 Then
                            ' For lvCons, a 3D REF_PATH under an m3d container adds REF_PATH's
                            ' extension without its dot, so a shown "m3d" with an a3d REF_PATH
                            ' gives "m3da3d". A non-3D REF_PATH that fails the drive-letter
                            ' pattern adds "noko" instead.
                            If gConRef(REF_PATH, i) Like "*.[aAmMtT]3[dD]" Then
                                If gConRef(REF_CONT_PATH, i) Like "*.[mM]3[dD]" Then
                                    ' проектная сборка
                                    sbFileExt.Append(System.IO.Path.GetExtension(gConRef(REF_PATH, i)).Substring(1))
                                End If
                            Else
                                If Not FullPathLike(gConRef(REF_PATH, i), "[aA-zZ]:\*?*.[aAcCfFmMtT][3dDrR][dDwW]") Then
                                    sbFileExt.Append("noko")
                                End If
                            End If
                            ' The lowercased key picks the check box that decides the row: checked
                            ' goes on to DoubleContinue and unchecked skips the row. A key that
                            ' matches no case falls through to the label, as does ICON_FRW_NOKO
                            ' when its box is checked.
                            Dim sExtNoFilter As String = sbFileExt.ToString.ToLower()
                            Select Case sExtNoFilter
                                Case ICON_A3D
                                    If bShowA3d Then
                                        GoTo DoubleContinue
                                    Else
                                        Continue For
                                    End If
                                Case "a3dnoko"
                                    If bShowA3dNoKO Then
                                        GoTo DoubleContinue
                                    Else
                                        Continue For
                                    End If
                                Case ICON_M3D_NOKO
                                    If bShowM3dNoKO Then
                                        GoTo DoubleContinue
                                    Else
                                        Continue For
                                    End If
                                Case ICON_M3D_M3D
                                    If bShowM3dM3d Then
                                        GoTo DoubleContinue
                                    Else
                                        Continue For
                                    End If
                                Case ICON_M3D_A3D
                                    If chkShowM3dA3d.Checked Then
                                        GoTo DoubleContinue
                                    Else
                                        Continue For
                                    End If
                                Case ICON_CDW
                                    If bShowCdw Then
                                        GoTo DoubleContinue
                                    Else
                                        Continue For
                                    End If
                                Case ICON_CDW_NOKO
                                    If bShowCdwNoKO Then
                                        GoTo DoubleContinue
                                    Else
                                        Continue For
                                    End If
                                Case ICON_FRW
                                    If bShowFrw Then
                                        GoTo DoubleContinue
                                    Else
                                        Continue For
                                    End If
                                Case ICON_FRW_NOKO
                                    If Not bShowFrwNoKO Then
                                        Continue For
                                    End If
                            End Select
                        End If
' For lvCons, references marked missing or context are skipped here regardless of the boxes.
DoubleContinue:
                        '================================
                        If nColShown = 0 Then
                            'ссылки
                            If bRefMissing Then
                                Continue For
                            ElseIf bRefContext Then
                                Continue For
                            End If
                        ElseIf nColShown = 1 Then
                            '
                            nCountRefsAll += 1
                            ' These counters run before the category and state filters, so the box
                            ' captions show totals however the boxes are set. nCountRefsAll also
                            ' decides the placeholder text later.
                            If bRefMissing Then
                                nCountRefsMissing += 1
                            Else
                                nCountRefsExisting += 1
                            End If
                            '
                            Dim bIsModelFromTop As Boolean = FullPathLike(gConRef(nColShown, i), "[aA-zZ]:\*?*.[aAcCfFmMtT][3dDrR][dDwW]") _
                                                             And gConRef(REF_IN_THIS, i).Length > 0
                            Dim bIsModelFromSub As Boolean = FullPathLike(gConRef(nColShown, i), "[aA-zZ]:\*?*.[aAcCfFmMtT][3dDrR][dDwW]") _
                                                             And gConRef(REF_IN_THIS, i).Length = 0
                            Dim bIsLib As Boolean = FullPathLike(gConRef(nColShown, i), "[aA-zZ]:\*?*.[lL][cChHtTyY][tTsS]")
                            If bIsModelFromTop Then nCountFromTop += 1
                            If bIsModelFromSub Then nCountFromSub += 1
                            If bIsLib Then nCountLibs += 1
                            Dim bShowFromTop As Boolean = chkFilesModelsFromTop.Checked And bIsModelFromTop
                            Dim bShowFromSub As Boolean = chkFilesModelsFromSub.Checked And bIsModelFromSub
                            Dim bShowLib As Boolean = chkFilesLibs.Checked And bIsLib
                            ' "Other" covers any path that is neither a model nor a library.
                            Dim bShowOther As Boolean = chkFilesOther.Checked And Not (bIsModelFromTop Or bIsModelFromSub Or bIsLib)
                            Dim bIsExistingRef As Boolean = chkExistingRefs.Checked And Not bRefMissing
                            Dim bIsExistingContext As Boolean = chkExistingContext.Checked _
                                    And bRefContext And Not bRefMissing
                            Dim bIsMissingRefToRender As Boolean = chkMissingRefs.Checked And bRefMissing
                            Dim bIsMissingContextToRender As Boolean = chkMissingContext.Checked _
                                    And bRefContext And bRefMissing
                            ' A row must pass at least one category box and then at least one
                            ' state box.
                            If Not (bShowFromTop Or bShowFromSub Or bShowLib Or bShowOther) Then
                                Continue For
                            End If
                            ' Every Case is one of the four state flags or an Or of them, so the
                            ' row is kept exactly when at least one of the four is true.
                            Select Case True
                                Case (bIsExistingRef Or bIsExistingContext), bIsExistingContext, _
                                     (bIsMissingRefToRender Or bIsMissingContextToRender), bIsMissingContextToRender
                                Case Else
                                    Continue For
                            End Select
                        End If
                        '
                        nLastInCons_R += 1
                        arrFilesFiltered(F_NAME, nLastInCons_R) = modCommon.RelativePath(gConRef(nColShown, i))
                        arrFilesFiltered(F_TYPE, nLastInCons_R) = sExt
                        ' Size and time are written as "" so that ListViewItemAdd treats the row
                        ' as a container or reference row rather than a panel row. F_COLR holds
                        ' the colour's ToString text, which ListViewItemAdd compares with
                        ' COLOR_GRAY_TEXT.
                        arrFilesFiltered(F_SIZE, nLastInCons_R) = ""
                        arrFilesFiltered(F_TIME, nLastInCons_R) = ""
                        arrFilesFiltered(F_ATTR, nLastInCons_R) = ReadOnlyFile(gConRef(nColShown, i))
                        arrFilesFiltered(F_OPEN, nLastInCons_R) = WhoOpenedFile(gConRef(nColShown, i))
                        arrFilesFiltered(F_OBNA, nLastInCons_R) = PartNumberFromKOFiles(gConRef(nColShown, i))
                        arrFilesFiltered(F_DESI, nLastInCons_R) = ""
                        arrFilesFiltered(F_ICON, nLastInCons_R) = sbFileExt.ToString
                        arrFilesFiltered(F_COLR, nLastInCons_R) = clrFore.ToString
                        arrFilesFiltered(F_THIS, nLastInCons_R) = IIf(bRefInThis, "in_this", "")
                        arrFilesFiltered(F_PATH, nLastInCons_R) = gConRef(nColShown, i)
                        arrFilesFiltered(F_PATH_OTHER, nLastInCons_R) = modCommon.RelativePath(gConRef(nColSearch, i))

                        ' With deduplication on, the shown path is recorded here so that later
                        ' rows with the same path are caught by the ElseIf above.
                        If bOnlyInThisIsEmpty Then
                            nRowInArrUCR += 1
                            arrUniqueCons_Refs(nRowInArrUCR) = gConRef(nColShown, i)
                        End If
                    End If
                End If
            Next

            ' Each caption becomes the box's Tag followed by its count in parentheses: a Tag "X"
            ' with count 4 gives "X (4)", and the two model boxes get no space before the
            ' parenthesis. Only lvRefs rows raise these counters.
            With chkFilesModelsFromTop
                .Text = .Tag + "("c & nCountFromTop & ")"c
            End With
            With chkFilesModelsFromSub
                .Text = .Tag + "("c & nCountFromSub & ")"c
            End With
            With chkFilesLibs
                .Text = .Tag + " " + "("c & nCountLibs & ")"c
            End With
            With chkExistingRefs
                .Text = .Tag + " " + "("c & nCountRefsExisting & ")"c
            End With
            With chkMissingRefs
                .Text = .Tag + " " + "("c & nCountRefsMissing & ")"c
            End With
        End If

        '
        If nLastInCons_R > -1 Then
            ' ReDim Preserve can change only the last dimension, which here is the row count, so
            ' the filled rows are kept and the unused tail is dropped.
            ReDim Preserve arrFilesFiltered(F_MAX, nLastInCons_R)
            Dim arrFilesSorted(F_MAX, nLastInCons_R) As String
            Dim nIndx0 As Integer = 0
            ' The first pass copies rows flagged F_THIS to the front in their original order and
            ' blanks them in the source. The second pass copies whatever still has a path. Without
            ' the blanking, flagged rows would be copied twice and overrun arrFilesSorted.
            For i As Integer = 0 To nLastInCons_R
                If arrFilesFiltered(F_THIS, i).Length > 0 Then
                    For j As Integer = 0 To F_MAX
                        arrFilesSorted(j, nIndx0) = arrFilesFiltered(j, i)
                        arrFilesFiltered(j, i) = ""
                    Next
                    nIndx0 += 1
                End If
            Next
            For i As Integer = 0 To nLastInCons_R
                If arrFilesFiltered(F_PATH, i).Length > 0 Then
                    For j As Integer = 0 To F_MAX
                        arrFilesSorted(j, nIndx0) = arrFilesFiltered(j, i)
                        arrFilesFiltered(j, i) = ""
                    Next
                    nIndx0 += 1
                End If
            Next
            arrFilesFiltered = arrFilesSorted
        Else
            ' With no rows, one row of unset cells is kept so that a single placeholder item can
            ' still be created below.
            nLastInCons_R = 0
            ReDim arrFilesFiltered(F_MAX, 0)
        End If
        ' Создадим необходимое количество Items таблицы
        Dim item(nLastInCons_R) As ListViewItem
        Dim nAcc As Integer = 0
        ' An unset path marks the placeholder case. The not-found text is written only when no
        ' reference was counted, so an lvRefs placeholder stays blank when every reference was
        ' filtered out by the boxes. nCountRefsAll stays 0 for lvCons, so its placeholder always
        ' gets the text.
        If arrFilesFiltered(F_PATH, 0) Is Nothing Then
            item(0) = New ListViewItem()
            If nCountRefsAll = 0 Then
                item(0).Text = sTextNotFound
            End If
        Else
            For j As Integer = 0 To nLastInCons_R
                item(j) = New System.Windows.Forms.ListViewItem
                ListViewItemAdd(item(j), ilConsRefs, arrFilesFiltered, j)
            Next
            ' nAcc is the number of real rows for the header; the placeholder counts as 0.
            nAcc = nLastInCons_R + 1
        End If
        With lv
            .Items.AddRange(item)
            With .Columns(0)
                .ImageKey = sIconName
                ' The header ends with the count in parentheses, such as "(7)". For lvCons with
                ' chkConsWithFileName on, ContainersWithRefsCount comes first, as in "(12/7)".
                .Text = sHeader & "("
                If lv Is lvCons AndAlso chkConsWithFileName.Checked Then
                    .Text &= ContainersWithRefsCount().ToString & "/"
                End If
                .Text &= nAcc.ToString & ")"
            End With
        End With
    End Sub

    ''' <summary>
    ''' Returns IS_USED as soon as any file in the array is a reference according to UsedOrUnused.
    ''' It returns "—" when none is, including for an empty array, and "" whenever MyBaseLoad() is
    ''' true.
    ''' </summary>
    Private Function IfOneUsed(ByVal arrFiles() As String) As String
        If MyBaseLoad() Then Return ""
        For Each f As String In arrFiles
            If UsedOrUnused(f).Equals(IS_USED) Then Return IS_USED
        Next
        Return "—" '"Не используется"
    End Function

    ''' <summary>
    ''' Returns IS_USED for a reference and "—" otherwise, with an exception from the lookup also
    ''' giving "—". It returns "" while MyBaseLoad() is true.
    ''' </summary>
    Private Function UsedOrUnused(ByVal ffn As String) As String
        If MyBaseLoad() Then Return ""
        Try
            If FileIsReference(ffn) Then Return IS_USED
            Return "—" '"Не используется"
        Catch ex As Exception

        End Try
        Return "—"
    End Function

    ''' <summary>
    ''' For paths matching the drive-letter model or drawing pattern, returns REFS_EXISTS if the
    ''' file is a known container and REFS_NOT_FOUND otherwise, including on an exception. Other
    ''' paths, and any call while MyBaseLoad() is true, give "".
    ''' </summary>
    Private Function ReferOrNotRefer(ByVal ffn As String) As String
        If MyBaseLoad() Then Return ""
        If FullPathLike(ffn, "[aA-zZ]:\*?*.[aAcCfFmMtT][3dDrR][dDwW]") Then
            Try
                Return IIf(FileIsContainer(ffn), REFS_EXISTS, REFS_NOT_FOUND)
            Catch ex As Exception

            End Try
            Return REFS_NOT_FOUND
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Linear search of mArrKoCons with Array.IndexOf, so the match is exact and case-sensitive.
    ''' </summary>
    Public Function FileIsContainer(ByVal ffn As String) As Boolean
        Return Array.IndexOf(mArrKoCons, ffn) > -1
    End Function

    ''' <summary>
    ''' Binary search with a case-insensitive comparer, so mArrKoRefs must be sorted in that same
    ''' case-insensitive order or present paths can be reported missing. BinarySearch returns a
    ''' negative number for an absent value, hence the &gt; -1 test.
    ''' </summary>
    Public Function FileIsReference(ByVal ffn As String) As Boolean
        Return Array.BinarySearch(mArrKoRefs, ffn, CaseInsensitiveComparer.Default) > -1
    End Function

    ''' <summary>
    ''' Fills one ListViewItem from row i of arrF. Rows with a size or time are panel rows and get
    ''' the panel subitems; rows with both empty are container or reference rows. Both cells must be
    ''' set, since reading .Length on Nothing throws. The image key comes from F_ICON and falls back
    ''' to ICON_NO_EXT when the image list lacks that key.
    ''' </summary>
    Private Sub ListViewItemAdd(ByRef lvItem As ListViewItem, ByVal ilIcons As ImageList, ByRef arrF(,) As String, ByVal i As Integer)
        Dim sIconName As String = arrF(F_ICON, i)
        ' Добавить элементы к ListViewItem.
        With lvItem
            If arrF(F_SIZE, i).Length > 0 Or arrF(F_TIME, i).Length > 0 Then
                .SubItems.AddRange(mColPanel)
                .SubItems(SUB_TYPE).Text = arrF(F_TYPE, i)
                .SubItems(SUB_ATTR).Text = arrF(F_ATTR, i)
                .SubItems(SUB_OPEN).Text = arrF(F_OPEN, i)
                ' A file opened by someone shows dark magenta when the opener matches gsUser,
                ' ignoring case, and orange otherwise.
                If Not arrF(F_OPEN, i) Is Nothing AndAlso arrF(F_OPEN, i).Length > 0 Then
                    If String.Compare(gsUser, arrF(F_OPEN, i), True) = 0 Then
                        .ForeColor = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.DarkMagenta)
                    Else
                        .ForeColor = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.Orange)
                    End If
                End If
                .SubItems(SUB_USED).Text = arrF(F_USED, i)
                .SubItems(SUB_REFS).Text = arrF(F_REFS, i)
                .SubItems(SUB_DESI).Text = arrF(F_DESI, i)
            Else
                lvItem.SubItems.AddRange(mColConsRefs)

                If arrF(F_THIS, i).Length > 0 Then
                    .Font = New System.Drawing.Font(.Font, System.Drawing.FontStyle.Bold)
                End If
                ' Gray rows stay gray. Other rows show red when the icon key contains "miss",
                ' which the lvRefs key carries when REF_MISS holds it, and normal text otherwise.
                If arrF(F_COLR, i).Equals(COLOR_GRAY_TEXT, StringComparison.CurrentCultureIgnoreCase) Then
                    .ForeColor = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.GrayText) 'gray
                Else
                    .ForeColor = IIf(sIconName.IndexOf("miss") < 0, System.Drawing.Color.FromKnownColor(Drawing.KnownColor.WindowText), Color.Red)
                End If
                .SubItems(SUB_PATH_OTHER).Text = arrF(F_PATH_OTHER, i)
            End If
            .SubItems(SUB_NAME).Text = arrF(F_NAME, i)
            .SubItems(SUB_TYPE).Tag = arrF(F_TYPE, i)
            .SubItems(SUB_SIZE).Text = arrF(F_SIZE, i)
            .SubItems(SUB_DATE).Text = arrF(F_TIME, i)
            .SubItems(SUB_ATTR).Text = arrF(F_ATTR, i)
            .SubItems(SUB_OPEN).Text = arrF(F_OPEN, i)
            .SubItems(SUB_PNUM).Text = ObozNaimForListView(arrF(F_PATH, i), arrF(F_TYPE, i), arrF(F_OBNA, i))
            ' The columns keep the row's colour and font, but a designation and name that differ
            ' from the file name show blue.
            .UseItemStyleForSubItems = False
            For Each oSubItem As ListViewItem.ListViewSubItem In .SubItems
                oSubItem.ForeColor = .ForeColor : If .Font.Bold Then oSubItem.Font = .Font
            Next
            ' F_OBNA may be unset on rows that never wrote it, so NS is passed in its place;
            ' FileNameEqualObNa reads the value's Length and would throw on Nothing.
            If ListViewItemForeColor(arrF(F_PATH, i), arrF(F_TYPE, i), If(arrF(F_OBNA, i), NS)) = Color.Blue Then .SubItems(SUB_PNUM).ForeColor = Color.Blue

            ' Name holds the full path, which SelectedItemPath and FoldsFilesCount read back.
            .Name = arrF(F_PATH, i)
            .ToolTipText = arrF(F_PATH, i)
            Call AddIcon(arrF(F_PATH, i), ilIcons)

            If ilIcons.Images.ContainsKey(sIconName) Then
                ' Указываем значок, который будет содержать ListViewItem.
                .ImageKey = sIconName
            Else
                .ImageKey = ICON_NO_EXT
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns WindowText when FileNameEqualObNa finds that file name and designation agree, and
    ''' Blue otherwise.
    ''' </summary>
    Private Function ListViewItemForeColor(ByVal sPath As String, ByVal sType As String, ByVal sObNa As String) As System.Drawing.Color
        Return IIf(FileNameEqualObNa(sPath, sType, sObNa), System.Drawing.Color.FromKnownColor(Drawing.KnownColor.WindowText), System.Drawing.Color.Blue)
    End Function

    ''' <summary>
    ''' Returns "•" when no designation is known. Otherwise it returns the designation, prefixed
    ''' with "• " when it disagrees with the file name, so a mismatch on "ABC" shows "• ABC".
    ''' </summary>
    Private Function ObozNaimForListView(ByVal sPath As String, ByVal sType As String, ByVal sObNa As String) As String
        If sObNa Is Nothing Then Return "•"
        If sObNa.Length = 0 Then Return "•"
        Return IIf(FileNameEqualObNa(sPath, sType, sObNa), "", "• ") + sObNa
    End Function

    ''' <summary>
    ''' Returns True while MyBaseLoad() is true, for an empty type, and for types outside the
    ''' three-letter model and drawing extensions, so only those types can ever be flagged. An empty
    ''' designation counts as a match for cdw and as a mismatch for other types. Otherwise
    ''' ObNaFromFFN of the path is compared with the designation, ignoring case.
    ''' </summary>
    Private Function FileNameEqualObNa(ByVal ffn As String, ByVal sType As String, ByVal sObNa As String) As Boolean
        If MyBaseLoad() Then Return True
        ' The type arrives without a dot, so one is prefixed to reuse the path pattern: "a3d"
        ' becomes ".a3d", which matches.
        If sType.Length = 0 OrElse Not ("." & sType) Like "*.[aAcCfFmMtT][3dDrR][dDwW]" Then Return True
        If sObNa.Length = 0 And ("." & sType) Like "*.[cC][dD][wW]" Then Return True
        If sObNa.Length = 0 Then Return False
        Return ObNaFromFFN(ffn).Equals(sObNa, StringComparison.CurrentCultureIgnoreCase)
    End Function

    ''' <summary>
    ''' Replaces LL2 with "/", except inside pieces that LL3 separates and that match LL_AST or
    ''' AST_LL. Strings shorter than two characters are returned unchanged, and two-character
    ''' strings only have LL2 replaced.
    ''' </summary>
    Private Function UlinesToSlash(ByVal sStr As String) As String
        If sStr.Length < 2 Then Return sStr
        If sStr.Length = 2 Then Return sStr.Replace(LL2, "/")
        ' A string matching LL2_AST but not LL3_AST has its first two characters replaced by one
        ' "/"; the next line does the same at the end of the string.
        If sStr Like LL2_AST And Not sStr Like LL3_AST Then sStr = "/" & sStr.Substring(2)
        If sStr Like AST_LL2 And Not sStr Like AST_LL3 Then sStr = sStr.Substring(0, sStr.Length - 2) & "/"
        ' Splitting on LL3 keeps those runs, because Join puts them back. Without LL3 in the
        ' string there is a single piece and every LL2 is replaced.
        Dim arr() As String = Split(sStr, LL3)
        If ArrayIsEmpty(arr) Then Return sStr
        If arr.Length = 1 Then
            Return sStr.Replace(LL2, "/")
        Else
            For i As Integer = 0 To arr.GetUpperBound(0)
                Select Case True
                    Case (arr(i) Like LL_AST), (arr(i) Like AST_LL)
                    Case Else
                        arr(i) = arr(i).Replace(LL2, "/")
                End Select
            Next
            Return Join(arr, LL3)
        End If
    End Function
End Class

' Changes the designation and name stored in model and drawing files, and renames, moves, copies
' and deletes files and folders from the file panels. It also keeps the form's sorted path arrays,
' the list views, the files-list lines and the log in step with each change. Menu items and labels
' pass the focused row's path to the worker methods. Those methods change the disk first and then
' update the arrays and the rows. Global flags such as mbRenDrawContainer, mbGoToFile and
' mbMoveRename are raised around a step and restored afterwards, so later calls see the state from
' before.
Imports System.IO

Partial Public Class frmMain
    Inherits Form

#Region "Declarations"

#Region "Constanты"
#End Region

#Region "Переменные"

#End Region

#Region "Controls"
#End Region

#End Region 'Declarations


#Region "ObNa and Name of file"

    ''' <summary>
    ''' Writes a designation and name into each chosen file of oListView. In lvCons the chosen files
    ''' are the bold rows; in the other lists they are the focused or selected rows. With
    ''' bOnlyChange the user is asked once per file. Otherwise each file gets sNewObNa, or its own
    ''' file-name value when sNewObNa is empty. bOnlyDraw limits the run to drawing files.
    ''' </summary>
    Private Sub ObNaToFiles(ByVal oListView As ListView, _
                   Optional ByVal bOnlyChange As Boolean = False, _
                   Optional ByVal bOnlyNa As Boolean = False, _
                   Optional ByVal sNewObNa As String = "", _
                   Optional ByVal bOnlyDraw As Boolean = False)

        Dim bCons As Boolean = (oListView Is lvCons)
        Dim ffn As String, sObNaFromFn As String, sObNaGiven As String = sNewObNa
        Dim lvItem As ListViewItem, sIcon As String, sDateSizePath As String
        Cursor = Cursors.WaitCursor

        For Each lvItem In oListView.Items
            With lvItem
                If bCons Then
                    If Not lvItem.Font.Bold Then Continue For
                ElseIf Not (.Focused Or .Selected) Then
                    Continue For
                End If
            End With

            ffn = lvItem.Name '-- old Full File Name
            ' Rows that are not a drive-rooted path with an extension matching the pattern are
            ' skipped silently, so folder rows and other files never reach the property write.
            If Not FullPathLike(ffn, "[aA-zZ]:\*?*.[aAcCfFmMtT][3dDrR][dDwW]") Then Continue For

            If bOnlyDraw Then
                If Not ffn Like "*.[cC][dD][wW]" Then Continue For
            End If

            sObNaFromFn = ObNaFromFFN(ffn)

            If bOnlyChange Then
                ' The prompt is filled with the value taken from the file name. Cancelling it, or
                ' leaving it empty, ends the whole batch through ExitProc. This skips the project
                ' list write after the loop.
                sNewObNa = InputEntryName( _
                   IIf(bOnlyNa, INPUT_NA, INPUT_OBNA), sObNaFromFn)
                If sNewObNa Is Nothing Then GoTo ExitProc
                If sNewObNa.Length = 0 Then GoTo ExitProc
            Else
                ' Each file takes the value from its own name, unless the caller gave one.
                sNewObNa = IIf(sObNaGiven.Length = 0, sObNaFromFn, sObNaGiven)
            End If

            ' A retry loop around a single file. Retry runs the write again. Ignore leaves through
            ' Exit Do and goes on to the next file. Abort leaves the For loop but still reaches
            ' FileWriteProjectsPathTXT.
            Do
                sIcon = lvItem.ImageKey
                lvItem.ImageKey = ICON_REPLACE
                ' Refresh repaints now, so the replace icon is seen while the write blocks the UI
                ' thread.
                Refresh()
                Try
                    lvItem.ImageKey = ICON_REPLACE
                    Refresh()
                    ' The date, size and path line is taken before the write. The write changes
                    ' the file's date and size, and ObNaToLvToArr looks the old line up in
                    ' gArrFilesListNew.
                    sDateSizePath = DateSizePath(ffn, "")
                    If ObNaToProp(ffn, sNewObNa, bOnlyNa) Then
                        ObNaToLvToArr(ffn, sNewObNa, sDateSizePath)
                        ' An empty value clears the entry, which happens when neither the caller
                        ' nor the file name gave one. The log line then records a removal instead
                        ' of a change.
                        If sNewObNa.Length = 0 Then
                            FileLogAppend("Удаление PN   " & ffn)
                        Else
                            FileLogAppend("Изменение Обозначения Наименования  " & sNewObNa & "  в файле  " & ffn)
                        End If
                    End If
                    Exit Do
                Catch ex As Exception
                    Cursor = Cursors.Default
                    Select Case MsgExcl( _
                            "ObNaToFiles: " & vbCrLf & ex.Message, _
                            MessageBoxButtons.AbortRetryIgnore)
                        Case Windows.Forms.DialogResult.Abort
                            Exit For
                        Case Windows.Forms.DialogResult.Ignore
                            Cursor = Cursors.WaitCursor
                            Refresh()
                        Case Windows.Forms.DialogResult.Retry
                            Cursor = Cursors.WaitCursor
                            Refresh()
                            Continue Do
                    End Select
                    Exit Do
                End Try
            Loop
            lvItem.ImageKey = sIcon
            ' A stop request ends the batch once the document written has its lists and log
            ' updated.
            If UserStop() Then Exit For

        Next lvItem

        ' The project list file is written once after the loop, and also after Abort or a stop.
        FileWriteProjectsPathTXT()
ExitProc:
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Spreads a new value, after a successful file write, to the list views, to mArrObNa and to
    ''' the files list. In gArrFilesListNew a date, size and path line is followed by its "  PN "
    ''' line. For example, if the old line is at index 4, index 4 gets the fresh line and index 5
    ''' becomes "  PN " plus the value. The call needs the slot after a found line to exist.
    ''' </summary>
    Public Function ObNaToLvToArr(ByVal ffn As String, ByVal sNewObNa As String, ByVal sDateSizePath As String) As Boolean

        SetObozNaimInListViews(ffn, sNewObNa)
        UpdateArrayKOPnum(ffn, sNewObNa)
        Dim i As Integer = Array.IndexOf(gArrFilesListNew, sDateSizePath)
        If i > -1 Then
            gArrFilesListNew(i) = DateSizePath(ffn, "")
            i += 1
            gArrFilesListNew(i) = "  PN " & sNewObNa
        End If

    End Function

#End Region 'ObNa and Name of file


#Region "Arrays"

    Private Sub UpdateArrayKOPnum(ByVal ffn As String, ByVal sNewPnum As String)
        ' The BinarySearch calls need mArrKoFiles, mArrKoCons and mArrKoRefs kept sorted without
        ' regard to case. mArrObNa matches mArrKoFiles index by index. Before a search there are
        ' none.
        If mArrKoFiles Is Nothing Then Exit Sub
        Dim i As Integer = Array.BinarySearch(mArrKoFiles, ffn, System.Collections.CaseInsensitiveComparer.Default)
        If i < 0 Then Exit Sub
        mArrObNa(i) = sNewPnum
    End Sub

    ''' <summary>
    ''' Renames a reference path in mArrKoRefs, or removes it when ffnRefNew is blank. For removal
    ''' the slot gets "Я", the array is sorted and the last slot is dropped. For example, A, B, C
    ''' with B removed becomes A, Я, C, then A, C, Я after the sort, and then A, C. This works only
    ''' where "Я" sorts after every path.
    ''' </summary>
    Private Sub UpdateArrayKoRefs(ByVal ffnRefOld As String, ByVal ffnRefNew As String)

        Dim i As Integer = Array.BinarySearch(mArrKoRefs, ffnRefOld, System.Collections.CaseInsensitiveComparer.Default)
        If i < 0 Then Exit Sub

        If ffnRefNew.Trim.Length > 0 Then
            mArrKoRefs(i) = ffnRefNew
        Else
            mArrKoRefs(i) = "Я"
            Array.Sort(mArrKoRefs)
            ReDim Preserve mArrKoRefs(mArrKoRefs.GetUpperBound(0) - 1)
        End If

    End Sub

    ''' <summary>
    ''' Has three modes, all of which need ffnContOld to be in mArrKoCons already. A non-empty
    ''' ffnContCopy appends ffnContNew as an extra entry and keeps the old one. An empty ffnContNew
    ''' removes the old entry, using the same "Я" then sort then shrink steps as UpdateArrayKoRefs.
    ''' Any other value replaces the old entry in place and re-sorts.
    ''' </summary>
    Private Sub UpdateArrayKoCons(ByVal ffnContOld As String, ByVal ffnContNew As String, Optional ByVal ffnContCopy As String = "")

        Dim i As Integer = -1

        i = Array.BinarySearch(mArrKoCons, ffnContOld, System.Collections.CaseInsensitiveComparer.Default)
        If i < 0 Then Exit Sub

        ' For a copy, the source stays in the array and the new path is added at the end before
        ' sorting.
        If ffnContCopy.Length > 0 Then
            'COPY to Arr = Add to sored array ******************* 111
            ReDim Preserve mArrKoCons(mArrKoCons.GetUpperBound(0) + 1)
            mArrKoCons(mArrKoCons.GetUpperBound(0)) = ffnContNew
            Array.Sort(mArrKoCons)
            Exit Sub
        End If


        mArrKoCons(i) = IIf(ffnContNew.Length > 0, ffnContNew, "Я")
        Array.Sort(mArrKoCons)

        If ffnContNew.Length = 0 Then
            '--DELETE from  Arr = Remove from sored array --------- 222
            ReDim Preserve mArrKoCons(mArrKoCons.GetUpperBound(0) - 1)
        End If


    End Sub

#End Region 'Arrays


#Region "ListViews"

    ''' <summary>
    ''' The date and size are read after the write, so the left and right panels show the changed
    ''' file. lvCons and lvRefs get the empty defaults, so their size and date cells are cleared.
    ''' </summary>
    Private Sub SetObozNaimInListViews(ByVal ffn As String, ByVal sNewObNa As String)

        Dim sDate As String = FileGetLastWriteTime(ffn)
        Dim sSize As String = FileSize(ffn)
        SetObozNaimInListView(lvCons, ffn, sNewObNa)
        SetObozNaimInListView(lvL, ffn, sNewObNa, sSize, sDate)
        SetObozNaimInListView(lvR, ffn, sNewObNa, sSize, sDate)
        SetObozNaimInListView(lvRefs, ffn, sNewObNa)

    End Sub

    Private Sub SetObozNaimInListView(ByVal lv As ListView, ByVal ffn As String, _
                                      ByVal sNewObNa As String, Optional ByVal sSize As String = "", _
                                      Optional ByVal sDate As String = "")

        Dim lvItem As ListViewItem
        For Each lvItem In lv.Items
            With lvItem
                ' Every row whose key matches the path, ignoring case, is updated, so duplicate
                ' rows stay alike.
                If .Name.Equals(ffn, System.StringComparison.CurrentCultureIgnoreCase) Then
                    .SubItems(SUB_PNUM).Text = ObozNaimForListView(ffn, CStr(.SubItems(SUB_TYPE).Tag), sNewObNa)
                    ' The designation cell turns blue only when ListViewItemForeColor gives blue.
                    ' Otherwise it takes the row's own colour, which drops any earlier blue.
                    .SubItems(SUB_PNUM).ForeColor = IIf(ListViewItemForeColor(ffn, CStr(.SubItems(SUB_TYPE).Tag), sNewObNa) = Color.Blue, Color.Blue, .ForeColor)
                    .SubItems(SUB_SIZE).Text = sSize
                    .SubItems(SUB_DATE).Text = sDate
                End If
            End With
        Next lvItem

    End Sub

    ''' <summary>
    ''' Derives the designation and name text from a file name. With mbWithoutSqrBrakets, everything
    ''' from the first "[" to the last "]" is cut out, but only when "[" comes first. Runs of
    ''' apostrophes are collapsed and become a double quote, which undoes the quote encoding in
    ''' FnFromObNa. For example, "X ''a'' [v2]" becomes "X ''a''", then "X 'a'", then X "a".
    ''' </summary>
    Public Function ObNaFromFFN(ByVal ffn As String) As String

        Dim s As String = Path.GetFileNameWithoutExtension(ffn)

        If mbWithoutSqrBrakets Then
            Dim i1 As Integer = s.IndexOf("["c)
            If i1 > -1 Then
                Dim i2 As Integer = s.LastIndexOf("]"c)
                If i1 < i2 Then s = s.Remove(i1, i2 - i1 + 1).Trim
            End If
        End If

        ' Repeated until no pair is left, so a run of any length shrinks to one apostrophe: four
        ' become two, and two become one.
        Do Until s.IndexOf("''") < 0
            s = s.Replace("''", "'")
        Loop

        s = s.Replace("'", """")

        Return UlinesToSlash(s)

    End Function

    ''' <summary>
    ''' Builds a file name from the focused item's designation and title. Text before the first
    ''' space is the designation, with sIzmRnd appended, and the rest is the title.
    ''' </summary>
    Private Function FnFromObNa(ByVal lv As ListView, _
                                Optional ByVal bObToFn As Boolean = False, _
                                Optional ByVal bNaToFn As Boolean = False) As String

        ' The "•" mark is removed from the cell text before it is split. A text with no space
        ' stays one piece, and both flags then leave it whole.
        Dim sObNa As String = lv.FocusedItem.SubItems(SUB_PNUM).Text.Replace("•", "").Trim
        Dim sOb As String = "", sNa As String = "", sIzmRnd As String = "", sFN As String = ""
        Dim ffn As String = lv.FocusedItem.Name, i As Integer

        ObozFromFullFileName(ffn, sIzmRnd)

        i = sObNa.IndexOf(" ")
        If i > -1 Then
            sOb = sObNa.Substring(0, i).Trim
            sNa = sObNa.Substring(i).Trim
            sObNa = sOb & sIzmRnd & " " & sNa
        End If

        ' With both flags set, the full text is kept, so the empty branch is intended. Select Case
        ' True tests bObToFn first. With "AB.1 Bolt" and an empty sIzmRnd, bObToFn gives "AB.1"
        ' and bNaToFn gives "Bolt".
        If bObToFn And bNaToFn Then
        ElseIf i > -1 Then


            Select Case True
                Case bObToFn : sObNa = sObNa.Substring(0, i) & sIzmRnd
                Case bNaToFn : sObNa = sNa
            End Select

        End If

        ' Characters that Windows does not allow in file names become "_". Every kind of double
        ' quote becomes two apostrophes, which ObNaFromFFN turns back, and "/" becomes LL2.
        sFN = sObNa.Replace("""", "''").Replace("»", "''").Replace("«", "''").Replace("„", "''") _
                    .Replace("*", "_").Replace("/", LL2).Replace("\", "_").Replace(":", "_") _
                    .Replace("?", "_").Replace("<", "_").Replace(">", "_").Replace("|", "_")

        Dim s As String = Path.GetExtension(ffn)
        Dim sFnOnly As String = Path.GetFileNameWithoutExtension(ffn)
        Dim sSqrBr As String = ""
        ' A trailing bracketed suffix of the old name is kept after a space. With no suffix,
        ' TrimEnd leaves no trailing space.
        If sFnOnly Like "*[[]*[]]" Then _
            sSqrBr = sFnOnly.Substring(sFnOnly.LastIndexOf("["))
        Return sFN & (" " & sSqrBr).TrimEnd

    End Function

#End Region 'ListViews


#Region " lbl "

#Region " Labels & menu "

    ''' <summary>
    ''' The label border imitates a button: sunken while pressed, single while hovered, none after
    ''' leaving or on release. sender is late-bound, so any handled label works.
    ''' </summary>
    Private Sub lblF_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                Handles lblFileRename.MouseDown, lblFileCopy.MouseDown, lblFileMove.MouseDown, _
                        lblFileMakeDir.MouseDown, lblFileDelete.MouseDown, lblAltF4.MouseDown

        sender.BorderStyle = BorderStyle.Fixed3D

    End Sub

    Private Sub lblF_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles lblFileRename.MouseHover, lblFileCopy.MouseHover, lblFileMove.MouseHover, _
                        lblFileMakeDir.MouseHover, lblFileDelete.MouseHover, lblAltF4.MouseHover

        ' If the left button is still held when the pointer rests on the label, it stays sunken.
        If sender.MouseButtons = MouseButtons.Left Then
            sender.BorderStyle = BorderStyle.Fixed3D
        Else
            sender.BorderStyle = BorderStyle.FixedSingle
        End If

    End Sub

    Private Sub lblF_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles lblFileRename.MouseLeave, lblFileCopy.MouseLeave, lblFileMove.MouseLeave, _
                        lblFileMakeDir.MouseLeave, lblFileDelete.MouseLeave, lblAltF4.MouseLeave

        sender.BorderStyle = BorderStyle.None

    End Sub

    ''' <summary>
    ''' Each label runs the handler of its menu item and passes that item as sender. The handler's
    ''' Available check and its WithDraw comparisons then behave as they do for a menu click.
    ''' </summary>
    Private Sub lblF_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                Handles lblFileRename.MouseUp, lblFileCopy.MouseUp, lblFileMove.MouseUp, _
                        lblFileMakeDir.MouseUp, lblFileDelete.MouseUp, lblAltF4.MouseUp

        sender.BorderStyle = BorderStyle.None
        Select Case True

            Case (sender Is lblFileRename)
                ' Only Ctrl alone selects the WithDraw variant. If that menu item is hidden, the
                ' click does nothing (Available, as Visible is False while the menu is closed).
                If ModifierKeys = Windows.Forms.Keys.Control Then
                    If mnuFileRenameWithDraw.Available Then _
                       mnuFileRename_Click(mnuFileRenameWithDraw, Nothing)
                Else
                    mnuFileRename_Click(mnuFileRename, Nothing)
                End If

            Case (sender Is lblFileCopy)
                If ModifierKeys = Windows.Forms.Keys.Control Then
                    If mnuFileCopyWithDraw.Available Then _
                       mnuFileCopy_Click(mnuFileCopyWithDraw, Nothing)
                Else
                    mnuFileCopy_Click(mnuFileCopy, Nothing)
                End If

            Case (sender Is lblFileMove)
                If ModifierKeys = Windows.Forms.Keys.Control Then
                    If mnuFileMoveWithDraw.Available Then _
                       mnuFileMove_Click(mnuFileMoveWithDraw, Nothing)
                Else
                    mnuFileMove_Click(mnuFileMove, Nothing)
                End If

            Case (sender Is lblFileMakeDir) : mnuFileMakeDir_Click(mnuFileMakeDir, Nothing)
            Case (sender Is lblFileDelete) : mnuFileDelete_Click(mnuFileDelete, Nothing)
            Case (sender Is lblAltF4) : mnuFileExit_Click(mnuFileExit, Nothing)

        End Select

    End Sub

    ' The Open, Show and Copy items act on the path FileSubMenusEnabled stored in their Tag.
    Private Sub mnuFileOpen_Click(ByVal sender As Object, ByVal e As EventArgs) _
                Handles mnuFileOpen.Click, popupFileOpen.Click, mnuFileOpenUsing.Click, popupFileOpenUsing.Click, _
                        mnuFileOpenRefer.Click, popupFileOpenRefer.Click
        ' The Tag holds the full path that is opened. The Using and Refer items differ only in the
        ' path stored there.
        ProcessStart(sender.Tag)
    End Sub

    Private Sub mnuFileOpenFold_Click(ByVal sender As Object, ByVal e As EventArgs) _
                Handles mnuFileOpenFold.Click, popupFileOpenFold.Click
        ExplorerOpen(sender.Tag)
    End Sub

    Private Sub mnuFileShow_Click(ByVal sender As Object, ByVal e As EventArgs) _
                Handles mnuFileShow.Click, popupFileShow.Click, mnuFileShowUsing.Click, popupFileShowUsing.Click, _
                        mnuFileShowRefer.Click, popupFileShowRefer.Click
        GoToFile(sender.Tag)
    End Sub

    Private Sub mnuFileCopyName_Click(ByVal sender As Object, ByVal e As EventArgs) _
                Handles mnuFileCopyName.Click, popupFileCopyName.Click, mnuFileCopyPath.Click, popupFileCopyPath.Click, _
                        mnuFileCopyObNa.Click, popupFileCopyObNa.Click
        ' The Name items copy only the file name from the Tag. The Path and designation items copy
        ' the whole Tag text.
        If sender Is mnuFileCopyName Or sender Is popupFileCopyName Then
            Clipboard.SetText(Path.GetFileName(sender.Tag))
        Else
            Clipboard.SetText(sender.Tag)
        End If
    End Sub

    ' The WithDraw items rename or move the model's drawing too, as the RenDrawContainer setting
    ' does, for this one call.
    Private Sub mnuFileRename_Click(ByVal sender As Object, ByVal e As EventArgs) _
                Handles mnuFileRename.Click, popupFileRename.Click, mnuFileRenameWithDraw.Click, popupFileRenameWithDraw.Click

        Dim lv As ListView = Nothing, sName As String = "", ffn As String = ""
        ' The shortcut keys reach the WithDraw items while they are hidden too.
        If Not sender.Available Or Not ListViewFocused(lv, sName, Nothing, ffn) Then Exit Sub
        sName = InputEntryName(INPUT_FILE_NAME, Path.GetFileNameWithoutExtension(ffn))
        If sName.Length = 0 Then Exit Sub

        ' The flag is saved and restored around MoveRenameEntries, so a WithDraw click affects
        ' only this call. Or keeps the drawing behaviour when the setting is already on.
        Dim bRenDrawContainer As Boolean = mbRenDrawContainer
        mbRenDrawContainer = mbRenDrawContainer Or sender Is mnuFileRenameWithDraw Or sender Is popupFileRenameWithDraw
        MoveRenameEntries(lv, sName)
        mbRenDrawContainer = bRenDrawContainer

    End Sub

    Private Sub mnuFileMove_Click(ByVal sender As Object, ByVal e As EventArgs) _
                Handles mnuFileMove.Click, popupFileMove.Click, mnuFileMoveWithDraw.Click, popupFileMoveWithDraw.Click

        Dim lv As ListView = Nothing, lvOther As ListView = Nothing, sName As String = "", ffn As String = ""
        ' Move needs both panels, because ListViewFocused also returns the other panel, whose
        ' folder is the target.
        If Not sender.Available Or Not ListViewFocused(lv, sName, lvOther, ffn) Then Exit Sub
        sName = InputEntryName(INPUT_FILE_NAME_AFTER_MOVE, Path.GetFileNameWithoutExtension(ffn))
        If sName.Length = 0 Then Exit Sub

        Dim bRenDrawContainer As Boolean = mbRenDrawContainer
        mbRenDrawContainer = mbRenDrawContainer Or sender Is mnuFileMoveWithDraw Or sender Is popupFileMoveWithDraw
        MoveRenameEntries(lv, sName, lvOther)
        mbRenDrawContainer = bRenDrawContainer

    End Sub

    ''' <summary>
    ''' Copies the file into the folder of the other panel; the copy gets the container entries of
    ''' its source. With drawing, the model's drawings among its containers are copied under the
    ''' copy's name too, and the drawing's copy is made to refer to the model's copy.
    ''' </summary>
    Private Sub mnuFileCopy_Click(ByVal sender As Object, ByVal e As EventArgs) _
                Handles mnuFileCopy.Click, popupFileCopy.Click, mnuFileCopyWithDraw.Click, popupFileCopyWithDraw.Click

        Dim lv As ListView = Nothing, lvOther As ListView = Nothing, s As String = "", sfn As String = ""
        If Not sender.Available Or Not ListViewFocused(lv, s, lvOther, sfn) Then Exit Sub
        ' Items(0) of a panel holds that panel's folder, so the copy keeps the source's file name
        ' in the other panel's folder.
        Dim dfn As String = PathCombine(lvOther.Items(0).Name, Path.GetFileName(sfn)), d As String
        Dim arrSfn As New ArrayList
        arrSfn.Add(sfn)
        If sender Is mnuFileCopyWithDraw Or sender Is popupFileCopyWithDraw Then
            For Each lvi As ListViewItem In lvCons.Items
                ' Every drawing row in lvCons is added after the model. Each drawing is copied to
                ' the model's destination name with the drawing extension.
                If lvi.Name Like "*.[cC][dD][wW]" Then arrSfn.Add(lvi.Name)
            Next
        End If

        For Each s In arrSfn
            d = IIf(s Is sfn, dfn, Path.ChangeExtension(dfn, ".cdw"))
            ' An existing target stops the rest of the list. The other panel is still refilled and
            ' the project list is still written.
            If FileExists(d, False) Then
                MsgExcl(FILE_WITH_NAME & vbCrLf & d & vbCrLf & ALREADY_EXIST, MessageBoxButtons.OK)
                Exit For
            End If
            MainStatus(COPYING_FILE_P3, "")
            If Not FileCopy(s, d, True) Then Exit For
            ' The copy joins the KOMPAS files with its source's designation and name, as
            ' UpdateArrayKoFiles keeps them: sorted together.
            Dim sObNa As String = PartNumberFromKOFiles(s)
            ' Both arrays grow by one in a single ReDim. mArrObNa is sized from the new upper
            ' bound of mArrKoFiles, so the two stay the same length.
            ReDim Preserve mArrKoFiles(mArrKoFiles.Length), mArrObNa(mArrKoFiles.GetUpperBound(0))
            mArrKoFiles(mArrKoFiles.GetUpperBound(0)) = d : mArrObNa(mArrObNa.GetUpperBound(0)) = sObNa
            Array.Sort(mArrKoFiles, mArrObNa, StringComparer.CurrentCultureIgnoreCase)
            ' Added sorted here, ConToArray in UpdateArraysConsRefs then finds it already there.
            UpdateArrayKoCons(s, d, d)
            UpdateArraysConsRefs(s, d, "", "", True)
            UpdateArrayFilesListNew(DateSizePath(s, ""), "", "", "", d)
            FileLogAppend(FILE_COPY & s & ARROW & d)

            ' This applies only to drawings. AndAlso skips the reference replacement for the model
            ' itself and when the check fails. The gConRef column that pairs the copy with the old
            ' model is pointed at the new model, and the new model's path is added to mArrKoRefs,
            ' which is then sorted.
            If Not s Is sfn AndAlso IsKOOpen(0, True, True, Nothing, "", False) _
               AndAlso ReferencesReplaced(d, sfn, dfn, False, mbUncheckReadOnly) > 0 Then
                For i As Integer = 0 To gConRef.GetUpperBound(1)
                    If gConRef(0, i).Equals(d) And gConRef(1, i).Equals(sfn) Then gConRef(1, i) = dfn
                Next
                ReDim Preserve mArrKoRefs(mArrKoRefs.GetUpperBound(0) + 1)
                mArrKoRefs(mArrKoRefs.GetUpperBound(0)) = dfn
                Array.Sort(mArrKoRefs)
                FileLogAppend(REF_REPLACE & sfn & ARROW & dfn & IN_FILE & d)
            End If
        Next

        MainStatus("", "")
        FillingPanelsLR(lvOther.Items(0).Name, lvOther, "", Nothing)
        FileWriteProjectsPathTXT()

    End Sub

    Private Sub mnuFileMakeDir_Click(ByVal sender As Object, ByVal e As EventArgs) _
                Handles mnuFileMakeDir.Click, popupFileMakeDir.Click
        MakeDirectory()
    End Sub

    ''' <summary>
    ''' FileSubMenusEnabled lets through only a file nothing refers to, or an empty folder. The
    ''' next row is selected afterwards.
    ''' </summary>
    Private Sub mnuFileDelete_Click(ByVal sender As Object, ByVal e As EventArgs) _
                Handles mnuFileDelete.Click, popupFileDelete.Click

        Dim lv As ListView = Nothing, s As String = "", ffn As String = ""
        If Not ListViewFocused(lv, s, Nothing, ffn) Then Exit Sub
        If lv.SelectedItems.Count = 0 Then Exit Sub
        ' The row index is kept, so a neighbouring row can be selected after the row is gone.
        Dim idx As Integer = lv.SelectedItems(0).Index

        If FileExists(ffn, False) Then
            ' The files-list line is read before the delete, because date and size can no longer
            ' be read afterwards.
            s = DateSizePath(ffn, "")
            If Not FileDelete(ffn, True, gbRequestToDelete) Then Exit Sub
            UpdateArraysConsRefs(ffn)
            UpdateArrayKoFiles(ffn, "")
            UpdateArrayFilesListNew(s)
            FileLogAppend(FILE_DELETE & ffn)
        Else
            ' A path that is not an existing file is treated as a folder. Only the log records it,
            ' because the path arrays hold only files.
            If Not DirectoryDelete(ffn, False, True, gbRequestToDelete) Then Exit Sub
            FileLogAppend(FOLD_DELETE & ffn)
        End If

        EqualItemsDelete(lvL, ffn) : FoldsFilesCount(lvL)
        EqualItemsDelete(lvR, ffn) : FoldsFilesCount(lvR)
        FileWriteProjectsPathTXT()
        ' The same index is reselected, limited to the new last row. Deleting row 9 of 10 leaves 9
        ' rows, so row 8 is selected.
        ListViewSelect(lv, lv.Items(Math.Min(idx, lv.Items.Count - 1)).Name)

    End Sub

#End Region ' Labels & menu

#Region " GoTo "

    ''' <summary>
    ''' Opens the file's folder in the active panel and selects and focuses only that file's row.
    ''' mbGoToFile is raised for the whole step. The row is looked up by key, so the file must
    ''' appear in the refilled panel.
    ''' </summary>
    Public Sub GoToFile(ByVal ffn As String)

        mbGoToFile = True
        Dim lv As ListView = ActivePanel(Nothing)
        Dim lvItem As ListViewItem
        GoToDirectory(lv, Path.GetDirectoryName(ffn), False, False)

        For Each lvItem In lv.SelectedItems
            lvItem.Selected = False
        Next

        lvItem = lv.Items.Item(ffn)
        With lvItem
            .EnsureVisible()
            .Focused = True
            .Selected = True
        End With

        ListViewItemSelect(lv)
        mbGoToFile = False

    End Sub

    ''' <summary>
    ''' With fdn empty, the panel moves from its current rows. bKeyBack goes up from the panel's own
    ''' folder. Otherwise, a focused folder row is entered, or the parent is opened when row 0 is
    ''' focused. A given fdn is opened directly. The panel folders and the active panel are saved to
    ''' the settings even when the folder is missing.
    ''' </summary>
    Private Sub GoToDirectory(ByRef lvPanel As ListView, Optional ByVal fdn As String = "", _
                               Optional ByVal bListViewSelect As Boolean = True, Optional ByVal bKeyBack As Boolean = False)

        Dim fd As String = ""

        If fdn.Length = 0 Then
            If bKeyBack Then
                fd = DirectoryExisting(lvPanel.Items(0).Name)
            Else
                ' A focused file row has no folder icon, so it leads nowhere.
                If lvPanel.FocusedItem.ImageKey.IndexOf(ICON_FLD) < 0 Then Exit Sub
                fd = DirectoryExisting(lvPanel.FocusedItem.Name)
            End If

            If lvPanel.FocusedItem.Index = 0 Or bKeyBack Then
                fdn = Path.GetDirectoryName(fd)
                If fdn Is Nothing Then Exit Sub
                ' Going up stops at the projects folder. With gsProjectsPath "C:\P", the parent
                ' "C:\" is shorter, so the panel stays where it is.
                If fdn.Length < gsProjectsPath.Length Then Exit Sub
            Else
                fdn = fd
            End If
        Else
            fd = fdn
        End If


        If DirectoryExists(fd, False) Then
            mbGoToFold = True
            FillingPanelsLR(fdn, lvPanel, "", Nothing)
            ' fd is selected after refilling. After going up, that is the folder just left.
            If bListViewSelect Then ListViewSelect(lvPanel, fd)
            FileSubMenusEnabled(lvPanel)
            mbGoToFold = False
        Else
            MsgExcl("Не найдена папка: " & vbCrLf & fdn, MessageBoxButtons.OK)
        End If

        SaveSetting(gsAppName, "Settings", LAST_DIR_LEFT, RelativePath(lvL.Items(0).Name))
        SaveSetting(gsAppName, "Settings", LAST_DIR_RIGHT, RelativePath(lvR.Items(0).Name))
        SaveSetting(gsAppName, "Settings", LAST_ACTIVE_PANEL_NAME, lvPanel.Name)

        Application.DoEvents()

    End Sub

#End Region ' GoTo

#Region " RenMoveFileinDirectory "

    Private Function MoveRenameEntries( _
                ByVal lv As ListView, _
                ByVal sNewName As String, _
                Optional ByVal lvOther As ListView = Nothing) As Boolean
        '-- возвращает:
        '------ True - если хотя бы если один entries перемещен

        Dim bOneFile As Boolean = False
        Dim bOneFolder As Boolean = False
        Dim bCons As Boolean = (lv Is lvCons)
        Dim bMove As Boolean = (Not lvOther Is Nothing)
        Dim bRename As Boolean = Not bMove
        Dim bMoveRename As Boolean = False
        Dim bAbortProgr As Boolean = False
        Dim bCopied As Boolean = True
        Dim sTopItem As String, sOldName As String, sOldEntry As String, sNewEntry As String, sNewPath As String
        Dim sOldPath As String, sOldExtension As String
        Dim lvItem As ListViewItem
        Dim idx As Integer, iTopIndex As Integer

        ' Nothing is moved or renamed unless the check succeeds. Row 0 is never processed.
        If Not IsKOOpen(0, True, True, Nothing, "", False) Then Return False

        sOldEntry = "" : sOldExtension = "" : sNewEntry = "" : sNewPath = ""
        sOldPath = "" : sOldName = ""

        '-- проверьки
        If lv.SelectedItems.Count = 0 Then Return False
        lvItem = lv.SelectedItems.Item(0)
        If lvItem Is Nothing Then Return False
        idx = lvItem.Index
        If idx = 0 Then Return False

        ' lvCons rows come from many folders, so the old folder is taken from the row's own path.
        ' Panel rows share the folder held in Items(0).
        If bCons Then
            sOldPath = Path.GetDirectoryName(lvItem.Name)
        Else
            sOldPath = lv.Items(0).Name
        End If
        Select Case True
            Case bMove : sNewPath = lvOther.Items(0).Name
            Case bRename : sNewPath = sOldPath
        End Select

        ' The top item is remembered so the scroll position can be restored after refilling.
        ' Mono gives none while the list is scrolled sideways: iTopIndex = idx then restores no top row.
        If lv.TopItem Is Nothing Then
            iTopIndex = idx
        Else
            iTopIndex = lv.TopItem.Index
            sTopItem = lv.TopItem.Name
        End If

        With lvItem
            sOldEntry = .Name
            If bCons Then
                sOldName = IO.Path.GetFileNameWithoutExtension(sOldEntry)
                sOldExtension = IO.Path.GetExtension(sOldEntry)
            Else
                ' A panel row keeps its name in Text and its extension, without the dot, in the
                ' SUB_TYPE Tag.
                sOldName = .Text.Trim
                sOldExtension = CStr(.SubItems(SUB_TYPE).Tag)
                If sOldExtension.Length > 0 Then sOldExtension = "." & sOldExtension
            End If
        End With

        '-- оставляем приведенное к прежнему виду имя файла или папки
        Select Case True
            Case bMove
            Case bRename
                ' The comparison ignores case, so a change of letter case alone is refused as the
                ' same name.
                If String.Compare(sNewName, sOldName, True) = 0 Then
                    MsgExcl("Исходное имя файла" & vbCrLf & _
                            "'" & sOldName & "'" & vbCrLf & _
                            "совпадает с новым именем" & vbCrLf & _
                            "'" & sNewName & "'", _
                            MessageBoxButtons.OK)
                    Return False
                End If
        End Select

        '-- выборка. бросили, если объекты не найдены... -----------------
        bOneFile = FileExists(sOldEntry, False) 'Файл?
        bOneFolder = DirectoryExists(sOldEntry, False) 'Папка?
        If (Not bOneFile And Not bOneFolder) Then Return False

        '-- проверка на существование уже есть перемещаемый объект?
        sNewEntry = PathCombine(sNewPath, sNewName & sOldExtension)
        ' Only files are checked against an existing target. The method then returns False without
        ' touching anything.
        If bOneFile AndAlso FileExists(sNewEntry, False) Then
            MsgExcl("Файл с именем" & vbCrLf & _
                    sNewEntry & vbCrLf & _
                    "уже существует", _
                    MessageBoxButtons.OK)
            bCopied = False
        Else
            '-- попробуем оставить объект в текущей панельке... ------------
            If sOldEntry.Equals(sNewEntry, StringComparison.CurrentCultureIgnoreCase) Then Return False

            '-- уходого, если польватель выбрал СТОП -------------------------
            If UserStop() Then Return False

            '-- собственно работа
            MainStatus(IIf(bRename, RENAMING_P3, MOVING_P3), "")
            ' mbMoveRename is raised only for the real work and cleared at the end of this branch.
            ' The early returns before it leave it unchanged.
            mbMoveRename = True
            bCopied = MoveRenameEntry(sOldEntry, sNewEntry, bOneFile, bOneFolder)

            ' bAbortProgr starts False, so it simply takes the result of MoveRenameEntry.
            If Not bAbortProgr Then bAbortProgr = bCopied

            If bAbortProgr Then

                ' After a move, the target panel is refilled so the new row exists, and the old
                ' row is removed from the source without refilling it.
                If Not (lvOther Is Nothing) Then
                    FillingPanelsLR(sNewPath, lvOther, "", Nothing)
                    lvOther.Items(sNewEntry).EnsureVisible()
                    lv.BeginUpdate()
                    lv.Items(sOldEntry).Remove()
                    FoldsFilesCount(lv)
                    lv.EndUpdate()
                Else
                    ' lvCons is not refilled. Its item is renamed in place below; the panels, which
                    ' may show the renamed file, are refilled in their own folders.
                    If bCons Then
                        FillingPanelsLR("", lvL, "", lvR)
                    ElseIf lblL.Text.Equals(lblR.Text) Then
                        FillingPanelsLR(sOldPath, lvL, sOldPath, lvR)
                    Else
                        FillingPanelsLR(sOldPath, lv, "", Nothing)
                    End If
                End If

                ' After a rename in lvCons, no row has the new key, so the old row is found and
                ' renamed in place. In a refilled panel, the new key is found directly.
                lvItem = Nothing
                Select Case True
                    Case (bMove) : lvItem = lvOther.Items.Item(sNewEntry)
                    Case (bRename)
                        lvItem = lv.Items.Item(sNewEntry)
                        If lvItem Is Nothing Then
                            lvItem = lv.Items.Item(sOldEntry)
                            If bCons Then
                                lvItem.Name = sNewEntry
                                lvItem.Text = RelativePath(sNewEntry)
                            End If
                        End If
                End Select

                FileWriteProjectsPathTXT()
            End If

            If Not lvItem Is Nothing Then
                If bMove Then
                    For Each lvi As ListViewItem In lvOther.SelectedItems
                        lvi.Selected = False
                    Next
                End If
                ' The scroll position is restored by jumping to the last row and then back to the
                ' saved top row, which brings that row to the top. When TopItem was missing,
                ' iTopIndex equals idx, so sTopItem is never used unassigned. A missing top row is
                ' ignored.
                If bRename AndAlso iTopIndex < idx AndAlso lv.Items.Count > 0 Then
                    lv.Items(lv.Items.Count - 1).EnsureVisible()
                    Try
                        lv.Items(sTopItem).EnsureVisible()
                    Catch ex As Exception
                    End Try
                End If
                With lvItem
                    .Focused = True
                    .Selected = True
                    .EnsureVisible()
                    ShowRelativePath(.Name, lvItem.ImageKey)
                    .ListView.Focus()
                End With
            End If

            MainStatus("", "")
            mbMoveRename = False
        End If

        Return bCopied

    End Function

    ''' <summary>
    ''' Moves a file by copy, reference replacement and deletion of the source. Each failure removes
    ''' the copy and returns False. The path arrays, the files list and the log change only after
    ''' both copies exist and the source is gone. With mbRenDrawContainer, the model's drawings
    ''' follow by recursive calls.
    ''' </summary>
    Private Function MoveRenameEntry( _
           ByVal sfn As String, _
           ByVal dfn As String, _
           ByVal bOneFile As Boolean, _
           ByVal bOneFold As Boolean) As Boolean

        'Перемещение файла или папки

        Dim bMoveRename As Boolean = True
        Dim sDateSizePath As String
        Dim iReplaced As Integer
        Dim arrFolderFiles() As String
        Dim ub As Integer


        Try
            If bOneFile Then
                sDateSizePath = DateSizePath(sfn, "")

                MainStatus(COPYING_FILE_P3, "")

                '-- попробуем скопировать файл материала
                If Not FileCopy(sfn, dfn, True) Then
                    bMoveRename = False 'Ошибка при копировании файла?!
                    Return bMoveRename
                End If
                ' Drawings skip the replacement. For any other file, zero replacements undoes the
                ' copy, so the move fails.
                If Not dfn Like "*.[cC][dD][wW]" Then
                    iReplaced = ReferencesReplace(sfn, dfn)
                    If iReplaced = 0 Then '-- Замещения не проходили
                        '-- раз всё же не было замещений, то удалим «лишнюю» копию...
                        MainStatus(DELETING_FILE_P3, "")
                        FileDelete(dfn, False, False)
                        bMoveRename = False
                        Return bMoveRename
                    End If
                End If

                '-- попробуем удалить файл материала
                MainStatus(DELETING_FILE_P3, "")
                ' If the source cannot be deleted, the copy is deleted, so only one of the two
                ' files remains.
                If Not FileDelete(sfn, False, False) Then
                    FileDelete(dfn, False, False)
                    bMoveRename = False
                    Return bMoveRename
                End If

                UpdateArrayKoFiles(sfn, dfn)
                UpdateArraysConsRefs(sfn, dfn, "", "", False)
                UpdateArrayFilesListNew(sDateSizePath, dfn, "", "", "")

                FileLogAppend("Перемещение  " & sfn & "  ==>  " & dfn)

                If mbRenDrawContainer Then
                    ' The model's drawings among its containers follow it under its new name, as far
                    ' as that name is free; their panel rows go, their lvCons rows take the name.
                    ' A rename (the same folder) keeps each drawing in its own folder; a move takes it
                    ' into the model's new folder.
                    For Each lvi As ListViewItem In lvCons.Items
                        If sfn Like "*.[cC][dD][wW]" OrElse Not lvi.Name Like "*.[cC][dD][wW]" Then Continue For
                        ' A rename from "C:\A\m" to "C:\A\n" takes drawing "C:\D\m" to "C:\D\n". A
                        ' move to "C:\B\n" takes it to "C:\B\n", each with the drawing extension.
                        ' The recursive call passes a drawing as sfn, so its own loop skips every
                        ' row.
                        Dim ffnDraw As String = Path.ChangeExtension(If(Path.GetDirectoryName(sfn).Equals(Path.GetDirectoryName(dfn), StringComparison.CurrentCultureIgnoreCase), PathCombine(Path.GetDirectoryName(lvi.Name), Path.GetFileName(dfn)), dfn), ".cdw")
                        If Not FileExists(ffnDraw, False) AndAlso MoveRenameEntry(lvi.Name, ffnDraw, True, False) Then
                            EqualItemsDelete(lvL, lvi.Name) : EqualItemsDelete(lvR, lvi.Name)
                            lvi.Name = ffnDraw : lvi.Text = RelativePath(lvi.Name)
                        End If
                    Next
                Else
                End If

            ElseIf bOneFold Then
                arrFolderFiles = Directory.GetFiles(sfn, "*.*", SearchOption.AllDirectories)
                ub = arrFolderFiles.GetUpperBound(0)
                ' A folder is moved only when it and its subfolders contain no files at all;
                ' otherwise nothing is moved and the move counts as failed.
                If ub < 0 Then Directory.Move(sfn, dfn) Else bMoveRename = False

            End If

        Catch ex As Exception
            ' Any exception, including one from Directory.Move, is shown and counts as a failed
            ' move.
            MsgExce("MoveRenameEntry", ex)
            bMoveRename = False
            Return bMoveRename
        End Try

        Return bMoveRename

    End Function

    ''' <summary>
    ''' Renames or removes a path in mArrKoFiles. The sort carries mArrObNa along, so each
    ''' designation stays at its file's index. Removal uses "Я" and then drops the last slot of both
    ''' arrays.
    ''' </summary>
    Private Sub UpdateArrayKoFiles(ByVal ffnOld As String, ByVal ffnNew As String)

        Dim i As Integer = Array.BinarySearch(mArrKoFiles, ffnOld, System.Collections.CaseInsensitiveComparer.Default)
        If i < 0 Then Exit Sub

        mArrKoFiles(i) = CStr(IIf(ffnNew.Length > 0, ffnNew, "Я"))
        ' The sort uses the keys and items overload, so a renamed path that moves in the order
        ' takes its mArrObNa value with it.
        Array.Sort(mArrKoFiles, mArrObNa, StringComparer.CurrentCultureIgnoreCase)

        If ffnNew.Length = 0 Then
            ReDim Preserve mArrKoFiles(mArrKoFiles.GetUpperBound(0) - 1)
            ReDim Preserve mArrObNa(mArrObNa.GetUpperBound(0) - 1)
        End If

    End Sub

#End Region ' RenMoveFileinDirectory

#End Region ' lbl

End Class 'frmMain

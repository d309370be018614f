' Runs the main form's project-copy menu and its settings menu. The user first picks a destination
' folder under the projects root and then a copy mode from four items that behave as one group.
' mnuProjCopy_Click then reads the shared gConRef table filled by the last search to collect the
' selected top assembly's models and assemblies and the drawings that reference them. It copies
' each one, can repoint references in the copies, and reopens the destination project in a panel.
' The settings handlers copy a menu item's Checked state into a form or global flag and persist it
' with SaveSetting under "Settings". A new projects root goes through ProjectsPathChange, which
' saves it, refreshes the labels and lists and may rerun the search.
Imports System.IO
Imports System.Runtime.InteropServices
Imports SyneTro.clsMsgError
Imports SyneTro.modCommon
Imports SyneTro.clsPanel
Imports SyneTro.clsBookmark
Imports SyneTro.clsListVWdth
Imports SyneTro.modWorkWithIni
Imports SyneTro.modMkUpGr
Imports SyneTro.clsMkUpGrCol
Imports SyneTro.modWorkWithKO
Imports SyneTro.clsFavorit
Imports SyneTro.clsBookmCode
Imports SyneTro.clsFileListViewItemSorter
Imports SyneTro.modWorkWithFiles
#Region "                                           frmMain"
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Проводник проектов"


    ''' <summary>
    ''' Asks for the copy destination until the chosen folder contains the projects root and lies at
    ''' most one level below it, or the user cancels. A folder for which DirectoryExists reports
    ''' False is cleared first, so the dialog does not start in it. An accepted folder is saved and
    ''' shown on the menu item. If it is new, it is appended to mArrProjectPaths and to both project
    ''' combos.
    ''' </summary>
    Private Sub tsmProjCopyPath_Click(sender As Object, e As EventArgs) Handles tsmProjCopyPath.Click
        If DirectoryExists(msProjCopyDestPath, False) = False Then
            msProjCopyDestPath = ""
        End If
        While 1
            With fbdDir
                .RootFolder = Environment.SpecialFolder.MyComputer
                .ShowNewFolderButton = True
                .Description = "Выберите папку для размещения копии проекта"
                If msProjCopyDestPath.Length > 0 _
                Then .SelectedPath = msProjCopyDestPath
                ' Cancel ends the handler without saving. msProjCopyDestPath keeps its value from
                ' before this dialog, which after a refusal is the saved setting.
                If .ShowDialog() <> DialogResult.OK _
                Then Exit Sub


                msProjCopyDestPath = .SelectedPath
            End With
            ' bDestRefused is True when the projects root text does not occur in the chosen path. The check
            ' ignores case and matches the root anywhere in the path, not only at its start.
            Dim bDestRefused As Boolean = msProjCopyDestPath.IndexOf(gsProjectsPath _
            , StringComparison.CurrentCultureIgnoreCase) = -1
            ' iDepth is how many more backslash-separated segments the chosen path has than the
            ' root. With root C:\P, the folder C:\P\Proj gives 2 - 1 = 1 and is accepted,
            ' C:\P\Proj\Asm gives 2 and is refused, and C:\P itself gives 0 and passes.
            Dim iDepth As Integer = _
                Split(msProjCopyDestPath, "\").GetUpperBound(0) - _
                Split(gsProjectsPath, "\").GetUpperBound(0)
            ' A deeper folder is refused like one outside the root; the folder itself stays.
            If iDepth > 1 Then
                bDestRefused = True
                msProjCopyDestPath _
                = GetSetting(gsAppName, "Settings", PROJ_COPY_DEST_PATH, "Не задано")
            End If
            If bDestRefused = False Then Exit While

            ' A refused folder gives way to the saved one, so Cancel leaves no refused destination.
            msProjCopyDestPath = GetSetting(gsAppName, "Settings", PROJ_COPY_DEST_PATH, "Не задано")
            If MsgExcl("Выберите папку в Папке проектов для размещения копии проекта" _
            , MessageBoxButtons.RetryCancel) <> DialogResult.Retry Then Exit Sub
        End While

        ' Only an accepted folder reaches this point. It becomes the saved value that later
        ' refusals fall back to.
        SaveSetting(gsAppName, "Settings", PROJ_COPY_DEST_PATH, msProjCopyDestPath)

        With tsmProjCopyPath
            .Text = .Tag + Path.GetFileName(msProjCopyDestPath)
        End With

        ' Array.IndexOf compares strings case-sensitively, so a path that differs only in case is
        ' added again. The array and both combos are extended together, each by one entry at its
        ' end.
        If Array.IndexOf(mArrProjectPaths, msProjCopyDestPath) = -1 Then
            Dim i As Integer
            i = mArrProjectPaths.GetUpperBound(0)
            ReDim Preserve mArrProjectPaths(i + 1)
            mArrProjectPaths(i + 1) = msProjCopyDestPath

            Dim sProjName As String
            sProjName = Path.GetFileName(msProjCopyDestPath)

            cbPjR.BeginUpdate()
            cbPjL.BeginUpdate()
            cbPjL.Items.Add(sProjName)
            cbPjR.Items.Add(sProjName)
            cbPjR.EndUpdate()
            cbPjL.EndUpdate()
        End If

        MenuShowDropDown(mnuProjCopier, tsmProjCopyPath)
    End Sub


    ''' <summary>
    ''' The four copy-mode items act as one group: checking one unchecks the other three, and
    ''' unchecking the only checked one checks it again. The flag is set before the others are
    ''' cleared. So when their own handlers run and find themselves unchecked, they see this flag
    ''' True and do not recheck themselves.
    ''' </summary>
    Private Sub mnuProjCopyCurToOne_CheckedChanged(sender As Object, e As EventArgs) Handles mnuProjCopyCurToOne.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbProjCopyCurToOne = mnuProjCopyCurToOne.Checked

        If mbProjCopyCurToOne Then
            mnuProjCopyCurToSub.Checked = False
            mnuProjCopyAllToOne.Checked = False
            mnuProjCopyAllToSub.Checked = False

        Else
            If mbProjCopyCurToSub Or _
                mbProjCopyAllToOne Or _
                mbProjCopyAllToSub Then

            Else
                ' Rechecking raises this handler again: the inner call sets the flag to True and
                ' saves "1". On return the outer call also sees True and saves "1".
                mnuProjCopyCurToOne.Checked = True
            End If
        End If

        SaveSetting(gsAppName, "Settings", PROJ_COPY_CUR_TO_ONE _
        , IIf(mbProjCopyCurToOne, "1", "0"))

        MenuShowDropDown(mnuProjCopier, mnuProjCopyCurToOne)
    End Sub

    ''' <summary>
    ''' Same group rule as mnuProjCopyCurToOne_CheckedChanged, applied to the "current project into
    ''' subfolders" flag.
    ''' </summary>
    Private Sub mnuProjCopyCurToSub_CheckedChanged(sender As Object, e As EventArgs) Handles mnuProjCopyCurToSub.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbProjCopyCurToSub = mnuProjCopyCurToSub.Checked

        If mbProjCopyCurToSub Then
            mnuProjCopyCurToOne.Checked = False
            mnuProjCopyAllToOne.Checked = False
            mnuProjCopyAllToSub.Checked = False

        Else
            If mbProjCopyCurToOne Or _
                mbProjCopyAllToOne Or _
                mbProjCopyAllToSub Then

            Else
                mnuProjCopyCurToSub.Checked = True
            End If
        End If

        SaveSetting(gsAppName, "Settings", PROJ_COPY_CUR_TO_SUB _
        , IIf(mbProjCopyCurToSub, "1", "0"))

        MenuShowDropDown(mnuProjCopier, mnuProjCopyCurToSub)
    End Sub

    ''' <summary>
    ''' Same group rule as mnuProjCopyCurToOne_CheckedChanged. In mnuProjCopy_Click this mode takes
    ''' every collected file, wherever it lies, and places it flat in the destination folder.
    ''' </summary>
    Private Sub mnuProjCopyAllToOne_CheckedChanged(sender As Object, e As EventArgs) Handles mnuProjCopyAllToOne.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbProjCopyAllToOne = mnuProjCopyAllToOne.Checked

        If mbProjCopyAllToOne Then
            mnuProjCopyCurToOne.Checked = False
            mnuProjCopyCurToSub.Checked = False
            mnuProjCopyAllToSub.Checked = False

        Else
            If mbProjCopyCurToOne Or _
                mbProjCopyCurToSub Or _
                mbProjCopyAllToSub Then

            Else
                mnuProjCopyAllToOne.Checked = True
            End If
        End If

        SaveSetting(gsAppName, "Settings", PROJ_COPY_ALL_TO_ONE _
        , IIf(mbProjCopyAllToOne, "1", "0"))

        MenuShowDropDown(mnuProjCopier, mnuProjCopyAllToOne)
    End Sub

    ''' <summary>
    ''' Same group rule as mnuProjCopyCurToOne_CheckedChanged. In this mode every collected file
    ''' goes into rebuilt subfolders.
    ''' </summary>
    Private Sub mnuProjCopyAllToSub_CheckedChanged(sender As Object, e As EventArgs) Handles mnuProjCopyAllToSub.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbProjCopyAllToSub = mnuProjCopyAllToSub.Checked

        If mbProjCopyAllToSub Then
            mnuProjCopyCurToOne.Checked = False
            mnuProjCopyCurToSub.Checked = False
            mnuProjCopyAllToOne.Checked = False

        Else
            If mbProjCopyCurToOne Or _
                mbProjCopyCurToSub Or _
                mbProjCopyAllToOne Then

            Else
                mnuProjCopyAllToSub.Checked = True
            End If
        End If

        SaveSetting(gsAppName, "Settings", PROJ_COPY_ALL_TO_SUB _
        , IIf(mbProjCopyAllToSub, "1", "0"))

        MenuShowDropDown(mnuProjCopier, mnuProjCopyAllToSub)
    End Sub


    ''' <summary>
    ''' Only stores and saves the flag. mnuProjCopy_Click reads mbProjCopyRepRef after copying to
    ''' decide whether references in the copies are replaced.
    ''' </summary>
    Private Sub mnuProjCopyRepRef_CheckedChanged(sender As Object, e As EventArgs) Handles mnuProjCopyRepRef.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbProjCopyRepRef = mnuProjCopyRepRef.Checked

        SaveSetting(gsAppName, "Settings", PROJ_COPY_REP_REF _
        , IIf(mbProjCopyRepRef, "1", "0"))

        MenuShowDropDown(mnuProjCopier, mnuProjCopyRepRef)
    End Sub


    ''' <summary>
    ''' Copies the selected top assembly's tree into msProjCopyDestPath. Both the part list and the
    ''' drawing list come from gConRef, so the copy follows the last search, not the files as they
    ''' are now. Files are copied one by one as they are found. The first failed copy jumps to
    ''' EndOfSub, which leaves earlier copies on disk and skips reference replacement and the panel
    ''' refresh.
    ''' </summary>
    Private Sub mnuProjCopy_Click(sender As Object, e As EventArgs) Handles mnuProjCopy.Click
        ' The copier works from the search's results.
        If Not mbFindWasExec Then MsgExcl(REFS_NOT_SEARCHING) : Exit Sub

        Dim fdnDest As String = msProjCopyDestPath
        If DirectoryExists(fdnDest, False) = False Then
            MsgExcl("Выберите папку проекта для размещения файлов", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim lsi As ListViewItem
        Dim ffnSelItem As String = ""
        Dim bFocusedNotSelected As Boolean = False
        lsi = GetSelectedPanelItem(ffnSelItem, bFocusedNotSelected)
        If lsi.Index = 0 Then
            MsgExcl("Выберите сборку КОМПАС-3D", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim ffnTopAsse = lsi.Name
        ' The bracket classes make the extension check case-insensitive, so "x.A3D" and "x.a3d"
        ' both pass.
        If Not (ffnTopAsse Like "*.[aA]3[dD]") Then
            MsgExcl("Выберите сборку КОМПАС-3D", MessageBoxButtons.OK)
            Exit Sub
        End If


        Dim fdnProj As String
        ' fdnProj is the first folder below the projects root that holds the assembly. The "Cur"
        ' modes use it as a substring filter on every part and drawing path.
        fdnProj = ProjectFdnFromFfn(ffnTopAsse)

        Dim arrFfnAsseParts() As String

        Dim arrFfnPartDraws() As String

        Dim i As Integer
        Dim j As Integer
        Dim sFfnSrc As String
        Dim sFfnDest As String = ""

        Dim arrFfnSrcDest(,) As String = Nothing

        Dim n As Integer = 0

        Dim cnt As Integer = 0
        Dim cnt2 As Integer = 0


        ' CurToOne sets both bCurToOne and bCur, CurToSub sets bCurToSub and AllToSub sets bAllToSub. In
        ' the "Cur" modes only files under the assembly's own project folder are taken; in the "Sub"
        ' modes subfolders are rebuilt.
        Dim bCurToOne As Boolean = mbProjCopyCurToOne

        Dim bCurToSub As Boolean = mbProjCopyCurToSub
        Dim bCur As Boolean = mbProjCopyCurToOne
        Dim bAllToSub As Boolean = mbProjCopyAllToSub

        Cursor = Cursors.WaitCursor
        Refresh()

        ' The list is built depth first, starting with the top assembly and then each model or
        ' assembly it references.
        arrFfnAsseParts = ArrayThisTopAsseParts(ffnTopAsse)
        n = 0

        Dim k As Integer = arrFfnAsseParts.GetUpperBound(0)
        ' Row 0 holds source paths and row 1 the matching destinations; n is the next free column.
        ' The table starts with one column per collected entry and is widened below for drawings.
        ReDim arrFfnSrcDest(1, arrFfnAsseParts.GetUpperBound(0))

        For i = 0 To k

            If arrFfnAsseParts(i) Is Nothing Then Continue For

            ' String.IndexOf without a comparison type is case-sensitive. With fdnProj C:\P\Proj,
            ' a part at C:\P\Lib\x.m3d is skipped in the "Cur" modes but copied in AllToOne and
            ' AllToSub.
            If Not (bCurToOne Or bCurToSub) _
            OrElse (arrFfnAsseParts(i).IndexOf(fdnProj) <> -1) Then

                If bAllToSub Or bCurToSub Then
                    sFfnDest = MakeSubFolders(fdnDest, arrFfnAsseParts(i))
                Else
                    sFfnDest = fdnDest & Path.DirectorySeparatorChar & Path.GetFileName(arrFfnAsseParts(i))
                End If

                ' A failed copy stops the whole run. The n pairs already recorded remain copied on
                ' disk.
                If FileHasBeenCopied(arrFfnAsseParts(i), sFfnDest) = False Then
                    GoTo EndOfSub
                End If

                arrFfnSrcDest(0, n) = arrFfnAsseParts(i)
                arrFfnSrcDest(1, n) = sFfnDest
                n += 1
                cnt += 1

                ' These are the drawings whose gConRef rows point at this part, so each drawing is
                ' copied right after its part.
                arrFfnPartDraws = ArrayThisPartDrawings(arrFfnAsseParts(i))

                If arrFfnPartDraws IsNot Nothing Then

                    Dim iDrawUb As Integer = arrFfnPartDraws.GetUpperBound(0)
                    ' The pair table grows by the part's drawing count. For example, 5 parts give
                    ' bound (1,4), and a part with 3 drawings (iDrawUb = 2) raises it to (1,7).
                    ReDim Preserve arrFfnSrcDest(1, arrFfnSrcDest.GetUpperBound(1) + iDrawUb + 1)

                    For j = 0 To iDrawUb
                        If bCurToOne Or bCurToSub Then
                            If arrFfnPartDraws(j).IndexOf(fdnProj) = -1 Then
                                Continue For
                            End If
                        End If

                        If arrFfnPartDraws(j) IsNot Nothing Then
                            If bCurToOne Or bCurToSub Then
                                If arrFfnPartDraws(j).IndexOf(fdnProj) = -1 Then
                                    Continue For
                                End If
                            End If


                            If bAllToSub Or bCurToSub Then
                                sFfnDest _
                                    = MakeSubFolders(fdnDest, arrFfnPartDraws(j))
                            Else
                                sFfnDest _
                                    = fdnDest & Path.DirectorySeparatorChar & Path.GetFileName(arrFfnPartDraws(j))
                            End If

                            If FileHasBeenCopied(arrFfnPartDraws(j), sFfnDest) = False Then
                                GoTo EndOfSub
                            End If

                            arrFfnSrcDest(0, n) = arrFfnPartDraws(j)
                            arrFfnSrcDest(1, n) = sFfnDest
                            n += 1
                            cnt2 += 1
                        End If
                    Next
                End If
            End If
        Next

        ' Trims the table to the n pairs actually copied, since skipped parts and drawings left
        ' unused columns.
        If arrFfnSrcDest IsNot Nothing Then
            ReDim Preserve arrFfnSrcDest(1, n - 1)
        End If

        Dim ffnSrc As String = ""
        Dim ffnDest As String = ""

        Dim ns As String = ""

        ' With "Заменить ссылки" each copy's references to files copied in this run (as the search
        ' found them in its source) are replaced by those copies.
        If mbProjCopyRepRef Then
            For i = 0 To n - 1
                For j = 0 To gConRef.GetUpperBound(1)
                    ' Example: if C:\P\Proj\A.a3d was copied to D\A.a3d and C:\P\Proj\p.m3d to
                    ' D\p.m3d, the row with container A.a3d and reference p.m3d makes
                    ' ReferencesReplaced run on D\A.a3d with p.m3d as the old path and D\p.m3d as
                    ' the new one. References to files not copied in this run are left as they
                    ' are.
                    If Not gConRef(REF_CONT_PATH, j).Equals(arrFfnSrcDest(0, i), StringComparison.CurrentCultureIgnoreCase) Then Continue For
                    For k = 0 To n - 1
                        ffnSrc = arrFfnSrcDest(0, k) : ffnDest = arrFfnSrcDest(1, k)
                        If gConRef(REF_PATH, j).Equals(ffnSrc, StringComparison.CurrentCultureIgnoreCase) Then ReferencesReplaced(arrFfnSrcDest(1, i), ffnSrc, ffnDest, False, mbUncheckReadOnly)
                    Next
                Next
            Next
        End If

        Dim CurPanel As ListView = Nothing
        Dim cbPj As ComboBox = Nothing
        ' Select Case True takes the first case that holds, so lvL is tested before lvR.
        Select Case True
            Case lvL.HideSelection
                cbPj = cbPjL
                CurPanel = lvL
            Case lvR.HideSelection
                cbPj = cbPjR
                CurPanel = lvR
        End Select

        ' The destination folder's name is matched against the combo entries with
        ' String.CompareTo, a case-sensitive culture comparison.
        Dim sProjName As String = Path.GetFileName(fdnDest)
        For i = 0 To cbPj.Items.Count - 1
            If sProjName.CompareTo(cbPj.Items(i)) = 0 Then
                ' Setting SelectedIndex to the index already selected raises no
                ' SelectedIndexChanged, so the handler is called directly instead.
                If cbPj.SelectedIndex = i Then
                    cbPj_SelectedIndexChanged(cbPj, Nothing)
                    Exit For
                Else
                    cbPj.SelectedIndex = i
                    Exit For
                End If
            End If
        Next


' Both a normal finish and a failed copy end here, so the wait cursor set above is reset in either
' case.
EndOfSub:
        Cursor = Cursors.Default
        Refresh()
    End Sub


    ''' <summary>
    ''' Builds the destination path for ffn in the "Sub" modes. It takes the file's folder relative
    ''' to the projects root, drops the first segment and recreates the rest under fdnDest. Example:
    ''' root C:\P, fdnDest D:\Copy and ffn C:\P\Proj\Asm\Sub\x.m3d give "Proj\Asm\Sub", then
    ''' "Asm\Sub". It creates D:\Copy\Asm and D:\Copy\Asm\Sub as needed and returns
    ''' D:\Copy\Asm\Sub\x.m3d. If a folder cannot be created, the error is shown and an empty string
    ''' is returned.
    ''' </summary>
    Private Function MakeSubFolders(ByVal fdnDest As String, ByVal ffn As String) As String
        Dim fn As String = Path.GetFileName(ffn)

        Dim sSubFolder As String
        ' The +1 skips the separator after the root, so ffn must lie below gsProjectsPath. A
        ' folder path no longer than the root makes Substring throw.
        sSubFolder = Path.GetDirectoryName(ffn).Substring(gsProjectsPath.Length + 1)
        ' A file in the project's own folder ("Proj") goes to the top of fdnDest.
        If sSubFolder.IndexOf(Path.DirectorySeparatorChar) = -1 Then Return fdnDest & Path.DirectorySeparatorChar & fn
        sSubFolder = sSubFolder.Substring(sSubFolder.IndexOf(Path.DirectorySeparatorChar) + 1)
        Dim arr() As String
        arr = Split(sSubFolder, Path.DirectorySeparatorChar)
        Dim fdn As String
        Dim i As Integer
        fdn = fdnDest
        For i = 0 To arr.GetUpperBound(0)
            fdn += Path.DirectorySeparatorChar & arr(i)
            ' Folders that already exist are kept, so a second copy into the same destination
            ' reuses them.
            If Directory.Exists(fdn) Then
                Continue For
            End If
            Try
                Directory.CreateDirectory(fdn)
            Catch ex As Exception
                MsgExcl("MakeSubFolders" & vbCrLf & ex.Message, MessageBoxButtons.OK)
                Return ""
            End Try
        Next i
        Return fdn & Path.DirectorySeparatorChar & fn
    End Function

    ''' <summary>
    ''' The project folder of a file: the first folder under the projects root that holds it. For
    ''' example, root C:\P and file C:\P\Proj\Asm\x.a3d give C:\P\Proj.
    ''' </summary>
    Private Function ProjectFdnFromFfn(ByVal ffn As String) As String
        Dim fdn As String = Path.GetDirectoryName(ffn)
        ' Only lengths are compared: the loop climbs while the parent's path is longer than the
        ' root, stopping one level below it. A file lying directly in the root, such as
        ' C:\P\x.a3d, gives C:\P itself.
        While Len(Path.GetDirectoryName(fdn)) > gsProjectsPath.Length
            fdn = Path.GetDirectoryName(fdn)
        End While
        Return fdn
    End Function

    ''' <summary>
    ''' Copies sFfn over dFfn (File.Copy keeps the date) and says whether the copy is there. A
    ''' failed copy is shown.
    ''' </summary>
    Private Function FileHasBeenCopied(ByVal sFfn As String, ByVal dFfn As String) As Boolean
        Return FileCopy(sFfn, dFfn, True)
    End Function


    ''' <summary>
    ''' Collects the .cdw containers whose gConRef row references ffnModel (compared ignoring case)
    ''' and has "in_this" in REF_CONT_IN_THIS. The fixed buffer has 101 slots, so more matches than
    ''' that raise IndexOutOfRangeException. With no match it returns Nothing; otherwise it returns
    ''' an array trimmed to cnt entries.
    ''' </summary>
    Private Function ArrayThisPartDrawings(ByVal ffnModel As String) As String()

        Dim cnt As Integer = 0
        Dim arrFfn(100) As String : arrFfn(0) = Nothing

        For i As Integer = 0 To gConRef.GetUpperBound(1)
            If gConRef(REF_CONT_PATH, i) Like "*.[cC][dD][wW]" _
            AndAlso gConRef(REF_CONT_IN_THIS, i).Equals("in_this") _
            AndAlso gConRef(REF_PATH, i).Equals(ffnModel, StringComparison.CurrentCultureIgnoreCase) Then
                arrFfn(cnt) = gConRef(REF_CONT_PATH, i)
                cnt += 1
            End If
        Next

        If arrFfn(0) Is Nothing Then Return Nothing

        ReDim Preserve arrFfn(cnt - 1)

        Return arrFfn
    End Function

    ''' <summary>
    ''' Gathers the top assembly and then every .m3d or .a3d it references through rows marked
    ''' "in_this" in REF_IN_THIS. It follows each one into its own references through
    ''' ArrayRefsPaths. All routines hand the same arrFfn and cnt to ToArrayFFN, so the entries form
    ''' one list in visiting order.
    ''' </summary>
    Private Function ArrayThisTopAsseParts(ByVal ffnTopAsse As String) As String()

        Dim cnt As Integer = 0
        Dim arrFfn(100) As String

        ToArrayFFN(ffnTopAsse, arrFfn, cnt)

        For i As Integer = 0 To gConRef.GetUpperBound(1)
            If gConRef(REF_CONT_PATH, i).Equals(ffnTopAsse, StringComparison.CurrentCultureIgnoreCase) _
            AndAlso (gConRef(REF_PATH, i) Like "*.[mM]3[dD]" Or gConRef(REF_PATH, i) Like "*.[aA]3[dD]") _
            AndAlso gConRef(REF_IN_THIS, i).Equals("in_this") Then
                ToArrayFFN(gConRef(REF_PATH, i), arrFfn, cnt)
                ArrayRefsPaths(gConRef(REF_PATH, i), arrFfn, cnt)
            End If
        Next

        ' Returns Nothing when arrFfn(0) was never filled.
        If arrFfn(0) Is Nothing Then Return Nothing

        ' Cuts the 101-slot buffer down to the cnt entries added.
        ReDim Preserve arrFfn(cnt - 1)

        Return arrFfn
    End Function

    ''' <summary>
    ''' Recursive step: for each matching reference of ffnCont, the referenced file is added first
    ''' and then searched for its own references before the next row is read. The recursion goes as
    ''' deep as the subassemblies are nested.
    ''' </summary>
    Private Sub ArrayRefsPaths(ByVal ffnCont As String, ByRef arrFfn() As String, ByRef nCount As Integer)

        For j As Integer = 0 To gConRef.GetUpperBound(1)
            If gConRef(REF_CONT_PATH, j).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) _
            AndAlso (gConRef(REF_PATH, j) Like "*.[mM]3[dD]" Or gConRef(REF_PATH, j) Like "*.[aA]3[dD]") _
            AndAlso gConRef(REF_IN_THIS, j).Equals("in_this") Then
                ToArrayFFN(gConRef(REF_PATH, j), arrFfn, nCount)
                ArrayRefsPaths(gConRef(REF_PATH, j), arrFfn, nCount)
            End If
        Next

    End Sub


    ''' <summary>
    ''' The settings menu is hidden before the folder dialog opens. Cancel, or a folder equal to the
    ''' current root when case is ignored, changes nothing. A different folder is applied through
    ''' ProjectsPathChange.
    ''' </summary>
    Private Sub tsmProjectsPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmProjectsPath.Click
        mnuSettsHide_Click(Nothing, Nothing)
        Dim s As String

        With fbdDir
            .RootFolder = Environment.SpecialFolder.MyComputer
            .Description = "Выберите папку проектов"

            If .ShowDialog = DialogResult.OK Then
                s = .SelectedPath

                If s.Equals(gsProjectsPath, StringComparison.CurrentCultureIgnoreCase) = False Then
                    gsProjectsPath = s

                    ProjectsPathChange()
                End If
            End If
        End With

        MenuShowDropDown(mnuSetts, tsmProjectsPath)
    End Sub

    Private Sub tstbProjectsPath_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tstbProjectsPath.KeyUp
        If e.KeyCode <> Keys.Enter Then Exit Sub

        Dim s As String = tstbProjectsPath.Text

        ' Doubled backslashes are collapsed only while the first one found is past position 0. A
        ' text that starts with \\, as a network path does, is therefore left unchanged.
        While s.IndexOf("\\") > 0
            s = s.Replace("\\", "\")
        End While

        ' Trailing backslashes are removed, so "C:\P\\" becomes "C:\P"; an empty text stays empty.
        While s.Length > 0 AndAlso s.Substring(s.Length - 1).Equals("\")
            s = s.Substring(0, s.Length - 1)
        End While

        ' Only an existing folder is accepted; otherwise the box goes back to the current root. An
        ' unchanged root returns at once and skips the mnuSettsHide_Click call at the end.
        If Directory.Exists(s) Then
            If s.Equals(gsProjectsPath, StringComparison.CurrentCultureIgnoreCase) Then Exit Sub

            gsProjectsPath = s

            ProjectsPathChange()

            tsmProjectsPath.Text = "Папка проектов: " & gsProjectsPath
        Else
            tstbProjectsPath.Text = gsProjectsPath
        End If

        mnuSettsHide_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Gives live feedback while typing: red text means the folder does not exist. Nothing is
    ''' applied until Enter is pressed in tstbProjectsPath_KeyUp.
    ''' </summary>
    Private Sub tstbProjectsPath_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tstbProjectsPath.TextChanged
        If MyBaseLoad() Then Exit Sub

        If Directory.Exists(tstbProjectsPath.Text) Then
            tstbProjectsPath.ForeColor = Color.FromName(CONTROL_TEXT)
        Else
            tstbProjectsPath.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Applies a gsProjectsPath that callers have already assigned. It saves the path first,
    ''' updates the menu item and label, and logs it. It then rebuilds the project lists and both
    ''' panels, and reruns the search when mbFindAfterProjsPathChange is set.
    ''' </summary>
    Private Sub ProjectsPathChange()
        SaveSetting(gsAppName, "Settings", PROJECTS_PATH, gsProjectsPath)

        tsmProjectsPath.Text = "Папка проектов: " & gsProjectsPath
        lblProjectsPath.Text = "       " & gsProjectsPath

        FileLogAppend("Папка проектов: " & gsProjectsPath)

        ProjectListsFill()
        FillingLeftAndRight()

        If mbFindAfterProjsPathChange = True Then
            FindFilesAndRefs(True, False)
        End If
    End Sub

    ''' <summary>
    ''' The settings toggles from here on share one pattern. Most return while MyBaseLoad() is True,
    ''' copy Checked into the flag, save "1" or "0" under "Settings", then call MenuShowDropDown
    ''' with mnuSetts and the item.
    ''' </summary>
    Private Sub mnuSettsStartInCenter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsStartInCenter.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbStartInCenter = mnuSettsStartInCenter.Checked

        SaveSetting(gsAppName, "Settings", START_IN_CENTER _
        , CStr(IIf(mbStartInCenter, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsStartInCenter)
    End Sub

    Private Sub mnuSettsStartWithLastDirs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsStartWithLastDirs.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbStartWithLastDirs = mnuSettsStartWithLastDirs.Checked

        SaveSetting(gsAppName, "Settings", START_WITH_LAST_DIRS _
        , CStr(IIf(mbStartWithLastDirs, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsStartWithLastDirs)
    End Sub

    Private Sub mnuSettsRequestToWorkingMode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsRequestToWorkingMode.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbRequestToWorkingMode = mnuSettsRequestToWorkingMode.Checked

        SaveSetting(gsAppName, "Settings", REQUEST_TO_WORKING_MODE _
        , CStr(IIf(mbRequestToWorkingMode, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsRequestToWorkingMode)
    End Sub

    Private Sub mnuSettsFindAfterLoad_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsFindAfterLoad.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbFindAfterLoad = mnuSettsFindAfterLoad.Checked

        SaveSetting(gsAppName, "Settings", FIND_AFTER_LOAD _
        , CStr(IIf(mbFindAfterLoad, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsFindAfterLoad)
    End Sub

    Private Sub mnuSettsFindAfterProjsPathChange_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsFindAfterProjsPathChange.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbFindAfterProjsPathChange = mnuSettsFindAfterProjsPathChange.Checked

        SaveSetting(gsAppName, "Settings", FIND_AFTER_PROJS_PATH_CHANGE _
        , CStr(IIf(mbFindAfterProjsPathChange, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsFindAfterProjsPathChange)
    End Sub

    ''' <summary>
    ''' Has no Handles clause. It does nothing while mnuSettsRenRenCopy is unchecked and otherwise
    ''' unchecks it.
    ''' </summary>
    Private Sub mnuSettsRen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If mnuSettsRenRenCopy.Checked = False Then Return
        mnuSettsRenRenCopy.Checked = False
        MenuShowDropDown(mnuSetts, mnuSettsRenRenCopy)
    End Sub


    Private Sub mnuSettsNewFnToObNa_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsNewFnToObNa.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbNewFnToObNa = mnuSettsNewFnToObNa.Checked

        SaveSetting(gsAppName, "Settings", NEW_FN_TO_OBNA _
        , CStr(IIf(mbNewFnToObNa, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsNewFnToObNa)
    End Sub

    Private Sub mnuSettsWithoutSqrBrakets_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsWithoutSqrBrakets.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbWithoutSqrBrakets = mnuSettsWithoutSqrBrakets.Checked

        SaveSetting(gsAppName, "Settings", WITHOUT_SQR_BRAKETS _
        , CStr(IIf(mbWithoutSqrBrakets, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsWithoutSqrBrakets)
    End Sub

    Private Sub mnuSettsRenDrawContainer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsRenDrawContainer.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbRenDrawContainer = mnuSettsRenDrawContainer.Checked

        SaveSetting(gsAppName, "Settings", REN_DRAW_CONTAINER _
        , CStr(IIf(mbRenDrawContainer, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsRenDrawContainer)
    End Sub

    Private Sub mnuSettsUncheckReadOnly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsUncheckReadOnly.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbUncheckReadOnly = mnuSettsUncheckReadOnly.Checked

        SaveSetting(gsAppName, "Settings", UNCHECK_READ_ONLY _
        , CStr(IIf(mbUncheckReadOnly, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsUncheckReadOnly)
    End Sub

    Private Sub mnuSettsCheckBeforeReplace_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsCheckBeforeReplace.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbCheckBeforeReplace = mnuSettsCheckBeforeReplace.Checked

        SaveSetting(gsAppName, "Settings", CHECK_BEFORE_REPLACE _
        , CStr(IIf(mbCheckBeforeReplace, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsCheckBeforeReplace)
    End Sub

    Private Sub mnuSettsSplitFiftyFifty_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsSplitFiftyFifty.CheckedChanged
        If MyBaseLoad() Then Exit Sub

        mbSplitFiftyFifty = mnuSettsSplitFiftyFifty.Checked

        SaveSetting(gsAppName, "Settings", SPLIT_50_50 _
        , CStr(IIf(mbSplitFiftyFifty, "1", "0")))

        ' Runs SplitContainerPanels_SplitterMoved at once, so it acts on the new mbSplitFiftyFifty
        ' without waiting for the splitter to be moved.
        SplitContainerPanels_SplitterMoved(SplitContainerPanels, Nothing)

        MenuShowDropDown(mnuSetts, mnuSettsSplitFiftyFifty)
    End Sub

    ''' <summary>
    ''' Unlike the toggles above, this one has no MyBaseLoad guard, so it saves the value whenever
    ''' Checked changes.
    ''' </summary>
    Private Sub mnuSettsSendToRecycleBin_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsSendToRecycleBin.CheckedChanged
        gbSendToRecycleBin = mnuSettsSendToRecycleBin.Checked

        SaveSetting(gsAppName, "Settings", SEND_TO_RECYCLEBIN _
        , CStr(IIf(gbSendToRecycleBin, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsSendToRecycleBin)
    End Sub

    ''' <summary>
    ''' No MyBaseLoad guard here either, so any change of Checked is saved at once.
    ''' </summary>
    Private Sub mnuSettsRequestToDelete_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsRequestToDelete.CheckedChanged
        gbRequestToDelete = mnuSettsRequestToDelete.Checked

        SaveSetting(gsAppName, "Settings", REQUEST_TO_DELETE _
        , CStr(IIf(gbRequestToDelete, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsRequestToDelete)
    End Sub

    ''' <summary>
    ''' Keeps the toolbar button tsbShowImage in step with the menu item. Turning the option on runs
    ''' ListViewItemSelect on the active panel; turning it off hides frmImage.
    ''' </summary>
    Private Sub mnuSettsShowImage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsShowImage.CheckedChanged
        mbShowImage = mnuSettsShowImage.Checked

        tsbShowImage.Checked = mnuSettsShowImage.Checked

        SaveSetting(gsAppName, "Settings", SHOW_IMAGE _
        , CStr(IIf(mbShowImage, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsShowImage)


        If mbShowImage Then
            ListViewItemSelect(ActivePanel(Nothing))
        Else
            frmImage.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Keeps tsbPreviewInCorner in step with the menu item. When the option is turned on,
    ''' frmImage_Move is called so the preview form reacts to the new setting at once.
    ''' </summary>
    Private Sub mnuSettsShowImageInCorner_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSettsShowImageInCorner.CheckedChanged
        gbShowImageInCorner = mnuSettsShowImageInCorner.Checked

        tsbPreviewInCorner.Checked = mnuSettsShowImageInCorner.Checked

        SaveSetting(gsAppName, "Settings", SHOW_IMAGE_IN_CORNER _
        , CStr(IIf(gbShowImageInCorner, "1", "0")))

        MenuShowDropDown(mnuSetts, mnuSettsShowImageInCorner)

        If gbShowImageInCorner Then
            frmImage.frmImage_Move(Nothing, Nothing)
        End If
    End Sub


#End Region

End Class
#End Region

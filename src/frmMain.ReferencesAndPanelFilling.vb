Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Сервис"

#Region "Обновление сервисных массивов"

  ''' <summary>
  ''' The optional arguments choose the mode. A non-empty ffnRefOld replaces or drops a reference.
  ''' Otherwise a non-empty ffnContNew renames the container, or copies it when bContCopy is set.
  ''' With neither, the container is removed. In gConRef, rows 0 to 5 hold the container, reference,
  ''' part number, amendment, extra code and reference-object flag, and each entry is a column.
  ''' </summary>
  Private Sub UpdateArraysConsRefs(ffnCont As String,
                                   Optional ffnContNew As String = "",
                                   Optional ffnRefOld As String = "",
                                   Optional ffnRefNew As String = "",
                                   Optional bContCopy As Boolean = False)
    Dim iRefs As Integer, iRef As Integer
    Dim ffnRefKo As String, iRefKo As Integer

    If ffnRefOld.Length > 0 Then
      'Сервис при замене ссылок
      iRefs = gConRef.GetUpperBound(1)
      For iRef = 0 To gConRef.GetUpperBound(1)
        If gConRef(REF_CONT_PATH, iRef).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) _
        AndAlso _
           gConRef(REF_PATH, iRef).Equals(ffnRefOld, StringComparison.CurrentCultureIgnoreCase) Then
          'Контейнер, ссылка
          If ffnRefNew.Length = 0 Then
            gConRef(REF_PATH, iRef) = ""  'и ссылка удалена
            gConRef(REF_MISS, iRef) = ""
          Else
            gConRef(REF_PATH, iRef) = ffnRefNew  'ссылка заменена
            gConRef(REF_MISS, iRef) = "" 'не известно, есть ли у новой ссылки реф.элементы
          End If
          ' Only the first entry matching both container and old reference is changed.
          Exit For
        End If
      Next iRef
      'Заполняем массивы структур после замены ссылок из списка gConRef,
      'но только в том случае, если заменяемая ссылка - файл КОМПАС или библиотека
      If FullPathLike(ffnRefOld, "[aA-zZ]:\*?*.[aAcCfFmMtT][3dDrR][dDwW]") Then
        ' Only drive paths matching the KOMPAS mask update the structure arrays.
        UpdateArrayKoRefs(ffnRefOld, ffnRefNew)
        UpdateArrayKoCons(ffnRefOld, ffnRefNew, "")
      End If

    ElseIf ffnContNew.Length > 0 Then
      'Сервис при переименовании контейнера/копировании
      If bContCopy Then
        'При создании копии контейнера добавляем в массив строки нового контейнера
        'с теми же ссылками, что и у исходного
        For iRef = 0 To gConRef.GetUpperBound(1)
          If gConRef(REF_CONT_PATH, iRef).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then
            'Создаём ещё одну строку в массиве и заполняем
            iRefs = gConRef.GetUpperBound(1) + 1
            ' ReDim Preserve can only grow the last dimension, which is why entries are columns.
            ' The For limit above was read once at entry, so columns appended here are not scanned
            ' again and each source entry is copied only once.
            ReDim Preserve gConRef(REF_MAX, iRefs)
            gConRef(REF_CONT_PATH, iRefs) = ffnContNew
            gConRef(REF_PATH, iRefs) = gConRef(REF_PATH, iRef)
            gConRef(REF_CONT_IN_THIS, iRefs) = gConRef(REF_CONT_IN_THIS, iRef)
            gConRef(REF_IN_THIS, iRefs) = gConRef(REF_IN_THIS, iRef)
            gConRef(REF_CONTEXT, iRefs) = gConRef(REF_CONTEXT, iRef)
            gConRef(REF_MISS, iRefs) = gConRef(REF_MISS, iRef)
            'Заполняем массив структур
            ConToArray(mArrKoCons, ffnContNew)
          End If
        Next iRef
      Else
        'При переименовании меняем старое имя на новое в массиве
        'и заполняем массив структур
        For iRef = 0 To gConRef.GetUpperBound(1)
          If gConRef(REF_CONT_PATH, iRef).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then
            gConRef(REF_CONT_PATH, iRef) = ffnContNew
          End If
        Next
        UpdateArrayKoCons(ffnCont, ffnContNew, "")
      End If

    Else
      'Полная очистка передаваемого контейнера из массива ссылочных файлов
      For iRef = 0 To gConRef.GetUpperBound(1)
        If gConRef(REF_CONT_PATH, iRef).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then
          'Убираем информацию из массивов по контейнеру и ссылке
          gConRef(REF_CONT_PATH, iRef) = "" : ffnRefKo = gConRef(REF_PATH, iRef) : gConRef(REF_PATH, iRef) = "" : iRefKo = 0
          'Если на ссылку больше никто не ссылается, её можно зачищать из базы
          For iRefKo = 0 To gConRef.GetUpperBound(1)
            If gConRef(REF_PATH, iRefKo).Equals(ffnRefKo, StringComparison.CurrentCultureIgnoreCase) Then Exit For
          Next
          ' If no other entry still names this reference, the For ran to its end and left iRefKo
          ' one past the upper bound. The entry's own reference was blanked just before, so it
          ' never counts as a use.
          If iRefKo > gConRef.GetUpperBound(1) Then UpdateArrayKoRefs(ffnRefKo, "")
          gConRef(REF_CONT_IN_THIS, iRef) = "" 'partNumber
          gConRef(REF_IN_THIS, iRef) = "" 'Amend
          gConRef(REF_CONTEXT, iRef) = "" 'Добавочный код в примечании объекта
          gConRef(REF_MISS, iRef) = "" 'Забиваем признак наличия ссылочных объектов
        ElseIf gConRef(REF_PATH, iRef).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then
          ' Entries where the removed container is itself the reference are wiped entirely.
          gConRef(REF_CONT_PATH, iRef) = ""
          gConRef(REF_PATH, iRef) = "" : gConRef(REF_CONT_IN_THIS, iRef) = ""
          gConRef(REF_IN_THIS, iRef) = "" : gConRef(REF_CONTEXT, iRef) = "" : gConRef(REF_MISS, iRef) = ""
        End If
      Next
      'Заполняем массивы по структурам и ссылкам после удаления контейнера
      UpdateArrayKoRefs(ffnCont, "")
      UpdateArrayKoCons(ffnCont, "", "") 'Удаляем информацию по контейнеру во всех структурах
    End If
  End Sub

  ''' <summary>
  ''' Bold rows in WindowText are containers still to be processed. Gray marks rows already handled.
  ''' </summary>
  Private Function ContainersWithRefsCount() As Integer

    ContainersWithRefsCount = 0
    For Each item As ListViewItem In lvCons.Items
      If item.Font.Bold AndAlso item.ForeColor = Color.FromKnownColor(KnownColor.WindowText) Then ContainersWithRefsCount += 1
    Next

  End Function

#End Region

#Region "Работа с ссылками"

  ''' <summary>
  ''' Returns the number of list rows switched to the new reference. It returns -1 when only the
  ''' specification was updated, and 0 when nothing was replaced, a row has no name, or everything
  ''' was restored.
  ''' </summary>
  Private Function ReferencesReplace(ffnRefOld As String, ffnRefNew As String) As Integer

    Dim sRelOldRef As String, sRelNewRef As String 'Относительные ссылки

    ReferencesReplace = 0

    'Если замена ссылок невозможна, выходим
    If lvCons.Columns(0).ImageKey.Equals(ICON_REFS_NOREPLACEABLE) Then Exit Function

    sRelOldRef = RelativePath(ffnRefOld)
    sRelNewRef = RelativePath(ffnRefNew)
    'Если в списке контейнеров нет колонки ссылок, то меняем ссылку только в спецификации и выходим
    If lvCons.Items(0).SubItems.Count < 7 Then RelativePathUpdate(lvRefs, sRelOldRef, sRelNewRef) : ReferencesReplace = -1 : Exit Function

    Dim fdnBackup As String, fdnBackupRoot As String 'Бекап и его папка

    fdnBackupRoot = PathCombine(FileIO.SpecialDirectories.Temp, "ZendeTec")
    ' A failed folder creation returns 0 before the flag is set and before any file is touched.
    If Not DirectoryCreate(fdnBackupRoot, True) Then Exit Function
    fdnBackup = PathCombine(fdnBackupRoot, "Backup")
    If Not DirectoryCreate(fdnBackup, True) Then Exit Function

    mbReplacesReference = True

    Dim iRefsReplaced As Integer, iReplace As Integer
    Dim lwi As ListViewItem, lwi1 As ListViewItem, ffn As String, sImageKeyOld As String, sKey As String
    Dim ffnBackupCopy As String, sBackupName As String
    Dim iConsToReplace As Integer 'Количество контейнеров со ссылками
    Dim bReplace As Boolean 'Признак успешности замены всех ссылок в контейнерах

    'Находим контейнеры, которые в коде ссылаются на ffnRefOld, и заменяем в них ссылку на ffnRefNew.
    'Перед заменой контейнер копируется в папку Backup; если замена прошла не во всех контейнерах,
    'контейнеры восстанавливаются из копий. Папка с копиями в любом случае удаляется.
    iConsToReplace = ContainersWithRefsCount()
    iReplace = 0
    ' Suffixes left from an earlier run are stripped, so the mask checks below see only marks set
    ' during this run.
    For Each lwi In lvCons.Items
      lwi.ImageKey = lwi.ImageKey.Replace(SUFF_REP, "").Replace(SUFF_NOREP, "")
    Next
    For Each lwi In lvCons.Items

      If Not lwi.Font.Bold Then
      Else

        If lwi.ForeColor = Color.FromKnownColor(KnownColor.GrayText) Then Continue For 'Если серый, обрабатывали

        ' With the checkbox set, the header reads e.g. "Контейнеры (3/5/40)": current, containers
        ' to process, all rows.
        iReplace = iReplace + 1
        With lvCons.Columns(0)
          .Text = "Контейнеры (" & iReplace.ToString & "/"
          If chkConsWithFileName.Checked Then .Text += iConsToReplace.ToString & "/"
          .Text += lvCons.Items.Count.ToString & ")"
        End With

        ffn = lwi.Name
        'Путь к контейнеру ffn, который в данный момент в коде ссылается на заменяемый контейнер
        ' A row without a name ends the run like a failed one: the containers changed so far are
        ' restored and the backups deleted.
        If ffn.Length = 0 Then ReferencesReplace = 0 : Exit For

        ' EqualItemsUpdate writes every bold row with the same name. A second row of a file
        ' handled already carries the new path and is skipped.
        If lwi.SubItems(SUB_PATH_OTHER).Text.Equals(sRelNewRef) Then Continue For 'Уже заменена

        ' ImageKey must have at least three characters for Substring.
        sImageKeyOld = lwi.ImageKey : sKey = sImageKeyOld.Substring(0, 3)
        lwi.Focused = True : lwi.EnsureVisible()

        If sImageKeyOld Like MASK_NOREP Then
          'Без замены
          Exit For
        ElseIf sImageKeyOld Like MASK_REP Then
          'We have already requested
        Else
          If mbCheckBeforeReplace Then
            MainStatus(CHECKING_REF_REPLACE_P3, "")
            EqualItemsUpdate(lvCons, ffn, ICON_SCAN, Color.Green, sRelOldRef)
          End If
        End If
        EqualItemsUpdate(lvCons, ffn, ICON_REPLACE, Color.DarkMagenta, sRelOldRef)

        'Копируем файл в backup
        sBackupName = FileNameWithIndex(ffn, lwi.Index)
        ' The Backup folder is flat, so the list index is added to the name. Two containers named
        ' A.cdw at rows 3 and 12 become A3.cdw and A12.cdw. The restore below rebuilds the same
        ' name from lwi.Index, so the rows must not be reordered in between.
        ffnBackupCopy = PathCombine(fdnBackup, sBackupName)
        ' Date, size and path are saved before the change, for the list update after success or
        ' after restore.
        lwi.Tag = DateSizePath(ffn, "")

        MainStatus(BACKUPING_CONTAINER_P3, "")
        ' A copy failure ends the loop and leaves the total short of iConsToReplace, so the restore runs.
        If Not FileCopy(ffn, ffnBackupCopy, True) Then
          'Если не получилось скопировать файл, то прекращаем замену
          EqualItemsUpdate(lvCons, ffn, sImageKeyOld, Color.FromKnownColor(KnownColor.WindowText), sRelOldRef) : Exit For
        End If

        'Заменяем ссылки в контейнере ffn
        iRefsReplaced = ReferencesReplaced(ffn, ffnRefOld, ffnRefNew, False, mbUncheckReadOnly, mbRenDrawContainer, mbNewFnToObNa, False)
        ' On a stop, both the table update and the restore are skipped. Only the backups are
        ' deleted, and the header and flag are reset below.
        If UserStop() Then GoTo Exit_
        ' A positive count marks the rows replaced and goes on to the next container. Zero marks
        ' the container as not replaced, and a negative count restores its old icon. Both of those
        ' end the run.
        If iRefsReplaced > 0 Then
          'Иконка контейнера меняется на РЕПЛЕЙСАБЛ, его ссылки, которые указывают на заменяемые контейнеры,
          'изменяем на ссылку, на которую меняют, контейнер идёт на перерисовку
          ReferencesReplace += EqualItemsUpdate(lvCons, ffn, sKey + SUFF_REP, Color.FromKnownColor(KnownColor.WindowText), sRelNewRef)
          Continue For
        ElseIf iRefsReplaced = 0 Then
          EqualItemsUpdate(lvCons, ffn, sKey + SUFF_NOREP, Color.FromKnownColor(KnownColor.WindowText), sRelOldRef)
        Else
          EqualItemsUpdate(lvCons, ffn, sImageKeyOld, Color.FromKnownColor(KnownColor.WindowText), sRelOldRef)
        End If
        ReferencesReplace = 0 : Exit For
      End If

    Next lwi

    ' Success needs the rows counted by EqualItemsUpdate to add up to iConsToReplace, the bold WindowText
    ' rows counted before the loop. Every break leaves the total short, and most break paths set
    ' it to 0 first, so the restore branch runs.
    bReplace = ReferencesReplace = iConsToReplace
    If bReplace Then
      ' Сервис только при успешной замене
      For Each lwi1 In lvCons.Items
        If lwi1.SubItems(SUB_PATH_OTHER).Text.Equals(sRelNewRef) Then
          ffn = lwi1.Name
          'Обновляем Лист
          UpdateArraysConsRefs(ffn, , ffnRefOld, ffnRefNew)
          'Массив ко
          UpdateArrayFilesListNew(lwi1.Tag, ffn, ffnRefOld, ffnRefNew, "")
        End If
      Next lwi1
      'Обновляем информацию в спецификации
      RelativePathUpdate(lvRefs, sRelOldRef, sRelNewRef)
    Else
      MainStatus(RESTORE_CONTAINERS_P3, "")
      For Each lwi In lvCons.Items
        ' Only rows already carrying the new path were changed, so only they are moved back from
        ' Backup.
        If lwi.SubItems(SUB_PATH_OTHER).Text.Equals(sRelNewRef) Then
          ffn = lwi.Name
          sBackupName = FileNameWithIndex(ffn, lwi.Index)
          ffnBackupCopy = PathCombine(fdnBackup, sBackupName)
          FileMove(ffnBackupCopy, ffn, False)
          UpdateArrayFilesListNew(lwi.Tag, ffn, "", "", "")
          EqualItemsUpdate(lvCons, ffn, "", lwi.ForeColor, sRelOldRef)
        End If
      Next
      ReferencesReplace = 0
    End If
    mbReplacesReference = False
    lvCons.Items(0).EnsureVisible()

    'В любом случае резервные копии удаляем
Exit_:

    MainStatus(DELETING_BACKUP_COPYES_P3, "")
    ' Removes the parent folder together with Backup.
    DirectoryDelete(fdnBackupRoot, True, False, False)
    MainStatus("", "")

    With lvCons
      'Обновляем заголовок списка контейнеров
      With .Columns(0)
        ' The next call exits at once while the header icon is ICON_REFS_NOREPLACEABLE. A failed
        ' or stopped run therefore blocks further replacements until the icon is changed.
        .ImageKey = IIf(bReplace, ICON_REFS_REPLACEABLE, ICON_REFS_NOREPLACEABLE)
        .Text = "Контейнеры ("
        If chkConsWithFileName.Checked Then .Text += iConsToReplace.ToString & "/"
        .Text += lvCons.Items.Count.ToString & ")"
      End With
      .Items(0).EnsureVisible()
    End With
    mbReplacesReference = False

  End Function

  ''' <summary>
  ''' Replaces the reference selected in lvRefs, or deletes it (the Delete items), in that row's
  ''' container: the file FileSubMenusEnabled put in mnuFileOpenUsing.Tag.
  ''' </summary>
  Private Sub mnuFileRefReplace_Click(sender As Object, e As EventArgs) _
  Handles mnuFileRefReplace.Click, popupFileRefReplace.Click, mnuFileRefDelete.Click, popupFileRefDelete.Click
    Dim bDelete As Boolean = sender Is mnuFileRefDelete Or sender Is popupFileRefDelete
    Dim ffnRefOld As String, ffnRefNew As String = "", ffnCont As String = mnuFileOpenUsing.Tag

    ' The shortcut keys reach hidden items too; only what FileSubMenusEnabled shows is done.
    If Not sender.Available Or lvRefs.SelectedItems.Count = 0 Then Exit Sub
    If ffnCont Is Nothing OrElse ffnCont.Length = 0 Then Exit Sub
    ffnRefOld = lvRefs.SelectedItems(0).Name

    If Not bDelete Then
      MainStatus(SELECT_NEW_REFERENCE, "")
      With ofdFile
        .Filter = FILTER_A3D & "|" & FILTER_T3D & "|" & FILTER_M3D & "|" & FILTER_FRW & "|" & FILTER_STEP
        ' The old reference's kind is offered first (FilterIndex counts from 1).
        .FilterIndex = Array.IndexOf({".a3d", ".t3d", ".m3d", ".frw", ".stp"}, Path.GetExtension(ffnRefOld).ToLower) + 1
        .InitialDirectory = Path.GetDirectoryName(ffnCont)
        .FileName = ""
        If .ShowDialog() = Windows.Forms.DialogResult.OK Then ffnRefNew = .FileName
      End With
      MainStatus("", "")
      If ffnRefNew.Length = 0 Then Exit Sub
    End If

    If MsgQues(REPLACE_REFERENCE_Q & vbCrLf & vbCrLf & RelativePath(ffnCont) & vbCrLf & _
               RelativePath(ffnRefOld) & IIf(bDelete, "", ARROW & RelativePath(ffnRefNew)), MessageBoxButtons.YesNo) _
       <> Windows.Forms.DialogResult.Yes Then Exit Sub

    ' The cache key is taken before the container is written, as in ReferencesReplace.
    Dim sDateSizePath As String = DateSizePath(ffnCont, "")
    Cursor = Cursors.WaitCursor
    If ReferencesReplaced(ffnCont, ffnRefOld, ffnRefNew, False, mbUncheckReadOnly) > 0 Then
      UpdateArraysConsRefs(ffnCont, , ffnRefOld, ffnRefNew)
      UpdateArrayFilesListNew(sDateSizePath, ffnCont, ffnRefOld, ffnRefNew, "")
      FileWriteProjectsPathTXT()
      FileLogAppend(IIf(bDelete, REF_DELETE & ffnRefOld, REF_REPLACE & ffnRefOld & ARROW & ffnRefNew) & IN_FILE & ffnCont)
      FillingListViewConsAndRefs()
      ' The panels' size, date and in-use columns follow the new state.
      FillingPanelsLR("", lvL, "", lvR)
    Else
      MsgExcl(REFERENCE_NOT_REPLACED)
    End If
    MainStatus("", "")
    Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' File name to designation and name (FnTo items) or input of them (Change items), into the
  ''' chosen files of the focused list.
  ''' </summary>
  Private Sub mnuFileObNa_Click(sender As Object, e As EventArgs) _
  Handles mnuFileFnToObNa.Click, popupFileFnToObNa.Click, mnuFileFnToNa.Click, popupFileFnToNa.Click, _
          mnuFileChangeObNa.Click, popupFileChangeObNa.Click, mnuFileChangeNa.Click, popupFileChangeNa.Click
    Dim lv As ListView = GetFocusedListView()
    If lv Is Nothing Then Exit Sub
    ObNaToFiles(lv, _
                sender Is mnuFileChangeObNa Or sender Is popupFileChangeObNa Or _
                sender Is mnuFileChangeNa Or sender Is popupFileChangeNa, _
                sender Is mnuFileFnToNa Or sender Is popupFileFnToNa Or _
                sender Is mnuFileChangeNa Or sender Is popupFileChangeNa)
  End Sub

  ''' <summary>
  ''' Designation and name, name only or designation only, into the file name: the rename of the
  ''' focused panel item, its containers following.
  ''' </summary>
  Private Sub mnuFileObNaToFn_Click(sender As Object, e As EventArgs) _
  Handles mnuFileObNaToFn.Click, popupFileObNaToFn.Click, mnuFileNaToFn.Click, popupFileNaToFn.Click, _
          mnuFileObToFn.Click, popupFileObToFn.Click
    Dim lv As ListView = ActivePanel(Nothing), sName As String
    If lv Is Nothing OrElse lv.FocusedItem Is Nothing Then Exit Sub
    sName = FnFromObNa(lv, sender Is mnuFileObToFn Or sender Is popupFileObToFn, _
                           sender Is mnuFileNaToFn Or sender Is popupFileNaToFn)
    ' As after the rename's input, an empty name renames nothing.
    If sName.Length = 0 Then Exit Sub
    MoveRenameEntries(lv, sName)
  End Sub

  Private Function FileNameWithIndex(ffn As String, iIndex As Integer) As String
    'Только субстрока, без адреса
    Return Path.GetFileNameWithoutExtension(ffn) & iIndex.ToString & Path.GetExtension(ffn)
  End Function

  Private Sub RelativePathsUpdate(ffnOld As String, ffnNew As String)
    Dim sOld As String, sNew As String
    sOld = RelativePath(ffnOld)
    sNew = RelativePath(ffnNew)
    'Обновляем контейнеры
    RelativePathUpdate(lvCons, sOld, sNew)
    'Обновляем ссылки
    RelativePathUpdate(lvRefs, sOld, sNew)
  End Sub

  Private Sub RelativePathUpdate(ByVal lv As ListView, sRelPathOld As String, sRelPathNew As String)
    Try
      For Each lvi As ListViewItem In lv.Items
        ' Rows with fewer than eight subitems throw, and the rest of the list is then left
        ' unchanged.
        If lvi.SubItems(SUB_PATH_OTHER).Text.Equals(sRelPathOld, StringComparison.CurrentCultureIgnoreCase) Then lvi.SubItems(SUB_PATH_OTHER).Text = sRelPathNew
      Next lvi
    Catch ex As Exception
    End Try
  End Sub

  Private Function EqualItemsUpdate _
  (ByVal lv As ListView, ffn As String, sImageKey As String, oForecolor As Color, sRelRef As String) As Integer
    'Пробегаем по Листу и обновляем все выделенные жирным строки с именем ffn
    EqualItemsUpdate = 0
    Dim lwi As ListViewItem
    For Each lwi In lv.Items.Find(ffn, False)
      If lwi.Font.Bold Then
        ' A single-line If covers every statement after Then, so ForeColor changes only together
        ' with a non-empty key. An empty key, as in the restore, leaves icon and colour as they
        ' are.
        If sImageKey.Length > 0 Then lwi.ImageKey = sImageKey : lwi.ForeColor = oForecolor
        Try : lwi.SubItems(SUB_PATH_OTHER).Text = sRelRef : Catch ex As Exception : MsgExce("EqualItemsUpdate", ex) : End Try
        EqualItemsUpdate += 1
      End If
    Next
    Refresh()
  End Function

  Private Function EqualItemsDelete(lv As ListView, ffn As String) As Integer
    'Пробегаем по Листу и удаляем все строки с именем ffn
    EqualItemsDelete = 0
    Dim lwi As ListViewItem
    ' Find returns a separate array, so removing items inside this loop does not disturb the
    ' enumeration.
    For Each lwi In lv.Items.Find(ffn, False)
      lwi.Remove()
      EqualItemsDelete += 1
    Next
  End Function
#End Region

#Region "Заполняем левую или правую панель, файлами и тп"

  Private Sub FillingPanelsLR _
  (sDir As String, lv As ListView, Optional sDirOther As String = "", Optional lvOther As ListView = Nothing)
    Dim arr As String(,) = Nothing, arrOther As String(,) = Nothing
    Dim bCursorDefault As Boolean, bCalcUsed As Boolean = False

    ' An empty sDir takes the folder from the first row, which needs a non-empty list.
    If sDir.Length = 0 Then sDir = lv.Items(0).Name
    If lvOther IsNot Nothing AndAlso sDirOther.Length = 0 Then sDirOther = lvOther.Items(0).Name

    ' The wait cursor is set and reset only if the cursor was the default on entry, so an outer
    ' caller's wait cursor is left in place.
    bCursorDefault = Cursor = Cursors.Default
    If bCursorDefault Then Cursor = Cursors.WaitCursor : Refresh()

    MainStatus(UPDATING_PANELS_3P, "")

    'Заполнение панелей происходит в два этапа
    'Этап 1 - Заполняем строковые массивы
    FillingArrays(sDir, arr, sDirOther, arrOther)

    'Этап 2 - Очищаем лист-вью, заполняем изображки (АддИкон заполняем в ЗАПОЛНЕНИЕ СТРОКОВЫХ МАССИВОВ)
    If arr IsNot Nothing Then
      lv.BeginUpdate()
      FillingPanelLR(sDir, lv, arr)
      If arrOther IsNot Nothing AndAlso sDirOther.Length > 0 And lvOther IsNot Nothing Then
        lvOther.BeginUpdate()
        FillingPanelLR(sDirOther, lvOther, arrOther)
        lvOther.EndUpdate()
      End If
      lv.EndUpdate()
    End If

    If bCursorDefault Then Cursor = Cursors.Default : Refresh()
    MainStatus("", "")
  End Sub

  Private Sub ListViewSelect(lv As ListView, Optional sKey As String = "")
    If lv Is Nothing Then Exit Sub
    Dim lvi As ListViewItem = Nothing
    With lv : .Select()
      Select Case True
        ' A key with no matching row leaves nothing selected.
        Case sKey.Length > 0 : lvi = .Items(sKey)
        Case .FocusedItem Is Nothing
        Case Else : lvi = .FocusedItem
      End Select
      If lvi IsNot Nothing Then
        With lvi : ShowRelativePath(.Name, .ImageKey) : .Focused = True : .Selected = True : .EnsureVisible() : End With
      End If
    End With
  End Sub

#Region "ЗАПОЛНЕНИЕ СТРОКОВЫХ МАССИВОВ"
  'Этап 1 - Заполняем строковые массивы
  Private Sub FillingArrays(sDir As String, ByRef arr As String(,), Optional sDirOther As String = "", Optional ByRef arrOther As String(,) = Nothing)
    FillingArray(sDir, arr)
    ' For the same folder both panels get one shared array instance, and the folder is read only
    ' once.
    If sDirOther.Length > 0 Then If sDir.Equals(sDirOther, StringComparison.CurrentCultureIgnoreCase) Then arrOther = arr Else FillingArray(sDirOther, arrOther)
  End Sub

  Private Function FillingArray(sDir As String, ByRef arr As String(,)) As Long
    Dim sRazsh As String = ""
    Dim a As Integer = 0, fo As Integer = 0, fi As Integer = 0, tf As Integer = -1
    Dim i As Integer, j As Integer

    ' A bare drive such as "C:" becomes "C:\". Without this, GetDirectories would read the current
    ' directory of that drive, not its root. A "/" path is left as it is, so its entries keep one
    ' kind of separator.
    If sDir.IndexOf("\"c) < 0 And sDir.IndexOf("/"c) < 0 Then sDir += "\"
    Try
      mArrFolds = Directory.GetDirectories(sDir)
      Array.Sort(mArrFolds, CaseInsensitiveComparer.Default)
    Catch ex As Exception
      MsgExcl("FillingArray: " & vbNewLine & "Папка " & sDir & vbNewLine & ex.Message, MessageBoxButtons.OK)
      Return 0
    End Try

    ReDim arr(F_MAX, 0) '15 столбцов: 0 имя Врем, 1 расширение Врем, 2 Фс, 3 ФЗ, 4 Э-только для чтения,
    '5 Из-под чей УЗ открыт, 6 С-серийный номер, 7 Об-Обозначение детали из объекта,
    '8 R-расширение (в списки это не добавлять!!!), 9 - путь, 10 - используется, 11 - комплект
    mArrFiles = Directory.GetFiles(sDir)
    Array.Sort(mArrFiles, CaseInsensitiveComparer.Default)
    ' GetUpperBound gives -1 for an empty array. With 2 folders (fo=1) and 3 files (fi=2), tf =
    ' 1+2+1 = 4, then 5 after the increment below. That gives columns 0..5: the up row plus five
    ' entries. With neither, only column 0 exists.
    fo = mArrFolds.GetUpperBound(0)
    fi = mArrFiles.GetUpperBound(0)
    Select Case True 'Количество вообще
      Case fo >= 0 And fi >= 0 : tf = fo + fi + 1
      Case fo >= 0 : tf = fo
      Case fi >= 0 : tf = fi
    End Select
    tf += 1
    ReDim arr(F_MAX, tf)

    arr(F_NAME, 0) = DIR_UP       '0 имя Врем,
    arr(F_TYPE, 0) = ""           '1 расширение Врем
    arr(F_SIZE, 0) = FOLDER  '2 ФС Дата изменения
    arr(F_TIME, 0) = Directory.GetLastWriteTime(sDir).ToString '3 ФЗ размер
    arr(F_OPEN, 0) = "" '4 Ко-только для чтения и Размер, Владелец, Куратор - 5,6,7
    arr(F_ATTR, 0) = "" '5 У-Из-под чей УЗ открыт
    arr(F_OBNA, 0) = "" '6 С-серийный номер
    arr(F_DESI, 0) = "" '7 Об-Обозначение детали из объекта
    arr(F_ICON, 0) = ICON_FLD_EXP 'Иконки
    arr(F_PATH, 0) = sDir        '9 Path
    arr(F_USED, 0) = "" '10 используется, 11 - комплект
    arr(F_REFS, 0) = "" '11!!! Только для sbe

    Try
      If fo >= 0 Then
        For i = 0 To fo
          a = a + 1
          arr(F_NAME, a) = Path.GetFileName(mArrFolds(i))
          arr(F_TYPE, a) = "" '1 расширение Врем.
          arr(F_SIZE, a) = FOLDER '2 ФС Дата изменения
          arr(F_TIME, a) = Directory.GetLastWriteTime(mArrFolds(i)).ToString '3 ФЗ размер
          arr(F_ATTR, a) = "" : arr(F_OPEN, a) = "" : arr(F_OBNA, a) = "" : arr(F_DESI, a) = ""
          arr(F_ICON, a) = ICON_FLD_COLL 'Иконки
          arr(F_PATH, a) = mArrFolds(i)      '9 Path
          arr(F_USED, a) = "" '10 используется, 11 - комплект
          arr(F_REFS, a) = ""
        Next
      End If
    Catch ex As Exception
      MsgExce("FillingArray.Folders", ex)
    End Try

    Try
      If fi >= 0 Then
        For j = 0 To fi
          ' With mbShowOnlyCADFiles set, only paths matching the KOMPAS mask are listed. Hidden
          ' lock files starting "~$" are skipped unless mbShowHiddenFiles is set.
          If mbShowOnlyCADFiles AndAlso Not FullPathLike(mArrFiles(j), "[aA-zZ]:\*?*.[aAcCfFmMtT][3dDrR][dDwW]") Then Continue For
          If Not mbShowHiddenFiles AndAlso FullPathLike(mArrFiles(j), "[aA-zZ]:*\~$*.[aAcCmM][3dD]~") Then Continue For

          a = a + 1
          arr(F_NAME, a) = Path.GetFileNameWithoutExtension(mArrFiles(j))
          sRazsh = Path.GetExtension(mArrFiles(j))
          If sRazsh.Length > 0 Then sRazsh = sRazsh.Substring(1)
          arr(F_TYPE, a) = sRazsh '1 расширение Врем.
          arr(F_SIZE, a) = FileSize(mArrFiles(j)) '2 ФС
          arr(F_TIME, a) = Directory.GetLastWriteTime(mArrFiles(j)).ToString '3 ФЗ размер
          arr(F_ATTR, a) = ReadOnlyFile(mArrFiles(j)) '4 Ко-только для чтения и Размер, Владелец, Куратор - 5,6,7
          arr(F_OPEN, a) = WhoOpenedFile(mArrFiles(j)) '5 У-Из-под чей УЗ открыт
          arr(F_OBNA, a) = PartNumberFromKOFiles(mArrFiles(j)) '6 С-серийный номер
          arr(F_DESI, a) = If(mbShowDesi, GetDesignerFromFilesList(mArrFiles(j)), "") '7 Об-Обозначение детали из объекта
          arr(F_PATH, a) = mArrFiles(j) '9 Path
          arr(F_ICON, a) = sRazsh 'Иконки ICON_FILES
          arr(F_USED, a) = UsedOrUnused(arr(F_PATH, a))  '10 используется, 11!!! - Только для sbe
          arr(F_REFS, a) = ReferOrNotRefer(arr(F_PATH, a))
          AddIcon(arr(F_PATH, a), ilPanels)
        Next
      End If
    Catch ex As Exception
      MsgExce("FillingArray.Files", ex)
    End Try

    ' Skipped files leave unused columns at the end, so the array is cut to the rows actually
    ' filled. A row abandoned by an exception stays in.
    ReDim Preserve arr(F_MAX, a)
  End Function

  ''' <summary>
  ''' Groups digits by threes with spaces, e.g. 123456 gives "123 456" and 1234567 gives "1 234
  ''' 567". Up to three digits are returned unchanged.
  ''' </summary>
  Private Function FileSize(ffn As String) As String
    Dim sFs As String = My.Computer.FileSystem.GetFileInfo(ffn).Length.ToString,
        iI As Integer = sFs.Length, i As Integer = 0, iJ As Integer = iI \ 3, sN As String
    If iI < 4 Then Return sFs
    i = 0 : iI -= 3 : sN = sFs.Substring(iI, 3) : sFs = sFs.Remove(iI, 3)
    For i = 1 To iJ - 1
      iI -= 3 : sN = sFs.Substring(iI, 3) & " " & sN : sFs = sFs.Remove(iI, 3)
    Next
    If sFs.Length > 0 Then Return sFs & " " & sN Else Return sN
  End Function

  Private Function PartNumberFromKOFiles(ffn As String) As String
    Dim iIndx As Integer
    Try
      ' BinarySearch needs mArrKoFiles sorted with this same case-insensitive comparer, and
      ' mArrObNa must be parallel to it. A miss returns a negative index, the lookup throws, and
      ' the result is "".
      iIndx = Array.BinarySearch(mArrKoFiles, ffn, System.Collections.CaseInsensitiveComparer.Default)
      Return mArrObNa(iIndx)
    Catch ex As Exception
      Return ""
    End Try
  End Function
#End Region

#Region "ЗАПОЛНЕНИЕ ЛЕВОЙ/ПРАВОЙ ПАНЕЛИ: 2.Очищаем лист-вью, заполняем изображки (АддИкон заполняется сразу)"
  ''' <summary>
  ''' sDir must start with gsProjectsPath, because the label text is cut from it.
  ''' </summary>
  Private Sub FillingPanelLR(sDir As String, lvPanel As ListView, ByRef arr As String(,))
    Dim cntLvi As Integer = arr.GetUpperBound(1), lstLvi(cntLvi) As ListViewItem, lvi As ListViewItem = Nothing
    Dim sFocusedName As String, sTopName As String, sLabelText As String
    Dim iItem As Integer

    'Запоминаем фокусную и верхнюю строки
    sFocusedName = "" : sTopName = ""
    If Not lvPanel.HideSelection AndAlso lvPanel.Items.Count > 0 Then
      If lvPanel.FocusedItem IsNot Nothing Then sFocusedName = lvPanel.FocusedItem.Name Else If lvPanel.SelectedItems.Count > 0 Then sFocusedName = lvPanel.SelectedItems(0).Name
      ' Mono gives no top item while the list is scrolled sideways: then there is no top row to keep.
      If lvPanel.TopItem IsNot Nothing Then sTopName = lvPanel.TopItem.Name
    End If

    SelectProject(sDir, lvPanel)

    For iItem = 0 To cntLvi
      lstLvi(iItem) = New ListViewItem
      ListViewItemAdd(lstLvi(iItem), ilPanels, arr, iItem)
    Next
    With lvPanel.Items
      .Clear()
      .AddRange(lstLvi)
      If .ContainsKey(sFocusedName) Then
        ' Scrolling to the last row first makes the next EnsureVisible scroll upward, so the
        ' former top row comes back at the top.
        .Item(.Count - 1).EnsureVisible()
        If .ContainsKey(sTopName) Then .Item(sTopName).EnsureVisible()
        lvi = .Item(sFocusedName) : lvi.Selected = True : lvi.EnsureVisible()
      End If
    End With

    'Обновляем имя проекта в буквенной кнопке
    sLabelText = sDir.Substring(gsProjectsPath.Length).Replace("\\", "\") & "\*.*"
    Select Case lvPanel.Name
      Case LV_L : lblL.Text = sLabelText : lblL.Refresh()
      Case LV_R : lblR.Text = sLabelText : lblR.Refresh()
    End Select

    'Обновляем счётчик строк в Листах - библиотеках
    FoldsFilesCount(lvPanel)

    'Контекстное меню только для непустого списка
    With lvPanel
      .ContextMenuStrip = IIf(.Items.Count > 0, popupFile, Nothing)
    End With
  End Sub

  Private Sub SelectProject(sDir As String, lvPanel As ListView)
    Dim iFPjPaths As Integer, sProjName As String = "", cbPjPano As ComboBox = Nothing

    If mbLoad Then Exit Sub
    'Если папка sDir лежит в одном из проектов, то выбираем этот проект
    'в списке проектов панели, на которой произошла смена папки

    'Находим проект, в папке которого лежит sDir
    If sDir.Length > 0 AndAlso Not ArrayIsEmpty(mArrProjectPaths) Then
      ' Searched from the last project path down, and the first prefix match wins.
      For iFPjPaths = mArrProjectPaths.GetUpperBound(0) To 0 Step -1
        If mArrProjectPaths(iFPjPaths).Length > 0 AndAlso sDir.IndexOf(mArrProjectPaths(iFPjPaths), StringComparison.CurrentCultureIgnoreCase) = 0 Then
          'sProjName - имя нового проекта
          sProjName = Path.GetFileName(mArrProjectPaths(iFPjPaths))
          Exit For
        End If
      Next
    End If

    'Список проектов панели
    Select Case lvPanel.Name
      Case LV_L : cbPjPano = cbPjL
      Case LV_R : cbPjPano = cbPjR
    End Select
    mbSelectProject = True

    'Если проект найден и у панели есть список проектов, то выбираем в нём найденный проект
    If sProjName.Length <> 0 AndAlso cbPjPano IsNot Nothing Then
      For iFPjPaths = 0 To cbPjPano.Items.Count - 1
        If sProjName.CompareTo(cbPjPano.Items(iFPjPaths)) = 0 Then cbPjPano.SelectedIndex = iFPjPaths : Exit For
      Next
    End If

    mbSelectProject = False
  End Sub

  Private Function LabelCount(lv As ListView) As Label
    Select Case True
      Case lv.Name.Equals(LV_L) : Return lblCountL
      Case lv.Name.Equals(LV_R) : Return lblCountR
    End Select
    Return Nothing
  End Function
#End Region

#End Region

#End Region

  End Class

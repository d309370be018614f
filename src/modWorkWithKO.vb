Imports System.IO
Imports System.Text
Imports Ionic.Zip
Imports KompasAPI7
Imports Kompas6Constants

Module modWorkWithKO

    Private Const KOMPAS_3D As String = "КОМПАС-3D"

    Private Const KO_APP5 As String = "KOMPAS.Application.5"
    Private Const KI_APP7 As String = "KSINVISIBLE.Application.7"

    Public Const CONNECTING_TO_KO_PPP As String = "Подключение к КОМПАС-3D..."

    Private Const KO_VER As String = "Версия КОМПАС-3D:"
    Private Const COMPS_KO_NO_ACCESS As String = "Компоненты КОМПАС-3D недоступны"
    Private Const KO_NO_ACCESS As String = "КОМПАС-3D не доступен"

    Private Const CONTAINER_LOADING_3P As String = "Загрузка контейнера ..."
    Private Const REPLACE_CHECK_3P As String = "Проверка замены ..."
    Private Const CONTAINER_CHECK_SAVING_3P As String = "Проверка сохраненения контейнера ..."
    Private Const CONTAINER_SAVING_3P As String = "Сохраненение контейнера ..."

    Private Const FIND_REFER_3P As String = "Поиск ссылки ... "
    Private Const REPLACE_REFER_3P As String = "Замена ссылки ... "

    Private Const NOT_POSSBLE_RENAME As String = _
        "Переименование/перемещение не возможно" & vbCrLf & _
        "Если файл-контейнер открыт, закройте его и повторите." & vbCrLf & _
        "Если переименовываемый/перемещаемый файл открыт, закройте его и повторите."

    Private Const REFER As String = "Ссылка"

    Private Const NOT_FOUND As String = "не найдена."
    Private Const REF_NOT_FOUND As String = "Не найдена ссылка:"

    Private Const NOT_REPLACED As String = "не заменена."

    Private Const REFER_NOT_REPLACED As String = "Замена ссылки не произошла"
    Private Const REFER_NOT_DELETED As String = "Удаление ссылки не произошло"
    Private Const REFS_FOUND As String = "Найдены ссылки:"

    Private Const MINUS As Char = "-"c

    Private Const B_S As String = "\"
    Private Const DOT2 As String = ".."

    Private Const OBNA_NOT_CHANGE As String = _
        "Невозможно изменить Обозначение Наименование в файле"

    Private Const REF_CAN_NOT_REPLCE As String = _
        "Ссылка не может быть заменена."

    Private Const POSSIBLE_CAUSES As String = _
        "Возможные причины:" & vbCrLf & _
        "1 Файл защищен от записи." & vbCrLf & _
        "2 Текущая версия КОМПАС-3D не соответствует" & vbCrLf & _
        "  версии КОМПАС-3D, в которой был сохранен файл."

    Private Const GET_OBNA_3P As String = "Чтение Обозначения Наименования ..."
    Private Const SET_OBNA_3P As String = "Запись Обозначения Наименования ..."

    Private Const SOURCES As String = "Sources"
    Private Const META_PRODUCT_INFO As String = "MetaProductInfo"

    Private Const PROP_FFN_VAL As String = "<property id=""fullFileName"" value="""

    Private Const DOCUMENT_ID As String = "<document id="""
    Private Const END_DOCUMENT As String = "</document>"
    Private Const INF_OBJECT_ID As String = "<infObject id="""
    Private Const END_INF_OBJET As String = "</infObject>"

    Private Const CUR_EMB_KEY As String = "curEmbKey="""

    Private Const PROP_ID_MATERIAL As String = "<property id=""material"""

    Private Const PROP_MARKING As String = "<property id=""marking"""
    Private Const PROP_BASE_VAL As String = "<property id=""base"" value="""

    Private Const PROP_NAIM_VAL As String = "<property id=""name"" value="""
    Private Const PROP_STAMP_AUTOR_VAL As String = "<property id=""stampAuthor"" value="""
    Private Const PROP_ISPO_VAL As String = "<property id=""embodimentNumber"" value="""
    Private Const PROP_DOC_CODE_VAL As String = "<property id=""documentNumber"" value="""
    Private Const PROP_FORMAT_VAL As String = "<property id=""format"" value="""

    Private Const LT_PATH_GT As String = "<path>"
    Private Const LT_SLASH As String = "</"

    Private Const PROP_ID_FFN_VALUE As String = "<property id=""fullFileName"" value="""

    Private Const LOCAL_SIGN_1 As String = "&gt;"
    Private Const LOCAL_SIGN_2 As String = ">"

    Private Const KLE_SIGN As String = "|"

    Private Const POLYNOM_LIB As String = "\PolynomLib\"

    Private Const AMPERSAND As String = "&"
    Private Const AMPERSAND_SIGN As String = "&amp;"

    Private Const MASK_FULL_PATH As String = "[A-Z]:\*"

    Private Const NEWLINE2 As String = vbCrLf & vbCrLf

    Private Const OBOZ As String = "Обозначение"
    Private Const NAIM As String = "Наименование"
    Private Const DESI As String = "Разработал"

    Private moKO7 As KompasAPI7.IApplication
    Private moKI7 As KompasAPI7.KompasInvisible7
    Private moKO5 As Kompas6API5.Application = Nothing
    Private moKompDoc As KompasAPI7.KompasDocument
    Private moDrawDoc As KompasAPI7.DrawingDocument
    Private moPartDoc As KompasAPI7.PartDocument
    Private moAsseDoc As KompasAPI7.AssemblyDocument
    Private moPropMgr As KompasAPI7.IPropertyMng
    Private moPropOb As KompasAPI7.IProperty = Nothing
    Private moPropNa As KompasAPI7.IProperty = Nothing
    Private moPropDe As KompasAPI7.IProperty = Nothing

    Private Function ReadTextFromZipFile(ByVal zipPath As String, _
                                         ByVal entryName As String, _
                                         ByVal encoding As Encoding) As String

        Dim result As String = Nothing

        Using zip As ZipFile = ZipFile.Read(zipPath)
            ' Ищем файл в архиве по имени
            Dim entry As ZipEntry = zip(entryName)

            If entry IsNot Nothing Then
                ' Открываем поток и читаем его содержимое
                Using reader As New StreamReader(entry.OpenReader(), encoding)
                    result = reader.ReadToEnd()
                End Using
            End If
        End Using

        Return result

    End Function

    Public Function IsKOOpen( _
                                Optional ByRef iDocumentsCount As Integer = 0, _
                                Optional ByVal bCreateObject As Boolean = False, _
                                Optional ByVal bVisible As Boolean = False, _
                                Optional ByVal pnStatus As Object = Nothing, _
                                Optional ByRef sKoVer As String = "", _
                                Optional ByVal bInformAboutConnToKo As Boolean = True _
                            ) As Boolean
        '  Открыт ли КОМПАС-3D
        ' Входные значения:
        ' bCreateObject - если КОМПАС-3D не открыт, то открыть
        ' bVisible - состояние Visible КОМПАС-3D при подключении к программе: False - невидимый, True - видимый
        ' sKoVer - возвращает версию КОМПАС-3D
        ' iDocumentsCount - возвращает кол-во окон в КОМПАС-3D
        '  Выходные значения:
        '  True - КОМПАС-3D открыт
        Dim e As Exception

        Try
            'Опрос к существующему экземпляру КОМПАС-3D
            If moKO7.Documents IsNot Nothing Then Return True
        Catch e
        End Try

        Dim oDoc As KompasDocument

        If bInformAboutConnToKo Then
            With frmMain
                With .lvCons
                    With .Columns.Item(0)
                        .Text = CStr(.Tag)
                    End With
                    With .Items
                        .Clear()
                        .Add(CONNECTING_TO_KO_PPP)
                    End With
                End With
                With .lvRefs
                    With .Columns.Item(0)
                        .Text = CStr(.Tag)
                    End With
                    With .Items
                        .Clear()
                        .Add(CONNECTING_TO_KO_PPP)
                    End With
                End With

                .Refresh()
            End With
            MainStatus(CONNECTING_TO_KO_PPP, "")
        End If

        IsKOOpen = False
        moKO5 = Nothing

        Try
            moKO5 = CType(GetObject(, KO_APP5), Kompas6API5.Application)
        Catch ex As Exception
        End Try

        IsKOOpen = Not (moKO5 Is Nothing)

        If moKO5 Is Nothing Then

            If bCreateObject = False Then GoTo ExeptionF
            moKO5 = _
                    CType(CreateObject(KO_APP5), Kompas6API5.Application)

            IsKOOpen = Not (moKO5 Is Nothing)
            If IsKOOpen = False Then GoTo ExeptionF

        End If

        moKO5.Visible = bVisible
        moKO7 = CType(moKO5.ksGetApplication7(), KompasAPI7.IApplication)
        iDocumentsCount = moKO7.Documents.Count

        For Each oDoc In moKO7.Documents
            If oDoc Is Nothing Then
                iDocumentsCount -= 1
            Else
                If oDoc.Visible = False Then
                    oDoc.Close(DocumentCloseOptions.kdDoNotSaveChanges)
                    iDocumentsCount -= 1
                End If
            End If
        Next

        sKoVer = KOVer("")
        frmMain.tsbAppVer.Text = sKoVer

ExeptionF:
        If bInformAboutConnToKo Then
            MainStatus("", "")
        End If

    End Function


    Private Sub GetObNaProperties()

        ' Получить описания свойств Обозначение, Наименование, Разработал
        Dim moPr As KompasAPI7.IProperty
        Dim objs As Object
        Dim sName As String
        Dim i As Integer
        Dim e As Exception

        moPropOb = Nothing
        moPropNa = Nothing
        moPropDe = Nothing

        moPropMgr = CType(moKO7, KompasAPI7.IPropertyMng)
        If moPropMgr Is Nothing Then Exit Sub

        Try
            objs = moPropMgr.GetProperties(Nothing)
            objs = ArrayObjects(objs)

            If objs Is Nothing Then Exit Sub
            For i = 0 To UBound(CType(objs, System.Array))

                moPr = CType(objs(i), KompasAPI7.IProperty)
                sName = moPr.Name
                Select Case sName
                    Case OBOZ
                        moPropOb = moPr
                    Case NAIM
                        moPropNa = moPr
                    Case DESI
                        moPropDe = moPr
                End Select

                If moPropOb Is Nothing = False Then
                    If moPropNa Is Nothing = False Then
                        If moPropDe Is Nothing = False Then
                            Exit For
                        End If
                    End If
                End If

            Next
        Catch e
        End Try

        moPr = Nothing

    End Sub

    Public Function IsKOQuit() As Boolean
        ' Выполнение выхода из КОМПАС-3D

        If moKO7 Is Nothing Then Return True
        Try
            ' Не показывать диалоги завершения программы
            moKO7.HideMessage = ksHideMessageEnum.ksHideMessageNo
            moKO7.Quit()
            moKO7 = Nothing
            Return True
        Catch e As Exception
        End Try

    End Function


    Private Function ContainerReloadAndSave(ByVal ffn As String) As Boolean

        Dim bVisibleNeeded As Boolean
        Dim oDoc As KompasAPI7.KompasDocument = Nothing
        Dim moPart7 As KompasAPI7.Part7 = Nothing

        If goSW Is Nothing Then Return False

        bVisibleNeeded = False 'Видимость не нужна
        If IsFileOpen(ffn, oDoc) Then
            bVisibleNeeded = oDoc.Visible 'Видимость нужна
            moKO7.HideMessage = ksHideMessageEnum.ksHideMessageYes
            oDoc.Close(DocumentCloseOptions.kdSaveChanges)
            moKO7.HideMessage = ksHideMessageEnum.ksShowMessage
            If bVisibleNeeded Then
                moKO7.Documents.Open(ffn, bVisibleNeeded, False)
            End If
        End If

    End Function

    Public Function GetProjectsPath(ByRef sSwBaseVersion As String, _
                                Optional ByRef sPathDATA As String = "") As String
        Dim sPrgVer As String = ""
        Dim sBaseVer As String = ""
        Dim sConnDescFileName As String = ""
        Dim e As Exception

        Try
            If goSW Is Nothing Then Exit Try

            goSW.GetBuildNumbers2(sSwBaseVersion, sPrgVer, sConnDescFileName)

            Select Case True
                Case DirectoryExists("X:\РАЗРАБОТКА", False)
                    sPathDATA = "X:\РАЗРАБОТКА\DATA"
                    Return "X:\РАЗРАБОТКА"
                Case DirectoryExists("W:\РАЗРАБОТКА", False)
                    sPathDATA = "W:\DATA"
                    Return "W:\РАЗРАБОТКА"
                Case DirectoryExists("X:\045\045-045\РАЗРАБОТКА", False)
                    sPathDATA = "X:\045\045-045\РАЗРАБОТКА\_DATA"
                    Return "X:\045\045-045\РАЗРАБОТКА"
            End Select

        Catch e
            MsgExce(COMPS_KO_NO_ACCESS, e)
        End Try

        Return ""

    End Function

    Private Function IsFileOpen(ByVal ffn As String, _
                                Optional ByRef oKompDoc As KompasAPI7.KompasDocument = Nothing) As Boolean

        If moKO7 Is Nothing Then Exit Function
        If moKO7.Documents Is Nothing Then Exit Function

        For Each oKompDoc In moKO7.Documents
            If ffn.Equals(oKompDoc.Path, StringComparison.CurrentCultureIgnoreCase) Then
                Return True
            End If
        Next

    End Function

    Private Function ArrayRefsFromTextMPI( _
                                    ByVal sXmlText As String, _
                                    ByRef sObNa As String, _
                                    ByRef sDesigner As String, _
                                    ByVal ffnCont As String _
                    ) As String()
        '"ffnCont" - Не заносится в массив "arrRefs"
        Dim arrObjs() As String, arrPrps() As String = Nothing
        Dim sNa As String = ""
        Dim sOb As String = ""
        Dim s As String = ""
        Dim sFFN As String
        Dim sInfObjId As String, sInfObjKey As String, sEmbKeyVal As String
        Dim sTextDoc As String, sIspo As String
        Dim arrRefs() As String = Nothing
        Dim nCount As Integer
        Dim strIsp As String
        Dim strDocCode As String
        Dim i As Integer

        sInfObjKey = ""
        sInfObjId = ""
        sEmbKeyVal = ""
        sIspo = ""

        sObNa = ""
        sDesigner = ""

        ReDim arrRefs(1000)
        nCount = 0
        sTextDoc = ""

        'Разбиваем на массив документов
        arrObjs = Split(sXmlText, DOCUMENT_ID, , CompareMethod.Text)

        For i = 1 To arrObjs.GetUpperBound(0)
            ' Проверки: свойства документа
            If Not (arrObjs(i).IndexOf(PROP_MARKING, StringComparison.CurrentCultureIgnoreCase) > 0 Or _
                    arrObjs(i).IndexOf(PROP_STAMP_AUTOR_VAL, StringComparison.CurrentCultureIgnoreCase) > 0 Or _
                    arrObjs(i).IndexOf(PROP_FORMAT_VAL, StringComparison.CurrentCultureIgnoreCase) > 0) Then GoTo NotDocument

            ' В этом документе есть свойство из списка
            ' Документ нужно обработать и взять свойства
            sTextDoc = arrObjs(i).Substring(0, arrObjs(i).IndexOf(END_DOCUMENT, StringComparison.CurrentCultureIgnoreCase))
            arrPrps = Split(sTextDoc, CUR_EMB_KEY, , CompareMethod.Text)
            If arrPrps.GetUpperBound(0) > 0 Then
                Try
                    sIspo = arrPrps(1).Substring(0, arrPrps(1).IndexOf(""""))
                Catch ex As Exception
                    Stop
                End Try
            Else
                sIspo = ""
            End If

ReadProperties:
            ' Обозначение. Начало
            arrPrps = Split(sTextDoc, PROP_MARKING, , CompareMethod.Text)
            If arrPrps.GetUpperBound(0) = 1 Then
                arrPrps = Split(arrPrps(1), PROP_BASE_VAL, , CompareMethod.Text)
                ' <property id="marking" value="чч">
                ' <property id="base" 
                '          value="6777" 
                '          property_class="1">
                If arrPrps.GetUpperBound(0) = 1 Then
                    sOb = arrPrps(1).Substring(0, arrPrps(1).IndexOf(""""))
                End If
                If sOb.Length > 0 Then
                    ' Исполнение, если оно есть
                    arrPrps = Split(sTextDoc, PROP_ISPO_VAL, , CompareMethod.Text)
                    If arrPrps.GetUpperBound(0) = 1 Then
                        ' <property id="embodimentNumber" 
                        '          value="чч"/>
                        strIsp = arrPrps(1).Substring(0, arrPrps(1).IndexOf(""""))
                        If strIsp.Length > 0 Then
                            sOb = sOb & "-" & arrPrps(1).Substring(0, arrPrps(1).IndexOf(""""))
                        End If
                    End If
                    arrPrps = Split(sTextDoc, PROP_DOC_CODE_VAL, , CompareMethod.Text)
                    If arrPrps.GetUpperBound(0) = 1 Then
                        ' <property id="documentNumber" 
                        '          value="6000"/>
                        strDocCode = arrPrps(1).Substring(0, arrPrps(1).IndexOf(""""))
                        If strDocCode.Length > 0 Then
                            sOb = sOb & " " & strDocCode
                        End If
                    End If
                End If
            End If
            arrPrps = Split(sTextDoc, PROP_NAIM_VAL, , CompareMethod.Text)
            If arrPrps.GetUpperBound(0) = 1 Then
                sNa = arrPrps(1).Substring(0, arrPrps(1).IndexOf(""""))
            ElseIf arrPrps.GetUpperBound(0) > 1 Then
                ' Если в строке arrPrps(0) есть "<property id="material""
                If arrPrps(0).IndexOf(PROP_ID_MATERIAL, StringComparison.CurrentCultureIgnoreCase) < 0 Then
                    sNa = arrPrps(1).Substring(0, arrPrps(1).IndexOf(""""))
                Else
                    sNa = arrPrps(2).Substring(0, arrPrps(2).IndexOf(""""))
                End If
            End If
            If sNa.Length > 0 Then
                sObNa = sOb & " " & sNa
            Else
                sObNa = sOb
            End If
            sObNa = sObNa.Trim
            ' Обозначение. Конец

            ' Разработал. Начало
            arrPrps = Split(sTextDoc, PROP_STAMP_AUTOR_VAL, , CompareMethod.Text)
            If arrPrps.GetUpperBound(0) <> 1 Then
                ' Разработал не обнаружено
                Continue For
            End If
            ' <property id="stampAuthor" value="чч">
            sDesigner = arrPrps(1).Substring(0, arrPrps(1).IndexOf(""""))
            ' Разработал. Конец
            Continue For

NotDocument:
            'Условие выполняется для информационных объектов и встроенных объектов-библиотек
            sInfObjId = arrObjs(i).Substring(0, arrObjs(i).IndexOf(""""))
            arrPrps = Split(sXmlText, sInfObjId, , CompareMethod.Text)

            If arrPrps.GetUpperBound(0) <> 1 Then
                Try
                    arrPrps = Split(arrObjs(i), PROP_FFN_VAL, , CompareMethod.Text)
                Catch ex As Exception
                End Try
                s = arrPrps(1).Substring(0, arrPrps(1).IndexOf(""""))
                If ffnCont.Equals(s, StringComparison.CurrentCultureIgnoreCase) Then
                    System.Windows.Forms.Application.DoEvents()
                ElseIf Array.IndexOf(arrRefs, s) = -1 Then
                    arrRefs(nCount) = s
                    nCount += 1
                End If
            End If

            arrPrps = Split(arrObjs(i), CUR_EMB_KEY, , CompareMethod.Text)

            If arrPrps.Length > 1 Then
                ' Это встроенный объект
                sEmbKeyVal = arrPrps(1).Substring(0, arrPrps(1).IndexOf(""""))
                sInfObjKey = INF_OBJECT_ID + sEmbKeyVal
                Try
                    ' Прочитать текст встроенного объекта
                    arrPrps = Split(sXmlText, sInfObjKey, , CompareMethod.Text)
                    sTextDoc = arrPrps(1).Substring(0, _
                                    arrPrps(1).IndexOf(END_INF_OBJET, StringComparison.CurrentCultureIgnoreCase))
                Catch ex As Exception
                    Continue For
                End Try

                ' Свойства встроенного объекта
                GoTo ReadProperties
            End If
        Next


        arrObjs = Split(sXmlText, INF_OBJECT_ID, , CompareMethod.Text)
        sFFN = ""

        For i = 1 To arrObjs.GetUpperBound(0)
            Dim nEndPos As Integer
            Dim strTextDoc2 As String

            nEndPos = arrObjs(i).IndexOf(END_INF_OBJET)
            If nEndPos > -1 Then

                If arrObjs(i).IndexOf("type=""component""") > -1 Then

                    strTextDoc2 = _
                      arrObjs(i).Substring(0, arrObjs(i).IndexOf(END_INF_OBJET))

                    arrPrps = Split(arrObjs(i), PROP_FFN_VAL, , CompareMethod.Text)
                    If arrPrps.GetUpperBound(0) > 0 Then
                        sFFN = arrPrps(1).Substring(0, arrPrps(1).IndexOf(""""))

                        If Array.IndexOf(arrRefs, sFFN) = -1 Then
                            arrRefs(nCount) = sFFN
                            nCount += 1
                        End If
                    End If

                End If
            End If

        Next

        If nCount > 0 Then
            ReDim Preserve arrRefs(nCount - 1)
        Else
            Try
                If arrRefs(0) Is Nothing Then Return Nothing
                ReDim Preserve arrRefs(0)
            Catch
            End Try
        End If

        Return arrRefs

    End Function

    Private Function ObNaFromXML( _
                    ByVal sXmlText As String, _
                    Optional ByRef sOb As String = "", _
                    Optional ByRef sNa As String = "", _
                    Optional ByRef sDesigner As String = "" _
                    ) As String
        'Извлечь свойства Обозначение-Наименование
        'из текста MetaProductInfo документа-контейнера
        Dim strIsp As String
        Dim strDocCode As String
        Dim arrObjs() As String, arrProperties() As String = Nothing
        Dim sTextDoc As String
        Dim sObNa As String = ""

        sOb = ""
        sNa = ""
        sDesigner = ""
        sTextDoc = ""

        ' Разбиваем на массив документов
        arrObjs = Split(sXmlText, DOCUMENT_ID, , CompareMethod.Text)

        For i As Integer = 1 To arrObjs.GetUpperBound(0)
            ' Проверки: свойства документа
            If arrObjs(i).IndexOf(PROP_MARKING, StringComparison.CurrentCultureIgnoreCase) > 0 Or _
               arrObjs(i).IndexOf(PROP_STAMP_AUTOR_VAL, StringComparison.CurrentCultureIgnoreCase) > 0 Or _
               arrObjs(i).IndexOf(PROP_FORMAT_VAL, StringComparison.CurrentCultureIgnoreCase) > 0 Then
                ' В этом документе есть свойство из списка
                ' Документ нужно обработать и взять свойства
                sTextDoc = arrObjs(i).Substring(0, arrObjs(i).IndexOf(END_DOCUMENT, StringComparison.CurrentCultureIgnoreCase))

                ' Обозначение. Начало
                arrProperties = Split(sTextDoc, PROP_MARKING, , CompareMethod.Text)
                If arrProperties.GetUpperBound(0) = 1 Then
                    arrProperties = Split(arrProperties(1), PROP_BASE_VAL, , CompareMethod.Text)
                    ' <property id="marking" value="чч">
                    ' <property id="base" 
                    '          value="6777" 
                    '          property_class="1">
                    If arrProperties.GetUpperBound(0) = 1 Then
                        sOb = arrProperties(1).Substring(0, arrProperties(1).IndexOf(""""))
                    End If
                    If sOb.Length > 0 Then
                        ' Исполнение, если оно есть
                        arrProperties = Split(sTextDoc, PROP_ISPO_VAL, , CompareMethod.Text)
                        If arrProperties.GetUpperBound(0) = 1 Then
                            ' <property id="embodimentNumber" 
                            '          value="чч"/>
                            strIsp = arrProperties(1).Substring(0, arrProperties(1).IndexOf(""""))
                            If strIsp.Length > 0 Then
                                sOb = sOb & "-" & arrProperties(1).Substring(0, arrProperties(1).IndexOf(""""))
                            End If
                        End If
                        arrProperties = Split(sTextDoc, PROP_DOC_CODE_VAL, , CompareMethod.Text)
                        If arrProperties.GetUpperBound(0) = 1 Then
                            ' <property id="documentNumber" 
                            '          value="6000"/>
                            strDocCode = arrProperties(1).Substring(0, arrProperties(1).IndexOf(""""))
                            If strDocCode.Length > 0 Then
                                sOb = sOb & " " & strDocCode
                            End If
                        End If
                    End If
                End If
                arrProperties = Split(sTextDoc, PROP_NAIM_VAL, , CompareMethod.Text)
                If arrProperties.GetUpperBound(0) = 1 Then
                    sNa = arrProperties(1).Substring(0, arrProperties(1).IndexOf(""""))
                ElseIf arrProperties.GetUpperBound(0) > 1 Then
                    ' Если в строке arrProperties(0) есть "<property id="material""
                    If arrProperties(0).IndexOf(PROP_ID_MATERIAL, StringComparison.CurrentCultureIgnoreCase) < 0 Then
                        sNa = arrProperties(1).Substring(0, arrProperties(1).IndexOf(""""))
                    Else
                        sNa = arrProperties(2).Substring(0, arrProperties(2).IndexOf(""""))
                    End If
                End If
                If sNa.Length > 0 Then
                    sObNa = sOb & " " & sNa
                Else
                    sObNa = sOb
                End If
                sObNa = sObNa.Trim
                ' Обозначение. Конец

                ' Разработал. Начало
                arrProperties = Split(sTextDoc, PROP_STAMP_AUTOR_VAL, , CompareMethod.Text)
                If arrProperties.GetUpperBound(0) <> 1 Then
                    ' Разработал не обнаружено
                Else
                    ' <property id="stampAuthor" value="чч">
                    sDesigner = arrProperties(1).Substring(0, arrProperties(1).IndexOf(""""))
                    ' Разработал. Конец
                End If
                Exit For
            End If

        Next

        Return sObNa
    End Function

    Public Function ReferencesFromContainer _
                                    (ByVal ffnKo As String, _
                                     Optional ByRef sObNaCont As String = "", _
                                        Optional ByRef sDesigner As String = "" _
                                     ) As String()

        ' arrRefs - запрещ. повтор файла 
        Dim boolRefsA3D As Boolean
        Dim boolRefsT3D As Boolean 'Ссылки T3D найдены
        Dim boolRefsM3D As Boolean 'Ссылки M3D найдены
        Dim boolRefsSTP As Boolean 'Ссылки STP найдены
        Dim boolRefsFRW As Boolean 'Ссылки FRW найдены
        Dim boolRefsCDW As Boolean 'Ссылки CDW найдены
        Dim arrRefsCDW As String() = Nothing
        Dim arrRefsFRW As String() = Nothing
        Dim arrRefs As String() = Nothing
        Dim bDocNowOpened As Boolean = False
        Dim oKind As KompasAPIObjectTypeEnum
        Dim nExtFilesCounter As Integer = 0

        ReferencesFromContainer = Nothing

        If ffnKo Is Nothing Then Exit Function

        If FullPathLike(ffnKo, "[aA-zZ]:*\~$*.[aAcCmM][3dD]~") Then
            GoTo ExitFn
        End If

        sObNaCont = ""
        sDesigner = ""

        Dim oKompDoc As KompasDocument = OpenedDocument(ffnKo, False, True, bDocNowOpened)
        If oKompDoc Is Nothing Then Exit Function

        sObNaCont = ObNaFromFile(oKompDoc, sDesigner)

        ReDim arrRefs(5000)

        ReferencesExist(oKompDoc, boolRefsA3D, boolRefsT3D, boolRefsM3D, _
            boolRefsSTP, boolRefsFRW, boolRefsCDW, arrRefsFRW, arrRefsCDW, arrRefs, _
            nExtFilesCounter)

        oKind = oKompDoc.Type

        '############################################################
        ' Чтение ссылок, находящихся внутри документов
        Select Case oKind
            Case KompasAPIObjectTypeEnum.ksDocumentAssembly, _
                 KompasAPIObjectTypeEnum.ksDocumentPart
                ' Массив объектов дерева
                Dim oKompDoc3d As KompasDocument3D = CType(oKompDoc, KompasDocument3D)
                Dim moPart7 As Part7 = oKompDoc3d.TopPart
                oKompDoc3d = Nothing
                Dim Features As Object = Nothing
                Dim oTopFeature7 As IFeature7 = CType(moPart7, IFeature7)
                moPart7 = Nothing
                Dim moFeature7 As IFeature7, moIncPart7 As Part7, sFfnVst As String
                Dim nRefPos As Integer, nMarkPos As Integer

                Dim Feat_mode As Kompas6Constants.ksTreeTypeEnum = _
                            Kompas6Constants.ksTreeTypeEnum.ksAllChildren

                Select Case oKind
                    Case KompasAPIObjectTypeEnum.ksDocumentAssembly
                        Feat_mode = Kompas6Constants.ksTreeTypeEnum.ksAllChildren
                    Case KompasAPIObjectTypeEnum.ksDocumentPart
                        Feat_mode = Kompas6Constants.ksTreeTypeEnum.ksLibraryComponents
                End Select

                Try
                    Features = oTopFeature7.SubFeatures(Feat_mode, True, False)
                Catch ex As Exception
                End Try

                If Features Is Nothing = False Then
                    Features = ArrayObjects(Features)

                    For Each oFeatureObject As Object In Features

                        If oFeatureObject Is Nothing Then
                        Else

                            moFeature7 = CType(oFeatureObject, IFeature7)

                            Select Case moFeature7.FeatureType
                                Case Kompas6Constants3D.ksObj3dTypeEnum.ksObj3dIncludedPart

                                    moIncPart7 = CType(moFeature7, Part7)

                                    sFfnVst = CType(moIncPart7, IPart7).FileName

                                    Select Case True
                                        Case sFfnVst.IndexOf(LOCAL_SIGN_2) > -1
                                            Continue For
                                        Case sFfnVst.IndexOf(KLE_SIGN) > -1
                                            Continue For
                                    End Select

                                    nRefPos = Array.IndexOf(arrRefs, sFfnVst)
                                    nMarkPos = Array.IndexOf(arrRefs, "•" + sFfnVst)

                                    If nRefPos > -1 Then
                                        ' Существует
                                        arrRefs(nRefPos) = "•" + sFfnVst
                                    ElseIf nMarkPos > -1 Then
                                        ' Уже отмечена
                                    Else
                                        arrRefs(nExtFilesCounter) = "•" + sFfnVst
                                        nExtFilesCounter += 1
                                    End If
                            End Select

                        End If
                    Next

                End If

            Case KompasAPIObjectTypeEnum.ksDocumentDrawing

                With CType(oKompDoc, DrawingDocument)

                    If CType(.ViewsAndLayersManager, IViewsAndLayersManager).Views.Count > 1 Then

                        For Each oVi As Object In CType(.ViewsAndLayersManager, IViewsAndLayersManager).Views

                            Dim AV As AssociationView = Nothing

                            Try

                                ' Ассоциативный вид ссылается на модель
                                AV = CType(oVi, AssociationView)
                                Dim SourceFileName As String = _
                                                            AV.SourceFileName
                                If SourceFileName.Length > 0 Then
                                    Dim nSrcPos As Integer = Array.IndexOf(arrRefs, SourceFileName)
                                    Dim nSrcMarkPos As Integer = Array.IndexOf(arrRefs, "•" + SourceFileName)
                                    If nSrcPos > -1 Then
                                        ' Существует
                                        arrRefs(nSrcPos) = "•" + SourceFileName
                                    Else
                                        If nSrcMarkPos > -1 Then
                                            ' Уже отмечена
                                        Else
                                            arrRefs(nExtFilesCounter) = "•" + SourceFileName
                                            nExtFilesCounter += 1
                                        End If
                                    End If

                                End If

                                AV = Nothing

                            Catch ex As Exception
                            End Try

                        Next

                    End If

                End With

                ' Поиск ссылок вставок в документе
                Dim oInsMng As IInsertionsManager
                Dim oInsDefs As Object = Nothing
                Dim obj As Object = Nothing
                Dim oInsDef As InsertionDefinition = Nothing
                Dim s As String, nRefPos As Integer, nMarkPos As Integer

                If boolRefsFRW Then

                    oInsMng = CType(oKompDoc, IInsertionsManager)

                    oInsDefs = oInsMng.InsertionDefinitions(ksInsertionTypeEnum.ksInsertionImport)

                    If Not (oInsDefs Is Nothing) Then

                        oInsDefs = ArrayObjects(oInsDefs)

                        For Each obj In oInsDefs

                            oInsDef = CType(obj, InsertionDefinition)

                            s = oInsDef.FileName
                            nRefPos = Array.IndexOf(arrRefs, s)
                            nMarkPos = Array.IndexOf(arrRefs, "•" + s)
                            If nRefPos > -1 Then
                                ' Существует
                                arrRefs(nRefPos) = "•" + s
                            Else
                                If nMarkPos > -1 Then
                                Else
                                    arrRefs(nExtFilesCounter) = "•" + s
                                    nExtFilesCounter += 1
                                End If
                            End If
                        Next

                    End If

                    oInsDefs = Nothing

                    ' Сбор ссылок из других видов вставок
                    oInsDefs = oInsMng.InsertionDefinitions(ksInsertionTypeEnum.ksInsertionFRAGMENT)

                    If Not (oInsDefs Is Nothing) Then

                        oInsDefs = ArrayObjects(oInsDefs)

                        For Each obj In oInsDefs

                            oInsDef = CType(obj, InsertionDefinition)

                            s = oInsDef.FileName
                            nRefPos = Array.IndexOf(arrRefs, s)
                            nMarkPos = Array.IndexOf(arrRefs, "•" + s)
                            If nRefPos > -1 Then
                                ' Существует
                                arrRefs(nRefPos) = "•" + s
                            Else
                                If Array.IndexOf(arrRefs, "•" + s) > -1 Then
                                Else
                                    arrRefs(nExtFilesCounter) = "•" + s
                                    nExtFilesCounter += 1
                                End If
                            End If
                        Next

                    End If

                    oInsDefs = Nothing

                End If

        End Select

        If bDocNowOpened Then
            oKompDoc.Close(DocumentCloseOptions.kdDoNotSaveChanges)
        End If

        oKompDoc = Nothing

        If nExtFilesCounter > 0 Then
            ReDim Preserve arrRefs(nExtFilesCounter - 1)
        Else
            If arrRefs(0) Is Nothing Then Exit Function
            If arrRefs(0).Length > 0 Then
                ReDim Preserve arrRefs(0)
            Else
                GoTo ExitFn
            End If
        End If

        Return arrRefs

ExitFn:

    End Function

    Public Function ArrayObjects(ByVal oObj As Object) As Object()
        ' Вернуть массив объектов по объекту или массиву объектов
        Dim oObjs() As Object

        If oObj Is Nothing Then Return Nothing

        If IsArray(oObj) Then Return CType(oObj, Object())

        ReDim oObjs(0)

        oObjs(0) = oObj

        Return oObjs

    End Function

    Public Function DeleteStyle(ByVal ffnCont As String, ByVal ffnLib As String) As Boolean
        Dim bDocNowOpened As Boolean = False
        Dim StyleCollec As Object
        Dim Style As Object
        Dim boolStyleFound As Boolean


        Dim oKompDoc As KompasDocument = OpenedDocument(ffnCont, False, False, bDocNowOpened)
        If oKompDoc Is Nothing Then Exit Function


        Dim moStyleMng As IStylesManager = CType(oKompDoc, KompasAPI7.IStylesManager)

        StyleCollec = Nothing

        ' Коллекция стилей по типу библиотеки
        Select Case True
            Case ffnLib Like "*.[lL][tT][sS]"
                StyleCollec = moStyleMng.TextsStyles
            Case ffnLib Like "*.[lL][cC][sS]"
                StyleCollec = moStyleMng.CurvesStyles
            Case ffnLib Like "*.[lL][hH][sS]"
                StyleCollec = moStyleMng.HatchsStyles
        End Select

        If StyleCollec Is Nothing Then Exit Function

        StyleCollec = ArrayObjects(StyleCollec)

        For Each Style In StyleCollec
            If Object.Equals(ffnLib, StringComparison.CurrentCultureIgnoreCase) Then

                boolStyleFound = CBool(Style.Delete)

                Style = Nothing
                Exit For
            End If
        Next

        '#### Сохранение файла-контейнера
        If bDocNowOpened Then
            If boolStyleFound Then

                moKO7.HideMessage = ksHideMessageEnum.ksHideMessageYes

                If oKompDoc.Close(DocumentCloseOptions.kdSaveChanges) Then

                Else
                    boolStyleFound = False
                End If

                moKO7.HideMessage = ksHideMessageEnum.ksShowMessage
            Else
                oKompDoc.Close(DocumentCloseOptions.kdDoNotSaveChanges)

            End If
        Else
            If boolStyleFound Then
                moKO7.HideMessage = ksHideMessageEnum.ksHideMessageYes
                oKompDoc.Save()
                moKO7.HideMessage = ksHideMessageEnum.ksShowMessage
            End If
        End If

        Return boolStyleFound
    End Function

    Private Function ReferencesExist(ByRef oKompDoc As KompasDocument, _
                                    ByRef bRefsA3D As Boolean, _
                                    ByRef bRefsT3D As Boolean, _
                                    ByRef bRefsM3D As Boolean, _
                                    ByRef bRefsSTP As Boolean, _
                                    ByRef bRefsFRW As Boolean, _
                                    ByRef bRefsCDW As Boolean, _
                                    ByRef arrRefsFRW() As String, _
                                    ByRef arrRefsCDW() As String, _
                                    ByRef arrExtFiles() As String, _
                                    ByRef nExtFilesCount As Integer _
                                ) As Boolean
        Dim oFilesNames As Object, oExtFiles As Object
        Dim nFileNo As Integer = 0
        Dim locDesignDoc As IKompasDocument1, ffn As String
        Dim oKind As KompasAPIObjectTypeEnum

        bRefsA3D = False
        bRefsT3D = False
        bRefsM3D = False
        bRefsSTP = False
        bRefsCDW = False
        bRefsFRW = False

        ffn = oKompDoc.PathName
        oKind = oKompDoc.Type

        ' ======= Анализ наличия внешних файлов =======
        locDesignDoc = CType(oKompDoc, KompasAPI7.IKompasDocument1)

        oFilesNames = locDesignDoc.ExternalFilesNames(False)

        If oFilesNames Is Nothing Then Return False

        oFilesNames = ArrayObjects(oFilesNames)

        oExtFiles = Nothing
        Dim oExtFilesTypes As Object = Nothing

        Dim s As String = ""

        ' По всем найденным
        If locDesignDoc.GetExternalFilesNamesEx(False, oExtFiles, oExtFilesTypes) Then

            If oExtFiles Is Nothing Then Return False


            For nFileNo = 0 To oExtFilesTypes.GetUpperBound(0)
                Select Case oExtFilesTypes(nFileNo)

                    Case ksExternalFilesTypesEnum.ksExternalFontFile, _
                        ksExternalFilesTypesEnum.ksExternalSymbolsFile, _
                        ksExternalFilesTypesEnum.ksExternalRastersFile, _
                        ksExternalFilesTypesEnum.ksExternalPolynomLibraryFile

                        Select Case oKind
                            Case KompasAPIObjectTypeEnum.ksDocumentDrawing, _
                                 KompasAPIObjectTypeEnum.ksDocumentFragment
                                GoTo AddExtFile
                            Case Else
                                Continue For
                        End Select

                    Case ksExternalFilesTypesEnum.ksExternalObjectFromLibraryFile
                    Case ksExternalFilesTypesEnum.ksExternalSpecificationLibraryFile
                        ' =====================================
                        ' Ссылка на Файл библиотеки спецификации
                    Case ksExternalFilesTypesEnum.ksExternalImportFile

                        Select Case oKind
                            Case KompasAPIObjectTypeEnum.ksDocumentDrawing, _
                                 KompasAPIObjectTypeEnum.ksDocumentFragment
                                GoTo AddExtFile
                            Case Else
                                Continue For
                        End Select

                    Case ksExternalFilesTypesEnum.ksExternalSTPModelFile
                    Case ksExternalFilesTypesEnum.ksExternalBmpFile
                        ' =====================================
                        ' Ссылка на Файл растрового изображения
                    Case ksExternalFilesTypesEnum.ksExternalWebDocumentUrl
                        ' Web-документ по URL
                        If ffn.Equals(oExtFiles(nFileNo).ToString(), StringComparison.CurrentCultureIgnoreCase) Then
                            Continue For
                        Else
                            s = "§"
                        End If

                    Case ksExternalFilesTypesEnum.ksExternalFeatureDescriptionLibrary
                        ' =====================================
                        ' Ссылка на Файл библиотеки параметрического объекта
                    Case ksExternalFilesTypesEnum.ksExternalAttributeTypeLibrary
                    Case Else
                        Continue For

                End Select
AddExtFile:
                If Array.IndexOf(arrExtFiles, _
                         oExtFiles(nFileNo)) = -1 Then

                    arrExtFiles(nExtFilesCount) = s + oExtFiles(nFileNo)
                    s = ""
                    nExtFilesCount += 1
                End If

            Next
        End If

        Return bRefsA3D Or bRefsT3D Or bRefsM3D Or bRefsSTP Or bRefsCDW Or bRefsFRW

    End Function

    Private Sub GetDrawPropertiesXML(ByVal ffnKo As String, _
                        ByRef sObNa As String, _
                        ByRef sDesigner As String _
                        )
        ' Обозначение-Наименование из MetaProductInfo документа
        Dim sOb As String = ""
        Dim sNa As String = ""
        Dim p As Integer, sXmlText As String, e As Exception

        sObNa = ""
        sDesigner = ""

        Try
            sXmlText = ReadTextFromZipFile(ffnKo, META_PRODUCT_INFO, Encoding.UTF8)

            If sXmlText IsNot Nothing Then

                sObNa = ObNaFromXML(sXmlText, sOb, sNa, sDesigner)

                If sOb.Length > 0 Then

                    ' Отделить изменение в скобках в конце обозначения
                    p = sOb.LastIndexOf(")"c)
                    If p > 0 Then
                        If p = sOb.Length - 1 Then
                            p = sOb.LastIndexOf("("c)
                            If p > -1 Then
                                sOb = sOb.Substring(0, p)
                            End If
                        End If
                    End If

                    sNa = NaimWithoutTypeDoc(sNa)
                    sObNa = (sOb + " " + sNa).Trim

                End If

            End If

        Catch e
        End Try

    End Sub


    Public Function ObozFromFullFileName( _
                                        ByVal ffn As String, _
                                        Optional ByRef sIzmRnd As String = "" _
                    ) As String
        ' Выбрать Обозначение и Изменение из Полного Имени Файла
        Dim sFileNameWithoutExt As String, nIndex As Integer

        sFileNameWithoutExt = System.IO.Path.GetFileNameWithoutExtension(ffn)

        nIndex = sFileNameWithoutExt.IndexOf(" ")
        sIzmRnd = ""

        If -1 = nIndex Then Return sFileNameWithoutExt

        sFileNameWithoutExt = sFileNameWithoutExt.Substring(nIndex)

        Return ObozWithoutIzmRnd(sFileNameWithoutExt, sIzmRnd)
    End Function


    Public Function ObozWithoutIzmRnd( _
                    ByVal sOb As String, _
                    Optional ByRef sIzmRnd As String = "" _
    ) As String
        ' Отделить Изменение в скобках от Обозначения

        sIzmRnd = ""
        If sOb.Length > 0 Then

            Dim nIndex As Integer = sOb.LastIndexOf(")"c)
            If nIndex > 0 Then
                If nIndex = sOb.Length - 1 Then
                    nIndex = sOb.LastIndexOf("("c)
                    If nIndex > -1 Then
                        sIzmRnd = sOb.Substring(nIndex)
                        sOb = sOb.Substring(0, nIndex)
                    End If
                End If
            End If

        End If

        Return sOb
    End Function

    Private Function NaimWithoutTypeDoc( _
                ByVal sNa As String, _
                Optional ByRef sTypeDoc As String = "" _
                ) As String
        ' Удалить код документа из строки

        '<property id="name" value="Таблица информации об изделиях/Таблица@/Шаблоны/Комплекс Информации">
        sTypeDoc = ""
        Dim nIndex As Integer = sNa.IndexOf("@/")
        If nIndex > -1 Then
            sTypeDoc = sNa.Substring(nIndex)
            Return sNa.Substring(0, nIndex)
        Else
            Return sNa
        End If

    End Function


    Public Function OpenedDocument( _
                                            ByVal ffn As String, _
                                            ByVal bVisible As Boolean, _
                                            ByVal bReadOnly As Boolean, _
                                            Optional ByRef bDocNowOpened As Boolean = False, _
                                            Optional ByVal nEmbIndex As Long = -1, _
                                            Optional ByVal bInformAboutConnToKo As Boolean = False _
                                        ) As KompasDocument
        ' Входные параметры:
        ' ffn - полное имя файла документа
        ' bVisible - состояние видимости открываемого файла: False - невидимый, True - видимый
        ' bReadOnly - открыть только для чтения
        ' Выходные параметры:
        ' bDocNowOpened - True, если документ получен
        ' Возврат:
        ' Документ или Nothing - ошибка открытия
        Dim oDocs As Documents = Nothing
        Dim o As KompasDocument = Nothing
        Dim KompDoc3D As KompasDocument3D = Nothing

        bDocNowOpened = False

        OpenedDocument = Nothing

        Try
            oDocs = moKO7.Documents
        Catch ex As Exception

            If IsKOOpen(0, True, True, Nothing, , bInformAboutConnToKo) = False Then Exit Function

            Try
                oDocs = moKO7.Documents
            Catch ex1 As Exception
                Exit Function
            End Try

        End Try

        ' Проверка, открыт ли уже документ
        For Each o In oDocs
            If o Is Nothing = False Then
                bDocNowOpened = ffn.Equals(o.PathName, StringComparison.CurrentCultureIgnoreCase)
                If bDocNowOpened Then
                    Exit For
                End If
            End If
        Next

        If bDocNowOpened Then

            ' Документ уже был открыт
            ' Отображение документа на первом плане
            o.Active = True

        Else
            moKO7.HideMessage = ksHideMessageEnum.ksHideMessageNo
            If bReadOnly Then
                o = CType(moKO7.Documents.OpenEx(ffn, _
                                bVisible, bReadOnly, 1), KompasDocument)
            Else
                o = CType(moKO7.Documents.Open(ffn, _
                                bVisible, bReadOnly), KompasDocument)
            End If
        End If

        moKO7.HideMessage = _
            ksHideMessageEnum.ksShowMessage
        bDocNowOpened = Not (o Is Nothing)

        GetObNaProperties()

        KompDoc3D = Nothing

        Return o

    End Function

    Public Function ObNaFromFile(ByRef oKompDoc As KompasDocument, _
                                 ByRef sDesigner As String) As String
        ' Чтение Обозначения-Наименования документа
        ' Выходные:  "" - Ошибка при чтении

        Dim oPropertyKeeper As KompasAPI7.IPropertyKeeper = Nothing
        Dim sObNa As String = ""
        Dim sNa As String = ""
        Dim sOb As String = ""
        Dim vVal As Object = Nothing

        Try

            Select Case oKompDoc.Type
                Case KompasAPIObjectTypeEnum.ksDocumentPart, _
                        KompasAPIObjectTypeEnum.ksDocumentAssembly
                    With CType(oKompDoc, KompasDocument3D)
                        oPropertyKeeper = CType(.TopPart, IPropertyKeeper)
                    End With
                Case KompasAPIObjectTypeEnum.ksDocumentDrawing
                    With CType(oKompDoc, KompasDocument2D)
                        oPropertyKeeper = CType(oKompDoc, IPropertyKeeper)
                    End With
            End Select

            If moPropDe Is Nothing = False Then
                vVal = Nothing
                oPropertyKeeper.GetPropertyValue(CType(moPropDe, _Property), vVal, True, False)
                If vVal Is Nothing = False Then
                    sDesigner = vVal.ToString
                End If
            End If

            If moPropOb Is Nothing = False Then
                vVal = Nothing
                oPropertyKeeper.GetPropertyValue(CType(moPropOb, _Property), vVal, True, False)
                If vVal Is Nothing = False Then
                    sOb = vVal.ToString
                End If
            End If

            If moPropNa Is Nothing = False Then
                vVal = Nothing
                oPropertyKeeper.GetPropertyValue(CType(moPropNa, _Property), vVal, True, False)

                If vVal Is Nothing = False Then
                    sNa = vVal.ToString
                End If
            End If

            sObNa = (sOb & " " & NaimWithoutTypeDoc(sNa)).Trim()

            ' Обозначение Наименование в одну строку
            sObNa = sObNa.Replace(vbLf, " ").Replace(vbCr, " ")
            Return sObNa.Replace("  ", " ")

        Catch
        End Try

        oPropertyKeeper = Nothing
        vVal = Nothing
        Return ""

    End Function

    Public Function ObNaToProp(ByVal ffn As String, ByVal sObNa As String, _
                            Optional ByVal bObNaToNaim As Boolean = False) As Boolean
        'Входные: имя файла и Обозначение Наименование

        Dim bDocNowOpened As Boolean = False
        MainStatus(SET_OBNA_3P, "")

        Dim oKompDoc As KompasDocument = OpenedDocument(ffn, False, False, bDocNowOpened)
        If oKompDoc Is Nothing Then GoTo Exceptio

        If modCommon.UserStop() Then GoTo Exceptio

        Try
            SetPropObNa(oKompDoc, sObNa, bObNaToNaim)

            DocumentSaved(oKompDoc)

            If bDocNowOpened Then
                oKompDoc.Close(DocumentCloseOptions.kdDoNotSaveChanges)
            End If

            oKompDoc = Nothing
            modWorkWithFiles.FileSetLastWriteTime(ffn)

            MainStatus("", "")

            Return True

        Catch ex As Exception
            MsgExcl(OBNA_NOT_CHANGE & vbCrLf & ffn & vbCrLf & POSSIBLE_CAUSES, MessageBoxButtons.OK)
            Return False
        End Try

Exceptio:
        MainStatus("", "")
        oKompDoc = Nothing
        Return False

    End Function

    Private Function SetPropObNa(ByRef oKompDoc As KompasDocument, ByVal sObNa As String, _
                         ByVal bObNaToNaim As Boolean) As Boolean
        ' Запись Обозначения-Наименования в документ

        Dim vVal As Object = Nothing
        Dim moPr As KompasAPI7.IPropertyKeeper = Nothing
        Dim sOb As String
        Dim sNa As String
        Dim sNaOld As String
        Dim sTypeDoc As String
        Dim nSpace As Integer

        sOb = ""
        sNa = sObNa

        If bObNaToNaim = False Then
            nSpace = sObNa.IndexOf(" ")
            If nSpace > -1 Then
                sOb = sObNa.Substring(0, nSpace).ToUpper
                sNa = sObNa.Substring(nSpace + 1).Trim
                If sNa.Length > 2 Then
                    sNa = sNa.Substring(0, 1).ToUpper + sNa.Substring(1)
                End If
            End If
        End If

        Try
            Select Case oKompDoc.Type
                Case KompasAPIObjectTypeEnum.ksDocumentPart, _
                        KompasAPIObjectTypeEnum.ksDocumentAssembly
                    With CType(oKompDoc, KompasDocument3D)
                        moPr = CType(.TopPart, IPropertyKeeper)
                    End With
                Case KompasAPIObjectTypeEnum.ksDocumentDrawing
                    With CType(oKompDoc, KompasDocument2D)
                        moPr = CType(oKompDoc, IPropertyKeeper)
                    End With

            End Select


            If sOb.Length = 0 Then
                moPr.SetPropertyValue(CType(moPropOb, _Property), Nothing, True)
            Else
                moPr.SetPropertyValue(CType(moPropOb, _Property), sOb, True)
            End If

            moPropOb.Update()

            vVal = Nothing

            moPr.GetPropertyValue(CType(moPropNa, _Property), vVal, True, False)
            If vVal IsNot Nothing Then
                sNaOld = vVal.ToString
                sTypeDoc = ""

                NaimWithoutTypeDoc(sNaOld, sTypeDoc)

                ' Сохранить код документа в Наименовании
                sNa &= sTypeDoc

            End If


            If moPr.SetPropertyValue(CType(moPropNa, _Property), sNa, True) = True Then
                moPropNa.Update()
            End If

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Public Function ArrayRefsFromFileXML(ByVal ffnKo As String, _
                                        ByRef sObNa As String, _
                                        ByRef sDesigner As String _
                    ) As String()
        '-------------------------------------------------------------------------------
        ' Входные параметры:
        '   ffnKo - файл-контейнер
        ' Выходные параметры:
        '   sObNa - свойство "Обозначение Наименование"
        '   sDesigner - свойство "Разработал"
        ' Возврат:
        '   массив ссылок на 3D-документы
        '-------------------------------------------------------------------------------
        sObNa = ""
        sDesigner = ""
        If ffnKo Is Nothing Then Return Nothing

        Dim arrRefs(2000) As String
        Dim arrRefsHid As String(), arrEmbObjRefs As String()
        Dim arrSources As String() = Nothing
        Dim nRefCount As Integer
        Dim fdnKo As String, fil As String
        Dim sXmlText As String = Nothing
        Dim e As Exception
        Dim j As Integer

        fdnKo = ffnKo.Substring(0, ffnKo.LastIndexOf(B_S) + 1)
        fil = ffnKo.Substring(ffnKo.LastIndexOf(B_S) + 1)

        arrEmbObjRefs = Nothing

        ' Найти Sources. Если есть, то в нём пути встроенных объектов
        Try
            sXmlText = ReadTextFromZipFile(ffnKo, SOURCES, Encoding.UTF8)
        Catch e
        End Try

        Dim nPathsCount As Integer, nPath As Integer

        If sXmlText Is Nothing = False Then

            arrSources = Split(sXmlText, LT_PATH_GT, , CompareMethod.Text)

            nPathsCount = arrSources.GetUpperBound(0)

            If nPathsCount > 0 Then

                ReDim arrEmbObjRefs(nPathsCount - 1)

                For nPath = 1 To nPathsCount

                    If arrSources(nPath).IndexOf("<embPath/>", StringComparison.CurrentCultureIgnoreCase) > 0 Then
                        arrEmbObjRefs(nPath - 1) = arrSources(nPath).Substring(0, arrSources(nPath).IndexOf(LT_SLASH))
                    End If

                Next

            End If

        End If

        arrRefsHid = Nothing

        Try
            sXmlText = ReadTextFromZipFile(ffnKo, META_PRODUCT_INFO, Encoding.UTF8)
        Catch e
        End Try

        ' Ссылки из MetaProductInfo
        If Not (sXmlText Is Nothing) Then
            arrRefsHid = ArrayRefsFromTextMPI(sXmlText, sObNa, sDesigner, ffnKo)
        End If

        ' # Объединение ссылок # 
        If arrRefsHid Is Nothing = False Then
            ' Совместить массивы Sources и MetaProductInfo
            If arrEmbObjRefs Is Nothing Then

                arrEmbObjRefs = arrRefsHid

            Else
                Dim c1 As Integer
                Dim c2 As Integer

                c1 = arrEmbObjRefs.GetUpperBound(0)
                c2 = arrRefsHid.GetUpperBound(0)

                ReDim Preserve arrEmbObjRefs(c1 + c2 + 1)

                For j = 0 To c2
                    Try
                        arrEmbObjRefs(c1 + j + 1) = arrRefsHid(j)
                    Catch ex As Exception
                    End Try
                Next

            End If

        End If

        If arrEmbObjRefs Is Nothing Then Return Nothing

        Dim s As String, arrParts As String(), arrPath As String()
        Dim nPathUp As Integer, nPartsUp As Integer

        nRefCount = 0
        For j = 0 To arrEmbObjRefs.GetUpperBound(0)
            If arrEmbObjRefs(j) Is Nothing Then Continue For
            s = arrEmbObjRefs(j)

            Select Case True
                Case s.Equals(ffnKo, StringComparison.CurrentCultureIgnoreCase)
                    ' Ссылка на сам контейнер
                Case s.IndexOf(LOCAL_SIGN_1, StringComparison.CurrentCultureIgnoreCase) > -1
                Case s.IndexOf(LOCAL_SIGN_2) > -1
                Case s.IndexOf(KLE_SIGN) > -1
                    ' Объекты кабельных линий и электрических схем
                Case s.IndexOf(POLYNOM_LIB, StringComparison.CurrentCultureIgnoreCase) > -1
                Case s Like "*.[aAmMtT]3[dD]"

                    s = s.Replace(AMPERSAND_SIGN, AMPERSAND)

                    If Array.IndexOf(arrRefs, s) <= -1 Then

                        ' Относительный путь
                        arrParts = Split(s, DOT2)

                        If arrParts.GetUpperBound(0) = 0 Then
                            If FullPathLike(s, MASK_FULL_PATH) Then GoTo AddRef
                            s = fdnKo & s
                        Else
                            Try
                                arrPath = ffnKo.Split("\"c)
                                nPathUp = arrPath.GetUpperBound(0)
                                nPartsUp = arrParts.GetUpperBound(0)
                                ReDim Preserve arrPath(nPathUp - nPartsUp - 1)
                                s = String.Join("\", arrPath) + arrParts(nPartsUp)
                            Catch ex As Exception
                                Continue For
                            End Try
                        End If

AddRef:
                        If Array.IndexOf(arrRefs, s) <= -1 Then

                            Try
                                arrRefs(nRefCount) = s
                            Catch ex As Exception
                                ReDim Preserve arrRefs(arrRefs.GetUpperBound(0) + 100)
                                arrRefs(nRefCount) = s
                            End Try

                            nRefCount += 1

                        End If

                    End If

            End Select

        Next

        If nRefCount > 0 Then
            ReDim Preserve arrRefs(nRefCount - 1)
        Else
            If arrRefs(0) Is Nothing Then Return Nothing
            If arrRefs(0).Length > 0 Then
                ReDim Preserve arrRefs(0)
            Else
                Return Nothing
            End If
        End If

        Return arrRefs

    End Function

    Public Function ReferencesReplaced( _
                                    ByVal ffnCont As String, _
                                    ByVal ffnRefOld As String, _
                                    ByVal ffnRefNew As String, _
                            Optional ByVal bReplaceCheck As Boolean = False, _
                            Optional ByVal bUncheckReadOnly As Boolean = False, _
                            Optional ByVal bRenDrawCont As Boolean = False, _
                            Optional ByVal bNewFnToObNa As Boolean = False, _
                            Optional ByVal bDoNotCloseCont As Boolean = False _
                        ) As Integer
        '-------------------------------------------------------------------------------
        ' Входные параметры:
        '   ffnCont - файл-контейнер (*.cdw, *.a3d, *.m3d)
        '   ffnRefOld - старая ссылка
        '   ffnRefNew - новая ссылка или пустая строка (если удаление)
        '   bReplaceCheck - проверяется замена
        '   bUncheckReadOnly - снять атрибут "Только чтение" на время замены
        ' Возврат:
        '   количество замененных ссылок
        '-------------------------------------------------------------------------------
        Dim oKompDoc As KompasDocument = Nothing
        Dim bFileReadOnly As Boolean, bDocNowOpened As Boolean
        Dim sExtFile As String, sFnExt As String, sFnRefNew As String, sFnRefOld As String
        Dim nCount As Integer
        Dim locExtFiles As Object = Nothing, locExtFilesTypes As Object = Nothing
        Dim locFilesDoc As IKompasDocument1
        Dim nReplaced As Integer
        Dim stb As New System.Text.StringBuilder()
        Dim sMessage As String
        Dim i As Integer

        sExtFile = ""
        sFnExt = ""
        sFnRefOld = ""
        sFnRefNew = ""
        bDocNowOpened = False
        bFileReadOnly = False
        nReplaced = 0

        MainStatus(CStr(IIf(ffnRefOld.Length > 0, CONTAINER_LOADING_3P, REPLACE_CHECK_3P)), "")

        If UserStop() Then GoTo ExitFn

        If bReplaceCheck Then

            MainStatus(CONTAINER_CHECK_SAVING_3P, "")
            If UserStop() Then GoTo ExitFn

        End If

        nCount = 0

        ' Атрибут "Только чтение"
        bFileReadOnly = (File.GetAttributes(ffnCont) And FileAttributes.ReadOnly) <> 0
        If bUncheckReadOnly Then
            If bFileReadOnly Then
                File.SetAttributes(ffnCont, FileAttributes.Normal)
            End If
        End If

        If File.GetAttributes(ffnCont) = FileAttributes.ReadOnly Then
            sMessage = ""
            sMessage = _
                "Файл" & vbCrLf & ffnCont & vbCrLf & _
                "Имеет атрибут ""Только чтение""" & vbCrLf & _
                "Замена ссылки не может быть произведена"
            MsgExcl(sMessage, MessageBoxButtons.OK)
            Return 0
        End If

        ' # Загрузка контейнера ###############################
        oKompDoc = OpenedDocument(ffnCont, False, False, bDocNowOpened, -1, True)

        If oKompDoc Is Nothing Then Return 0

        If UserStop() Then GoTo ExitFn
        MainStatus(FIND_REFER_3P & _
                    RelativePath(CStr(IIf(ffnRefOld.Length > 0, ffnRefOld, ffnRefNew))), _
                    "")

        locFilesDoc = CType(oKompDoc, IKompasDocument1)

        locFilesDoc.GetExternalFilesNamesEx( _
                False, locExtFiles, locExtFilesTypes)

        If locExtFiles Is Nothing Then GoTo ExitFn

        ' Для чертежа ссылка ищется и по имени файла
        If ffnCont Like "*.[cC][dD][wW]" Then
            sFnRefOld = System.IO.Path.GetFileName(ffnRefOld)
        End If

        For i = 0 To locExtFiles.GetUpperBound(0)

            sExtFile = locExtFiles(i).ToString()

            sFnExt = System.IO.Path.GetFileName(sExtFile)
            sFnRefNew = System.IO.Path.GetFileName(ffnRefNew)

            If stb.Length > 0 Then stb.Append(vbCrLf)
            stb.Append(RelativePath(sExtFile))

            If sExtFile.Equals(ffnRefNew, StringComparison.CurrentCultureIgnoreCase) Then
                ' Это уже новая ссылка
                nCount += 1
                nReplaced += 1
            Else
                If sExtFile.Equals(ffnRefOld, StringComparison.CurrentCultureIgnoreCase) Then
                    nCount += 1

                    If locFilesDoc.ReplaceExternalFilesNames( _
                        False, _
                        sExtFile, ffnRefNew) Then
                        nReplaced += 1

                    ElseIf locFilesDoc.ReplaceExternalFilesNames( _
                        True, _
                        sExtFile, ffnRefNew) Then
                        nReplaced += 1

                    End If

                ElseIf sFnRefOld.Length > 0 Then

                    If sFnExt.Equals(sFnRefNew, StringComparison.CurrentCultureIgnoreCase) Then
                        ' Это уже новая ссылка
                        nCount += 1
                        nReplaced += 1
                    Else
                        If sFnExt.Equals(sFnRefOld, StringComparison.CurrentCultureIgnoreCase) Then
                            nCount += 1

                            If locFilesDoc.ReplaceExternalFilesNames( _
                                False, _
                                sExtFile, ffnRefNew) Then
                                nReplaced += 1

                            ElseIf locFilesDoc.ReplaceExternalFilesNames( _
                                True, _
                                sExtFile, ffnRefNew) Then
                                nReplaced += 1

                            End If

                        End If
                    End If
                End If
            End If

        Next

        If nCount = 0 Then
            Dim ss As String() = stb.ToString.Split(New Char() {ControlChars.Cr})
            Dim s2 As String
            s2 = REF_NOT_FOUND & vbCrLf & vbCrLf & _
                          RelativePath(ffnRefOld) & vbCrLf & _
                          vbCrLf & vbCrLf & _
                          REFS_FOUND & vbCrLf & vbCrLf & _
                          String.Join(vbCrLf, ss)

            MsgExcl(s2, MessageBoxButtons.OK)

        Else

            If nReplaced = 0 Then

                If ffnRefNew.Trim.Length = 0 Then
                    MsgExcl(REFER_NOT_DELETED, MessageBoxButtons.OK)
                Else
                    MsgExcl(REFER_NOT_REPLACED, MessageBoxButtons.OK)
                End If

            Else

                Dim oKompDoc2D As IKompasDocument2D1, oKompDoc3D As KompasDocument3D

                Select Case oKompDoc.DocumentType

                    Case DocumentTypeEnum.ksDocumentPart, _
                                DocumentTypeEnum.ksDocumentAssembly
                        oKompDoc3D = CType(oKompDoc, KompasDocument3D)

                        moKO7.HideMessage = ksHideMessageEnum.ksHideMessageYes

                        oKompDoc3D.RebuildDocument()

                        moKO7.HideMessage = ksHideMessageEnum.ksShowMessage

                    Case DocumentTypeEnum.ksDocumentDrawing

                        oKompDoc2D = CType(oKompDoc, IKompasDocument2D1)

                        If bRenDrawCont Then
                            If bNewFnToObNa Then
                                Dim sObNaNew As String = frmMain.ObNaFromFFN(ffnRefNew)
                                If SetPropObNa(oKompDoc, sObNaNew, False) Then
                                    frmMain.ObNaToLvToArr( _
                                            ffnCont, _
                                            sObNaNew, _
                                            DateSizePath(ffnCont, ""))
                                End If

                            End If
                        End If

                        moKO7.HideMessage = ksHideMessageEnum.ksHideMessageYes

                        oKompDoc2D.RebuildDocument()

                        moKO7.HideMessage = ksHideMessageEnum.ksShowMessage


                    Case Else

                End Select

            End If

        End If

ExitFn:
        If nReplaced = 0 Then
            If bDocNowOpened Then
                oKompDoc.Close(DocumentCloseOptions.kdDoNotSaveChanges)
            End If
        Else

            MainStatus(CONTAINER_SAVING_3P, "")

            If DocumentSaved(oKompDoc) Then

                If bDocNowOpened Then
                    oKompDoc.Close(DocumentCloseOptions.kdDoNotSaveChanges)
                Else
                    oKompDoc.Close(DocumentCloseOptions.kdSaveChanges)
                End If

                ' Вернуть атрибут "Только чтение"
                If bUncheckReadOnly And bFileReadOnly Then

                    File.SetAttributes( _
                        ffnCont, _
                        CType( _
                            File.GetAttributes(ffnCont) + 1, FileAttributes _
                        ) _
                    )

                End If
            Else
                MainStatus("", "")
                Return 0
            End If

        End If

        Return nReplaced

    End Function

    Public Function ArrayAllPartPaths(ByVal ffnTopAsse As String) As String()
        ' Полные имена файлов сборки и всех её компонентов

        Dim asse As KompasDocument3D, bDocNowOpen As Boolean

        Dim moPart7 As KompasAPI7.IPart7
        Dim oChild As KompasAPI7.IPart7
        Dim sFfnChild As String

        Dim nAllPartsCount As Integer = 0, ArrRefs As String()

        bDocNowOpen = False

        Dim kdoc As KompasAPI7.KompasDocument

        kdoc = modWorkWithKO.OpenedDocument(ffnTopAsse, False, False, bDocNowOpen)
        If kdoc Is Nothing Then Return Nothing

        ReDim ArrRefs(0)
        ToArrayFFN(ffnTopAsse, ArrRefs, nAllPartsCount)

        asse = CType(kdoc, KompasDocument3D)
        moPart7 = asse.TopPart

        If CType(moPart7.Parts, KompasAPI7.IParts7).Count = 0 Then
            Return ArrRefs
        End If

        ReDim Preserve _
                            ArrRefs(CType(moPart7.Parts, KompasAPI7.IParts7).Count)


        For Each oChild In CType(moPart7.Parts, KompasAPI7.IParts7)

            ' Получить имя файла из объекта
            sFfnChild = oChild.FileName
            ToArrayFFN(sFfnChild, ArrRefs, nAllPartsCount)

            ' Рекурсивно по всем вложенным
            ArrayPartsPaths(oChild, ArrRefs, nAllPartsCount)

        Next

        If nAllPartsCount > 0 Then

            ReDim Preserve ArrRefs(nAllPartsCount - 1)

        End If

        If bDocNowOpen Then
            kdoc.Close(DocumentCloseOptions.kdDoNotSaveChanges)

        End If

        Return ArrRefs

    End Function

    Private Sub ArrayPartsPaths(ByRef oPart7 As KompasAPI7.IPart7, _
                             ByRef sArrFFN As String(), _
                             ByRef nCount As Integer)


        If CType(oPart7.Parts, KompasAPI7.IParts7).Count = 0 Then Exit Sub

        Dim sFfnChild As String
        Dim oChild As KompasAPI7.IPart7

        ' Перебираем все дочерние модели
        For Each oChild In CType(oPart7.Parts, KompasAPI7.IParts7)

            ' Получить имя файла из объекта
            sFfnChild = oChild.FileName
            ToArrayFFN(sFfnChild, sArrFFN, nCount)

            ' Рекурсивно по всем вложенным
            ArrayPartsPaths(oChild, sArrFFN, nCount)

        Next

    End Sub

    Public Sub ToArrayFFN(ByVal ffn As String, ByRef sArrFFN As String(), ByRef nCount As Integer)

        If ffn.Length = 0 Then Exit Sub

        ' Файл уже есть в массиве
        If Array.IndexOf(sArrFFN, ffn) > -1 Then
            Exit Sub
        End If

        If ffn.IndexOf(LOCAL_SIGN_1, StringComparison.CurrentCultureIgnoreCase) > -1 Then Exit Sub
        If ffn.IndexOf(LOCAL_SIGN_2) > -1 Then Exit Sub

        If ffn.IndexOf(KLE_SIGN) > -1 Then Exit Sub

        If ffn.IndexOf(POLYNOM_LIB, StringComparison.CurrentCultureIgnoreCase) > -1 Then Exit Sub

        ' Добавить полное имя файла в массив
        sArrFFN(nCount) = ffn
        nCount += 1

        If nCount > sArrFFN.GetUpperBound(0) Then

            ReDim Preserve sArrFFN(nCount + 100)

        End If

    End Sub

    Public Function KOVer(Optional ByVal sNewline As String = vbCrLf & vbCrLf) As String
        ' Строка версии КОМПАС-3D

        Dim Ver As String
        Dim sSubVer As String = ""
        Dim iVer4 As Integer
        Dim iVer1 As Integer
        Dim iVer2 As Integer
        Dim iVer3 As Integer

        iVer1 = 0
        iVer2 = 0
        iVer3 = 0
        iVer4 = 0

        If moKO5 Is Nothing Then Return ""

        moKO5.ksGetSystemVersion(iVer1, iVer2, iVer3, iVer4)

        If iVer1 < 20 Then
            MsgExcl("Программа предназначения для работы с КОМПАС-3D V20, V21, V22, V23", MessageBoxButtons.OK)
            End
        End If

        Dim iKompasVariant As Integer, boolIsStudyVersion As Boolean, boolIsHomeVersion As Boolean
        iKompasVariant = 0
        Try

            Dim oAppLicManag As KompasAPI7.IApplicationLicenseManager
            oAppLicManag = CType(moKO7, KompasAPI7.IApplicationLicenseManager)

            iKompasVariant = oAppLicManag.KompasVariant

            Select Case iKompasVariant
                'ksKompasVarEmpty 	Отсутствует
                'ksKompasVarHome 	Для дома
                'ksKompasVarViewer 	Viewer
                'ksKompasVarSPDS 	СПДС
                'ksKompasVarGraph 	Графический редактор
                'ksKompasVarInvisible 	Невидимая
                'ksKompasVarForeign 	Иностранная версия
                'ksKompasVarConsumer 	Consumer
                'ksKompasVarStudy 	Учебная

                Case 0 : sSubVer = " "
                Case 1 : sSubVer = " Home "
                Case 2 : sSubVer = " Viewer "
                Case 4 : sSubVer = " SPDS "
                Case 256 : sSubVer = " График "
                Case 512 : sSubVer = " Invisible "
                Case 1024 : sSubVer = " иностранная версия "
                Case 4096 : sSubVer = " Consumer "
                Case 8192 : sSubVer = " Study "
                Case Else : sSubVer = " "
            End Select

        Catch ex As Exception
            boolIsHomeVersion = moKO5.ksIsHomeVersion()
            boolIsStudyVersion = moKO5.ksIsStudyVersion()

            Select Case True
                Case boolIsHomeVersion : sSubVer = " Home "
                Case boolIsStudyVersion : sSubVer = " Study "
                Case Else : sSubVer = " "
            End Select
        End Try

        Ver = KOMPAS_3D & sSubVer & CStr(iVer1) & "." & _
                      CStr(iVer2) & "." & _
                      CStr(iVer3) & "." & _
                      CStr(iVer4)


        If Len(sNewline) = 0 Then
            Return "   " + Ver
        Else
            Return Ver
        End If
    End Function


    Private Function DocumentSaved(ByRef oKompDoc As KompasDocument) As Boolean
        ' До сохранения
        Dim sFfn As String = oKompDoc.PathName
        Dim sFileLastWriteTime2 As String
        Dim sFileLastWriteTime As String = modWorkWithFiles.FileGetLastWriteTime(sFfn)
        Dim sFileLen2 As String
        Dim sFileLen As String = modWorkWithFiles.GetFileLen(sFfn)

        moKO7.HideMessage = _
            ksHideMessageEnum.ksHideMessageYes

        oKompDoc.Save()

        moKO7.HideMessage = _
            ksHideMessageEnum.ksShowMessage

        ' # Проверка, записался ли файл-контейнер
        sFileLastWriteTime2 = modWorkWithFiles.FileGetLastWriteTime(sFfn)
        sFileLen2 = modWorkWithFiles.GetFileLen(sFfn)

        Return Not (sFileLastWriteTime2.Equals(sFileLastWriteTime) _
            And sFileLen2.Equals(sFileLen))

    End Function

    Public Sub DocumentsClosed()
        'Закрыть все документы
        Dim oKompDoc As KompasDocument

        For Each oKompDoc In moKO7.Documents
            If oKompDoc Is Nothing = False Then
                oKompDoc.Close(DocumentCloseOptions.kdDoNotSaveChanges)
            End If
        Next
        oKompDoc = Nothing

    End Sub

End Module

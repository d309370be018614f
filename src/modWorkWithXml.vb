' Rewrites the library path entries of a project file stored as XML. FileIpjUpdate loads the
' document through DocXmlLoad and removes every entry of the first ProjectPaths element except the
' Workspace ones. It then appends one clone of the Workspace entry for each given library path and
' writes the result back with DocXmlSave. Every failing step returns False and shows a message
' built from the constants below only when bMess is set.
Imports System.Xml

Module modWorkWithXml
    Const PROJECT_PATHS As String = "ProjectPaths"                          ' Тэг свойств проекта
    Const PATHTYPE As String = "pathtype"                                   ' Атрибут пути 
    Const LIBRARY As String = "Library"                                     ' Атрибут библиотеки
    Const WORKSPACE As String = "Workspace"                                 ' Атрибут рабочей области
    Const CAN_NOT_SAVE As String = "Невозможно сохранить файл"
    Const TAG_PROJECT_PATHS_NOT_FOUND As String = "Тэг <ProjectPaths> не найден."
    Public Const LIBR_PATHS_NOT_FOUND As String = "Пути библиотек не найдены"
    Const LIBR_PATHS_NOT_UPDATE As String = vbNewLine + vbNewLine + "Пути библиотек не обновлены."
    Const LIBR_S1 As String = "Library "

    ''' <summary>
    ''' Returns True only when the changed file was saved.
    ''' </summary>
    Public Function FileIpjUpdate(ffnIpj As String, arrLibrPaths() As String, bMess As Boolean) As Boolean
        FileIpjUpdate = False
        Dim oDocXml As XmlDocument = DocXmlLoad(ffnIpj)
        If oDocXml Is Nothing Then
            If bMess Then MsgExcl("Невозможно загрузить файл" + vbNewLine + ffnIpj + LIBR_PATHS_NOT_UPDATE, MessageBoxButtons.OK)
            Exit Function
        End If
        '-----------------------------
        Dim oNodeProjPaths As XmlNode = oDocXml.GetElementsByTagName(PROJECT_PATHS).Item(0)
        If oNodeProjPaths Is Nothing Then
            If bMess Then MsgExcl(TAG_PROJECT_PATHS_NOT_FOUND + vbNewLine + vbNewLine + "Пути библиотек не обновлены.", MessageBoxButtons.OK)
            Exit Function
        End If
        '-----------------------------
        Dim oNodeWorkspace As XmlNode = Nothing
        ' Walks backward so that removing a child does not shift the indices still to visit. Every
        ' Workspace entry stays, and oNodeWorkspace ends as the earliest one in the document,
        ' because later matches are seen first and then overwritten.
        For i As Integer = oNodeProjPaths.ChildNodes.Count - 1 To 0 Step -1
            With oNodeProjPaths
                ' Only the first attribute of each entry is checked for the Workspace type. A
                ' comment or other node without attributes is removed like any other entry.
                If .ChildNodes(i).Attributes IsNot Nothing AndAlso .ChildNodes(i).Attributes.Count > 0 AndAlso .ChildNodes(i).Attributes(0).InnerText.Trim.Equals(WORKSPACE, StringComparison.CurrentCultureIgnoreCase) Then
                    oNodeWorkspace = .ChildNodes(i)
                Else
                    .RemoveChild(.ChildNodes(i))
                End If
            End With
        Next
        '-----------------------------
        If oNodeWorkspace Is Nothing Then
            If bMess Then MsgExcl("В свойствах проекта не задан путь Workspace" + LIBR_PATHS_NOT_UPDATE, MessageBoxButtons.OK)
            Exit Function
        End If
        '-----------------------------
        If Not ArrayIsEmpty(arrLibrPaths) Then
            Dim sbMess As New System.Text.StringBuilder
            ' This counter is shared across all paths, so made-up names are numbered Library 1,
            ' Library 2 and so on.
            Dim i = 0
            Dim sPath As String
            For Each sPath In arrLibrPaths
                ' The deep clone keeps the Workspace entry's child nodes. Only the copy is changed
                ' and appended.
                Dim oNodeLibr = oNodeWorkspace.CloneNode(True)

                For Each attrib As XmlAttribute In oNodeLibr.Attributes
                    If attrib.Name.Equals(PATHTYPE, StringComparison.CurrentCultureIgnoreCase) Then
                        attrib.Value = LIBRARY
                        Exit For
                    End If
                Next

                ' Each path is expected to begin with gsProjectsPath plus one separator character,
                ' which are cut off. For example, with gsProjectsPath C:\Projects, the path
                ' C:\Projects\_Lib gives _Lib.
                Dim sLibrary As String = sPath.Substring(gsProjectsPath.Length + 1)
                ' Leading underscores are dropped, so _Lib becomes Lib. A name made only of
                ' underscores shrinks to one underscore and is then replaced by the next Library
                ' N, which ends the loop.
                While sLibrary.IndexOf("_") = 0
                    If sLibrary.Length > 1 Then
                        sLibrary = sLibrary.Substring(1)
                    Else
                        i += 1
                        sLibrary = LIBR_S1 + i.ToString
                    End If
                End While
                ' The entry's first child receives the name and its last child the full path.
                oNodeLibr.FirstChild.InnerText = sLibrary
                oNodeLibr.LastChild.InnerText = sPath
                oNodeProjPaths.AppendChild(oNodeLibr)
            Next
        End If
        FileIpjUpdate = DocXmlSave(oDocXml)
        If Not FileIpjUpdate Then
            If bMess Then MsgExcl(CAN_NOT_SAVE + vbNewLine + ffnIpj + LIBR_PATHS_NOT_UPDATE, MessageBoxButtons.OK)
        End If
    End Function

    ''' <summary>
    ''' Writes the document to the location it was loaded from, as recorded in BaseURI. Any
    ''' exception gives False.
    ''' </summary>
    Private Function DocXmlSave(oDocXml As XmlDocument, Optional bMsg As Boolean = False) As Boolean
        Try
            ' The file's own path, also for a network share or a path with escaped characters.
            oDocXml.Save(New Uri(oDocXml.BaseURI).LocalPath)
            Return True
        Catch ex As Exception
            If bMsg Then MsgExce("DocXmlSave", ex)
        End Try
        Return False
    End Function

    Function DocXmlLoad(ffnXml As String, Optional bMsg As Boolean = False) As XmlDocument
        Dim oDocXml As New XmlDocument()
        ' With no resolver, external resources referenced by the document, such as a DTD, are not
        ' fetched during the load.
        oDocXml.XmlResolver = Nothing
        Try
            oDocXml.Load(ffnXml)
            Return oDocXml
        Catch ex As Exception
            If bMsg Then MsgExce("DocXmlLoad", ex)
        End Try
        Return Nothing
    End Function
End Module

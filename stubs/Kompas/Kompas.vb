' Stand-in for KOMPAS-3D (the CAD system SyneTro drives through its COM API).
' KOMPAS-3D is not on this machine; this plain library answers the calls the program
' makes (types in KompasTypes.vb) from the document files themselves, which are text
' files made by hand in the format below. Every answer comes from the file opened.
'
' DOCUMENT FILE FORMAT (one document = one file)
'   Plain UTF-8 text (a BOM is allowed), lines ended by CRLF or LF.
'   The document type comes from the file extension:
'     .a3d .t3d - assembly, .m3d - part, .cdw - drawing, .frw - fragment,
'     .spw - specification; a file with any other extension cannot be opened.
'   A line "Key=Value" is one item (split at the first "=", key and value trimmed;
'   keys are written exactly as here, case counts):
'     Обозначение=<designation>    property "Обозначение"
'     Наименование=<name>          property "Наименование"
'     Разработал=<author>          property "Разработал"
'     Ссылка=<full path>           one external reference (a file the document uses);
'                                  one line per reference, the path kept as written
'   Any other line (blank, comment, other key) is ignored, and kept as it is on saving.
'   An empty or unreadable file is a document with no properties and no references.
'   Example (an assembly D:\Проекты\Узел.a3d):
'     Обозначение=АБВГ.123456.001
'     Наименование=Узел
'     Разработал=Иванов
'     Ссылка=D:\Проекты\Деталь.m3d
'     Ссылка=D:\Проекты\Корпус.a3d
' HOW THE PROGRAM SEES IT
'   External files (IKompasDocument1): every reference once; .stp/.step ones typed
'     ksExternalSTPModelFile, all others ksExternalObjectFromLibraryFile.
'   Assembly/part model tree: each .m3d/.a3d/.t3d reference is a component (an included
'     part); a component's own components come from its file, if it exists.
'   Drawing: view 0 (system view) and one associative view per .m3d/.a3d/.t3d reference;
'     .frw references are fragment insertions, non-KOMPAS files are import insertions.
'   Setting a property replaces its line (or adds one); line breaks in a value become
'     spaces. Replacing a reference rewrites its lines; replacing it with "" deletes them.
'   Save rewrites the whole file (UTF-8, no BOM, the file's own line ends), first waiting
'     if need be for the next second, so that its write time, which the program compares
'     to the second, changes.
'     A document opened read-only is not saved (Save returns False).

Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Text
Imports KompasAPI7
Imports Kompas6Constants

Namespace KompasStandIn

    ' The API7 application: documents, property descriptions, licence variant
    Friend Class App7
        Implements IApplication, IPropertyMng, IApplicationLicenseManager
        Friend ReadOnly Docs As New DocList()
        Private Shared ReadOnly PropNames As String() = {"Обозначение", "Наименование", "Разработал"}
        Public ReadOnly Property Documents As Documents = Docs Implements IApplication.Documents
        Public Property HideMessage As ksHideMessageEnum Implements IApplication.HideMessage
        ' Closes every document without saving, as when KOMPAS-3D is left
        Public Function Quit() As Boolean Implements IApplication.Quit
            For Each d As Doc In Docs.Items.ToArray()
                d.Close(DocumentCloseOptions.kdDoNotSaveChanges)
            Next
            Return True
        End Function
        Public Function GetProperties(PropertyKeeper As Object) As Object Implements IPropertyMng.GetProperties
            Return PropNames.Select(Function(n) CObj(New Prop(n))).ToArray()
        End Function
        ' 0 = ksKompasVarEmpty: no special variant (not Home, Study, Viewer...), a plain KOMPAS-3D
        Public ReadOnly Property KompasVariant As Integer = 0 Implements IApplicationLicenseManager.KompasVariant
    End Class

    ' A property description: its name is the key of its line in a document file
    Friend Class Prop
        Implements IProperty, _Property
        Public ReadOnly Property Name As String Implements IProperty.Name
        Sub New(n As String)
            Name = n
        End Sub
        Public Function Update() As Boolean Implements IProperty.Update
            Return True
        End Function
    End Class

    ' Open documents
    Friend Class DocList
        Implements Documents
        Friend ReadOnly Items As New List(Of Doc)
        Public ReadOnly Property Count As Integer Implements Documents.Count
            Get
                Return Items.Count
            End Get
        End Property
        ' A copy, so that documents may be closed while the caller goes through them
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.ToArray().GetEnumerator()
        End Function
        Friend Function Find(path As String) As Doc
            Return Items.FirstOrDefault(Function(d) String.Equals(d.PathName, path, StringComparison.OrdinalIgnoreCase))
        End Function
        Public Function Open(PathName As String, Optional Visible As Boolean = True, Optional [ReadOnly] As Boolean = False) As KompasDocument Implements Documents.Open
            Return OpenEx(PathName, Visible, [ReadOnly], 0)
        End Function
        ' Nothing when the file is missing or is no KOMPAS document
        Public Function OpenEx(PathName As String, Visible As Boolean, [ReadOnly] As Boolean, Mode As Integer) As KompasDocument Implements Documents.OpenEx
            Dim d As Doc = Find(PathName)
            If d IsNot Nothing Then Return d
            If PathName Is Nothing OrElse Doc.KindOf(PathName) = 0 OrElse Not File.Exists(PathName) Then Return Nothing
            d = New Doc(PathName, [ReadOnly], Me)
            d.Visible = Visible
            Items.Add(d)
            Return d
        End Function
    End Class

    ' A document: the lines of its file
    Friend Class Doc
        Implements KompasDocument, KompasDocument3D, KompasDocument2D, IKompasDocument2D1, DrawingDocument,
                   IKompasDocument1, IInsertionsManager, IStylesManager, IPropertyKeeper, IViewsAndLayersManager
        Private Const REF As String = "Ссылка"
        Private ReadOnly _readOnly As Boolean, _owner As DocList
        Private ReadOnly _lines As New List(Of String)
        Private _nl As String = vbCrLf
        Private _modified As Boolean
        Private _top As PartObj
        ' owner Nothing: a file read for a component, not an open document
        Sub New(path As String, isReadOnly As Boolean, owner As DocList)
            PathName = path : _readOnly = isReadOnly : _owner = owner
            Me.Path = path.Substring(0, path.LastIndexOfAny({"\"c, "/"c}) + 1)
            DocumentType = KindOf(path) : [Type] = CType(DocumentType, KompasAPIObjectTypeEnum)
            Try
                Dim text As String = File.ReadAllText(path, Encoding.UTF8)
                If text.Contains(vbCrLf) = False AndAlso text.Contains(vbLf) Then _nl = vbLf
                _lines.AddRange(text.Replace(vbCrLf, vbLf).Split(CChar(vbLf)))
                If _lines(_lines.Count - 1).Length = 0 Then _lines.RemoveAt(_lines.Count - 1)
            Catch ex As Exception
                _lines.Clear()
            End Try
        End Sub
        Friend Shared Function KindOf(path As String) As DocumentTypeEnum
            Select Case System.IO.Path.GetExtension(path).ToLowerInvariant()
                Case ".a3d", ".t3d" : Return DocumentTypeEnum.ksDocumentAssembly
                Case ".m3d" : Return DocumentTypeEnum.ksDocumentPart
                Case ".cdw" : Return DocumentTypeEnum.ksDocumentDrawing
                Case ".frw" : Return DocumentTypeEnum.ksDocumentFragment
                Case ".spw" : Return DocumentTypeEnum.ksDocumentSpecification
            End Select
            Return 0
        End Function
        Friend Shared Function IsComponent(path As String) As Boolean
            Dim k As DocumentTypeEnum = KindOf(path)
            Return k = DocumentTypeEnum.ksDocumentAssembly OrElse k = DocumentTypeEnum.ksDocumentPart
        End Function
        ' Key of a "Key=Value" line, or Nothing
        Private Function KeyOf(line As String) As String
            Dim i As Integer = line.IndexOf("="c)
            Return If(i > 0, line.Substring(0, i).Trim(), Nothing)
        End Function
        Private Function ValueOf(line As String) As String
            Return line.Substring(line.IndexOf("="c) + 1).Trim()
        End Function
        ' References, each once, in file order
        Friend Function Refs() As List(Of String)
            Dim r As New List(Of String)
            For Each line As String In _lines
                If KeyOf(line) = REF Then
                    Dim v As String = ValueOf(line)
                    If v.Length > 0 AndAlso Not r.Contains(v, StringComparer.OrdinalIgnoreCase) Then r.Add(v)
                End If
            Next
            Return r
        End Function
        Friend Function GetValue(key As String) As String
            For Each line As String In _lines
                If KeyOf(line) = key Then Return ValueOf(line)
            Next
            Return Nothing
        End Function
        Friend Sub SetValue(key As String, value As String)
            Dim line As String = key & "=" & If(value, "").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
            Dim i As Integer = _lines.FindIndex(Function(l) KeyOf(l) = key)
            If i >= 0 Then _lines(i) = line Else _lines.Add(line)
            _modified = True
        End Sub
        Private Function AsArray(list As IEnumerable(Of Object)) As Object
            Dim a As Object() = list.ToArray()
            Return If(a.Length = 0, Nothing, a)
        End Function

        ' --- KompasDocument ---
        Public Property Visible As Boolean Implements KompasDocument.Visible
        Public Property Active As Boolean Implements KompasDocument.Active
        Public ReadOnly Property PathName As String Implements KompasDocument.PathName
        Public ReadOnly Property Path As String Implements KompasDocument.Path ' folder, with its trailing separator
        Public ReadOnly Property DocumentType As DocumentTypeEnum Implements KompasDocument.DocumentType
        Public ReadOnly Property [Type] As KompasAPIObjectTypeEnum Implements KompasDocument.Type
        Public Function Close(Options As DocumentCloseOptions) As Boolean Implements KompasDocument.Close
            Dim ok As Boolean = True
            If Options = DocumentCloseOptions.kdSaveChanges AndAlso _modified Then ok = Save()
            If _owner IsNot Nothing Then _owner.Items.Remove(Me)
            Return ok
        End Function
        Public Function Save() As Boolean Implements KompasDocument.Save
            ' A file with the read-only attribute is not written, as by KOMPAS-3D (root could write it).
            If _readOnly OrElse (File.Exists(PathName) AndAlso (File.GetAttributes(PathName) And FileAttributes.ReadOnly) <> 0) Then Return False
            Try
                If File.Exists(PathName) Then
                    Dim last As DateTime = File.GetLastWriteTime(PathName)
                    ' (a little past the second: timers may wake early, file clocks lag)
                    Dim nextSecond As DateTime = last.AddTicks(-(last.Ticks Mod TimeSpan.TicksPerSecond)).AddSeconds(1.05)
                    If nextSecond - DateTime.Now <= TimeSpan.FromSeconds(1.05) Then
                        Do While DateTime.Now < nextSecond
                            Threading.Thread.Sleep(20)
                        Loop
                    End If
                End If
                Dim text As String = String.Join(_nl, _lines) & If(_lines.Count > 0, _nl, "")
                File.WriteAllText(PathName, text, New UTF8Encoding(False))
                _modified = False
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ' --- KompasDocument3D / IKompasDocument2D1 ---
        Public ReadOnly Property TopPart As Part7 Implements KompasDocument3D.TopPart
            Get
                If _top Is Nothing Then _top = New PartObj(PathName, Me, _owner, New List(Of String))
                Return _top
            End Get
        End Property
        Public Function RebuildDocument() As Boolean Implements KompasDocument3D.RebuildDocument, IKompasDocument2D1.RebuildDocument
            Return True
        End Function

        ' --- DrawingDocument: view 0 is the system view, the others are associative ---
        Public ReadOnly Property ViewsAndLayersManager As IViewsAndLayersManager = Me Implements DrawingDocument.ViewsAndLayersManager
        Public ReadOnly Property Views As IViews Implements IViewsAndLayersManager.Views
            Get
                Dim v As New List(Of Object) From {New Object()}
                v.AddRange(Refs().Where(AddressOf IsComponent).Select(Function(r) CObj(New RefObj(r))))
                Return New ObjList(v)
            End Get
        End Property

        ' --- IInsertionsManager ---
        Public Function InsertionDefinitions(InsertionType As ksInsertionTypeEnum) As Object Implements IInsertionsManager.InsertionDefinitions
            Dim fragment As Boolean = (InsertionType = ksInsertionTypeEnum.ksInsertionFRAGMENT)
            Return AsArray(Refs().Where(Function(r) If(fragment, KindOf(r) = DocumentTypeEnum.ksDocumentFragment, KindOf(r) = 0)) _
                                 .Select(Function(r) CObj(New RefObj(r))))
        End Function

        ' --- IStylesManager: the text format has no styles ---
        Public ReadOnly Property TextsStyles As Object = Nothing Implements IStylesManager.TextsStyles
        Public ReadOnly Property CurvesStyles As Object = Nothing Implements IStylesManager.CurvesStyles
        Public ReadOnly Property HatchsStyles As Object = Nothing Implements IStylesManager.HatchsStyles

        ' --- IKompasDocument1: external files = the references ---
        Public Function ExternalFilesNames(Embody As Boolean) As Object Implements IKompasDocument1.ExternalFilesNames
            Return AsArray(Refs().Cast(Of Object)())
        End Function
        Public Function GetExternalFilesNamesEx(Embody As Boolean, ByRef FilesNames As Object, ByRef FilesTypes As Object) As Boolean Implements IKompasDocument1.GetExternalFilesNamesEx
            Dim r As List(Of String) = Refs()
            FilesNames = AsArray(r.Cast(Of Object)())
            FilesTypes = AsArray(r.Select(Function(n) CObj(CInt(FileType(n)))))
            Return r.Count > 0
        End Function
        Private Shared Function FileType(name As String) As ksExternalFilesTypesEnum
            Select Case System.IO.Path.GetExtension(name).ToLowerInvariant()
                Case ".stp", ".step" : Return ksExternalFilesTypesEnum.ksExternalSTPModelFile
            End Select
            Return ksExternalFilesTypesEnum.ksExternalObjectFromLibraryFile
        End Function
        ' NewName "" deletes the reference; False if OldName is not referenced
        Public Function ReplaceExternalFilesNames(Embody As Boolean, OldName As String, NewName As String) As Boolean Implements IKompasDocument1.ReplaceExternalFilesNames
            Dim found As Boolean = False
            For i As Integer = _lines.Count - 1 To 0 Step -1
                If KeyOf(_lines(i)) = REF AndAlso String.Equals(ValueOf(_lines(i)), OldName, StringComparison.OrdinalIgnoreCase) Then
                    found = True
                    If String.IsNullOrEmpty(NewName) Then _lines.RemoveAt(i) Else _lines(i) = REF & "=" & NewName
                End If
            Next
            If found Then _modified = True
            Return found
        End Function

        ' --- IPropertyKeeper (a drawing's; a model's is its TopPart, which uses these) ---
        Public Function GetPropertyValue(PropertyObj As _Property, ByRef Value As Object, BaseUnit As Boolean, ByRef FromSource As Boolean) As Boolean Implements IPropertyKeeper.GetPropertyValue
            Value = If(PropertyObj Is Nothing, Nothing, GetValue(CType(PropertyObj, IProperty).Name))
            FromSource = False
            Return Value IsNot Nothing
        End Function
        Public Function SetPropertyValue(PropertyObj As _Property, Value As Object, BaseUnit As Boolean) As Boolean Implements IPropertyKeeper.SetPropertyValue
            If PropertyObj Is Nothing Then Return False
            SetValue(CType(PropertyObj, IProperty).Name, If(Value Is Nothing, "", Value.ToString()))
            Return True
        End Function
    End Class

    ' A model: the top part of a 3D document, or a component (included part) in its tree
    Friend Class PartObj
        Implements Part7, IFeature7, IPropertyKeeper
        Private ReadOnly _docs As DocList, _above As List(Of String)
        Private _doc As Doc
        ' doc Nothing: a component, read from the open document or its file when needed;
        ' above: files of the parts above it, skipped if referenced again
        Sub New(file As String, doc As Doc, docs As DocList, above As List(Of String))
            FileName = file : _doc = doc : _docs = docs : _above = above
            If doc Is Nothing Then FeatureType = Kompas6Constants3D.ksObj3dTypeEnum.ksObj3dIncludedPart
        End Sub
        Private Function Data() As Doc
            If _doc Is Nothing AndAlso _docs IsNot Nothing Then _doc = _docs.Find(FileName)
            If _doc Is Nothing AndAlso File.Exists(FileName) Then _doc = New Doc(FileName, True, Nothing)
            Return _doc
        End Function
        Private Function Components() As List(Of Object)
            Dim c As New List(Of Object)
            If Data() Is Nothing Then Return c
            Dim above As New List(Of String)(_above) From {FileName}
            For Each r As String In Data().Refs()
                If Doc.IsComponent(r) AndAlso Not above.Contains(r, StringComparer.OrdinalIgnoreCase) Then
                    c.Add(New PartObj(r, Nothing, _docs, above))
                End If
            Next
            Return c
        End Function
        Public ReadOnly Property FileName As String Implements IPart7.FileName
        Public ReadOnly Property Parts As IParts7 Implements IPart7.Parts
            Get
                Return New ObjList(Components())
            End Get
        End Property
        Public Function SubFeatures(TreeType As ksTreeTypeEnum, OnlyVisible As Boolean, Recursive As Boolean) As Object Implements IFeature7.SubFeatures
            Dim c As List(Of Object) = Components()
            Return If(c.Count = 0, Nothing, c.ToArray())
        End Function
        ' The top part answers 0: it is no included part
        Public ReadOnly Property FeatureType As Kompas6Constants3D.ksObj3dTypeEnum Implements IFeature7.FeatureType
        Public Function GetPropertyValue(PropertyObj As _Property, ByRef Value As Object, BaseUnit As Boolean, ByRef FromSource As Boolean) As Boolean Implements IPropertyKeeper.GetPropertyValue
            Value = Nothing : FromSource = False
            Return Data() IsNot Nothing AndAlso Data().GetPropertyValue(PropertyObj, Value, BaseUnit, FromSource)
        End Function
        Public Function SetPropertyValue(PropertyObj As _Property, Value As Object, BaseUnit As Boolean) As Boolean Implements IPropertyKeeper.SetPropertyValue
            Return Data() IsNot Nothing AndAlso Data().SetPropertyValue(PropertyObj, Value, BaseUnit)
        End Function
    End Class

    ' A referenced file seen as an associative view's model or as an insertion
    Friend Class RefObj
        Implements AssociationView, InsertionDefinition
        Public ReadOnly Property FileName As String Implements AssociationView.SourceFileName, InsertionDefinition.FileName
        Sub New(f As String)
            FileName = f
        End Sub
    End Class

    ' Views of a drawing, or parts of a model
    Friend Class ObjList
        Implements IViews, IParts7
        Private ReadOnly _items As List(Of Object)
        Sub New(items As List(Of Object))
            _items = items
        End Sub
        Public ReadOnly Property Count As Integer Implements IViews.Count, IParts7.Count
            Get
                Return _items.Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

End Namespace

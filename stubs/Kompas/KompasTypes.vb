' Stand-in for KOMPAS-3D: the declarations.
' The types, members and enum values of the KOMPAS-3D API that SyneTro calls
' (src/modWorkWithKO.vb), spelled as the program spells them, and nothing else.
' The work is done by the classes in Kompas.vb; the document text format is described there.
' The enum numbers are the stand-in's own: the program only uses the names.

Imports System
Imports System.Collections
Imports System.Runtime.InteropServices
Imports Kompas6Constants

Namespace Kompas6Constants
    Public Enum DocumentCloseOptions
        kdDoNotSaveChanges = 0
        kdSaveChanges = 1
    End Enum
    Public Enum ksHideMessageEnum
        ksShowMessage = 0
        ksHideMessageYes = 1
        ksHideMessageNo = 2
    End Enum
    ' By file extension, see Doc.KindOf in Kompas.vb
    Public Enum DocumentTypeEnum
        ksDocumentDrawing = 1
        ksDocumentFragment = 2
        ksDocumentSpecification = 3
        ksDocumentPart = 4
        ksDocumentAssembly = 5
    End Enum
    Public Enum KompasAPIObjectTypeEnum
        ksDocumentDrawing = 1
        ksDocumentFragment = 2
        ksDocumentSpecification = 3
        ksDocumentPart = 4
        ksDocumentAssembly = 5
    End Enum
    Public Enum ksTreeTypeEnum
        ksAllChildren = 1
        ksLibraryComponents = 2
    End Enum
    Public Enum ksInsertionTypeEnum
        ksInsertionImport = 1
        ksInsertionFRAGMENT = 2
    End Enum
    Public Enum ksExternalFilesTypesEnum
        ksExternalFontFile = 1
        ksExternalSymbolsFile = 2
        ksExternalRastersFile = 3
        ksExternalPolynomLibraryFile = 4
        ksExternalObjectFromLibraryFile = 5
        ksExternalSpecificationLibraryFile = 6
        ksExternalImportFile = 7
        ksExternalSTPModelFile = 8
        ksExternalBmpFile = 9
        ksExternalWebDocumentUrl = 10
        ksExternalFeatureDescriptionLibrary = 11
        ksExternalAttributeTypeLibrary = 12
    End Enum

End Namespace

Namespace Kompas6Constants3D
    Public Enum ksObj3dTypeEnum
        ' A top part (the model itself) answers 0, which has no name here
        ksObj3dIncludedPart = 1
    End Enum

End Namespace

Namespace Kompas6API5
    ' KOMPAS.Application.5: the program's CreateObject("KOMPAS.Application.5")
    <ComVisible(True), ProgId("KOMPAS.Application.5")>
    Public Class Application
        Private ReadOnly _app7 As New KompasStandIn.App7()
        ''' <summary>
        ''' Starts nothing: creating the real KOMPAS.Application.5 starts or joins a KOMPAS-3D
        ''' process, while here it is a plain object.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Only stores the flag; in KOMPAS-3D it shows or hides the main window.
        ''' </summary>
        Public Property Visible As Boolean
        ' One API7 application per Application
        Public Function ksGetApplication7() As Object
            Return _app7
        End Function
        ' The stand-in answers as KOMPAS-3D v21 (the program ends itself below v20)
        Public Sub ksGetSystemVersion(ByRef major As Integer, ByRef minor As Integer, ByRef release As Integer, ByRef build As Integer)
            major = 21 : minor = 0 : release = 0 : build = 0
        End Sub
        ''' <summary>
        ''' Fixed to False, and so is ksIsStudyVersion below, whereas KOMPAS-3D reports whether the
        ''' running copy is the Home or Study edition.
        ''' </summary>
        Public Function ksIsHomeVersion() As Boolean
            Return False
        End Function
        Public Function ksIsStudyVersion() As Boolean
            Return False
        End Function
    End Class

End Namespace

Namespace KompasAPI7
    Public Interface IApplication
        ReadOnly Property Documents As Documents
        Property HideMessage As ksHideMessageEnum
        Function Quit() As Boolean
    End Interface
    Public Interface IPropertyMng
        Function GetProperties(PropertyKeeper As Object) As Object
    End Interface
    Public Interface IApplicationLicenseManager
        ReadOnly Property KompasVariant As Integer
    End Interface
    Public Interface Documents
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Function Open(PathName As String, Optional Visible As Boolean = True, Optional [ReadOnly] As Boolean = False) As KompasDocument
        Function OpenEx(PathName As String, Visible As Boolean, [ReadOnly] As Boolean, Mode As Integer) As KompasDocument
    End Interface
    Public Interface KompasDocument
        Property Visible As Boolean
        Property Active As Boolean
        ReadOnly Property Path As String
        ReadOnly Property PathName As String
        ReadOnly Property [Type] As KompasAPIObjectTypeEnum
        ReadOnly Property DocumentType As DocumentTypeEnum
        Function Close(Options As DocumentCloseOptions) As Boolean
        Function Save() As Boolean
    End Interface
    Public Interface KompasDocument3D
        ReadOnly Property TopPart As Part7
        Function RebuildDocument() As Boolean
    End Interface
    Public Interface KompasDocument2D
    End Interface
    Public Interface IKompasDocument2D1
        Function RebuildDocument() As Boolean
    End Interface
    Public Interface DrawingDocument
        ReadOnly Property ViewsAndLayersManager As IViewsAndLayersManager
    End Interface
    Public Interface IKompasDocument1
        Function ExternalFilesNames(Embody As Boolean) As Object
        Function GetExternalFilesNamesEx(Embody As Boolean, ByRef FilesNames As Object, ByRef FilesTypes As Object) As Boolean
        Function ReplaceExternalFilesNames(Embody As Boolean, OldName As String, NewName As String) As Boolean
    End Interface
    Public Interface IInsertionsManager
        Function InsertionDefinitions(InsertionType As ksInsertionTypeEnum) As Object
    End Interface
    Public Interface InsertionDefinition
        ReadOnly Property FileName As String
    End Interface
    Public Interface IStylesManager
        ReadOnly Property TextsStyles As Object
        ReadOnly Property CurvesStyles As Object
        ReadOnly Property HatchsStyles As Object
    End Interface
    Public Interface IViewsAndLayersManager
        ReadOnly Property Views As IViews
    End Interface
    Public Interface IViews
        Inherits IEnumerable
        ReadOnly Property Count As Integer
    End Interface
    Public Interface AssociationView
        ReadOnly Property SourceFileName As String
    End Interface
    Public Interface IProperty
        ReadOnly Property Name As String
        Function Update() As Boolean
    End Interface
    Public Interface _Property
    End Interface
    Public Interface IPropertyKeeper
        Function GetPropertyValue(PropertyObj As _Property, ByRef Value As Object, BaseUnit As Boolean, ByRef FromSource As Boolean) As Boolean
        Function SetPropertyValue(PropertyObj As _Property, Value As Object, BaseUnit As Boolean) As Boolean
    End Interface
    Public Interface IPart7
        ReadOnly Property FileName As String
        ReadOnly Property Parts As IParts7
    End Interface
    Public Interface Part7
        Inherits IPart7
    End Interface
    Public Interface IParts7
        Inherits IEnumerable
        ReadOnly Property Count As Integer
    End Interface
    Public Interface IFeature7
        Function SubFeatures(TreeType As ksTreeTypeEnum, OnlyVisible As Boolean, Recursive As Boolean) As Object
        ReadOnly Property FeatureType As Kompas6Constants3D.ksObj3dTypeEnum
    End Interface
    ' Declared by the program's fields only
    Public Interface KompasInvisible7
    End Interface
    Public Interface PartDocument
    End Interface
    Public Interface AssemblyDocument
    End Interface

End Namespace

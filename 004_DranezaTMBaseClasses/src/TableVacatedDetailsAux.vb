Imports System.Xml.Serialization
''' <summary>
''' COM wrapper pairing vacated-table details with a DranezaLocator. It performs no checks; call
''' Validate on the wrapped details.
''' </summary>
<ComClass(TableVacatedDetailsAux.ClassId, TableVacatedDetailsAux.InterfaceId, TableVacatedDetailsAux.EventsId)> _
Public Class TableVacatedDetailsAux

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "40f56103-0640-425d-8c08-27c4d3673a12"
    Public Const InterfaceId As String = "1027bf6c-628c-4d3c-be34-21298ab677f3"
    Public Const EventsId As String = "9ddddd1e-9029-418f-9c9b-68cbc5326df1"
#End Region

#Region "Constructors/Destructors"
    Private mobjTableVacatedDetails As TableVacatedDetails
    Private mobjDranezaLocator As DranezaLocator
    ''' <summary>
    ''' A parameterless constructor is required for COM creation.
    ''' </summary>
    Sub New()
    End Sub
    ''' <summary>
    ''' Neither argument is checked for Nothing.
    ''' </summary>
    Sub New(ByVal objDranezaLocator As DranezaLocator, ByVal objTableVacatedDetails As TableVacatedDetails)
        DranezaLocator = objDranezaLocator
        TableVacatedDetails = objTableVacatedDetails
    End Sub
#End Region

#Region "Functions/Subs/Properties"
    Public Property TableVacatedDetails() As TableVacatedDetails
        Get
            TableVacatedDetails = mobjTableVacatedDetails
        End Get
        Set(ByVal Value As TableVacatedDetails)
            mobjTableVacatedDetails = Value
        End Set
    End Property
    Public Property DranezaLocator() As DranezaLocator
        Get
            DranezaLocator = mobjDranezaLocator
        End Get
        Set(ByVal Value As DranezaLocator)
            mobjDranezaLocator = Value
        End Set
    End Property
#End Region

End Class

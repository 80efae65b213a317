Imports System.Xml.Serialization
''' <summary>
''' COM wrapper pairing bussed-table details with a DranezaLocator. It performs no checks; call
''' Validate on the wrapped details.
''' </summary>
<ComClass(TableBussedDetailsAux.ClassId, TableBussedDetailsAux.InterfaceId, TableBussedDetailsAux.EventsId)> _
Public Class TableBussedDetailsAux

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "c2583b7d-0bd6-46fa-878d-4cda45a0df8a"
    Public Const InterfaceId As String = "2d044486-af66-4492-84da-8428e968ea72"
    Public Const EventsId As String = "8904d7ca-1436-4e58-8dcb-a1b018b4ce1c"
#End Region

#Region "Constructors/Destructors"
    Private mobjTableBussedDetails As TableBussedDetails
    Private mobjDranezaLocator As DranezaLocator
    ''' <summary>
    ''' A parameterless constructor is required for COM creation.
    ''' </summary>
    Sub New()
    End Sub
    ''' <summary>
    ''' Neither argument is checked for Nothing.
    ''' </summary>
    Sub New(ByVal objDranezaLocator As DranezaLocator, ByVal objTableBussedDetails As TableBussedDetails)
        DranezaLocator = objDranezaLocator
        TableBussedDetails = objTableBussedDetails
    End Sub
#End Region

#Region "Functions/Subs/Properties"
    Public Property TableBussedDetails() As TableBussedDetails
        Get
            TableBussedDetails = mobjTableBussedDetails
        End Get
        Set(ByVal Value As TableBussedDetails)
            mobjTableBussedDetails = Value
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

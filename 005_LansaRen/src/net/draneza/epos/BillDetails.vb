' Holds one bill's identifier, opening time, ordered items and settlements in a serializable
' record. XmlSerializer maps it into the namespace set in XmlType, and ComClass exposes it to COM
' under the three GUID constants. Items and settlements are plain arrays stored as assigned, and
' the two length properties report their sizes.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace net.draneza.epos
<Serializable(), ComClass(BillDetails.ClassId, BillDetails.InterfaceId, BillDetails.EventsId),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Class BillDetails

    Public Const ClassId As String = "981464fd-db0d-4822-853c-daeef839ad88"
    Public Const InterfaceId As String = "61f34b34-3a71-49eb-ae8f-2b0ff9d6a473"
    Public Const EventsId As String = "1f27e470-ee9a-4978-b2e2-dcd7b69020a4"

    Private billingIDField As String

    Private billOpenedField As Date

    Private orderItemsField() As OrderItem

    Private settlementsField() As Settlement

    ''' <summary>
    ''' Returns 0 when the array was never assigned, so a caller can loop from 0 to count minus 1
    ''' without first checking for Nothing; an empty array also gives 0.
    ''' </summary>
    Public ReadOnly Property OrderItemsArrayLength() As Integer
        Get
            If Me.OrderItems Is Nothing Then Return 0
            Return Me.OrderItems.Length
        End Get
    End Property

    Public ReadOnly Property SettlementsArrayLength() As Integer
        Get
            If Me.Settlements Is Nothing Then Return 0
            Return Me.Settlements.Length
        End Get
    End Property

    Public Property BillingID() As String
        Get
            Return Me.billingIDField
        End Get
        Set
            Me.billingIDField = Value
        End Set
    End Property

    ''' <summary>
    ''' Date is a value type, so an unset bill reports Date.MinValue rather than Nothing.
    ''' </summary>
    Public Property BillOpened() As Date
        Get
            Return Me.billOpenedField
        End Get
        Set
            Me.billOpenedField = Value
        End Set
    End Property

    Public Property OrderItems() As OrderItem()
        Get
            Return Me.orderItemsField
        End Get
        Set
            Me.orderItemsField = Value
        End Set
    End Property

    Public Property Settlements() As Settlement()
        Get
            Return Me.settlementsField
        End Get
        Set
            Me.settlementsField = Value
        End Set
    End Property

End Class
End Namespace

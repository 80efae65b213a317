' Carries the reply to a bill-opening request: an identifier, a result, POS error strings, a party
' name, a cover count, the order items and two status strings. Every property is a plain field
' accessor with no validation, so whatever XmlSerializer reads or a caller assigns is kept as it
' is. ComClass publishes the type to COM using the three GUID constants.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace net.draneza.epos
<Serializable(), ComClass(OpenBillResponse.ClassId, OpenBillResponse.InterfaceId, OpenBillResponse.EventsId),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Class OpenBillResponse

    Public Const ClassId As String = "b40c0133-9a7d-4d43-910f-3887ae76b6ac"
    Public Const InterfaceId As String = "0ff15de1-87e5-4112-94cb-ec0d97c133c3"
    Public Const EventsId As String = "072cbfe0-b4ff-4738-b9d5-3d2fab691803"

    Private billingIDField As String

    Private resultField As String

    Private pOSErrorCodeField As String

    Private pOSErrorDescriptionField As String

    Private partyNameField As String

    ''' <summary>
    ''' Covers is a 16-bit Short and holds only -32768 to 32767; a larger number in incoming XML
    ''' makes deserialization fail rather than being clipped.
    ''' </summary>
    Private coversField As Short

    Private orderItemsField() As OrderItem

    Private mealStatusField As String

    Private tableStatusField As String

    Public Property BillingID() As String
        Get
            Return Me.billingIDField
        End Get
        Set
            Me.billingIDField = Value
        End Set
    End Property

    ''' <summary>
    ''' Result, POSErrorCode and POSErrorDescription are free-form strings, and nothing here checks
    ''' that an error code accompanies any particular result.
    ''' </summary>
    Public Property Result() As String
        Get
            Return Me.resultField
        End Get
        Set
            Me.resultField = Value
        End Set
    End Property

    Public Property POSErrorCode() As String
        Get
            Return Me.pOSErrorCodeField
        End Get
        Set
            Me.pOSErrorCodeField = Value
        End Set
    End Property

    Public Property POSErrorDescription() As String
        Get
            Return Me.pOSErrorDescriptionField
        End Get
        Set
            Me.pOSErrorDescriptionField = Value
        End Set
    End Property

    Public Property PartyName() As String
        Get
            Return Me.partyNameField
        End Get
        Set
            Me.partyNameField = Value
        End Set
    End Property

    Public Property Covers() As Short
        Get
            Return Me.coversField
        End Get
        Set
            Me.coversField = Value
        End Set
    End Property

    ''' <summary>
    ''' There is no length helper as in BillDetails, so OrderItems stays Nothing when no items were
    ''' set and callers must check for that before reading Length.
    ''' </summary>
    Public Property OrderItems() As OrderItem()
        Get
            Return Me.orderItemsField
        End Get
        Set
            Me.orderItemsField = Value
        End Set
    End Property

    Public Property MealStatus() As String
        Get
            Return Me.mealStatusField
        End Get
        Set
            Me.mealStatusField = Value
        End Set
    End Property

    Public Property TableStatus() As String
        Get
            Return Me.tableStatusField
        End Get
        Set
            Me.tableStatusField = Value
        End Set
    End Property
End Class
End Namespace

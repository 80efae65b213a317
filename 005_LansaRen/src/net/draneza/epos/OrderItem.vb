' Describes one ordered line: item text, category and list-ordering strings, a Decimal quantity
' and price, and a currency code. Besides the stored fields it offers computed read-only
' properties for a line total and a display label. It also has untyped price and quantity getters
' that return the Decimals boxed as Object.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace net.draneza.epos
<Serializable(), ComClass(OrderItem.ClassId, OrderItem.InterfaceId, OrderItem.EventsId),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Class OrderItem

    Public Const ClassId As String = "4d6270ac-b688-42c6-9674-121340f6971c"
    Public Const InterfaceId As String = "eb8e9dd0-5d94-457f-956b-4ed7705d72e6"
    Public Const EventsId As String = "700ccdc5-dda3-4b88-856f-2eac98e9beb1"

    Private itemField As String

    ''' <summary>
    ''' CategoryOrder and ListOrder are strings, so ordering by them is text order, in which "10"
    ''' sorts before "9" unless a caller converts them.
    ''' </summary>
    Private categoryOrderField As String

    Private categoryDescriptionField As String

    Private listOrderField As String

    Private quantityField As Decimal

    Private priceField As Decimal

    Private currencyCodeField As String

    ''' <summary>
    ''' Declared without an As clause, so it returns Price as Object rather than Decimal.
    ''' </summary>
    Public ReadOnly Property GetPrice()
        Get
            Return Me.Price
        End Get
    End Property

    Public ReadOnly Property GetQuantity()
        Get
            Return Me.Quantity
        End Get
    End Property

    ''' <summary>
    ''' Returns Price times Quantity, except when both are negative; then the absolute value of the
    ''' quantity is used so the total stays negative. For example, price -2.00 and quantity -3 gives
    ''' -6.00, not 6.00. Any other mix uses the plain product, so 2.50 and 3 give 7.50 and 2.00 and
    ''' -3 give -6.00.
    ''' </summary>
    Public ReadOnly Property GetTotalPrice()
        Get
            If Me.Price < 0 And Me.Quantity < 0 Then
                Return Me.Price * Math.Abs(Me.Quantity)
            Else
                Return Me.Price * Me.Quantity
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds text such as "Soup x 2" by concatenating Item, " x " and the quantity. The Decimal
    ''' keeps its scale when converted, so a quantity of 2.0 shows as "Soup x 2.0".
    ''' </summary>
    Public ReadOnly Property DescriptionAndQuantity() As String
        Get
            Return Me.Item & " x " & Me.Quantity
        End Get
    End Property

    Public Property Item() As String
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = Value
        End Set
    End Property

    Public Property CategoryOrder() As String
        Get
            Return Me.categoryOrderField
        End Get
        Set
            Me.categoryOrderField = Value
        End Set
    End Property

    Public Property CategoryDescription() As String
        Get
            Return Me.categoryDescriptionField
        End Get
        Set
            Me.categoryDescriptionField = Value
        End Set
    End Property

    Public Property ListOrder() As String
        Get
            Return Me.listOrderField
        End Get
        Set
            Me.listOrderField = Value
        End Set
    End Property

    Public Property Quantity() As Decimal
        Get
            Return Me.quantityField
        End Get
        Set
            Me.quantityField = Value
        End Set
    End Property

    Public Property Price() As Decimal
        Get
            Return Me.priceField
        End Get
        Set
            Me.priceField = Value
        End Set
    End Property

    Public Property CurrencyCode() As String
        Get
            Return Me.currencyCodeField
        End Get
        Set
            Me.currencyCodeField = Value
        End Set
    End Property
End Class
End Namespace

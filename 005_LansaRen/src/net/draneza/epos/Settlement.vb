' Records one payment against a bill and provides a shared routine that adds offsetting entries
' for cash-back payments. The Key property lies outside the bill fields and is filled in by the
' Settlements collection when it is empty. AddCashBackContraEntries grows a caller's array passed
' ByRef, keeping the original entries at their indices ahead of the new ones.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace net.draneza.epos
<Serializable(), ComClass(Settlement.ClassId, Settlement.InterfaceId, Settlement.EventsId),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Class Settlement

    ''' <summary>
    ''' Backing store for Key. It starts as Nothing, which VB treats as equal to "", so the
    ''' collection's empty-key check also catches an unset key.
    ''' </summary>
    Private mstrKey As String

    Public Const ClassId As String = "8f416f51-6749-4de3-9ad5-3259876c158e"
    Public Const InterfaceId As String = "c19e9afd-d5e0-456a-9f69-66e0e1cc5a49"
    Public Const EventsId As String = "ea9cc730-37a3-4fb6-b3df-92018a1d0548"

    Private billingIDField As String

    Private timeField As Date

    Private settlementTypeField As SettlementType

    Private valueField As Decimal

    Private currencyCodeField As String

    Private settlementClassField As String

    Public Property Key() As String
        Get
            Key = mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so it returns Value boxed as Object.
    ''' </summary>
    Public ReadOnly Property GetValue()
        Get
            Return Me.Value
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

    Public Property Time() As Date
        Get
            Return Me.timeField
        End Get
        Set
            Me.timeField = Value
        End Set
    End Property

    Public Property SettlementType() As SettlementType
        Get
            Return Me.settlementTypeField
        End Get
        Set
            Me.settlementTypeField = Value
        End Set
    End Property

    Public Property Value() As Decimal
        Get
            Return Me.valueField
        End Get
        Set
            Me.valueField = Value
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

    Public Property SettlementClass() As String
        Get
            Return Me.settlementClassField
        End Get
        Set
            Me.settlementClassField = Value
        End Set
    End Property

    ''' <summary>
    ''' A public parameterless constructor lets XmlSerializer and COM create instances; without it
    ''' the six-argument constructor would be the only one.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal strBillingID As String, ByVal dteTime As Date, ByVal objSettlementType As SettlementType, ByVal strSettlementClass As String, ByVal decValue As Decimal, ByVal strCurrencyCode As String)

        Me.BillingID = strBillingID
        Me.Time = dteTime
        Me.SettlementClass = strSettlementClass
        Me.SettlementType = objSettlementType
        Me.Value = decValue
        Me.CurrencyCode = strCurrencyCode

    End Sub

    ''' <summary>
    ''' Each settlement whose SettlementClass is "CASHBACK" gets a contra entry with the same
    ''' billing ID, time, type and currency, the class "CASHBACKCONTRA" and the negated value. For
    ''' example, three entries including one CASHBACK of 10.00 become four, with index 3 holding
    ''' -10.00. ByRef is needed because ReDim Preserve replaces the array. A second call appends a
    ''' second set of contras for the same originals. A Nothing array or element throws
    ''' NullReferenceException.
    ''' </summary>
    Overloads Shared Sub AddCashBackContraEntries(ByRef Settlements() As Settlement)

        Dim objSettlement As Settlement
        Dim lngCurrentUpper As Integer
        Dim lngIndex As Integer
        Dim lngOldUpper As Integer
        Dim clnToAddSettlements As New Collection

        ' New entries go into a separate Collection first, so the array being enumerated is never
        ' resized inside this loop.
        For Each objSettlement In Settlements

            If objSettlement.SettlementClass = "CASHBACK" Then

                Call clnToAddSettlements.Add(New Settlement(objSettlement.BillingID, objSettlement.Time, objSettlement.SettlementType, "CASHBACKCONTRA", objSettlement.Value * -1, objSettlement.CurrencyCode))

            End If

        Next

        If clnToAddSettlements.Count > 0 Then

            lngOldUpper = Settlements.Length

            ' ReDim takes an upper bound, not a length, hence the minus one: an old length of 3
            ' plus 1 new entry gives an upper bound of 3.
            lngCurrentUpper = (lngOldUpper + clnToAddSettlements.Count) - 1

            ReDim Preserve Settlements(lngCurrentUpper)

            ' Filling starts at the old length, the first index past the preserved elements, so
            ' the contras keep the order in which their cash-back entries appeared.
            lngIndex = lngOldUpper

            For Each objSettlement In clnToAddSettlements

                Settlements(lngIndex) = objSettlement
                lngIndex = lngIndex + 1

            Next

        End If

    End Sub

End Class
End Namespace

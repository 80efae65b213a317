Namespace net.draneza.epos
    ''' <summary>
    ''' The sales items and settlements of one bill, as GetBillTransactions groups them.
    ''' </summary>
    <ComClass(BillTransaction.ClassId, BillTransaction.InterfaceId, BillTransaction.EventsId)> _
    Public Class BillTransaction
        ''' <summary>
        ''' ComClass uses these three GUIDs as the COM class, interface and events identifiers. COM
        ''' hosts bind to them, so changing one breaks clients built against the old value.
        ''' </summary>
        Public Const ClassId As String = "3b0e5a7e-6f4c-4f1e-9a55-2f0c1d6e8b41"
        Public Const InterfaceId As String = "a1c7f2d4-8e3b-4c6a-b5d9-7e2f4a1c3b58"
        Public Const EventsId As String = "e4d2b8a6-1f5c-4a3e-9c7b-6d8f2e4a1c97"

        Private mstrBillingID As String
        ''' <summary>
        ''' Both collections are created with the object and exposed read-only, so callers fill them
        ''' in place instead of replacing them.
        ''' </summary>
        Private mobjSalesItems As New SalesItems
        Private mobjSettlements As New Settlements

        Public Property BillingID() As String
            Get
                BillingID = mstrBillingID
            End Get
            Set(ByVal Value As String)
                mstrBillingID = Value
            End Set
        End Property

        Public ReadOnly Property SalesItems() As SalesItems
            Get
                SalesItems = mobjSalesItems
            End Get
        End Property

        Public ReadOnly Property Settlements() As Settlements
            Get
                Settlements = mobjSettlements
            End Get
        End Property

        ''' <summary>
        ''' Entries are keyed by their billing ID.
        ''' </summary>
        Public ReadOnly Property Key() As String
            Get
                ' Key mirrors BillingID, so setting BillingID also changes the key that a
                ' collection looks entries up by.
                Return BillingID
            End Get
        End Property
    End Class
End Namespace

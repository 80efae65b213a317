Imports LansaRen.net.draneza.epos
Imports System.Runtime.InteropServices


''' <summary>
''' The attribute exposes the class to COM, and the three constants supply its class, interface and
''' events identifiers, so COM clients registered against them depend on these values staying
''' unchanged.
''' </summary>
<ComClass(Connector.ClassId, Connector.InterfaceId, Connector.EventsId)>
Public Class Connector
    Public Const ClassId As String = "852b509f-c0da-48e0-909d-355658db6447"
    Public Const InterfaceId As String = "01d9932b-9ce1-4bbd-84a2-7a2d1f346aba"
    Public Const EventsId As String = "04c2a5da-4fa9-48ca-9526-f7f751a5df63"

    ''' <summary>
    ''' COM creation needs this parameterless constructor. The protocol setting goes on the static
    ''' ServicePointManager, so it applies to every connection the process makes afterwards, not
    ''' only to this instance's.
    ''' </summary>
    Sub New()
        ' Enables TLS 1.0, 1.1 and 1.2 for the web service connection
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls
    End Sub

    ''' <summary>
    ''' Holds the service address, which each call passes to a new VendorEPOSWS; nothing here gives
    ''' it a default, so callers set URL before making any call.
    ''' </summary>
    Private mstrURL As String

    Public Property URL() As String
        Get
            URL = mstrURL
        End Get
        Set(ByVal value As String)
            mstrURL = value
        End Set
    End Property
    ''' <summary>
    ''' Serves as the timeout for every call except GetTransactions and GetBillTransactions, which
    ''' take their own value.
    ''' </summary>
    Private mintDefaultTimeOutSecs As Integer = 30
    Public Property DefaultTimeOutSecs() As Integer
        Get
            DefaultTimeOutSecs = mintDefaultTimeOutSecs
        End Get
        Set(ByVal value As Integer)
            mintDefaultTimeOutSecs = value
        End Set
    End Property
    ''' <summary>
    ''' Every public method follows this pattern: it builds a fresh VendorEPOSWS per call, so
    ''' changes to URL or DefaultTimeOutSecs take effect on the next call; a Nothing or empty
    ''' locator selects the plain service method, and otherwise the MS variant receives the locator.
    ''' </summary>
    Public Function GetCashBackHandlingScheme(ByVal POSLocator As POSLocator) As CashBackHandlingSchemeEnum
        Dim VendorEPOSWS As New VendorEPOSWS(URL, DefaultTimeOutSecs)
        If POSLocator Is Nothing OrElse POSLocator.IsEmpty Then
            GetCashBackHandlingScheme = VendorEPOSWS.GetCashBackHandlingScheme()
        Else
            GetCashBackHandlingScheme = VendorEPOSWS.GetCashBackHandlingSchemeMS(POSLocator)
        End If
    End Function

    Public Function GetServers(ByVal POSLocator As POSLocator) As Server()
        Dim VendorEPOSWS As New VendorEPOSWS(URL, DefaultTimeOutSecs)
        If POSLocator Is Nothing OrElse POSLocator.IsEmpty Then
            GetServers = VendorEPOSWS.GetServers
        Else
            GetServers = VendorEPOSWS.GetServersMS(POSLocator)
        End If
    End Function

    ''' <summary>
    ''' Resolves each table's area from the Areas list returned in the same result before the
    ''' Uniquify calls run, then returns only the tables.
    ''' </summary>
    Public Function GetTables(ByVal POSLocator As POSLocator) As Table()
        Dim VendorEPOSWS As New VendorEPOSWS(URL, DefaultTimeOutSecs)
        Dim TableResults As TableResults
        If POSLocator Is Nothing OrElse POSLocator.IsEmpty Then
            TableResults = VendorEPOSWS.GetTables
        Else
            TableResults = VendorEPOSWS.GetTablesMS(POSLocator)
        End If
        Dim Table As Table
        For Each Table In TableResults.Tables
            ' Tables whose AreaID is empty are left without an area.
            If Table.AreaID <> "" Then Table.SetArea(Area.GetAreaByID(TableResults.Areas, Table.AreaID))
        Next
        Area.Uniquify(TableResults.Areas)
        Table.Uniquify(TableResults.Tables)
        GetTables = TableResults.Tables
    End Function

    Public Function OpenBill(ByVal POSLocator As POSLocator, ByVal OpenBillRequest As OpenBillRequest) As OpenBillResponse
        Dim VendorEPOSWS As New VendorEPOSWS(URL, DefaultTimeOutSecs)
        If POSLocator Is Nothing OrElse POSLocator.IsEmpty Then
            OpenBill = VendorEPOSWS.OpenBill(OpenBillRequest)
        Else
            OpenBill = VendorEPOSWS.OpenBillMS(POSLocator, OpenBillRequest)
        End If
    End Function

    ''' <summary>
    ''' The cash-back scheme is fetched with a second service call that uses the same locator.
    ''' </summary>
    Public Function GetBillDetails(ByVal POSLocator As POSLocator, ByVal strBillingID As String) As BillDetails
        Dim VendorEPOSWS As New VendorEPOSWS(URL, DefaultTimeOutSecs)
        Dim BillDetails As BillDetails
        If POSLocator Is Nothing OrElse POSLocator.IsEmpty Then
            BillDetails = VendorEPOSWS.GetBillDetails(strBillingID)
        Else
            BillDetails = VendorEPOSWS.GetBillDetailsMS(POSLocator, strBillingID)
        End If
        ' AndAlso skips that second call when there are no settlements. Contra entries are added
        ' only when the scheme reports that the service does not return them itself.
        If Not BillDetails.Settlements Is Nothing _
                AndAlso GetCashBackHandlingScheme(POSLocator) = CashBackHandlingSchemeEnum.cbNoContraEntriesReturned Then
            With BillDetails
                Settlement.AddCashBackContraEntries(.Settlements)
            End With
        End If
        GetBillDetails = BillDetails
    End Function

    ''' <summary>
    ''' TimeOutSecs applies only to the transaction call; the cash-back scheme check below still
    ''' uses DefaultTimeOutSecs through GetCashBackHandlingScheme.
    ''' </summary>
    Public Function GetTransactions(ByVal POSLocator As POSLocator, ByVal BillingIDs As Object, ByVal TimeOutSecs As Integer) As Transactions
        Dim VendorEPOSWS As New VendorEPOSWS(URL, TimeOutSecs)
        Dim Transactions As Transactions
        If POSLocator Is Nothing OrElse POSLocator.IsEmpty Then
            Transactions = VendorEPOSWS.GetTransactions(BillingIDs)
        Else
            Transactions = VendorEPOSWS.GetTransactionsMS(POSLocator, BillingIDs)
        End If
        If Not Transactions.Settlements Is Nothing _
                AndAlso GetCashBackHandlingScheme(POSLocator) = CashBackHandlingSchemeEnum.cbNoContraEntriesReturned Then
            With Transactions
                Settlement.AddCashBackContraEntries(.Settlements)
            End With
        End If
        GetTransactions = Transactions
    End Function

    ''' <summary>
    ''' Groups the flat results of GetTransactions by BillingID, so the settlements here already
    ''' include any contra entries added there. For sales items with IDs A, B, A and one settlement
    ''' for B, the result holds A with two items and B with one item and one settlement, in order of
    ''' first appearance.
    ''' </summary>
    Public Function GetBillTransactions(ByVal POSLocator As POSLocator, ByVal BillingIDs As Object, ByVal TimeOutSecs As Integer) As BillTransactions
        Dim BillTransactions As New BillTransactions
        Dim BillTransaction As BillTransaction
        Dim Transactions As Transactions = GetTransactions(POSLocator, BillingIDs, TimeOutSecs)
        Dim SalesItem As SalesItem
        ' The service may leave out an empty list, as GetTransactions allows for.
        For Each SalesItem In If(Transactions.SalesItems, New SalesItem() {})
            ' A Nothing result marks an ID not yet seen, which creates that bill's entry.
            BillTransaction = BillTransactions.Item(SalesItem.BillingID)
            If BillTransaction Is Nothing Then
                BillTransaction = New BillTransaction
                BillTransaction.BillingID = SalesItem.BillingID
                BillTransactions.Add(BillTransaction)
            End If
            BillTransaction.SalesItems.Add(SalesItem)
        Next
        Dim Settlement As Settlement
        ' Settlements for a bill with no sales items still get their own entry here.
        For Each Settlement In If(Transactions.Settlements, New Settlement() {})
            BillTransaction = BillTransactions.Item(Settlement.BillingID)
            If BillTransaction Is Nothing Then
                BillTransaction = New BillTransaction
                BillTransaction.BillingID = Settlement.BillingID
                BillTransactions.Add(BillTransaction)
            End If
            BillTransaction.Settlements.Add(Settlement)
        Next
        GetBillTransactions = BillTransactions
    End Function

    ''' <summary>
    ''' Copies each returned status item, in the order the service gives, into a new
    ''' BillingStatusItems collection.
    ''' </summary>
    Public Function GetBillingStatus(ByVal POSLocator As POSLocator, ByVal BillingIDs As Object) As BillingStatusItems
        Dim VendorEPOSWS As New VendorEPOSWS(URL, DefaultTimeOutSecs)
        Dim BillStatusItemArr As BillingStatusItem()
        If POSLocator Is Nothing OrElse POSLocator.IsEmpty Then
            BillStatusItemArr = VendorEPOSWS.GetBillStatus(BillingIDs)
        Else
            BillStatusItemArr = VendorEPOSWS.GetBillStatusMS(POSLocator, BillingIDs)
        End If
        GetBillingStatus = New BillingStatusItems
        Dim BillStatusItem As net.draneza.epos.BillingStatusItem
        For Each BillStatusItem In BillStatusItemArr
            GetBillingStatus.Add(BillStatusItem)
        Next
    End Function

End Class

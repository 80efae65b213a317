Imports System.Threading
Imports LansaRen
Imports LansaRen.net.draneza.epos

' Does the host's part for the LansaRen plug-in: configuration, the configuration window (with
' --edit), every Connector call with and without a POS locator, then notifications.
' Usage: LansaRenExample.exe URL [--edit] [INIFILE COUNT]
Module Program

    Sub Main(ByVal args As String())
        Dim lstArgs As New List(Of String)(args)
        ' Remove reports whether --edit was present and also takes it out, so the URL stays at
        ' index 0 and INIFILE and COUNT at 1 and 2, wherever --edit appeared.
        Dim blnEdit As Boolean = lstArgs.Remove("--edit")

        Dim objConfig As New Configuration()
        ' The text is key=value lines read for the WS 1.0 interface; the Connector below takes its
        ' URL and timeout from the parsed properties, so a change accepted in the window is used.
        objConfig.Init(Configuration.INTERFACE_NAME_WS_10, "InterfaceEnabled=True" & vbNewLine & "WebServices10URL=" & lstArgs(0) & vbNewLine & "DefaultTimeOutSecs=15")
        ' False opens the window editable; Configuration printed next shows the text after any
        ' change accepted with OK.
        If blnEdit Then objConfig.ShowEdit(False)
        Console.WriteLine("Configuration:" & vbNewLine & objConfig.Configuration)

        Dim objConnector As New Connector With {.URL = objConfig.WS10URL, .DefaultTimeOutSecs = objConfig.DefaultTimeOutSecs}
        Dim objSpa As New POSLocator With {.RestaurantQualifier = "HOTEL1", .RestaurantIdentifier = "SPA"}
        ' Nothing and an explicit locator run every call twice, once without a locator and once
        ' against HOTEL1/SPA, and the two can answer differently.
        For Each objLocator As POSLocator In {Nothing, objSpa}
            Console.WriteLine("=== " & If(objLocator Is Nothing, "no POS locator", "POS locator " & objLocator.RestaurantQualifier & "/" & objLocator.RestaurantIdentifier))
            For Each objServer As Server In objConnector.GetServers(objLocator)
                Console.WriteLine("Server " & objServer.ID & ": " & objServer.Name)
            Next
            Dim objTables As Table() = objConnector.GetTables(objLocator)
            For Each objTable As Table In objTables
                ' SerializedString is the text form that GetTableFromSerializedString reads back;
                ' ToUniqueString is the label that stays distinct among tables sharing a number or
                ' area name.
                Console.WriteLine("Table " & objTable.SerializedString & " -> " & objTable.ToUniqueString)
            Next
            Console.WriteLine("Cash-back scheme: " & objConnector.GetCashBackHandlingScheme(objLocator).ToString())

            ' The first table is used, so a POS that returns no tables makes objTables(0) throw
            ' IndexOutOfRangeException.
            Dim objRequest As New OpenBillRequest With {.Table = objTables(0), .Covers = 2}
            objRequest.AddServer("S1", "Alice")
            objRequest.AddDiner("F100", "Window", 2, Nothing, "Ms Guest", True, "101", "Gold")
            Dim objResponse As OpenBillResponse = objConnector.OpenBill(objLocator, objRequest)
            ' Result reads "OK" when the bill was opened, and the billing ID then names that bill
            ' for the calls below.
            Console.WriteLine("OpenBill on table " & objTables(0).Number & ": " & objResponse.Result & ", billing ID " & objResponse.BillingID)

            Dim objDetails As BillDetails = objConnector.GetBillDetails(objLocator, objResponse.BillingID)
            Console.WriteLine("Bill " & objDetails.BillingID & " opened " & objDetails.BillOpened & " with " & objDetails.OrderItemsArrayLength & " order items")

            ' One ID list feeds three calls: GetTransactions gives flat settlements,
            ' GetBillTransactions groups items and settlements per bill, and GetBillingStatus
            ' gives a status per ID.
            Dim strIDs As String() = {"100", "101", "500", objResponse.BillingID, "999"}
            Dim objTransactions As Transactions = objConnector.GetTransactions(objLocator, strIDs, 30)
            For Each objSettlement As Settlement In objTransactions.Settlements
                Console.WriteLine("Settlement " & objSettlement.BillingID & " " & objSettlement.SettlementClass & " " & objSettlement.Value)
            Next
            Dim objBillTransactions As BillTransactions = objConnector.GetBillTransactions(objLocator, strIDs, 30)
            For Each objBill As BillTransaction In objBillTransactions
                Console.WriteLine("Bill transactions " & objBill.BillingID & ": " & objBill.SalesItems.Count & " sales items, " & objBill.Settlements.Count & " settlements")
            Next
            For Each objStatus As BillingStatusItem In objConnector.GetBillingStatus(objLocator, strIDs)
                Console.WriteLine("Status " & objStatus.BillingID & ": " & objStatus.Status.ToString())
            Next
        Next

        ' The notification part runs only when INIFILE and COUNT follow the URL.
        If lstArgs.Count >= 3 Then
            Dim intCount As Integer = CInt(lstArgs(2)), intReceived As Integer = 0
            Dim objDone As New ManualResetEvent(False)
            Dim received = Sub(strWhat As String)
                               Console.WriteLine("Notification: " & strWhat)
                               ' Handlers may run on a thread other than Main's, so the count is
                               ' raised atomically; the COUNTth notification releases the wait.
                               If Interlocked.Increment(intReceived) >= intCount Then objDone.Set()
                           End Sub
            Dim objNotifications As New Notifications()
            AddHandler objNotifications.OnNotifyMealStatusMS, Sub(aux) received("meal status " & aux.MealStatusNotification.MealStatus)
            AddHandler objNotifications.OnNotifyAdditionalBillOpenedMS, Sub(aux) received("additional bill " & aux.BillDetails.NewBillingID)
            AddHandler objNotifications.OnNotifyTableBussedMS, Sub(aux) received("table bussed " & aux.TableBussedDetails.Table.Number)
            AddHandler objNotifications.OnNotifyTableVacatedMS, Sub(aux) received("table vacated " & aux.TableVacatedDetails.Table.Number)
            AddHandler objNotifications.OnNotifyDraneza, Sub(message) received("Draneza message " & message.MessageContents)
            ' The full path is needed so that GetDirectoryName gives a folder even for a bare name
            ' such as "client.ini".
            Dim strIniFile As String = IO.Path.GetFullPath(lstArgs(1))
            objNotifications.Subscribe(IO.Path.GetDirectoryName(strIniFile), strIniFile)
            ' This blocks with no timeout until COUNT notifications have arrived.
            objDone.WaitOne()
            objNotifications.Dispose()
        End If
    End Sub

End Module

Imports System.Linq
Imports System.Threading
Imports System.Web.Services.Protocols
Imports System.Windows.Forms
Imports Draneza.POSMessaging.DranezaPOSMessage
Imports Draneza.POSMessagingClientObjs
Imports Draneza.TMBaseClasses
Imports LansaRen
Imports LansaRen.net.draneza.epos
Imports Xunit

Public Class LansaRenTests

    ''' <summary>
    ''' This is the shared locator that answers differently from calls made with no locator.
    ''' </summary>
    Private Shared ReadOnly Spa As New POSLocator With {.RestaurantQualifier = "HOTEL1", .RestaurantIdentifier = "SPA"}

    Private Shared Function NewConnector() As Connector
        Return New Connector With {.URL = PosServiceUrl(), .DefaultTimeOutSecs = 30}
    End Function

    ''' <summary>
    ''' Runs action on the first visible form of type T once the calling thread's modal loop shows it.
    ''' </summary>
    Private Shared Sub WhenShown(Of T As Form)(ByVal action As Action(Of T))
        ' A Windows Forms timer raises Tick through the creating thread's message loop, so the
        ' action runs inside ShowEdit's modal loop on the test thread; it polls every 50 ms.
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim form = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                   If form IsNot Nothing Then
                                       ' The timer is stopped before the action because a modal
                                       ' form that the action opens pumps messages, and a running
                                       ' timer would tick again and rerun the action.
                                       timer.Stop()
                                       action(form)
                                   End If
                               End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub ConfigurationTextRoundTripDefaultsAndTypedProperties()
        Dim config As New Configuration()
        ' The value is split at the first "=", so "?site=1" survives; the "garbage" line is
        ' ignored; with GetTxTimeOutSecs twice the first, 45, wins over 99; unset keys take the
        ' defaults asserted below.
        config.Init(Configuration.INTERFACE_NAME_WS_10, "WebServices10URL=http://pos/ws?site=1" & vbNewLine & "GetTxTimeOutSecs=45" & vbNewLine & "garbage" & vbNewLine & "GetTxTimeOutSecs=99" & vbNewLine)
        Assert.Equal("http://pos/ws?site=1", config.WS10URL)
        Assert.Equal(45, config.GetTransactionsTimeOutSecs)
        Assert.Equal(20, config.DefaultTimeOutSecs)
        Assert.True(config.AssignServers)
        Assert.False(config.CacheServers)
        Assert.Equal("Auto", config.GetBillDetailsMode)
        Assert.Equal("Latest", config.MealStatusNotificationsForGroups)
        Assert.Equal("All", config.TableNotificationsForGroups)

        ' Round trip: the Configuration text written after these changes, parsed by a new object,
        ' gives the same values.
        config.POSNotifications = True
        config.DefaultTimeOutSecs = 7
        Dim copy As New Configuration()
        copy.Init(Configuration.INTERFACE_NAME_WS_10, config.Configuration)
        Assert.True(copy.POSNotifications)
        Assert.Equal(7, copy.DefaultTimeOutSecs)
        Assert.Equal("http://pos/ws?site=1", copy.WS10URL)
    End Sub

    <Fact>
    Public Sub ShowEditWritesBackOnlyOnOkAndRaisesForUnknownInterface()
        Dim config As New Configuration()
        config.Init(Configuration.INTERFACE_NAME_WS_10, "InterfaceEnabled=True" & vbNewLine & "WebServices10URL=http://old/ws")

        ' The form handler is armed before ShowEdit, since ShowEdit blocks in its modal loop until
        ' the form closes.
        WhenShown(Of frmWS10Config)(Sub(form)
                                        Assert.Equal("http://old/ws", form.txtURL.Text)
                                        form.txtURL.Text = "http://new/ws"
                                        form.OK_Button.PerformClick()
                                    End Sub)
        Dim strResult = config.ShowEdit(False)
        Assert.Equal("http://new/ws", config.WS10URL)
        Assert.Contains("WebServices10URL=http://new/ws", strResult)

        ' Cancel discards the typed URL, so WS10URL keeps the value accepted before.
        WhenShown(Of frmWS10Config)(Sub(form)
                                        form.txtURL.Text = "http://cancelled/ws"
                                        form.Cancel_Button.PerformClick()
                                    End Sub)
        config.ShowEdit(False)
        Assert.Equal("http://new/ws", config.WS10URL)

        ' ShowEdit(True) opens the window read-only: OK and the URL box are disabled, and even a
        ' forced DialogResult.OK writes nothing back.
        WhenShown(Of frmWS10Config)(Sub(form)
                                        Assert.False(form.OK_Button.Enabled)
                                        Assert.False(form.txtURL.Enabled)
                                        form.txtURL.Text = "http://readonly/ws"
                                        form.DialogResult = DialogResult.OK
                                    End Sub)
        config.ShowEdit(True)
        Assert.Equal("http://new/ws", config.WS10URL)

        config.InterfaceName = "WEB_SERVICES_2_0"
        ' ThrowsAny is used because only the message text is checked, not the exception type.
        Dim ex = Assert.ThrowsAny(Of Exception)(Function() config.ShowEdit(False))
        Assert.Contains("Unknown Interface: WEB_SERVICES_2_0", ex.Message)
    End Sub

    <Fact>
    Public Sub TestWindowGetsTablesFromTheTypedUrl()
        Dim config As New Configuration()
        config.Init(Configuration.INTERFACE_NAME_WS_10, "InterfaceEnabled=True" & vbNewLine & "WebServices10URL=" & PosServiceUrl())
        Dim strTables As String = Nothing
        ' The inner handler is armed from the outer one, so it fires inside the nested modal loop
        ' that btnTest opens, before the outer form is cancelled.
        WhenShown(Of frmWS10Config)(Sub(form)
                                        WhenShown(Of frmTest)(Sub(test)
                                                                  Assert.Equal(PosServiceUrl(), test.txtURL.Text)
                                                                  test.txtQualifier.Text = "HOTEL1"
                                                                  test.txtID.Text = "SPA"
                                                                  test.btnGetTables.PerformClick()
                                                                  strTables = test.txtTables.Text
                                                                  test.Close()
                                                              End Sub)
                                        form.btnTest.PerformClick()
                                        form.Cancel_Button.PerformClick()
                                    End Sub)
        config.ShowEdit(False)
        ' The expected text is an Areas block followed by tables as AreaID/ID>Number, each under
        ' an underline of "=".
        Assert.Equal("Areas" & vbCrLf & "=====" & vbCrLf & "B1>Pool" & vbCrLf & "AreaID/ID>Number" & vbCrLf & "================" & vbCrLf & "B1/P1>1" & vbCrLf, strTables)
    End Sub

    <Fact>
    Public Sub ConnectorCallsWithAndWithoutPOSLocator()
        Dim connector = NewConnector()
        ' Nothing and a locator with no fields set give the same servers.
        Assert.Equal({"Alice", "Bruno"}, connector.GetServers(Nothing).Select(Function(s) s.Name))
        Assert.Equal({"Alice", "Bruno"}, connector.GetServers(New POSLocator()).Select(Function(s) s.Name)) ' an unset locator is none
        Assert.Equal({"Chloe"}, connector.GetServers(Spa).Select(Function(s) s.Name))
        Assert.Equal(CashBackHandlingSchemeEnum.cbNoContraEntriesReturned, connector.GetCashBackHandlingScheme(Nothing))
        Assert.Equal(CashBackHandlingSchemeEnum.cbDefault, connector.GetCashBackHandlingScheme(Spa))

        ' Areas are joined to their tables and labels made unique: two tables "2" in Bar, and
        ' areas "Bar" and "bar".
        Dim tables = connector.GetTables(Nothing)
        ' With duplicates present, every label gains its ID and its area's ID; T5 has no area, so
        ' only "(T5)" follows, while Spa's single table gets the plain "1 (Pool)".
        Assert.Equal({"1 (T1) (Bar (A1))", "2 (T2) (Bar (A1))", "2 (T3) (Bar (A1))", "10 (T4) (Terrace (A2))", "20 (T5)"}, tables.Select(Function(t) t.ToUniqueString))
        Assert.Equal({"1 (Pool)"}, connector.GetTables(Spa).Select(Function(t) t.ToUniqueString))

        ' OpenBill opens a real bill that the other calls then see.
        Dim request As New OpenBillRequest With {.Table = connector.GetTables(Spa)(0), .Covers = 3}
        Dim opened = connector.OpenBill(Spa, request)
        Assert.Equal("OK", opened.Result)
        Assert.Equal(opened.BillingID, connector.GetBillDetails(Spa, opened.BillingID).BillingID)
        ' Statuses are keyed by billing ID and also by position: Item(2) is the third ID given,
        ' "100", which this POS does not know.
        Dim statuses = connector.GetBillingStatus(Spa, New String() {"500", opened.BillingID, "100"})
        Assert.Equal(BillingStatus.Bussed, statuses.Item("500").Status)
        Assert.Equal(BillingStatus.Open, statuses.Item(opened.BillingID).Status)
        Assert.Equal(BillingStatus.Unknown, statuses.Item(2).Status)
        ' An unknown table ID gives a "Failed" result, not an exception.
        Assert.Equal("Failed", connector.OpenBill(Nothing, New OpenBillRequest With {.Table = New Table With {.ID = "none"}}).Result)

        ' Cash-back contra entries are added only where the scheme says the POS leaves them out.
        Dim bill = connector.GetBillDetails(Nothing, "100")
        Assert.Equal({"CARD", "CASHBACK", "CASHBACKCONTRA"}, bill.Settlements.Select(Function(s) s.SettlementClass))
        Assert.Equal(-20D, bill.Settlements(2).Value)
        Assert.Equal({"CASHBACK"}, connector.GetBillDetails(Spa, "500").Settlements.Select(Function(s) s.SettlementClass))
        ' 3 = 3 settlements on bill 100 (card, cashback, contra) plus none on bill 101, as the
        ' grouping below confirms.
        Assert.Equal(3, connector.GetTransactions(Nothing, New String() {"100", "101"}, 30).Settlements.Length)

        Dim grouped = connector.GetBillTransactions(Nothing, New String() {"100", "101"}, 30)
        Assert.Equal(2, grouped.Count)
        Dim ids As New List(Of String)
        ' Read through the class interface that ComClass makes, as a COM host does.
        For Each billTransaction As BillTransaction._BillTransaction In grouped
            ids.Add(billTransaction.BillingID & ":" & billTransaction.SalesItems.Count & "/" & billTransaction.Settlements.Count)
        Next
        ' "100:2/3" reads as 2 sales items and 3 settlements; bill 101 has 1 item and no
        ' settlements.
        Assert.Equal({"100:2/3", "101:1/0"}, ids)
        Assert.Equal(1, connector.GetBillTransactions(Spa, New String() {"500"}, 30).Item("500").Settlements.Count) ' no sales items in the answer
        Assert.Equal(1, connector.GetBillTransactions(Nothing, New String() {"101"}, 30).Item("101").SalesItems.Count) ' no settlements in the answer

        ' Bill 100 belongs to the POS without a locator, so asking Spa for it raises
        ' SoapException, as does a locator the service does not know.
        Assert.Throws(Of SoapException)(Function() connector.GetBillDetails(Spa, "100"))
        Assert.Throws(Of SoapException)(Function() connector.GetServers(New POSLocator With {.RestaurantQualifier = "X", .RestaurantIdentifier = "Y"}))
    End Sub

    <Fact>
    Public Sub NotificationsPassOnEveryEvent()
        Dim server As New POSMessagingTests.TestServer()
        Dim folder = POSMessagingTests.NewFolder()
        Dim notifications As New Notifications()
        Dim received As New List(Of String)
        AddHandler notifications.OnNotifyMealStatusMS, Sub(aux) received.Add("meal " & aux.MealStatusNotification.MealStatus)
        AddHandler notifications.OnNotifyAdditionalBillOpenedMS, Sub(aux) received.Add("bill " & aux.BillDetails.NewBillingID)
        AddHandler notifications.OnNotifyTableBussedMS, Sub(aux) received.Add("bussed " & aux.TableBussedDetails.BillingID)
        AddHandler notifications.OnNotifyTableVacatedMS, Sub(aux) received.Add("vacated " & aux.TableVacatedDetails.BillingID)
        AddHandler notifications.OnNotifyDraneza, Sub(message) received.Add("message " & message.MessageContents)
        ' SleepInterval=0 drops the wait between checks; Accept follows Subscribe and takes the
        ' connection that the subscribed client opens.
        notifications.Subscribe(folder, POSMessagingTests.WriteIni(folder, "RemotePort=" & server.Port & vbLf & "SleepInterval=0"))
        Dim connection = server.Accept()
        Dim locator As New DranezaLocator("SITE", "RES")
        ' Each tuple pairs a type with an object of the class that FromXMLString maps that type
        ' to, and the object's XML becomes the body.
        For Each notice In {(DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_MEAL_STATUS, CObj(New MealStatusNotificationAux(locator, New MealStatusNotification("B1", "Dessert", 90)))),
                            (DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_ADDITIONAL_BILL_OPENED, CObj(New BillDetailsAux(locator, New Draneza.TMBaseClasses.BillDetails("B1", "B2", "Open", Nothing, Date.Today)))),
                            (DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_TABLE_BUSSED, CObj(New TableBussedDetailsAux(locator, New TableBussedDetails(Nothing, "B3")))),
                            (DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_TABLE_VACATED, CObj(New TableVacatedDetailsAux(locator, New TableVacatedDetails(Nothing, "B4")))),
                            (DranezaPOSMessageTypeEnum.APOSMT_NOTIFY_DRANEZA_NOTIFICATION, CObj(New DranezaMessage("Info", "Hi")))}
            Dim message As New Draneza.POSMessaging.DranezaPOSMessage(notice.Item1, POSMessagingTests.ToXml(notice.Item2))
            ' Each reply is awaited before the next send, and the assert below expects the events
            ' in send order.
            connection.EndSendMessage(connection.BeginSendMessage(message))
        Next
        Assert.Equal({"meal Dessert", "bill B2", "bussed B3", "vacated B4", "message Hi"}, received)
        notifications.Dispose()
        connection.Dispose()
    End Sub

    <Fact>
    Public Sub TableAndBillRequestHelpers()
        Dim request As New OpenBillRequest()
        ' A comma inside Number, as in "9,b", survives the round trip, while a string with only
        ' two fields gives Nothing.
        Dim table = request.GetTableFromSerializedString(New Table With {.AreaID = "A1", .ID = "T9", .Number = "9,b"}.SerializedString)
        Assert.Equal({"A1", "T9", "9,b"}, {table.AreaID, table.ID, table.Number})
        Assert.Null(request.GetTableFromSerializedString("A1,T9"))

        Dim tables = NewConnector().GetTables(Nothing)
        ' The label-to-ID and ID-to-label lookups give "" rather than Nothing when nothing
        ' matches.
        Assert.Equal("T3", tables(0).GetIDFromUniqueString(tables, "2 (T3) (Bar (A1))"))
        Assert.Equal("", tables(0).GetIDFromUniqueString(tables, "2 (Bar)"))
        Assert.Equal("10 (T4) (Terrace (A2))", tables(0).GetToUniqueStringFromID(tables, "T4"))
        Assert.Equal("", tables(0).GetToUniqueStringFromID(tables, "T0"))

        request.ClearServers()
        request.AddServer("S1", "Alice")
        request.AddServer("S2", "Bruno")
        Assert.Equal({"S1", "S2"}, request.AssignedServers.Select(Function(s) s.ID))
        request.ClearDiners()
        request.AddDiner("F1", "Window", 2, Nothing, "Ms Guest", True, "101", "Gold")
        request.AddDiner("F2", "", 0, New Object() {New Membership With {.SchemeName = "Club", .MemberNumber = "M7"}}, "Mr Guest", False, "101", "")
        Assert.Equal({"Ms Guest", "Mr Guest"}, request.Diners.Select(Function(d) d.Name))
        ' The first diner was added with True in the Primary position.
        Assert.True(request.Diners(0).Primary)
        Assert.Equal("M7", request.Diners(1).MemberShips(0).MemberNumber)
        ' Setting just the identifier makes a locator non-empty, unlike the unset one at the start
        ' of the connector test.
        Assert.False(New POSLocator With {.RestaurantIdentifier = "SPA"}.IsEmpty)
        ' The deposit is passed as text and read back as the Decimal 12.5.
        request.SetDepositPaid("12.5")
        Assert.Equal(12.5D, request.DepositPaid)
    End Sub

End Class

' Provides a modal test dialog for a SOAP web service proxy: Display puts the endpoint URL in
' txtURL, sets the process-wide TLS protocols and shows the form. Each button handler creates a
' fresh proxy and points it at whatever URL txtURL holds at click time. Each handler then calls
' either the plain operation or its MS variant, chosen by whether GetPOSLocator returns a locator
' built from the ID and qualifier boxes. Results are formatted into text boxes by the ToString
' helpers, which print ID>Name pairs through late-bound ObjToString and append running totals. Any
' exception is shown in full in a message box, and text already written before the failure stays
' in place.
Imports DranezaPOSMessagingClientObjs
Imports System.Text

Public Class frmTest

    ''' <summary>
    ''' Fills in the URL box and blocks until the user closes the dialog, because ShowDialog is
    ''' modal and the owner stays disabled meanwhile.
    ''' </summary>
    Public Sub Display(ByVal strURL As String, ByVal owner As Form)

        txtURL.Text = strURL

        ' ServicePointManager.SecurityProtocol applies to the whole process, so this setting also
        ' covers every later HTTPS request made anywhere in the application. It is set before
        ' ShowDialog so that it is already in force when the first button makes a service call.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12

        Me.ShowDialog(owner)

    End Sub

    Private Sub btnGetTables_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetTables.Click
        Dim svc As New LansaRen.net.draneza.epos.VendorEPOSWS
        Try
            svc.Url = txtURL.Text
            Dim tr As net.draneza.epos.TableResults
            ' GetPOSLocator is called again for the MS call, so the locator that is tested and the
            ' one that is sent are separate objects built from the same two boxes.
            If GetPOSLocator(txtID.Text, txtQualifier.Text) Is Nothing Then
                tr = svc.GetTables()
            Else
                tr = svc.GetTablesMS(GetPOSLocator(txtID.Text, txtQualifier.Text))
            End If

            txtTables.Text = ""

            txtTables.Text &= "Areas" & vbCrLf & "=====" & vbCrLf
            Dim a As net.draneza.epos.Area
            For Each a In tr.Areas
                txtTables.Text &= a.ID & ">" & a.Name & vbCrLf
            Next

            txtTables.Text &= "AreaID/ID>Number" & vbCrLf & "================" & vbCrLf
            Dim t As net.draneza.epos.Table
            For Each t In tr.Tables
                ' A Nothing AreaID also compares equal to "" in VB, so it drops the prefix as
                ' well. For example, AreaID "2", ID "15" and Number "7" give "2/15>7", while an
                ' empty AreaID gives "15>7".
                txtTables.Text &= IIf(t.AreaID <> "", t.AreaID & "/", "") & t.ID & ">" & t.Number & vbCrLf
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnGetServers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetServers.Click
        Dim svc As New LansaRen.net.draneza.epos.VendorEPOSWS
        Try
            ' Cleared before the call, so a failed request leaves the box empty. btnGetTables clears
            ' only after its call succeeds, so its old text stays on failure.
            txtTables.Text = ""
            svc.Url = txtURL.Text
            Dim s() As net.draneza.epos.Server
            If GetPOSLocator(txtID.Text, txtQualifier.Text) Is Nothing Then
                s = svc.GetServers()
            Else
                s = svc.GetServersMS(GetPOSLocator(txtID.Text, txtQualifier.Text))
            End If
            Dim serv As net.draneza.epos.Server
            For Each serv In s
                ' A server whose ID or Name cannot be read yields an empty line, because
                ' ObjToString swallows the error.
                txtTables.Text &= ObjToString(serv) & vbCrLf
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnGetTransactions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetTransactions.Click
        ' VB Split neither trims nor drops empty parts, so "1, 2" sends "1" and " 2", and an empty
        ' box sends a single empty string.
        Dim svc As New LansaRen.net.draneza.epos.VendorEPOSWS, B() As String = Split(txtBillingIDs.Text, ",")
        Try
            svc.Url = txtURL.Text

            Dim t As net.draneza.epos.Transactions
            If GetPOSLocator(txtID.Text, txtQualifier.Text) Is Nothing Then
                t = svc.GetTransactions(B)
            Else
                t = svc.GetTransactionsMS(GetPOSLocator(txtID.Text, txtQualifier.Text), B)
            End If
            ' txtTrx is shared with btnGetBillDetails, and each button replaces the other's output.
            txtTrx.Text = SalesItemsToString(t.SalesItems) & SettlementsToString(t.Settlements)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnGetBillDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetBillDetails.Click
        Dim svc As New LansaRen.net.draneza.epos.VendorEPOSWS
        Try
            svc.Url = txtURL.Text

            Dim b As net.draneza.epos.BillDetails
            If GetPOSLocator(txtID.Text, txtQualifier.Text) Is Nothing Then
                b = svc.GetBillDetails(txtBillingID.Text)
            Else
                b = svc.GetBillDetailsMS(GetPOSLocator(txtID.Text, txtQualifier.Text), txtBillingID.Text)
            End If
            ' BillOpened is joined using its default string conversion, so its format follows the
            ' current culture.
            txtTrx.Text = "Billing ID: " & b.BillingID & vbCrLf
            txtTrx.Text &= "Bill Opened: " & b.BillOpened & vbCrLf
            txtTrx.Text &= OrderItemsToString(b.OrderItems)
            txtTrx.Text &= SettlementsToString(b.Settlements)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Uses late binding, which requires Option Strict Off, to read ID and Name from any object.
    ''' Any failure, such as a Nothing argument or a missing member, is swallowed and returns "", so
    ''' callers never need to check for null parts.
    ''' </summary>
    Private Function ObjToString(ByVal obj As Object) As String
        Dim strRet As String = ""
        Try
            strRet = obj.ID & ">" & obj.Name
        Catch ex As Exception
        End Try
        Return strRet
    End Function

    Private Function SalesItemsToString(ByVal objSalesItems As Object) As String
        Dim s As net.draneza.epos.SalesItem, strRet As String, tot As Decimal = 0, strTempAnalysis As String = ""
        strRet = ""
        If Not objSalesItems Is Nothing Then
            ' When the list is Nothing, no header or total is written and "" is returned. The
            ' format "#,#00.00" forces two integer digits, so 5 prints as "05.00" and 1234.5 as
            ' "1,234.50".
            strRet = "Sales Items" & vbCrLf & "B.ID: Time:                Product:                           Dept.:        Qty: Value:         Tax:  Cost:   Pts: R: C.O.: C.D,: L.O.: M)" & vbCrLf & "==========================================================================================================================================" & vbCrLf
            For Each s In objSalesItems
                strRet &= s.BillingID.PadLeft(4) & _
                    ": " & s.Time & _
                    ": " & ObjToString(s.Product).PadRight(34) & _
                    ": " & s.Department.PadRight(8) & _
                    ": " & s.Quantity.ToString("#,#00.00").PadLeft(5) & _
                    ": " & s.Value.ToString("#,#00.00").PadLeft(5) & _
                    ": (" & s.CurrencyCode & "): " & s.Tax.ToString("#,#00.00").PadLeft(5) & _
                    ": " & s.Cost.ToString("#,#00.00").PadLeft(5) & _
                    ": " & s.Points.ToString("#,#00.00").PadLeft(5) & _
                    ": " & ObjToString(s.Recipe) & _
                    ": " & CType(s.CategoryOrder, Integer) & _
                    ": " & s.CategoryDescription & _
                    ": " & s.ListOrder & _
                    " :" & ObjToString(s.Menu) & vbCrLf
                ' An analysis line is added only when its name is non-empty, so sales items
                ' without analysis take a single line.
                strTempAnalysis = AnalysisToString(s.Analysis1)
                If strTempAnalysis <> "" Then strRet &= vbTab & "A1:" & strTempAnalysis & vbCrLf
                strTempAnalysis = AnalysisToString(s.Analysis2)
                If strTempAnalysis <> "" Then strRet &= vbTab & "A2:" & strTempAnalysis & vbCrLf
                strTempAnalysis = AnalysisToString(s.Analysis3)
                If strTempAnalysis <> "" Then strRet &= vbTab & "A3:" & strTempAnalysis & vbCrLf
                ' When quantity and value are both negative, the line counts as negative rather
                ' than positive. For example, quantity -2 and value -3.50 add 2 × -3.50 = -7.00,
                ' the same as quantity -2 and value 3.50 would.
                If s.Quantity < 0 And s.Value < 0 Then
                    tot += System.Math.Abs(s.Quantity) * s.Value
                Else
                    tot += s.Quantity * s.Value
                End If
            Next

            strRet &= "Total: " & tot.ToString("#,#00.00") & vbCrLf
        End If
        Return strRet
    End Function
    Private Function OrderItemsToString(ByVal objOrderItems As Object) As String
        Dim s As net.draneza.epos.OrderItem, strRet As String, tot As Decimal = 0
        strRet = ""
        If Not objOrderItems Is Nothing Then
            strRet = "Order Items" & vbCrLf
            For Each s In objOrderItems
                strRet &= s.Item.PadRight(34) & _
                    ": " & s.Quantity.ToString("#,#00.00").PadLeft(5) & _
                    ": " & s.Price.ToString("#,#00.00").PadLeft(5) & _
                    " (" & s.CurrencyCode & "): " & CType(s.CategoryOrder, Integer) & _
                    ": " & s.CategoryDescription & _
                    ": " & s.ListOrder & _
                    " :" & vbCrLf
                ' Applies the same sign rule as the sales totals: quantity -1 and price -4.00
                ' subtract 4.00 from the total instead of adding it.
                If s.Quantity < 0 And s.Price < 0 Then
                    tot += System.Math.Abs(s.Quantity) * s.Price
                Else
                    tot += s.Quantity * s.Price
                End If
            Next

            strRet &= "Total: " & tot.ToString("#,#00.00") & vbCrLf
        End If
        Return strRet
    End Function

    Private Function SettlementsToString(ByVal objSettlements As Object) As String
        Dim s As net.draneza.epos.Settlement, strRet As String, tot As Decimal = 0
        strRet = ""
        If Not objSettlements Is Nothing Then
            strRet = "List of Settlements" & vbCrLf & "===================" & vbCrLf
            For Each s In objSettlements
                strRet &= s.BillingID.PadLeft(4) & _
                    ": " & s.Time & _
                    ": " & ObjToString(s.SettlementType).PadRight(22) & _
                    "/" & s.SettlementClass & _
                    ": " & s.Value.ToString("#,#00.00").PadLeft(5) & _
                    " (" & s.CurrencyCode & ")" & vbCrLf
                ' Settlements are summed as they are, with no sign adjustment, so negative values
                ' reduce the total directly.
                tot += s.Value
            Next

            strRet &= "Total: " & tot.ToString("#,#00.00") & vbCrLf
        End If
        Return strRet
    End Function
    ''' <summary>
    ''' Returns "" for a Nothing item or an empty name. Otherwise it returns the name followed by
    ''' each level in the chain as "ID&gt;Name ", so "Size" with levels L1&gt;Large and then
    ''' L2&gt;Extra gives "Size: L1&gt;Large L2&gt;Extra ".
    ''' </summary>
    Private Function AnalysisToString(ByVal objAnalysis As net.draneza.epos.AnalysisItem) As String
        Dim strRet As String = ""
        If Not objAnalysis Is Nothing Then
            If objAnalysis.Name <> "" Then
                strRet = objAnalysis.Name & ": "
                Dim AL As net.draneza.epos.AnalysisLevel
                AL = objAnalysis.AnalysisLevel
                ' The walk stops at the first missing level or the first level with an empty ID,
                ' and any deeper levels after that point are not printed.
                While Not AL Is Nothing AndAlso AL.ID <> ""
                    strRet &= ObjToString(AL) & " "
                    AL = AL.SubAnalysisLevel
                End While
            End If
        End If
        Return strRet
    End Function

    Private Sub btnGetCashBackScheme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetCashBackScheme.Click
        Dim svc As New LansaRen.net.draneza.epos.VendorEPOSWS
        Try
            svc.Url = txtURL.Text
            If GetPOSLocator(txtID.Text, txtQualifier.Text) Is Nothing Then
                ' The scheme returned by the service is shown directly in a message box instead of
                ' a text box.
                MsgBox(svc.GetCashBackHandlingScheme)
            Else
                MsgBox(svc.GetCashBackHandlingSchemeMS(GetPOSLocator(txtID.Text, txtQualifier.Text)))
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Reuses the server query handler, so the server list in txtTables is cleared and fetched
        ' again.
        Me.btnGetServers_Click(sender, e)
    End Sub

    Private Function GetPOSLocator(ByVal Identifier As String, ByVal Qualifier As String) As net.draneza.epos.POSLocator
        ' Returns Nothing only when both boxes are empty, which selects the plain operations. If
        ' either box is filled, both values are copied into the locator, even if one of them is
        ' empty.
        If Identifier = "" And Qualifier = "" Then Return Nothing
        Dim pl As New net.draneza.epos.POSLocator
        pl.RestaurantIdentifier = Identifier
        pl.RestaurantQualifier = Qualifier
        Return pl
    End Function

    Private Sub btnGetBillStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetBillStatus.Click
        Dim svc As New LansaRen.net.draneza.epos.VendorEPOSWS, B() As String = Split(txtStatusBillingIDs.Text, ",")
        Try
            svc.Url = txtURL.Text

            Dim t As net.draneza.epos.BillingStatusItem()
            If GetPOSLocator(txtID.Text, txtQualifier.Text) Is Nothing Then
                t = svc.GetBillStatus(B)
            Else
                t = svc.GetBillStatusMS(GetPOSLocator(txtID.Text, txtQualifier.Text), B)
            End If
            Dim sb As New StringBuilder
            For Each bsi As net.draneza.epos.BillingStatusItem In t
                ' Enum.GetName turns the status into its member name, and for a value that is not
                ' defined in the enum it returns Nothing, so the line shows only the ID.
                sb.AppendLine(bsi.BillingID & ": " & System.Enum.GetName(GetType(net.draneza.epos.BillingStatus), bsi.Status))
            Next
            txtBillStatuses.Text = sb.ToString()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Class

Imports System.Web.Services
Imports System.Xml.Serialization
Imports System.Web.Services.Protocols
Namespace net.draneza.epos
''' <summary>
''' Handler signatures for the asynchronous web method calls. Each operation has a plain form and an
''' MS form, and each form has its own event args type, so a handler cannot be attached to the other
''' form's Completed event.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetAreasCompletedEventHandler(ByVal sender As Object, ByVal e As GetAreasCompletedEventArgs)

''' <summary>
''' The MS form of each handler takes the args type whose name carries the same MS suffix.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetAreasMSCompletedEventHandler(ByVal sender As Object, ByVal e As GetAreasMSCompletedEventArgs)

''' <summary>
''' The e parameter is typed to this operation's args class, so a handler receives it directly
''' without casting from EventArgs.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetBillDetailsCompletedEventHandler(ByVal sender As Object, ByVal e As GetBillDetailsCompletedEventArgs)

''' <summary>
''' Delegate types are distinct per operation, so a handler written for GetBillDetails cannot stand
''' in where the GetBillStatus form is expected. This holds even when the bodies look alike.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetBillDetailsMSCompletedEventHandler(ByVal sender As Object, ByVal e As GetBillDetailsMSCompletedEventArgs)

''' <summary>
''' The attribute names the System.Web.Services tool as the producer of these declarations.
''' Regenerating the proxy from the service description rewrites them and drops hand edits.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetBillStatusCompletedEventHandler(ByVal sender As Object, ByVal e As GetBillStatusCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetBillStatusMSCompletedEventHandler(ByVal sender As Object, ByVal e As GetBillStatusMSCompletedEventArgs)

''' <summary>
''' These handlers are declared at namespace level rather than inside a class. Code anywhere in
''' net.draneza.epos can therefore refer to them by their short names.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetCashBackHandlingSchemeCompletedEventHandler(ByVal sender As Object, ByVal e As GetCashBackHandlingSchemeCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetCashBackHandlingSchemeMSCompletedEventHandler(ByVal sender As Object, ByVal e As GetCashBackHandlingSchemeMSCompletedEventArgs)

''' <summary>
''' As a Sub, the delegate returns no value. Nothing a handler computes flows back to the code that
''' raised the event.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetServersCompletedEventHandler(ByVal sender As Object, ByVal e As GetServersCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetServersMSCompletedEventHandler(ByVal sender As Object, ByVal e As GetServersMSCompletedEventArgs)

''' <summary>
''' A method can be attached with AddressOf only if its second parameter accepts
''' GetTablesCompletedEventArgs.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetTablesCompletedEventHandler(ByVal sender As Object, ByVal e As GetTablesCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetTablesMSCompletedEventHandler(ByVal sender As Object, ByVal e As GetTablesMSCompletedEventArgs)

''' <summary>
''' The (sender, e) shape follows the .NET event pattern, so these Completed events can also be
''' handled through Handles clauses on a WithEvents field.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetTransactionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetTransactionsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub GetTransactionsMSCompletedEventHandler(ByVal sender As Object, ByVal e As GetTransactionsMSCompletedEventArgs)

''' <summary>
''' Each of the eight operations declared here has exactly one plain and one MS delegate, and
''' OpenBill is the last pair.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub OpenBillCompletedEventHandler(ByVal sender As Object, ByVal e As OpenBillCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
Public Delegate Sub OpenBillMSCompletedEventHandler(ByVal sender As Object, ByVal e As OpenBillMSCompletedEventArgs)
End Namespace

' Event-argument classes for the asynchronous completion of the GetServersMS, GetTablesMS and
' OpenBillMS calls. Each one stores the object array handed to its constructor and exposes element
' 0, cast to the call's result type. Result calls RaiseExceptionIfNecessary first. Reading it
' after a failed call throws a TargetInvocationException wrapping the error, and after a cancelled
' call it throws an InvalidOperationException, instead of returning data.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports DranezaPOSMessagingClientObjs


Namespace net.draneza.epos
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
    <DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetServersMSCompletedEventArgs
        Inherits AsyncCompletedEventArgs
        Private results() As Object
        ''' <summary>
        ''' The constructor is Friend, so only this assembly can build these arguments. It keeps a
        ''' reference to the caller's array rather than a copy.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Server()
            Get
                Me.RaiseExceptionIfNecessary()
                ' Only element 0 is read. If it holds a different type, CType throws
                ' InvalidCastException.
                Return CType(Me.results(0), Server())
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
    <DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetTablesMSCompletedEventArgs
        Inherits AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As TableResults
            Get
                Me.RaiseExceptionIfNecessary()
                ' Same pattern, with element 0 expected to be a TableResults.
                Return CType(Me.results(0), TableResults)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")> _
    <DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class OpenBillMSCompletedEventArgs
        Inherits AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As OpenBillResponse
            Get
                Me.RaiseExceptionIfNecessary()
                ' Same pattern, with element 0 expected to be an OpenBillResponse.
                Return CType(Me.results(0), OpenBillResponse)
            End Get
        End Property
    End Class

End Namespace

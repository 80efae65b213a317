' Walks a BillingStatusItems collection by index so it can be used in For Each. The cursor starts
' at -1, and Current is meaningful only after MoveNext has returned True.
Imports System.Web.Services.Protocols
Imports System.Web.Services
Namespace net.draneza.epos
<Microsoft.VisualBasic.ComClass("5799cc5a-9d9b-4136-bae6-1d369a98453c", "6b993402-a475-44ee-bd7c-eb33c12673b9", "b48f9379-f40b-4e6b-b022-6e961ced598b")> Public Class BillingStatusItemsEnumerator
    Implements IEnumerator

    Private mobjBillingStatusItems As BillingStatusItems
    Private mlngCurrentPos As Long = -1

    Public Sub New(ByVal objBillingStatusItems As BillingStatusItems)
        mobjBillingStatusItems = objBillingStatusItems
    End Sub

    Public ReadOnly Property Current() As Object Implements IEnumerator.Current
        Get
            ' The Long cursor is narrowed with CInt because Item takes a zero-based Integer index.
            Current = mobjBillingStatusItems.Item(CInt(mlngCurrentPos))
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        mlngCurrentPos += 1
        ' Returns False once the cursor reaches Count. An empty collection gives False on the
        ' first call.
        MoveNext = (mlngCurrentPos < mobjBillingStatusItems.Count)
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        mlngCurrentPos = -1
    End Sub

End Class
End Namespace

' Lets For Each walk a BillTransactions collection by index. The position starts at -1, before the
' first item, and MoveNext must return True before Current is read.
Imports System.Web.Services.Protocols
Imports System.Web.Services
Namespace net.draneza.epos
<Microsoft.VisualBasic.ComClass("62b1ec32-cb27-4121-9bf1-09f905fb58da", "9f41e8d4-f896-4bde-aa2a-71f71f710e74", "7b38ef15-acc7-4643-99fd-fe404d44d436")> Public Class BillTransactionEnumerator
    Implements IEnumerator

    Private mobjBillTransactions As BillTransactions
    Private mlngCurrentPos As Long = -1

    Public Sub New(ByVal objBillTransactions As BillTransactions)
        mobjBillTransactions = objBillTransactions
    End Sub

    Public ReadOnly Property Current() As Object Implements IEnumerator.Current
        Get
            ' Indexes from 0, so Current read before the first MoveNext passes -1 to Item.
            Current = mobjBillTransactions.Item(CInt(mlngCurrentPos))
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        mlngCurrentPos += 1
        ' Count is read on every call. With 2 items the calls give positions 0 (True), 1 (True)
        ' and 2 (False).
        MoveNext = (mlngCurrentPos < mobjBillTransactions.Count)
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        mlngCurrentPos = -1
    End Sub

End Class
End Namespace

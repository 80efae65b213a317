' Gives For Each access to a SalesItems collection through a zero-based cursor. The cursor starts
' at -1, and each MoveNext advances it by one.
Imports System.Web.Services.Protocols
Imports System.Web.Services
Namespace net.draneza.epos
<Microsoft.VisualBasic.ComClass("d8157cc2-b4db-4b8a-ba0d-b673e4743f14", "30184345-1096-48c9-a4aa-56362cc6cf23", "d459ecff-bc7d-4fba-8b78-a3fe2eb3a484")> Public Class SalesItemEnumerator
    Implements IEnumerator

    Private mobjSalesItems As SalesItems
    Private mlngCurrentPos As Long = -1

    Public Sub New(ByVal objSalesItems As SalesItems)
        mobjSalesItems = objSalesItems
    End Sub

    Public ReadOnly Property Current() As Object Implements IEnumerator.Current
        Get
            ' Item is called with the current cursor, so reading Current before MoveNext passes
            ' -1.
            Current = mobjSalesItems.Item(CInt(mlngCurrentPos))
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        mlngCurrentPos += 1
        ' For 3 items, positions 0, 1 and 2 return True and 3 returns False.
        MoveNext = (mlngCurrentPos < mobjSalesItems.Count)
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        ' Going back to -1 lets the next MoveNext start at the first item again.
        mlngCurrentPos = -1
    End Sub

End Class
End Namespace

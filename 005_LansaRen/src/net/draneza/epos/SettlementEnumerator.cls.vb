' Steps through a Settlements collection by index so For Each can walk it. The cursor starts at
' -1, and Current is valid only while MoveNext keeps returning True.
Imports System.Web.Services.Protocols
Imports System.Web.Services
Namespace net.draneza.epos
<Microsoft.VisualBasic.ComClass("5bda9b6a-10db-43d5-9b3d-6e82c8b5b2a7", "7a8b2c89-0853-45b8-86f8-35634c853b5c", "37fe877c-0486-4f50-964b-488b610f4e85")> Public Class SettlementEnumerator
    Implements IEnumerator

    Private mobjSettlements As Settlements
    Private mlngCurrentPos As Long = -1

    Public Sub New(ByVal objSettlements As Settlements)
        mobjSettlements = objSettlements
    End Sub

    Public ReadOnly Property Current() As Object Implements IEnumerator.Current
        Get
            ' Uses zero-based indexing, with the Long cursor narrowed by CInt.
            Current = mobjSettlements.Item(CInt(mlngCurrentPos))
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        mlngCurrentPos += 1
        ' Count is read on each call, so the walk follows the collection's current size. Zero
        ' items end the walk at once.
        MoveNext = (mlngCurrentPos < mobjSettlements.Count)
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        mlngCurrentPos = -1
    End Sub

End Class
End Namespace

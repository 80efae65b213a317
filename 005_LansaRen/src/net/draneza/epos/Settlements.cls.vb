Imports Draneza.TMBaseClasses

Namespace net.draneza.epos
''' <summary>
''' Wraps a SettlementsAux for COM. One Settlement is built per item, once, in the constructor.
''' Later changes to the Aux list are not reflected here.
''' </summary>
<Microsoft.VisualBasic.ComClass("bdd46bf3-fd5f-4dd9-a8ee-3fa59a917aa9", "61bed950-3507-4436-9f1a-b3ec2209a4e9", "7bc88ecb-d56f-43cc-a34c-a6c1c0c700b6")> Public Class Settlements

   Private mobjSettlementsAux As SettlementsAux
   Private mobjSettlements As Collection
   Private mobjSettlementsMember As Settlement

   Public Sub New(ByVal SettlementsAux As SettlementsAux)

      Dim objAuxItem As SettlementAux

      mobjSettlementsAux = SettlementsAux
      mobjSettlements = New Collection

      ' A Nothing list gives an empty collection with Count 0, and Aux then returns Nothing.
      If Not mobjSettlementsAux Is Nothing Then
         For Each objAuxItem In mobjSettlementsAux
            mobjSettlements.Add(New Settlement(objAuxItem))
         Next
      End If
   End Sub

   Public Function Aux() As SettlementsAux
      Aux = mobjSettlementsAux
   End Function

   Public ReadOnly Property Count() As Integer
      Get
         If mobjSettlements Is Nothing Then
            Count = 0
         Else
            Count = mobjSettlements.Count
         End If
      End Get
   End Property

   Default Public ReadOnly Property Item(ByVal Index As Integer) As Settlement
      Get
         ' Example: Index 0 reads collection item 1, and an Index equal to Count raises an error.
         Item = mobjSettlements.Item(Index + 1) 'VB collections are one-based but SettlementsAux is zero-based
      End Get
   End Property

   Public ReadOnly Property NewEnum() As SettlementEnumerator
      Get
         NewEnum = New SettlementEnumerator(Me)
      End Get
   End Property

End Class
End Namespace

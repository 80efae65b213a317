Imports Draneza.TMBaseClasses

Namespace net.draneza.epos
''' <summary>
''' Wraps a SalesItemsAux for COM. One SalesItem is built per item, once, in the constructor. Later
''' changes to the Aux list are not reflected here.
''' </summary>
<Microsoft.VisualBasic.ComClass("08ca617c-ccc4-41da-b80c-d35d26e969c2", "b0b4fffc-5cfa-4ccd-8970-b1bbd8fa63aa", "20cad0ef-887b-4403-9ac0-410a3511a86d")> Public Class SalesItems
   Private mobjSalesItemsAux As SalesItemsAux
   Private mobjSalesItems As Collection
   Private mobjSalesItemsMember As SalesItem

   '''<summary>Default Constructor Hides Aux class within COM enabled class</summary>
   Public Sub New(ByVal SalesItemsAux As SalesItemsAux)

      Dim objAuxItem As SalesItemAux

      mobjSalesItemsAux = SalesItemsAux
      mobjSalesItems = New Collection

      ' SalesItemsAux must not be Nothing, because For Each over Nothing throws.
      For Each objAuxItem In mobjSalesItemsAux
         mobjSalesItems.Add(New SalesItem(objAuxItem))
      Next
   End Sub

   '''<summary>Accessor to underlying Aux class</summary>
   Public Function Aux() As SalesItemsAux
      Return mobjSalesItemsAux
   End Function

   Public ReadOnly Property Count() As Integer
      Get
         Return mobjSalesItems.Count
      End Get
   End Property

   Default Public ReadOnly Property Item(ByVal Index As Integer) As SalesItem
      Get
         ' Example: Index 0 reads collection item 1, and an Index equal to Count raises an error.
         Return CType(mobjSalesItems.Item(Index + 1), SalesItem)    'VB collections are one-based but SalesItemsAux is zero-based
      End Get
   End Property

   Public ReadOnly Property NewEnum() As SalesItemEnumerator
      Get
         ' Each call returns a new enumerator that starts before the first item.
         Return (New SalesItemEnumerator(Me))
      End Get
   End Property

End Class
End Namespace

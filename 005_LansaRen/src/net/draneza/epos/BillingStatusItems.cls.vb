Imports Draneza.TMBaseClasses

Namespace net.draneza.epos
''' <summary>
''' Wraps a BillingStatusItemsAux for COM. One BillingStatusItem is built per item, once, in the
''' constructor. Later changes to the Aux list are not reflected here.
''' </summary>
<Microsoft.VisualBasic.ComClass("407aff6a-68ef-4af1-8abb-7d3770704796", "52807a65-7d7e-41e0-b216-608299c4836c", "0b306e68-57a6-450c-8a63-9699eb707aab")> Public Class BillingStatusItems

   Private mobjBillingStatusItemsAux As BillingStatusItemsAux
   Private mobjBillingStatusItems As Collection
   Private mobjBillingStatusItemsMember As BillingStatusItem

   Public Sub New(ByVal BillingStatusItemsAux As BillingStatusItemsAux)

      Dim objAuxItem As BillingStatusItemAux

      mobjBillingStatusItemsAux = BillingStatusItemsAux
      mobjBillingStatusItems = New Collection

      ' BillingStatusItemsAux must not be Nothing, because For Each over Nothing throws.
      For Each objAuxItem In mobjBillingStatusItemsAux
         mobjBillingStatusItems.Add(New BillingStatusItem(objAuxItem))
      Next
   End Sub

   ''' <summary>
   ''' Returns the list that was passed to the constructor, not a copy.
   ''' </summary>
   Public Function Aux() As BillingStatusItemsAux
      Aux = mobjBillingStatusItemsAux
   End Function

   Public ReadOnly Property Count() As Integer
      Get
         Count = mobjBillingStatusItems.Count
      End Get
   End Property

   Default Public ReadOnly Property Item(ByVal Index As Integer) As BillingStatusItem
      Get
         ' Example: Index 0 reads collection item 1, and an Index equal to Count raises an error.
         Item = mobjBillingStatusItems.Item(Index + 1) 'VB collections are one-based but BillingStatusItemsAux is zero-based
      End Get
   End Property

   Public ReadOnly Property NewEnum() As BillingStatusItemsEnumerator
      Get
         NewEnum = New BillingStatusItemsEnumerator(Me)
      End Get
   End Property

End Class
End Namespace

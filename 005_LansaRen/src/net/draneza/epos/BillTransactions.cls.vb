Imports Draneza.TMBaseClasses

Namespace net.draneza.epos
''' <summary>
''' Wraps a BillTransactionsAux for COM. One BillTransaction is built per item, once, in the
''' constructor. Later changes to the Aux list are not reflected here.
''' </summary>
<Microsoft.VisualBasic.ComClass("8baa58db-1ac2-4278-9acb-fb3184d484b0", "8f9d6f5d-5212-4318-b986-8ae7d8ab29c4", "9bcad717-892b-4125-a298-8fa658b0f89b")> Public Class BillTransactions

   Private mobjBillTransactionsAux As BillTransactionsAux
   Private mobjBillTransactions As Collection
   Private mobjBillTransactionsMember As BillTransaction

   Public Sub New(ByVal BillTransactionsAux As BillTransactionsAux)

      Dim objAuxItem As BillTransactionAux

      mobjBillTransactionsAux = BillTransactionsAux
      mobjBillTransactions = New Collection

      ' BillTransactionsAux must not be Nothing, because For Each over Nothing throws.
      For Each objAuxItem In mobjBillTransactionsAux
         mobjBillTransactions.Add(New BillTransaction(objAuxItem))
      Next
   End Sub

   ''' <summary>
   ''' Returns the list that was passed to the constructor, not a copy.
   ''' </summary>
   Public Function Aux() As BillTransactionsAux
      Aux = mobjBillTransactionsAux
   End Function

   Public ReadOnly Property Count() As Integer
      Get
         Count = mobjBillTransactions.Count
      End Get
   End Property

   Default Public ReadOnly Property Item(ByVal Index As Integer) As BillTransaction
      Get
         ' Example: Index 0 reads collection item 1, and an Index equal to Count raises an error.
         Item = mobjBillTransactions.Item(Index + 1) 'VB collections are one-based but BillTransactionsAux is zero-based
      End Get
   End Property

   Public ReadOnly Property NewEnum() As BillTransactionEnumerator
      Get
         NewEnum = New BillTransactionEnumerator(Me)
      End Get
   End Property

End Class
End Namespace

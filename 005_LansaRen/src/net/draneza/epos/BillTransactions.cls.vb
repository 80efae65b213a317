Namespace net.draneza.epos
''' <summary>
''' The bill transactions of GetBillTransactions, keyed by billing ID.
''' </summary>
<Microsoft.VisualBasic.ComClass("8baa58db-1ac2-4278-9acb-fb3184d484b0", "8f9d6f5d-5212-4318-b986-8ae7d8ab29c4", "9bcad717-892b-4125-a298-8fa658b0f89b")> Public Class BillTransactions
   Inherits System.Collections.Specialized.NameObjectCollectionBase

   ''' <summary>
   ''' Declared without Overrides, so it shadows the base enumerator of keys. For Each over a
   ''' BillTransactions variable therefore yields the BillTransactionEnumerator instead.
   ''' </summary>
   Function GetEnumerator() As System.Collections.IEnumerator
      Return New BillTransactionEnumerator(Me)
   End Function

   Public Function Add(ByVal Value As BillTransaction) As BillTransaction
      ' BaseAdd keeps duplicate keys as separate entries. A Nothing Value fails here when its Key
      ' is read.
      Me.BaseAdd(Value.Key, Value)
      Add = Value
   End Function

   Public Function Item(ByVal strKey As String) As BillTransaction
      ' Returns Nothing when no entry has strKey. With duplicate keys, the first one added wins.
      Item = Me.BaseGet(strKey)
   End Function

   Public Function Item(ByVal Index As Integer) As BillTransaction
      Item = Me.BaseGet(Index)
   End Function

   Public Overrides ReadOnly Property Count() As Integer
      Get
         Count = MyBase.Count
      End Get
   End Property

End Class
End Namespace

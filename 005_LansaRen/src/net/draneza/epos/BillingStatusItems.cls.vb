Namespace net.draneza.epos
''' <summary>
''' The billing statuses of GetBillingStatus, keyed by billing ID.
''' </summary>
<Microsoft.VisualBasic.ComClass("407aff6a-68ef-4af1-8abb-7d3770704796", "52807a65-7d7e-41e0-b216-608299c4836c", "0b306e68-57a6-450c-8a63-9699eb707aab")> Public Class BillingStatusItems
   Inherits System.Collections.Specialized.NameObjectCollectionBase

   Function GetEnumerator() As System.Collections.IEnumerator
      Return New BillingStatusItemsEnumerator(Me)
   End Function

   Public Function Add(ByVal Value As BillingStatusItem) As BillingStatusItem
      ' The key is taken from the item itself, so callers pass no separate key. Two items with
      ' equal keys both stay in the collection.
      Me.BaseAdd(Value.Key, Value)
      Add = Value
   End Function

   Public Function Item(ByVal strKey As String) As BillingStatusItem
      ' Lookup uses the base collection's default comparer, which ignores case. A missing key
      ' yields Nothing.
      Item = Me.BaseGet(strKey)
   End Function

   Public Function Item(ByVal Index As Integer) As BillingStatusItem
      ' Index is zero-based and follows insertion order. Out-of-range values throw from BaseGet.
      Item = Me.BaseGet(Index)
   End Function

   Public Overrides ReadOnly Property Count() As Integer
      Get
         Count = MyBase.Count
      End Get
   End Property

End Class
End Namespace

''' <summary>
''' A collection that gives every added item a generated key from a running counter and supports
''' lookup and removal by key or by position. Its enumerator walks items by position through
''' Item(Int32) and Count, so it reads the collection's current state at each step.
''' </summary>
Public MustInherit Class PELLELIAParameterItems
	Inherits System.Collections.Specialized.NameObjectCollectionBase

#Region " -Private Data-"

	Private mlngCounter As Long = 0
#End Region

	Public Function GetEnumerator() As System.Collections.IEnumerator

		Return New PELLELIAParameterItemEnumerator(Me)

	End Function

	Public Function Add(ByVal Value As PELLELIAParameterItem) As PELLELIAParameterItem

		' The counter only grows and is not lowered by Remove, so keys stay unique: the third Add
		' gives "KEY3", and after removing it the next Add gives "KEY4".
		mlngCounter += 1
		' Any Key the item already had is overwritten.
		Value.Key = "KEY" & CStr(mlngCounter)
		MyBase.BaseAdd(Value.Key, Value)
		Add = Value

	End Function

	Public Function Item(ByVal strKey As String) As PELLELIAParameterItem

		' An unknown key gives Nothing.
		Item = CType(MyBase.BaseGet(strKey), PELLELIAParameterItem)

	End Function

	Public Function Item(ByVal Index As Int32) As PELLELIAParameterItem

		Item = CType(MyBase.BaseGet(Index), PELLELIAParameterItem)

	End Function

	Public Sub Remove(ByVal strKey As String)

		Dim objPELLELIAParameterItem As PELLELIAParameterItem
		objPELLELIAParameterItem = CType(MyBase.BaseGet(strKey), PELLELIAParameterItem)
		' A key that is not present leaves the collection unchanged.
		If Not objPELLELIAParameterItem Is Nothing Then
			MyBase.BaseRemove(strKey)
		End If

	End Sub

	Public Sub Remove(ByVal Index As Int32)

		Dim objPELLELIAParameterItem As PELLELIAParameterItem
		objPELLELIAParameterItem = CType(MyBase.BaseGet(Index), PELLELIAParameterItem)
		If Not objPELLELIAParameterItem Is Nothing Then
			MyBase.BaseRemoveAt(Index)
		End If
	End Sub

End Class

Public Class PELLELIAParameterItemEnumerator
	Implements System.Collections.IEnumerator
#Region " -Private Data-"

	Private mobjPELLELIAParameterItems As PELLELIAParameterItems
	''' <summary>
	''' Starting at -1 means the first MoveNext moves to position 0, so Current is only valid after
	''' MoveNext has returned True.
	''' </summary>
	Private mlngCurrentPos As Long = -1
#End Region

	Public Sub New(ByVal objPELLELIAParameterItems As PELLELIAParameterItems)

		MyBase.New()
		mobjPELLELIAParameterItems = objPELLELIAParameterItems

	End Sub

	Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current

		Get
			Current = mobjPELLELIAParameterItems.Item(CInt(mlngCurrentPos))
		End Get

	End Property

	Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext

		mlngCurrentPos += 1
		' Returns True while the position is below Count, so on an empty collection the first call
		' returns False.
		Return (mlngCurrentPos < mobjPELLELIAParameterItems.Count)

	End Function

	Public Sub Reset() Implements System.Collections.IEnumerator.Reset

		mlngCurrentPos = -1

	End Sub
End Class

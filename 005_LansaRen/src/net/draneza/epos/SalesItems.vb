' Keyed collection of SalesItem built on NameObjectCollectionBase, with lookup by key or by
' position. Add gives any item without a key a generated one from a counter that only counts down,
' writes that key back onto the item, and stores it. Enumeration is handed to SalesItemEnumerator.
Namespace net.draneza.epos
    <Global.Microsoft.VisualBasic.ComClass("d5c988de-49d9-44c8-9a61-d14c813f5f7f", "f6b50bb0-d3c0-42fb-8da0-3be322ab60c4", "580572b1-91d6-4dc7-8e3c-4db54f203e40")> _
    Public Class SalesItems
        Inherits System.Collections.Specialized.NameObjectCollectionBase
        Public Const ClassId As String = "d5c988de-49d9-44c8-9a61-d14c813f5f7f"
        Public Const InterfaceId As String = "f6b50bb0-d3c0-42fb-8da0-3be322ab60c4"
        Public Const EventsId As String = "580572b1-91d6-4dc7-8e3c-4db54f203e40"

        ''' <summary>
        ''' Starts at 0 and is only ever decremented. The first keyless item gets "KEY-1", the next
        ''' "KEY-2", and so on.
        ''' </summary>
        Private mlngCounter As Long = 0

        Function GetEnumerator() As System.Collections.IEnumerator
            Return New SalesItemEnumerator(Me)
        End Function

        Public Overridable Function Add(ByVal Value As SalesItem) As SalesItem
            ' In Visual Basic, comparing a string with "" is also true for Nothing, so both an
            ' unset and an empty Key get a generated key. The passed item itself is changed.
            If Value.Key = "" Then
                mlngCounter -= 1
                Value.Key = "KEY" & mlngCounter
            End If

            ' BaseAdd stores the entry under the item's key. Duplicate keys are accepted, and a
            ' string lookup then returns the first match.
            Me.BaseAdd(Value.Key, Value)

            Add = Value
        End Function

        Public Function Item(ByVal strKey As String) As SalesItem
            ' Returns Nothing when no entry has this key. BaseGet returns Object, which is
            ' implicitly narrowed to SalesItem here.
            Item = Me.BaseGet(strKey)
        End Function

        Public Function Item(ByVal Index As Integer) As SalesItem
            ' Position-based lookup. An index outside 0 to Count-1 makes BaseGet throw
            ' ArgumentOutOfRangeException.
            Item = Me.BaseGet(Index)
        End Function

        Public Overrides ReadOnly Property Count() As Integer
            Get
                Count = MyBase.Count
            End Get
        End Property

    End Class
End Namespace

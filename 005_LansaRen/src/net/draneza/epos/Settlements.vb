' Keeps Settlement objects in a keyed NameObjectCollectionBase exposed to COM. It gives a key to
' any settlement added without one, and lets callers fetch items by key or by zero-based position.
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace net.draneza.epos
<ComClass(Settlements.ClassId, Settlements.InterfaceId, Settlements.EventsId)> _
Public Class Settlements
    Inherits NameObjectCollectionBase

    Private mlngCounter As Long = 0

#Region "COM Interface Wrapper"
    ''' <summary>
    ''' Hides the base enumerator, so For Each over this collection goes through
    ''' SettlementEnumerator.
    ''' </summary>
    Public Overloads Function GetEnumerator() As System.Collections.IEnumerator
        Return New SettlementEnumerator(Me)
    End Function
#End Region

#Region "Public Members"

    ''' <summary>
    ''' An empty or Nothing key is replaced with a generated key, "KEY-1", then "KEY-2", and so on,
    ''' and written back onto the passed settlement. The counter belongs to this collection instance
    ''' and counts downward, which is why the keys carry a minus sign.
    ''' </summary>
    Public Overridable Function Add(ByVal Value As Settlement) As Settlement

        If Value.Key = "" Then
            mlngCounter -= 1
            Value.Key = "KEY" & mlngCounter
        End If

        Call MyBase.BaseAdd(Value.Key, Value)

        Return Value

    End Function

    Public Overloads Function Item(ByVal strKey As String) As Settlement
        Return CType(Me.BaseGet(strKey), Settlement)
    End Function

    Public Overloads Function Item(ByVal Index As Integer) As Settlement
        Return CType(Me.BaseGet(Index), Settlement)
    End Function

    Public Overrides ReadOnly Property Count() As Integer
        Get
            Return MyBase.Count
        End Get
    End Property
#End Region
#Region "COM GUIDs"
    Public Const ClassId As String = "d2dbc0ce-852a-47b9-bdf6-85624eec11f0"
    Public Const InterfaceId As String = "be7f5821-83ea-4af8-bc18-9f95c38753b2"
    Public Const EventsId As String = "c67c3f04-4886-439d-b9ac-75d3674e81cd"
#End Region

End Class
End Namespace

' Holds a restaurant qualifier and identifier as a record serialized to XML and visible to COM.
' IsEmpty tells a locator with neither value from one that has at least one.
Imports System.Xml.Serialization

Namespace net.draneza.epos

<System.SerializableAttribute()> _
<ComClass(POSLocator.ClassId, POSLocator.InterfaceId, POSLocator.EventsId)> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Class POSLocator

    ''' <summary>
    ''' GUIDs passed to ComClass as this class's COM class, interface and events identities.
    ''' </summary>
    Public Const ClassId As String = "11ac758f-24b0-440e-97ce-3a6b3497cbe4"
    Public Const InterfaceId As String = "00b9b601-8b80-4c2b-a7b6-6f7155522e67"
    Public Const EventsId As String = "47b3ac96-bc3f-4d4f-b9d8-d4481c28793c"

    Private restaurantQualifierField As String
    Private restaurantIdentifierField As String

    Public Sub New()
        MyBase.New()
    End Sub

#Region "re-keyed after wsdl regeneration"

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            ' True only when both values are blank after trimming, so whitespace-only or Nothing
            ' counts as blank. And evaluates both sides.
            If Trim(RestaurantIdentifier) = "" And Trim(RestaurantQualifier) = "" Then Return True
            ' One non-blank value is enough to make the locator non-empty, so identifier "  " with
            ' qualifier "X" returns False.
            Return False
        End Get
    End Property

#End Region

    Public Property RestaurantQualifier() As String
        Get
            Return Me.restaurantQualifierField
        End Get
        Set(ByVal value As String)
            Me.restaurantQualifierField = value
        End Set
    End Property

    Public Property RestaurantIdentifier() As String
        Get
            Return Me.restaurantIdentifierField
        End Get
        Set(ByVal value As String)
            Me.restaurantIdentifierField = value
        End Set
    End Property

End Class
End Namespace

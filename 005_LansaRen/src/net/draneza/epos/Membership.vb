' Pairs a scheme name with a member number as a record serialized to XML and visible to COM.
' Diner.MemberShips holds an array of these, and AddDiner casts COM-supplied objects to this type.
Imports System.Xml.Serialization

Namespace net.draneza.epos

<System.SerializableAttribute()> _
<ComClass(Membership.ClassId, Membership.InterfaceId, Membership.EventsId)> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Class Membership

    ''' <summary>
    ''' COM identities given to ComClass, so COM clients can create these objects and pass them to
    ''' AddDiner.
    ''' </summary>
    Public Const ClassId As String = "a071bbe2-774f-4278-87de-e91f283d00f6"
    Public Const InterfaceId As String = "e603bf1d-593b-4cf8-b4bd-ca2a3131d84f"
    Public Const EventsId As String = "4334aadc-e842-4d0d-b115-49fb320c8b08"

    Private schemeNameField As String
    Private memberNumberField As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property SchemeName() As String
        Get
            Return Me.schemeNameField
        End Get
        Set(ByVal value As String)
            Me.schemeNameField = value
        End Set
    End Property

    Public Property MemberNumber() As String
        Get
            Return Me.memberNumberField
        End Get
        Set(ByVal value As String)
            Me.memberNumberField = value
        End Set
    End Property

End Class
End Namespace

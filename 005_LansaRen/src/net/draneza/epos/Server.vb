' Holds an ID and a name as a record serialized to XML and visible to COM.
' OpenBillRequest.AddServer creates one per call and appends it to AssignedServers.
Imports System.Xml.Serialization

Namespace net.draneza.epos

<System.SerializableAttribute()> _
<ComClass(Server.ClassId, Server.InterfaceId, Server.EventsId)> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Class Server

    ''' <summary>
    ''' GUIDs given to ComClass as the COM class, interface and events identities.
    ''' </summary>
    Public Const ClassId As String = "500cdda9-bd2f-4ea5-9b5e-3c6795753438"
    Public Const InterfaceId As String = "e1721cab-8c2a-4236-ae37-b18d76990d04"
    Public Const EventsId As String = "4f809f8e-c1bf-40d1-9dc7-cfc802fdd772"

    Private idField As String
    Private nameField As String

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Both properties store values unchecked; AddServer copies its strID and strName straight in.
    ''' </summary>
    Public Property ID() As String
        Get
            Return Me.idField
        End Get
        Set(ByVal value As String)
            Me.idField = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return Me.nameField
        End Get
        Set(ByVal value As String)
            Me.nameField = value
        End Set
    End Property

End Class
End Namespace

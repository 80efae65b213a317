' Holds one diner on an open-bill request, serialized to XML and visible to COM.
' OpenBillRequest.AddDiner builds it from separate arguments, and its MemberShips array holds
' Membership records. Every property stores its value as given, with no checks.
Imports System.Xml.Serialization
Imports LansaRen.net.draneza.epos

Namespace net.draneza.epos

<System.SerializableAttribute()> _
<ComClass(Diner.ClassId, Diner.InterfaceId, Diner.EventsId)> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Class Diner

    ''' <summary>
    ''' These GUIDs go to ComClass as this class's COM class, interface and events identities.
    ''' </summary>
    Public Const ClassId As String = "d787f69d-dc91-4c0f-a0ec-c6c81a25f68d"
    Public Const InterfaceId As String = "13d6de57-55b4-4652-b900-7a033d09632b"
    Public Const EventsId As String = "667151f1-31b3-45c4-b9c9-892937099413"

    Private primaryField As Boolean
    Private nameField As String
    Private diningPreferencesField As String
    Private vIPLevelField As String
    Private roomNumberField As String
    Private folioNumberField As String
    ''' <summary>
    ''' Stored as a Short, so the Integer that AddDiner assigns here must fit the Short range.
    ''' </summary>
    Private inclusiveCoversField As Short
    ''' <summary>
    ''' Stays Nothing unless set; AddDiner sets it only when the caller passes a memberships array.
    ''' </summary>
    Private memberShipsField() As Membership

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' AddDiner stores the caller's flag unchanged, so nothing stops more than one diner on a
    ''' request from being marked primary.
    ''' </summary>
    Public Property Primary() As Boolean
        Get
            Return Me.primaryField
        End Get
        Set(ByVal value As Boolean)
            Me.primaryField = value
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

    Public Property DiningPreferences() As String
        Get
            Return Me.diningPreferencesField
        End Get
        Set(ByVal value As String)
            Me.diningPreferencesField = value
        End Set
    End Property

    Public Property VIPLevel() As String
        Get
            Return Me.vIPLevelField
        End Get
        Set(ByVal value As String)
            Me.vIPLevelField = value
        End Set
    End Property

    Public Property RoomNumber() As String
        Get
            Return Me.roomNumberField
        End Get
        Set(ByVal value As String)
            Me.roomNumberField = value
        End Set
    End Property

    Public Property FolioNumber() As String
        Get
            Return Me.folioNumberField
        End Get
        Set(ByVal value As String)
            Me.folioNumberField = value
        End Set
    End Property

    Public Property InclusiveCovers() As Short
        Get
            Return Me.inclusiveCoversField
        End Get
        Set(ByVal value As Short)
            Me.inclusiveCoversField = value
        End Set
    End Property

    Public Property MemberShips() As Membership()
        Get
            Return Me.memberShipsField
        End Get
        Set(ByVal value As Membership())
            Me.memberShipsField = value
        End Set
    End Property

End Class
End Namespace

' Reports that a table has been bussed for a bill, exposed to COM and serialized to XML by
' ToString. The constructors set values through the properties. Validate then checks only
' BillingID and throws a SoapException with the BlankBillingID fault code, so a missing Table is
' accepted.
Imports System.IO
Imports System.Xml.Serialization
<ComClass(TableBussedDetails.ClassId, TableBussedDetails.InterfaceId, TableBussedDetails.EventsId)> _
Public Class TableBussedDetails

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "d97612ba-00d8-4c05-b6d1-1d4dfeffc669"
    Public Const InterfaceId As String = "7ed5ade3-4c7c-40c9-a359-3675b0580b5a"
    Public Const EventsId As String = "8d53decb-1892-4b4e-a9c9-d89d248a810d"
#End Region

#Region "Constructors/Destructors"
    ''' <summary>
    ''' Private fields are not serialized directly; the XML comes from the public Table, BillingID
    ''' and POSIdentity properties.
    ''' </summary>
    Dim mobjTable As Draneza.EPOS.BaseClasses.Table
    Dim mstrBillingID As String
    Dim mstrPOSIdentity As String

    Sub New()
    End Sub

    ''' <summary>
    ''' This overload leaves POSIdentity as Nothing.
    ''' </summary>
    Sub New(ByVal objTable As Draneza.EPOS.BaseClasses.Table, ByVal strBillingID As String)
        BillingID = strBillingID
        Table = objTable
    End Sub

    Sub New(ByVal objTable As Draneza.EPOS.BaseClasses.Table, ByVal strBillingID As String, ByVal strPOSIdentity As String)
        BillingID = strBillingID
        Table = objTable
        POSIdentity = strPOSIdentity
    End Sub

#End Region

#Region "Functions/Subs/Properties"
    Public Sub Validate()
        ' Under VB string comparison, both Nothing and "" match here.
        If BillingID = "" Then
            Throw New System.Web.Services.Protocols.SoapException("Billing ID is blank", Utils.BlankBillingID)
        End If
    End Sub

    Public Property POSIdentity() As String
        Get
            POSIdentity = mstrPOSIdentity
        End Get
        Set(ByVal Value As String)
            mstrPOSIdentity = Value
        End Set
    End Property

    Public Property BillingID() As String
        Get
            BillingID = mstrBillingID
        End Get
        Set(ByVal Value As String)
            mstrBillingID = Value
        End Set
    End Property

    Public Property Table() As Draneza.EPOS.BaseClasses.Table
        Get
            Table = mobjTable
        End Get
        Set(ByVal Value As Draneza.EPOS.BaseClasses.Table)
            mobjTable = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' A new XmlSerializer is built for the runtime type on each call, so a subclass serializes
        ' its own members as well.
        Dim x As New XmlSerializer(Me.GetType())
        Dim stream As New StringWriter
        x.Serialize(stream, Me)
        stream.Close()
        ToString = stream.ToString
    End Function
#End Region

End Class

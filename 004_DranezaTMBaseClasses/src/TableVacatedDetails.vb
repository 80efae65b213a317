' Reports that a table has been vacated for a bill, exposed to COM and rendered as XML by
' ToString. Validate applies three checks in a fixed order: the table is present, the table number
' is set and BillingID is set. It throws a SoapException with a separate Utils fault code for the
' first check that fails.
Imports System.IO
Imports System.Xml.Serialization
<ComClass(TableVacatedDetails.ClassId, TableVacatedDetails.InterfaceId, TableVacatedDetails.EventsId)> _
Public Class TableVacatedDetails

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "72ad218c-3766-4184-9501-c38adabd66db"
    Public Const InterfaceId As String = "4b1409f3-5ec2-44be-a2a7-21820fe11eab"
    Public Const EventsId As String = "5a1c4300-2e55-409f-b0ca-319f49dee1a2"
#End Region

#Region "Constructors/Destructors"
    ''' <summary>
    ''' These private backing fields reach the XML only through the public properties below.
    ''' </summary>
    Dim mobjTable As Draneza.EPOS.BaseClasses.Table
    Dim mstrBillingID As String
    Dim mstrPOSIdentity As String

    Sub New()
    End Sub

    ''' <summary>
    ''' This overload leaves POSIdentity as Nothing, and Validate does not require it.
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
        ' This check must come before the Number check, which reads Table.Number and would raise
        ' NullReferenceException when the table is missing.
        If Table Is Nothing Then
            Throw New System.Web.Services.Protocols.SoapException("Table is not set", Utils.TableNotSet)
        End If

        ' A table with an empty Number fails here even when BillingID is also blank, because only
        ' the first failure is reported.
        If Table.Number = "" Then
            Throw New System.Web.Services.Protocols.SoapException("Table Number is not set", Utils.BlankTableNumber)
        End If

        If BillingID = "" Then
            Throw New System.Web.Services.Protocols.SoapException("Billing ID is blank", Utils.BlankBillingID)
        End If
    End Sub

    Public Overrides Function ToString() As String
        ' This serializes whatever is set, so calling it before Validate can produce XML for an
        ' incomplete record.
        Dim x As New XmlSerializer(Me.GetType())
        Dim stream As New StringWriter
        x.Serialize(stream, Me)
        stream.Close()
        ToString = stream.ToString
    End Function

    Public Property Table() As Draneza.EPOS.BaseClasses.Table
        Get
            Table = mobjTable
        End Get
        Set(ByVal Value As Draneza.EPOS.BaseClasses.Table)
            mobjTable = Value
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

    Public Property POSIdentity() As String
        Get
            POSIdentity = mstrPOSIdentity
        End Get
        Set(ByVal Value As String)
            mstrPOSIdentity = Value
        End Set
    End Property


#End Region

End Class

' Defines the data-transfer classes exchanged by the surrounding services: a site and resource
' locator, a typed message, bill details and a wrapper pairing them, table-blocking details,
' walk-in creation results, and diner profile information. The first four COM classes and
' BlockTablesDetails render themselves as XML in ToString, using an XmlSerializer built for the
' runtime type. BillDetails and BlockTablesDetails have Validate methods that throw a
' SoapException carrying a code from Utils when required data is blank or empty. The last two
' classes use XmlSerializer ShouldSerialize methods to decide which members appear in the XML.
Option Strict Off
Option Explicit On
Imports Draneza.EPOS.BaseClasses
Imports System.Web.Services.Protocols
Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Summary of DranezaLocator.
''' </summary>
<ComClass(DranezaLocator.ClassId, DranezaLocator.InterfaceId, DranezaLocator.EventsId)> _
Public Class DranezaLocator
#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "3c24e9b2-8f61-408e-a6ac-e304aa5ca085"
    Public Const InterfaceId As String = "d44cc5c0-cf01-4537-afa0-cba0a9f9034d"
    Public Const EventsId As String = "b2b122b6-2d72-44c2-844d-58af1a6a2280"
#End Region

    ''' <summary>
    ''' Both fields start as "", not Nothing, so a locator built with the parameterless constructor
    ''' still serializes both elements, with empty content.
    ''' </summary>
    Private mstrSiteIdentifier As String = ""
    Private mstrResourceID As String = ""

    ''' <summary>
    ''' XmlSerializer, as used in ToString, needs a public parameterless constructor to handle this
    ''' type, so this constructor must stay even though it does nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()


    End Sub
    ''' <summary>
    ''' Values go through the property setters, which store them unchanged; nothing here checks for
    ''' blank or Nothing.
    ''' </summary>
    Public Sub New(ByVal strSiteIdentifier As String, ByVal strResourceID As String)
        MyBase.New()

        SiteIdentifier = strSiteIdentifier
        ResourceID = strResourceID
    End Sub

    ''' <summary>
    ''' Accesses the SiteIdentifier property.
    ''' </summary>
    Public Property SiteIdentifier() As String
        Get
            'Return parameter property value
            Return mstrSiteIdentifier
        End Get
        Set(ByVal Value As String)
            'Set parameter property value
            mstrSiteIdentifier = Value

        End Set
    End Property
    Public Property ResourceID() As String
        Get
            'Return parameter property value
            Return mstrResourceID
        End Get
        Set(ByVal Value As String)
            'Set parameter property value
            mstrResourceID = Value

        End Set
    End Property
    Public Overrides Function ToString() As String
        ' The serializer is built from Me.GetType rather than a fixed type, so a derived class is
        ' written with its own members and element name.
        Dim s As New Xml.Serialization.XmlSerializer(Me.GetType)
        Dim sw As New IO.StringWriter
        s.Serialize(sw, Me)
        ' Closing the StringWriter first is harmless because StringWriter.ToString still returns
        ' the text collected in its buffer after Close.
        sw.Close()
        Return sw.ToString

    End Function


End Class

<ComClass(DranezaMessage.ClassId, DranezaMessage.InterfaceId, DranezaMessage.EventsId)> _
Public Class DranezaMessage
#Region "COM GUIDs"
    ''' <summary>
    ''' As with DranezaLocator, changing these GUIDs breaks existing COM clients of this class.
    ''' </summary>
    Public Const ClassId As String = "70e76fbe-3394-4bad-8839-b864829ad7bc"
    Public Const InterfaceId As String = "b8cedef7-b8a2-4a1f-9667-14afab9b6a0d"
    Public Const EventsId As String = "7142fd10-447b-4207-8152-6916454bf257"
#End Region

    ''' <summary>
    ''' These start as Nothing, which XmlSerializer leaves out of the output. That differs from
    ''' DranezaLocator, which defaults to "".
    ''' </summary>
    Private mstrMessageType As String
    Private mstrMessageContents As String

    Public Sub New()
        MyBase.New()

    End Sub
    ''' <summary>
    ''' Either argument may be Nothing, and that member is then left out of the ToString XML.
    ''' </summary>
    Public Sub New(ByVal strMessageType As String, ByVal strMessageContents As String)
        MyBase.New()

        MessageType = strMessageType
        MessageContents = strMessageContents
    End Sub

    Public Property MessageType() As String
        Get
            Return mstrMessageType
        End Get
        Set(ByVal Value As String)
            mstrMessageType = Value

        End Set
    End Property
    Public Property MessageContents() As String
        Get
            Return mstrMessageContents
        End Get

        Set(ByVal Value As String)
            'Set parameter property value
            mstrMessageContents = Value

        End Set
    End Property

    Public Overrides Function ToString() As String
        Dim s As New Xml.Serialization.XmlSerializer(Me.GetType)
        Dim sw As New IO.StringWriter
        s.Serialize(sw, Me)
        sw.Close()
        Return sw.ToString

    End Function

End Class

<ComClass(BillDetails.ClassId, BillDetails.InterfaceId, BillDetails.EventsId)> _
Public Class BillDetails
#Region "COM GUIDs"
    ''' <summary>
    ''' As with DranezaLocator, changing these GUIDs breaks existing COM clients of this class.
    ''' </summary>
    Public Const ClassId As String = "4431eb13-8601-44fd-a464-32f6a7fc4530"
    Public Const InterfaceId As String = "e5880269-7c6b-4dd1-8b40-92c5f734fe81"
    Public Const EventsId As String = "e9615ee9-fd25-4a8f-8c91-e0cf23766687"
#End Region

    Private mstrRefBillingID As String
    Private mstrNewBillingID As String
    Private mstrBillStatus As String
    Private mobjTable As Table
    ''' <summary>
    ''' A Date cannot be Nothing, so a BillDetails made with the parameterless constructor holds
    ''' Date.MinValue here, and that value is serialized.
    ''' </summary>
    Private mdteOpened As Date
    Private mstrPOSIdentity As String

    Public Sub New()
        MyBase.New()

    End Sub
    ''' <summary>
    ''' This overload leaves POSIdentity as Nothing, so it is omitted from the XML; the overload
    ''' below also sets it.
    ''' </summary>
    Public Sub New(ByVal strRefBillingID As String, ByVal strNewBillingID As String, ByVal strBillStatus As String, ByVal objTable As Table, ByVal dteOpened As Date)
        MyBase.New()

        RefBillingID = strRefBillingID
        NewBillingID = strNewBillingID
        BillStatus = strBillStatus
        Table = objTable
        Opened = dteOpened
    End Sub
    Public Sub New(ByVal strRefBillingID As String, ByVal strNewBillingID As String, ByVal strBillStatus As String, ByVal objTable As Table, ByVal dteOpened As Date, ByVal strPOSIdentity As String)
        MyBase.New()

        RefBillingID = strRefBillingID
        NewBillingID = strNewBillingID
        BillStatus = strBillStatus
        Table = objTable
        Opened = dteOpened
        POSIdentity = strPOSIdentity
    End Sub

    ''' <summary>
    ''' In Visual Basic, comparing a string to "" is also true when the string is Nothing, so both
    ''' unset and empty IDs fail. RefBillingID is checked first, so when both IDs are blank the
    ''' message names the Ref ID. Both failures use the same code. BillStatus, Table, Opened and
    ''' POSIdentity are not checked.
    ''' </summary>
    Public Sub Validate()
        If RefBillingID = "" Then _
           Throw New SoapException("Ref Billing ID is blank", Utils.BlankBillingID)
        If NewBillingID = "" Then _
                Throw New SoapException("New Billing ID is blank", Utils.BlankBillingID)


    End Sub

    Public Property POSIdentity() As String
        Get
            Return mstrPOSIdentity
        End Get
        Set(ByVal Value As String)
            mstrPOSIdentity = Value

        End Set
    End Property
    Public Property RefBillingID() As String
        Get
            Return mstrRefBillingID
        End Get
        Set(ByVal Value As String)
            mstrRefBillingID = Value

        End Set
    End Property
    Public Property NewBillingID() As String
        Get
            Return mstrNewBillingID
        End Get
        Set(ByVal Value As String)
            mstrNewBillingID = Value
        End Set
    End Property
    Public Property BillStatus() As String
        Get
            Return mstrBillStatus
        End Get
        Set(ByVal Value As String)
            mstrBillStatus = Value

        End Set
    End Property
    Public Property Table() As Table
        Get
            Return mobjTable
        End Get
        Set(ByVal Value As Table)
            mobjTable = Value

        End Set
    End Property
    Public Property Opened() As Date
        Get
            Return mdteOpened
        End Get
        Set(ByVal Value As Date)
            mdteOpened = Value

        End Set
    End Property

    Public Overrides Function ToString() As String
        Dim s As New Xml.Serialization.XmlSerializer(Me.GetType)
        Dim sw As New IO.StringWriter
        s.Serialize(sw, Me)
        sw.Close()
        Return sw.ToString

    End Function
End Class

''' <summary>
''' Pairs a locator with bill details and does no work of its own. It does not override ToString, so
''' it falls back to Object.ToString.
''' </summary>
<ComClass(BillDetailsAux.ClassId, BillDetailsAux.InterfaceId, BillDetailsAux.EventsId)> _
Public Class BillDetailsAux
#Region "COM GUIDs"
    ''' <summary>
    ''' As with DranezaLocator, changing these GUIDs breaks existing COM clients of this class.
    ''' </summary>
    Public Const ClassId As String = "3f412733-7923-4549-80e7-006c827a1cd0"
    Public Const InterfaceId As String = "a24cb49d-14ee-4fd2-8d1e-4115c0533194"
    Public Const EventsId As String = "bf19bf11-8125-494e-a3c3-813929849973"
#End Region

    Private mobjBillDetails As BillDetails
    Private mobjDranezaLocator As DranezaLocator


    Public Sub New()
        MyBase.New()

    End Sub
    Public Sub New(ByVal objDranezaLocator As DranezaLocator, ByVal objBillDetails As BillDetails)
        MyBase.New()

        DranezaLocator = objDranezaLocator
        BillDetails = objBillDetails

    End Sub
    Public Property BillDetails() As BillDetails
        Get
            Return mobjBillDetails
        End Get
        Set(ByVal Value As BillDetails)
            mobjBillDetails = Value

        End Set
    End Property
    Public Property DranezaLocator() As DranezaLocator
        Get
            Return mobjDranezaLocator
        End Get
        Set(ByVal Value As DranezaLocator)
            mobjDranezaLocator = Value

        End Set
    End Property
End Class

''' <summary>
''' Unlike the COM classes above, this class exposes public fields, which XmlSerializer writes
''' directly.
''' </summary>
Public Class BlockTablesDetails

    Public BillingID As String
    Public BillStatus As String
    ''' <summary>
    ''' The field initializer runs for both constructors, so Tables starts as an empty collection
    ''' and Validate can read Count right after construction.
    ''' </summary>
    Public Tables As New Tables()
    Public POSIdentity As String

    Public Sub New()

        MyBase.New()

    End Sub
    ''' <summary>
    ''' This constructor does not set Tables, so tables must be added to the Tables field before
    ''' Validate is called.
    ''' </summary>
    Public Sub New(ByVal strBillingID As String, ByVal strBillStatus As String,
           ByVal strPOSIdentity As String)


        BillingID = strBillingID
        BillStatus = strBillStatus
        POSIdentity = strPOSIdentity

    End Sub
    ''' <summary>
    ''' A Nothing BillingID compares equal to "" here as well, so it fails the first check. Both
    ''' failures carry the same code, and only the message tells them apart.
    ''' </summary>
    Public Sub Validate()
        If BillingID = "" Then _
           Throw New SoapException("Billing ID can't be blank", Utils.InvalidBlockTablesDetails)

        If Tables.Count = 0 Then _
           Throw New SoapException("You must have at least one Table to Block", Utils.InvalidBlockTablesDetails)

    End Sub

    Public Overrides Function ToString() As String
        Dim s As New XmlSerializer(Me.GetType)
        Dim sw As New StringWriter
        s.Serialize(sw, Me)
        sw.Close()
        Return sw.ToString

    End Function


End Class

''' <summary>
''' Because the three ShouldSerialize methods below all return False, XmlSerializer leaves out
''' NewWalkinID, SessionID and SessionNeedsToBeReAllocated. Only ConfirmationID is written, and it
''' carries NewWalkinID's value. For example, NewWalkinID "W1" serializes as a ConfirmationID
''' element containing "W1".
''' </summary>
Public Class CreateWalkinResults
    Public NewWalkinID As String
    Public SessionID As String
    Public SessionNeedsToBeReAllocated As Boolean

    ''' <summary>
    ''' The getter and setter both use the NewWalkinID field, so during deserialization a
    ''' ConfirmationID value is stored in NewWalkinID.
    ''' </summary>
    Public Property ConfirmationID As String
        Get
            Return NewWalkinID
        End Get
        Set(value As String)
            NewWalkinID = value
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer looks for a method named ShouldSerialize followed by the member name, and it
    ''' skips that member when the method returns False.
    ''' </summary>
    Public Function ShouldSerializeNewWalkinID() As Boolean
        Return False
    End Function

    Public Function ShouldSerializeSessionID() As Boolean
        Return False
    End Function

    Public Function ShouldSerializeSessionNeedsToBeReAllocated() As Boolean
        Return False
    End Function


End Class

''' <summary>
''' The DinerSpecials dictionary is excluded from XML by XmlIgnore. The ShouldSerialize methods
''' below omit the date and date-part members when they are unset, and also when a part is zero.
''' </summary>
Public Class DinerServiceInfo
    Private _profileID As String
    ''' <summary>
    ''' Keys are made by GenerateDinerSpecialDictionaryKey, so specials from different origins or
    ''' profiles that share an ID are stored as separate entries.
    ''' </summary>
    Private _dinerSpecials As New Dictionary(Of String, DinerSpecial)
    Public PartyRole As PartyRole

    Public DisplayName As String
    Public Title As String
    Public Initials As String
    Public Forename As String
    Public Surname As String
    Public DiningPreferences As String
    Public DateOfBirth As Date?
    Public BirthDay As Integer?
    Public BirthMonth As Integer?
    Public BirthYear As Integer?
    Public Anniversary As Date?
    Public AnniversaryDay As Integer?
    Public AnniversaryMonth As Integer?
    Public AnniversaryYear As Integer?
    Public VIPLevel As String
    Public VIPName As String
    Public ProfileRowVersion As Integer
    Public RoomNumber As String
    Public FolioNumber As String
    Public PMSGuestID As String
    Public ResidentType As ResidentType?
    Public Property ProfileID As String
        Get
            Return _profileID
        End Get
        Set(ByVal value As String)
            ' Trailing whitespace is removed on assignment, so "P1  " is stored as "P1". The value
            ' must not be Nothing, because TrimEnd is called on it.
            _profileID = value.TrimEnd
        End Set
    End Property

    ''' <summary>
    ''' This property only provides access to the DinerSpecials.
    ''' DO NOT USE IT TO ADD NEW DinerSpecials as you will loose the origin information.
    ''' Use the AddDinerSpecial method below to ensure that the data is managed correctly.
    ''' This is done to avoid clashes between DinerSpecial IDs assigned in POC than of other systems.
    ''' </summary>
    ''' <returns>A list of diner specials.</returns>
    <Xml.Serialization.XmlIgnore()>
    Public ReadOnly Property DinerSpecials As Dictionary(Of String, DinerSpecial)
        Get
            Return _dinerSpecials
        End Get
    End Property

    ''' <summary>
    ''' The profileID argument is used for the key, not this object's ProfileID property. If the key
    ''' is already present, the call does nothing, so the first special added under that key is
    ''' kept.
    ''' </summary>
    Public Sub AddDinerSpecial(ByVal profileID As String, ByVal special As DinerSpecial)

        If Not _dinerSpecials Is Nothing Then

            ' The special must not be Nothing. Otherwise the key is Nothing, and
            ' Dictionary.ContainsKey throws ArgumentNullException for a null key.
            Dim DinerSpecialDictionaryKey = GenerateDinerSpecialDictionaryKey(profileID, special)

            If Not _dinerSpecials.ContainsKey(DinerSpecialDictionaryKey) Then
                _dinerSpecials.Add(DinerSpecialDictionaryKey, special)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Joins the Origin text, the profile ID and the special's ID with no separator. For example,
    ''' Origin text "A", profile "P1" and ID "7" give the key "AP17". When the special is Nothing,
    ''' key is never assigned and Nothing is returned.
    ''' </summary>
    Private Function GenerateDinerSpecialDictionaryKey(ByVal profileID As String, ByVal dinerSpecial As DinerSpecial) As String

        Dim key As String
        If Not dinerSpecial Is Nothing Then
            key = dinerSpecial.Origin.ToString() & profileID & dinerSpecial.ID


        End If
        Return key
    End Function

    ''' <summary>
    ''' Builds a new list from the dictionary values on every read, so adding items to or removing
    ''' items from the returned list does not change the stored specials.
    ''' </summary>
    Public ReadOnly Property DinerSpecialsCollection As List(Of DinerSpecial)
        Get
            Dim list As New List(Of DinerSpecial)

            If Not _dinerSpecials Is Nothing Then
                For Each ds As DinerSpecial In _dinerSpecials.Values
                    list.Add(ds)
                Next
            End If

            Return list
        End Get
    End Property
    ''' <summary>
    ''' The full date is written only when it has a value. The day, month and year parts below are
    ''' also skipped when they hold zero.
    ''' </summary>
    Public Function ShouldSerializeDateOfBirth() As Boolean
        Return DateOfBirth.HasValue
    End Function

    Public Function ShouldSerializeBirthDay() As Boolean
        ' HasValue is tested first, and AndAlso stops there for an empty value. For example,
        ' BirthDay 0 is omitted, while BirthDay 14 is written.
        Return BirthDay.HasValue AndAlso BirthDay <> 0
    End Function


    Public Function ShouldSerializeBirthMonth() As Boolean
        Return BirthMonth.HasValue AndAlso BirthMonth <> 0
    End Function


    Public Function ShouldSerializeBirthYear() As Boolean
        Return BirthYear.HasValue AndAlso BirthYear <> 0
    End Function

    ''' <summary>
    ''' Follows the same rule as the birth members: Anniversary is written only when it has a value,
    ''' and each part only when it has a value other than zero.
    ''' </summary>
    Public Function ShouldSerializeAnniversary() As Boolean
        Return Anniversary.HasValue
    End Function

    Public Function ShouldSerializeAnniversaryDay() As Boolean
        Return AnniversaryDay.HasValue AndAlso AnniversaryDay <> 0
    End Function

    Public Function ShouldSerializeAnniversaryMonth() As Boolean
        Return AnniversaryMonth.HasValue AndAlso AnniversaryMonth <> 0
    End Function

    Public Function ShouldSerializeAnniversaryYear() As Boolean
        Return AnniversaryYear.HasValue AndAlso AnniversaryYear <> 0
    End Function
End Class

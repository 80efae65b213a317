' Carries the data for opening a bill on a table and is serialized to XML. COM clients fill it
' through helper methods that take plain or Object arguments. The Clear and Add pairs grow
' AssignedServers and Diners one element at a time. ServersArrayLength reports the count,
' including 0 when the array is Nothing. SetDepositPaid accepts a Variant amount, and
' GetTableFromSerializedString turns a comma-separated string into a Table for the Table property.
Imports System.Xml.Serialization
Imports LansaRen.net.draneza.epos

Namespace net.draneza.epos

<System.SerializableAttribute()> _
<ComClass(OpenBillRequest.ClassId, OpenBillRequest.InterfaceId, OpenBillRequest.EventsId)> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Class OpenBillRequest

    Public Const ClassId As String = "daa7682a-6412-4c6f-aaf8-3d17b843d6a2"
    Public Const InterfaceId As String = "efd8b3f2-c205-4429-a140-ba962b5ed415"
    Public Const EventsId As String = "6e9e1f64-00b4-422b-bf5e-181cd638db20"

    Private tableField As Table
    Private detailsField As String
    Private coversField As Short
    Private notesField As String
    Private formattedNotesField As String
    Private vacateTimeField As Date
    Private depositPaidField As Decimal
    Private inclusiveCoversField As Short
    Private assignedServersField() As Server
    Private dinersField() As Diner
    Private confirmationIDField As String

    Public Sub New()
        MyBase.New()
    End Sub

#Region "re-keyed after wsdl regeneration"

    ''' <summary>
    ''' Leaves an empty array rather than Nothing, so the next AddServer takes its Preserve branch
    ''' and grows the array to length 1.
    ''' </summary>
    Public Sub ClearServers()
        AssignedServers = New Server() {}
    End Sub

    Public Sub AddServer(ByVal strID As String, ByVal strName As String)
        Dim objNewServer As Server
        objNewServer = New Server()
        objNewServer.ID = strID
        objNewServer.Name = strName

        ' ReDim X(n) gives n+1 slots, so ReDim Preserve to the current Length adds exactly one
        ' slot at the end. With two servers the array grows to three, and the new server lands at
        ' index 2.
        If AssignedServers Is Nothing Then
            ReDim AssignedServers(0)
        Else
            ReDim Preserve AssignedServers(AssignedServers.Length)
        End If

        AssignedServers(AssignedServers.Length - 1) = objNewServer
    End Sub

    ''' <summary>
    ''' Lets a COM client read the count without handling the array, giving 0 when it is Nothing.
    ''' </summary>
    Public ReadOnly Property ServersArrayLength() As Integer
        Get
            If AssignedServers Is Nothing Then Return 0
            Return AssignedServers.Length
        End Get
    End Property

    ''' <summary>
    ''' Takes Object so a COM Variant can be passed in. CDec converts numbers or numeric strings,
    ''' parsing strings with the current culture, and throws for anything it cannot convert.
    ''' </summary>
    Public Sub SetDepositPaid(ByVal vntDepositPaid As Object)
        DepositPaid = CDec(vntDepositPaid)
    End Sub

    Public Sub ClearDiners()
        Diners = New Diner() {}
    End Sub

    Public Sub AddDiner(ByVal strFolioNumber As String, ByVal strDiningPreferences As String, ByVal intInclusiveCovers As Integer, ByVal oMemberships As Object, ByVal strName As String, ByVal blnPrimary As Boolean, ByVal strRoomNumber As String, ByVal strVIPLevel As String)
        Dim objNewDiner As Diner

        objNewDiner = New Diner()

        objNewDiner.FolioNumber = strFolioNumber
        objNewDiner.DiningPreferences = strDiningPreferences
        ' Integer is narrowed to Short here, so only values from -32768 to 32767 fit.
        objNewDiner.InclusiveCovers = intInclusiveCovers
        objNewDiner.Name = strName
        objNewDiner.Primary = blnPrimary
        objNewDiner.RoomNumber = strRoomNumber
        objNewDiner.VIPLevel = strVIPLevel
        ' A COM client passes the memberships as an array of Membership objects, or Nothing.
        If Not oMemberships Is Nothing Then
            ' Array.ConvertAll builds a new typed array by casting each element to Membership. An
            ' element of another type throws InvalidCastException before the diner is appended.
            objNewDiner.MemberShips = Array.ConvertAll(CType(oMemberships, Object()), Function(objMembership) CType(objMembership, Membership))
        End If

        ' Uses the same grow-by-one step as AddServer.
        If Diners Is Nothing Then
            ReDim Diners(0)
        Else
            ReDim Preserve Diners(Diners.Length)
        End If

        Diners(Diners.Length - 1) = objNewDiner

    End Sub

    ''' <summary>
    ''' Splits on commas into at most three parts, read in order as AreaID, ID and Number. The limit
    ''' keeps any later commas inside Number, so "4,17,A,B" gives area "4", ID "17" and number
    ''' "A,B". Nothing, or fewer than three parts, throws inside the Try and returns Nothing. No
    ''' Area is linked and the Table property is not set.
    ''' </summary>
    Public Function GetTableFromSerializedString(ByVal strPOSTableString As String) As Table
        Dim objTable As Table
        Dim astrSplit() As String = Nothing

        objTable = New Table

        Try
            astrSplit = strPOSTableString.Split(",".ToCharArray(), 3)

            objTable.AreaID = astrSplit(0)
            objTable.ID = astrSplit(1)
            objTable.Number = astrSplit(2)

            GetTableFromSerializedString = objTable

        Catch ex As Exception
            GetTableFromSerializedString = Nothing
        End Try

    End Function

#End Region

    Public Property Table() As Table
        Get
            Return Me.tableField
        End Get
        Set(ByVal value As Table)
            Me.tableField = value
        End Set
    End Property

    Public Property Details() As String
        Get
            Return Me.detailsField
        End Get
        Set(ByVal value As String)
            Me.detailsField = value
        End Set
    End Property

    Public Property Covers() As Short
        Get
            Return Me.coversField
        End Get
        Set(ByVal value As Short)
            Me.coversField = value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return Me.notesField
        End Get
        Set(ByVal value As String)
            Me.notesField = value
        End Set
    End Property

    Public Property FormattedNotes() As String
        Get
            Return Me.formattedNotesField
        End Get
        Set(ByVal value As String)
            Me.formattedNotesField = value
        End Set
    End Property

    Public Property VacateTime() As Date
        Get
            Return Me.vacateTimeField
        End Get
        Set(ByVal value As Date)
            Me.vacateTimeField = value
        End Set
    End Property

    Public Property DepositPaid() As Decimal
        Get
            Return Me.depositPaidField
        End Get
        Set(ByVal value As Decimal)
            Me.depositPaidField = value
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

    Public Property AssignedServers() As Server()
        Get
            Return Me.assignedServersField
        End Get
        Set(ByVal value As Server())
            Me.assignedServersField = value
        End Set
    End Property

    Public Property Diners() As Diner()
        Get
            Return Me.dinersField
        End Get
        Set(ByVal value As Diner())
            Me.dinersField = value
        End Set
    End Property

    Public Property ConfirmationID() As String
        Get
            Return Me.confirmationIDField
        End Get
        Set(ByVal value As String)
            Me.confirmationIDField = value
        End Set
    End Property

End Class
End Namespace

''' <summary>
''' Holds the settings of one named POS interface as "name=value" pairs in a Hashtable, and exposes
''' them both as a single newline-separated text and as typed properties. Init or the Configuration
''' setter loads the whole text and replaces any earlier table. The typed properties and SetValue
''' then change single entries, and the Configuration getter writes the table back out as text.
''' GetValue is the one read path: it supplies a fixed default for known settings that are missing
''' or empty, and every typed getter converts its result. ShowEdit hands this same instance to an
''' editor form, so its edits show up in the returned text.
''' </summary>
<ComClass("c58ff310-2f16-4d5e-9036-ece3350e63de", "6855ed70-2d95-4960-a8c3-9d009d44b433", "1c3e76d4-f35e-40f7-9675-f203766a604b")> _
Public Class Configuration

#Region "INTERFACE OBSERVED BY BASEGROUNDWORKER"
    ''' <summary>
    ''' ShowEdit accepts only this interface name; any other value of InterfaceName raises an error
    ''' there.
    ''' </summary>
    Public Const INTERFACE_NAME_WS_10 As String = "WEB_SERVICES_1_0"
#End Region

    'Interface enabled states
    Public Const POS_INTERFACE_ENABLED = "InterfaceEnabled"

    'POS CONFIGURATION NAMES
    Public Const POS_DEFAULT_TIMEOUT_SECS As String = "DefaultTimeOutSecs"
    ''' <summary>
    ''' These names are the keys in both the configuration text and the Hashtable, and lookup is
    ''' case-sensitive, so "cacheservers=True" would not match and the default would apply.
    ''' </summary>
    Public Const POS_ASSIGN_SERVERS As String = "AssignServers"
    Public Const POS_CACHE_SERVERS As String = "CacheServers"
    Public Const POS_CACHED_SERVERS_REFRESH_INTERVAL As String = "CachedServersRefreshInterval"

    Public Const POS_GET_BILL_DETAILS_MODE As String = "GetBillDetailsMode"
    Public Const POS_GET_BILL_DETAILS_MODE_NOT_IMPLEMENTED = "NotImplemented"
    Public Const POS_GET_BILL_DETAILS_MODE_AUTO = "Manual"
    Public Const POS_GET_BILL_DETAILS_MODE_MANUAL = "Auto"
    Public Const POS_MS_NOTIFICATIONS_FOR_GROUPS As String = "MealStatusNotificationsForGroups"
    Public Const POS_MS_NOTIFICATIONS_FOR_GROUPS_LATEST As String = "Latest"
    Public Const POS_MS_NOTIFICATIONS_FOR_GROUPS_HIGHEST As String = "Highest"
    Public Const POS_T_NOTIFICATION_FOR_GROUPS As String = "TableNotificationsForGroups"
    Public Const POS_T_NOTIFICATION_FOR_GROUPS_ALL As String = "All"
    Public Const POS_T_NOTIFICATION_FOR_GROUPS_ANY As String = "Any"
    Public Const POS_GETTX_IMPLEMENTED As String = "GetTransactionsImplemented"
    Public Const POS_GETTX_TIMEOUT_SECS As String = "GetTxTimeOutSecs"
    Public Const POS_NOTIFICATIONS As String = "POSNotifications"

    Public Const POS_REALLOCATE_TABLES_IF_TABLES_CONFLICT As String = "ReAllocateOnConflict"

    'POS CONFIGURATION VARIABLES
    Private Const POS_WS10_URL As String = "WebServices10URL"

    Private mstrInterfaceName As String
    ''' <summary>
    ''' Values are Strings after text is loaded, but keep whatever type SetValue was given (Boolean,
    ''' Integer) until the text is rebuilt and loaded again.
    ''' </summary>
    Private mobjConfig As Hashtable

#Region "COM GUIDs"
    Public Const ClassId As String = "c58ff310-2f16-4d5e-9036-ece3350e63de"
    Public Const InterfaceId As String = "6855ed70-2d95-4960-a8c3-9d009d44b433"
    Public Const EventsId As String = "1c3e76d4-f35e-40f7-9675-f203766a604b"
#End Region

    ''' <summary>
    ''' Starts empty, so every setting reads as its default until Init, Configuration or SetValue
    ''' adds entries.
    ''' </summary>
    Public Sub New()
        mobjConfig = New Hashtable
    End Sub

    Public Property Configuration() As String
        Get
            Dim dictEntry As DictionaryEntry
            Dim str As New System.Text.StringBuilder
            ' Hashtable enumeration does not follow insertion order, so lines come out in no fixed
            ' order.
            For Each dictEntry In mobjConfig
                ' Non-string values become text through concatenation, so a stored Boolean True
                ' gives "CacheServers=True", which CBool reads back after a reload.
                str.Append(dictEntry.Key & "=" & dictEntry.Value & vbNewLine)
            Next
            Configuration = str.ToString
        End Get
        Set(ByVal Value As String)
            Dim strLines() As String
            Dim strVars() As String
            Dim i As Integer

            ' A fresh table replaces the old one, so any setting missing from Value is dropped
            ' rather than kept.
            mobjConfig = New Hashtable
            ' The trailing vbNewLine written by the getter yields an empty last element, which the
            ' catch below skips.
            strLines = Split(Value, vbNewLine)
            For i = 0 To strLines.Length - 1
                ' The name ends at the first "=", so "WebServices10URL=a=b" stores "a=b".
                strVars = Split(strLines(i), "=", 2)
                Try
                    ' A line with no "=" leaves strVars with one element, so strVars(1) throws and
                    ' the line is skipped. A repeated name makes Add throw, so the first
                    ' occurrence wins: the lines "A=1", "B", "A=2" load only A=1.
                    mobjConfig.Add(strVars(0), strVars(1))
                Catch ex As Exception
                    'Unable to add line
                End Try
            Next

        End Set
    End Property

    Public Property InterfaceName() As String
        Get
            Return mstrInterfaceName
        End Get
        Set(ByVal strValue As String)
            mstrInterfaceName = strValue
        End Set
    End Property

    Public Sub Init(ByVal strInterfaceName As String, ByVal strConfiguration As String)
        InterfaceName = strInterfaceName
        Configuration = strConfiguration
    End Sub

    Public Function ShowEdit(ByVal blnReadOnly As Boolean) As String
        ' Matches the exact name string; Nothing or any other value takes the error branch.
        Select Case InterfaceName

            Case INTERFACE_NAME_WS_10

                Dim frmEditConfig As New frmWS10Config
                ' The form receives this instance, so whatever it changes lands in the same table
                ' that the next line turns into text.
                frmEditConfig.Display(Me, blnReadOnly)

                Return Configuration

            Case Else
                Err.Raise(vbObjectError + 3500, "Configuration:ShowEdit", "Unknown Interface: " & InterfaceName)
        End Select

    End Function

    Public Function GetValue(ByVal strSetting As String) As Object
        ' A missing key gives Nothing from the Hashtable rather than an exception; that result, or
        ' a failed CStr, is treated as empty below.
        GetValue = ""
        Try
            GetValue = CStr(mobjConfig.Item(strSetting))
        Catch ex As Exception
            GetValue = ""
        End Try

        ' Missing and empty settings both take the defaults below, and a key with no Case here,
        ' such as the URL, keeps the empty result. For example, with no DefaultTimeOutSecs entry
        ' this returns 20, while "DefaultTimeOutSecs=45" returns the string "45". Defaults are
        ' typed but stored values are text, so callers convert.
        If GetValue = "" Then

            Select Case strSetting
                Case POS_ASSIGN_SERVERS
                    Return True
                Case POS_CACHE_SERVERS
                    Return False
                Case POS_CACHED_SERVERS_REFRESH_INTERVAL
                    Return 0
                Case POS_GET_BILL_DETAILS_MODE
                    Return POS_GET_BILL_DETAILS_MODE_MANUAL
                Case POS_INTERFACE_ENABLED
                    Return False
                Case POS_MS_NOTIFICATIONS_FOR_GROUPS
                    Return POS_MS_NOTIFICATIONS_FOR_GROUPS_LATEST
                Case POS_T_NOTIFICATION_FOR_GROUPS
                    Return POS_T_NOTIFICATION_FOR_GROUPS_ALL
                Case POS_GETTX_IMPLEMENTED
                    Return True
                Case POS_GETTX_TIMEOUT_SECS
                    Return 100
                Case POS_DEFAULT_TIMEOUT_SECS
                    Return 20
                Case POS_NOTIFICATIONS
                    'Real time notifications turned off by default
                    Return False
                Case POS_REALLOCATE_TABLES_IF_TABLES_CONFLICT
                    Return False
            End Select
        End If

    End Function

    ''' <summary>
    ''' Overwrites or adds one key and never drops the others, unlike the Configuration setter.
    ''' </summary>
    Public Sub SetValue(ByVal strSetting As String, ByVal Value As Object)
        If mobjConfig.Contains(strSetting) Then
            mobjConfig.Item(strSetting) = Value
        Else
            mobjConfig.Add(strSetting, Value)
        End If
    End Sub

#Region "POS CONFIGURATION CONVENIENCE METHODS"

    Public Property AssignServers() As Boolean
        Get
            ' CBool accepts both the Boolean defaults and stored "True"/"False" text; other text,
            ' such as "yes", makes the conversion throw.
            Return CBool(GetValue(POS_ASSIGN_SERVERS))
        End Get
        Set(ByVal value As Boolean)
            SetValue(POS_ASSIGN_SERVERS, value)
        End Set
    End Property

    Public Property CacheServers() As Boolean
        Get
            Return CBool(GetValue(POS_CACHE_SERVERS))
        End Get
        Set(ByVal value As Boolean)
            SetValue(POS_CACHE_SERVERS, value)
        End Set
    End Property

    Public Property CachedServersRefreshInterval() As Integer
        Get
            ' Stored text such as "15" gives 15, a missing entry gives the default 0, and
            ' non-numeric text throws.
            Return CInt(GetValue(POS_CACHED_SERVERS_REFRESH_INTERVAL))
        End Get
        Set(ByVal value As Integer)
            SetValue(POS_CACHED_SERVERS_REFRESH_INTERVAL, value)
        End Set
    End Property

    Public Property GetBillDetailsMode() As String
        Get
            Return CStr(GetValue(POS_GET_BILL_DETAILS_MODE))
        End Get
        Set(ByVal value As String)
            SetValue(POS_GET_BILL_DETAILS_MODE, value)
        End Set
    End Property

    Public Property MealStatusNotificationsForGroups() As String
        Get
            Return CStr(GetValue(POS_MS_NOTIFICATIONS_FOR_GROUPS))
        End Get
        Set(ByVal value As String)
            SetValue(POS_MS_NOTIFICATIONS_FOR_GROUPS, value)
        End Set
    End Property

    Public Property TableNotificationsForGroups() As String
        Get
            Return CStr(GetValue(POS_T_NOTIFICATION_FOR_GROUPS))
        End Get
        Set(ByVal value As String)
            SetValue(POS_T_NOTIFICATION_FOR_GROUPS, value)
        End Set
    End Property

    Public Property WS10URL() As String
        Get
            ' No default exists for this key, so an unset URL comes back with no text.
            Return CStr(GetValue(POS_WS10_URL))
        End Get
        Set(ByVal value As String)
            SetValue(POS_WS10_URL, value)
        End Set
    End Property

    Public Property InterfaceEnabled() As Boolean
        Get
            Return CBool(GetValue(POS_INTERFACE_ENABLED))
        End Get
        Set(ByVal value As Boolean)
            SetValue(POS_INTERFACE_ENABLED, value)
        End Set
    End Property

    Public Property GetTransactionsImplemented() As Boolean
        Get
            Return CBool(GetValue(POS_GETTX_IMPLEMENTED))
        End Get
        Set(ByVal value As Boolean)
            SetValue(POS_GETTX_IMPLEMENTED, value)
        End Set
    End Property

    Public Property GetTransactionsTimeOutSecs() As Integer
        Get
            ' Falls back to 100 when unset, while DefaultTimeOutSecs falls back to 20.
            Return CInt(GetValue(POS_GETTX_TIMEOUT_SECS))
        End Get
        Set(ByVal value As Integer)
            SetValue(POS_GETTX_TIMEOUT_SECS, value)
        End Set
    End Property

    Public Property DefaultTimeOutSecs() As Integer
        Get
            Return CInt(GetValue(POS_DEFAULT_TIMEOUT_SECS))
        End Get
        Set(ByVal value As Integer)
            SetValue(POS_DEFAULT_TIMEOUT_SECS, value)
        End Set
    End Property

    Public Property POSNotifications() As Boolean
        Get
            Return CBool(GetValue(POS_NOTIFICATIONS))
        End Get
        Set(ByVal value As Boolean)
            SetValue(POS_NOTIFICATIONS, value)
        End Set
    End Property

    Public Property ReAllocateTablesIfTablesConflict() As Boolean
        Get
            Return CBool(GetValue(POS_REALLOCATE_TABLES_IF_TABLES_CONFLICT))
        End Get
        Set(ByVal value As Boolean)
            SetValue(POS_REALLOCATE_TABLES_IF_TABLES_CONFLICT, value)
        End Set
    End Property


#End Region

End Class

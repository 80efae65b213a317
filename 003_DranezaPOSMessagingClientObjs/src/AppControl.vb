Imports System.IO

''' <summary>
''' Settings and logging of a POS messaging client. The settings are read from the [POSMessaging]
''' section of the global INI file; the log is written to POSMessagingClient.log under the
''' application path, as far as the log mode allows.
''' </summary>
Public Class AppControl

    Public Const INI_SECTION As String = "POSMessaging"
    Public Const LOG_FILE_NAME As String = "POSMessagingClient.log"

    Private mstrAppPath As String
    Private mobjSettings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal strAppPath As String, ByVal strGlobalIniFilePath As String)
        mstrAppPath = strAppPath
        Dim strSection As String = ""
        For Each strLine As String In File.ReadAllLines(strGlobalIniFilePath)
            strLine = strLine.Trim()
            If strLine.StartsWith("[") AndAlso strLine.EndsWith("]") Then
                strSection = strLine.Substring(1, strLine.Length - 2).Trim()
            ElseIf String.Equals(strSection, INI_SECTION, StringComparison.OrdinalIgnoreCase) AndAlso strLine.Contains("=") AndAlso Not strLine.StartsWith(";") Then
                Dim intEquals As Integer = strLine.IndexOf("="c)
                mobjSettings(strLine.Substring(0, intEquals).Trim()) = strLine.Substring(intEquals + 1).Trim()
            End If
        Next
    End Sub

    Private Function Setting(ByVal strKey As String, ByVal strDefault As String) As String
        Dim strValue As String = Nothing
        If mobjSettings.TryGetValue(strKey, strValue) AndAlso strValue <> "" Then Return strValue
        Return strDefault
    End Function

    Public ReadOnly Property RemoteHost() As String
        Get
            Return Setting("RemoteHost", "127.0.0.1")
        End Get
    End Property

    Public ReadOnly Property RemotePort() As Integer
        Get
            Return CInt(Setting("RemotePort", "0"))
        End Get
    End Property

    Public ReadOnly Property ClosedUserGroup() As String
        Get
            Return Setting("ClosedUserGroup", "")
        End Get
    End Property

    Public ReadOnly Property ClientID() As String
        Get
            Return Setting("ClientID", "")
        End Get
    End Property

    ''' <summary>
    ''' Milliseconds between checks of the link to the server.
    ''' </summary>
    Public ReadOnly Property SleepInterval() As Long
        Get
            Return CLng(Setting("SleepInterval", "5000"))
        End Get
    End Property

    Public ReadOnly Property LogMode() As POSMessagingClientManager.LogMode
        Get
            Return CType(CInt(Setting("LogMode", "0")), POSMessagingClientManager.LogMode) ' lmLogErrors by default
        End Get
    End Property

    Public ReadOnly Property LogFilePath() As String
        Get
            Return Path.Combine(mstrAppPath, LOG_FILE_NAME)
        End Get
    End Property

    ''' <summary>
    ''' Essential messages are logged from lmLogErrors on, mode-specific ones from lmLogData on,
    ''' debug messages in lmDebug only; lmNoLog logs nothing.
    ''' </summary>
    Public Sub LogMessage(ByVal strSource As String, ByVal strMessage As String, ByVal enmMessageType As POSMessagingClientManager.MessageType)
        If CInt(enmMessageType) > CInt(LogMode) Then Return
        SyncLock Me
            File.AppendAllText(LogFilePath, String.Format("{0:yyyy-MM-dd HH:mm:ss} {1} {2}: {3}{4}", Date.Now, enmMessageType, strSource, strMessage, Environment.NewLine))
        End SyncLock
    End Sub

    Public Sub LogMessage(ByVal strSource As String, ByVal objException As Exception, ByVal enmEntryType As EventLogEntryType, ByVal enmMessageType As POSMessagingClientManager.MessageType)
        LogMessage(strSource, enmEntryType.ToString() & ": " & objException.Message, enmMessageType)
    End Sub

End Class

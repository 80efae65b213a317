Imports System.IO
Imports SolveVex.Common.Common_Class_Library2
Imports Xunit

Public Class VersionCheckerTests

    ''' <summary>
    ''' Writes the rows into a fresh data file, starts a database process on a free port over it and
    ''' returns its connection string, so each call gets its own process.
    ''' </summary>
    Private Shared Function DatabaseWith(ByVal strBuilds As String) As String
        Dim strFile = Path.Combine(POSMessagingTests.NewFolder(), "db.xml")
        File.WriteAllText(strFile, "<DranezaDb>" & strBuilds & "</DranezaDb>")
        Return StartDatabase(strFile)
    End Function

    Private Shared Function Build(ByVal strVersion As String, ByVal blnCompatible As Boolean) As String
        ' The component name matches the one in the expected error message, so the checker finds
        ' this row for the calling component.
        Return "<ComponentBuilds><ComponentName>Backend.VBTests</ComponentName><BuildNumber>" & strVersion & "</BuildNumber><Compatible>" & blnCompatible.ToString().ToLower() & "</Compatible></ComponentBuilds>"
    End Function

    <Fact>
    Public Sub DatabaseRejectsOrAcceptsTheCallingComponentsBuild()
        Call New VersionChecker(DatabaseWith(Build("1.0.0.0", True))).CheckVersionIsCompatible()

        Dim ex = Assert.Throws(Of VersionNotCompatibleException)(Sub() Call New VersionChecker(DatabaseWith(Build("1.0.0.0", False))).CheckVersionIsCompatible())
        Assert.Equal("The Component Backend.VBTests (Version 1.0.0.0) is not compatible with the database.", ex.Message)
        ' A row whose build number differs is rejected even when flagged compatible.
        Assert.Throws(Of VersionNotCompatibleException)(Sub() Call New VersionChecker(DatabaseWith(Build("0.9.0.0", True))).CheckVersionIsCompatible())
        ' Nothing listens on the port FreePort returns, so the connection fails and the
        ' SqlException comes out instead of a version error.
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Sub() Call New VersionChecker("Data Source=127.0.0.1," & FreePort() & ";User ID=x;Password=x;Encrypt=false;Connect Timeout=5").CheckVersionIsCompatible())
    End Sub

End Class

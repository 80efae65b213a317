' Asks the database, through the IsVersionCompatible stored procedure, whether the calling
' assembly's name and version are accepted, and throws VersionNotCompatibleException when the
' procedure returns zero. A VersionChecker is built with a connection string, then
' CheckVersionIsCompatible opens and closes its own connection within the call.
Imports System.Data.SqlClient
Imports System.Reflection

Public Class VersionNotCompatibleException
    Inherits System.Exception
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub
End Class

Public Class VersionChecker
    Private mstrConnectionString As String

    Public Sub New(ByVal strConnectionString As String)
        mstrConnectionString = strConnectionString
    End Sub

    Public Sub CheckVersionIsCompatible()

        Dim objDatabaseConnection As New SqlConnection(mstrConnectionString)
        Try
            Dim objCommand As New SqlCommand("IsVersionCompatible", objDatabaseConnection)
            Dim intVersionCompatible As Integer
            ' GetCallingAssembly returns the assembly of the method that called
            ' CheckVersionIsCompatible, so the name and version sent are the caller's, not this
            ' library's.
            Dim objAssembly As Reflection.Assembly = Reflection.Assembly.GetCallingAssembly

            objDatabaseConnection.Open()

            objCommand.CommandType = CommandType.StoredProcedure
            ' Return Value
            objCommand.Parameters.Add("@ReturnValue", SqlDbType.Int)
            ' The procedure's RETURN value is read back through this parameter after execution.
            objCommand.Parameters("@ReturnValue").Direction = ParameterDirection.ReturnValue
            ' Parameters
            objCommand.Parameters.Add("@ComponentName", SqlDbType.VarChar, 50)
            objCommand.Parameters("@ComponentName").Direction = ParameterDirection.Input
            objCommand.Parameters("@ComponentName").Value = objAssembly.GetName.Name
            objCommand.Parameters.Add("@BuildNumber", SqlDbType.VarChar, 50)
            objCommand.Parameters("@BuildNumber").Direction = ParameterDirection.Input
            objCommand.Parameters("@BuildNumber").Value = objAssembly.GetName.Version.ToString

            objCommand.ExecuteNonQuery()
            intVersionCompatible = CType(objCommand.Parameters("@ReturnValue").Value, Integer)

            objDatabaseConnection.Close()
            ' Only zero is treated as incompatible, and any other return value passes.
            If intVersionCompatible = 0 Then
                Throw New VersionNotCompatibleException("The Component " & objAssembly.GetName.Name & " (Version " & objAssembly.GetName.Version.ToString & ") is not compatible with the database.")
            End If

        Catch ex As System.Exception
            Throw ex

        Finally
            ' The connection goes back to the pool when the call or a parameter read fails, too.
            objDatabaseConnection.Close()
        End Try
    End Sub

End Class

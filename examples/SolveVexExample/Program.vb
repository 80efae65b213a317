Imports SolveVex.Common.Common_Class_Library2

Module Program

    ''' <summary>
    ''' Parameter adds only a Value; its Key is given by Add, as the base item's summary says.
    ''' </summary>
    Class Parameter
        Inherits PELLELIAParameterItem
        Public Value As String
        Public Sub New(ByVal strValue As String)
            Value = strValue
        End Sub
    End Class

    Class Parameters
        Inherits PELLELIAParameterItems
    End Class

    ' Usage: SolveVexExample.exe [CONNECTIONSTRING ...]: the version check runs against each database given.
    Sub Main(ByVal args As String())
        Try
            Try
                ' The nested throw gives ParseException an exception that wraps an inner one.
                Throw New System.IO.FileNotFoundException("settings.ini was not found")
            Catch ex As Exception
                Throw New ApplicationException("Could not start", ex)
            End Try
        Catch ex As Exception
            Console.WriteLine(ParseException(ex))
        End Try

        Dim items As New Parameters()
        items.Add(New Parameter("alpha"))
        items.Add(New Parameter("beta"))
        items.Add(New Parameter("gamma"))
        ' Items are looked up both by key string and by position.
        Console.WriteLine("By key KEY2: " & CType(items.Item("KEY2"), Parameter).Value)
        Console.WriteLine("By index 0: " & CType(items.Item(0), Parameter).Value)
        items.Remove("KEY1")
        For Each item As Parameter In items
            Console.WriteLine(item.Key & " = " & item.Value)
        Next

        For Each strConnection As String In args
            Try
                ' Call New invokes a method on an object that is not stored. Only
                ' VersionNotCompatibleException is caught, so any other failure ends the program.
                Call New VersionChecker(strConnection).CheckVersionIsCompatible()
                Console.WriteLine("Version check at " & strConnection & ": compatible")
            Catch ex As VersionNotCompatibleException
                Console.WriteLine("Version check at " & strConnection & ": " & ex.Message)
            End Try
        Next
    End Sub

End Module

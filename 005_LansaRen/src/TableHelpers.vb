Module TableHelpers
   Public Function SerialisedString(ByVal AreaID As String, ByVal ID As String, ByVal Number As String) As String

      ' Example: AreaID "2", ID "15", Number "7" give "2,15,7".
      SerialisedString = AreaID & "," & ID & "," & Number
   End Function
End Module

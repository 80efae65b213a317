''' <summary>
''' Seating window whose ShouldSerialize methods make XmlSerializer leave out unset times and an
''' empty Status.
''' </summary>
Public Class SeatingBlock
    Public ReferenceTime As DateTime
    Public DepartureTime As DateTime
    Public Status As String

    Public Function ShouldSerializeReferenceTime() As Boolean
        ' Only the date is compared, so a default DateTime, or any time on its first day, is left
        ' out.
        Return (ReferenceTime.Date > Date.MinValue)
    End Function

    Public Function ShouldSerializeDepartureTime() As Boolean
        Return (DepartureTime.Date > Date.MinValue)
    End Function

    Public Function ShouldSerializeStatus() As Boolean
        Return (Status <> "")
    End Function
End Class

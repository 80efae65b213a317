''' <summary>
''' Holds one diner special record. Its ID and SiteID setters strip trailing whitespace, and its
''' ShouldSerialize methods make XmlSerializer leave out the validity dates when they are unset.
''' </summary>
Public Enum DinerSpecialType As Integer
    Profile = 1
    Resident = 2
End Enum

Public Class DinerSpecial
    Private _id As String
    Public _siteID As String
    Public Origin As DinerSpecialType
    Public Name As String
    Public Priority As String
    Public IsSystem As Boolean
    Public Notes As String
    Public ValidFrom As Date?
    Public ValidTo As Date?
    Public RowVersion As Integer

    Public Property [ID]() As String
        Get
            Return Me._id
        End Get
        Set
            ' Trailing spaces are removed, so "A12  " is stored as "A12". TrimEnd is called on
            ' Value, so assigning Nothing raises NullReferenceException.
            Me._id = Value.TrimEnd
        End Set
    End Property

    Public Property SiteID() As String
        Get
            Return Me._siteID
        End Get
        Set
            Me._siteID = Value.TrimEnd
        End Set
    End Property

    Public Function ShouldSerializeValidFrom() As Boolean
        Return Me.ValidFrom.HasValue
    End Function

    Public Function ShouldSerializeValidTo() As Boolean
        Return Me.ValidTo.HasValue
    End Function
End Class

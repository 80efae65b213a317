Imports System.Collections.Generic

Namespace Global.Draneza.EPOS.BaseClasses

    ''' <summary>
    ''' A POS table, known by its number.
    ''' </summary>
    Public Class Table
        Public Number As String = ""
    End Class

    ''' <summary>
    ''' The tables of a bill, walk-in or reservation.
    ''' </summary>
    Public Class Tables
        Inherits List(Of Table)
    End Class

    ''' <summary>
    ''' The membership details that a walk-in carries.
    ''' </summary>
    Public Class Membership
    End Class

End Namespace

''' <summary>
''' Marker constants: each type's minimum value, or an early date.
''' </summary>
Public Module ModConstants
	Public Const INVALID_INT16 As Short = Short.MinValue
	Public Const INVALID_INTEGER As Integer = Integer.MinValue

	Public Const INVALID_DATE As Date = #1/1/1700#
End Module

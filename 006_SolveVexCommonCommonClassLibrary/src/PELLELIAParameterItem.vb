''' <summary>
''' Base of the items that a PELLELIAParameterItems collection holds; Add gives each its Key.
''' </summary>
Public Class PELLELIAParameterItem

	Public Property Key As String

End Class

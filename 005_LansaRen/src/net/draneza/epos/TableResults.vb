' XML-serialized result holding an array of Area and an array of Table.
' GetTablesMSCompletedEventArgs.Result returns it.
Imports DranezaPOSMessagingClientObjs

Namespace net.draneza.epos
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://epos.draneza.net/ws10")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.SerializableAttribute()> _
    Public Class TableResults
        Private areasField As Area()

        Private tablesField As Table()

        ''' <summary>
        ''' The getters return the stored arrays themselves, so changing an element through them
        ''' changes this object's data.
        ''' </summary>
        Public Property Areas() As Area()
            Get
                Return areasField
            End Get
            Set(ByVal value As Area())
                areasField = value
            End Set
        End Property

        Public Property Tables() As Table()
            Get
                Return tablesField
            End Get
            Set(ByVal value As Table())
                tablesField = value
            End Set
        End Property
    End Class
End Namespace

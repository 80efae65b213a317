' Pairs an array of SalesItem objects with an array of Settlement objects in one serializable
' record exposed to COM. Both arrays stay Nothing until assigned. The setters store the caller's
' array reference, so later changes to that array show through the properties.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace net.draneza.epos
<Serializable(), ComClass(Transactions.ClassId, Transactions.InterfaceId, Transactions.EventsId),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Class Transactions

    Public Const ClassId As String = "b7e9af50-4b62-4a51-a8c0-2bec529ce085"
    Public Const InterfaceId As String = "71fc2f59-9459-42b6-9f8d-73e5b292038a"
    Public Const EventsId As String = "9d7937d8-9aa1-41ca-978e-243c5cf04088"

    Private salesItemsField() As SalesItem

    Private settlementsField() As Settlement

    Public Property SalesItems() As SalesItem()
        Get
            Return Me.salesItemsField
        End Get
        Set
            Me.salesItemsField = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing here calls AddCashBackContraEntries, so contra entries appear in this array only if
    ''' a caller added them.
    ''' </summary>
    Public Property Settlements() As Settlement()
        Get
            Return Me.settlementsField
        End Get
        Set
            Me.settlementsField = Value
        End Set
    End Property
End Class
End Namespace

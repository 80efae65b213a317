' Defines the data classes for sales lines and the lookup entities they point to. All of them are
' XML-serializable in the ws10 namespace and exposed to COM through fixed ComClass GUIDs.
' SalesItem carries one billed line: quantity, unit value, tax, cost and points, plus references
' to a Product, a Recipe, a Menu and up to three AnalysisItem entries. Each AnalysisItem refers to
' an AnalysisLevel, and levels can nest through SubAnalysisLevel. SalesItem also has a Key, which
' the SalesItems collection fills in when it is empty, along with Object-typed getters and
' sign-aware line totals. BillingStatusItem pairs a billing ID with a status and uses that ID as
' its key.
Imports DranezaPOSMessagingClientObjs
Imports DranezaTMBaseClasses

Namespace net.draneza.epos

    ''' <summary>
    ''' Line item class. The read-only Get* properties are skipped by XmlSerializer, since it
    ''' serializes only public read/write members, so they exist only on the object side and never
    ''' appear in the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://epos.draneza.net/ws10")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.SerializableAttribute()> _
    <Global.Microsoft.VisualBasic.ComClass(SalesItem.ClassId, SalesItem.InterfaceId, SalesItem.EventsId)> _
    Public Class SalesItem
        ''' <summary>
        ''' These three GUIDs feed the ComClass attribute above and fix the COM class, interface and
        ''' events identities. Changing any of them gives COM clients a different type.
        ''' </summary>
        Public Const ClassId As String = "92035f6e-652e-4991-b818-93ba12b4dda0"
        Public Const InterfaceId As String = "03860233-6fbc-4008-86ef-12521c34fd9f"
        Public Const EventsId As String = "2fdd8c2e-11e3-4f2c-b584-0d0296235b72"
        ''' <summary>
        ''' Backing store for Key. It stays Nothing until set; SalesItems.Add then treats it as
        ''' empty and assigns a generated "KEY-n" value.
        ''' </summary>
        Private mstrKey As String

        Private billingIDField As String
        Private timeField As System.DateTime
        Private productField As Product
        Private departmentField As String
        Private categoryOrderField As String
        Private categoryDescriptionField As String
        Private listOrderField As String
        Private quantityField As Decimal
        Private valueField As Decimal
        Private currencyCodeField As String
        Private taxField As Decimal
        Private costField As Decimal
        Private pointsField As Decimal
        Private recipeField As Recipe
        Private menuField As Menu
        Private analysis1Field As AnalysisItem
        Private analysis2Field As AnalysisItem
        Private analysis3Field As AnalysisItem

        ''' <summary>
        ''' Key is a public read/write property, so unlike the Get* members it is included when the
        ''' item is serialized.
        ''' </summary>
        Public Property Key() As String
            Get
                Return mstrKey
            End Get
            Set(ByVal value As String)
                mstrKey = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the Decimal Value boxed as Object, with no conversion or rounding. GetQuantity,
        ''' GetPoints, GetTax and GetCost below follow the same pattern for their fields.
        ''' </summary>
        Public ReadOnly Property GetValue As Object
            Get
                Return Value
            End Get
        End Property

        Public ReadOnly Property GetQuantity As Object
            Get
                Return Quantity
            End Get
        End Property

        Public ReadOnly Property GetPoints As Object
            Get
                Return Points
            End Get
        End Property

        Public ReadOnly Property GetTax As Object
            Get
                Return Tax
            End Get
        End Property

        Public ReadOnly Property GetCost As Object
            Get
                Return Cost
            End Get
        End Property

        ''' <summary>
        ''' Line total as Value times Quantity, but if both are negative it multiplies by the
        ''' absolute quantity, so the total stays negative instead of turning positive. For example,
        ''' Value -2.50 and Quantity -3 give -7.50, not 7.50. Value 2.50 and Quantity -3 take the
        ''' plain branch and also give -7.50. With Value -2.50 and Quantity 3 the result is -7.50 as
        ''' well. The result is assigned to the property name and returned boxed as Object.
        ''' </summary>
        Public ReadOnly Property GetTotalValue As Object
            Get
                If (Quantity < 0) And (Value < 0) Then
                    GetTotalValue = Value * Math.Abs(Quantity)
                Else
                    GetTotalValue = Value * Quantity
                End If

            End Get
        End Property

        ''' <summary>
        ''' Same sign rule as GetTotalValue, applied to Tax. Tax -0.40 and Quantity -2 give -0.80.
        ''' Tax 0.40 and Quantity -2 also give -0.80 through the plain product.
        ''' </summary>
        Public ReadOnly Property GetTotalTax As Object
            Get
                If (Quantity < 0) And (Tax < 0) Then
                    GetTotalTax = Tax * Math.Abs(Quantity)
                Else
                    GetTotalTax = Tax * Quantity
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same sign rule again, applied to Cost. Cost -1.20 and Quantity -5 give -6.00 rather than
        ''' 6.00. A zero Quantity or zero Cost gives 0 on either branch.
        ''' </summary>
        Public ReadOnly Property GetTotalCost As Object
            Get
                If (Quantity < 0) And (Cost < 0) Then
                    GetTotalCost = Cost * Math.Abs(Quantity)
                Else
                    GetTotalCost = Cost * Quantity
                End If
            End Get
        End Property

        ''' <summary>
        ''' BillingID is also the key of BillingStatusItem below, but nothing in these classes links
        ''' the two objects.
        ''' </summary>
        Public Property BillingID() As String
            Get
                Return billingIDField
            End Get
            Set(ByVal value As String)
                billingIDField = value
            End Set
        End Property

        ''' <summary>
        ''' Time is a value-type DateTime, so a new item holds DateTime.MinValue until it is set.
        ''' </summary>
        Public Property Time() As System.DateTime
            Get
                Return timeField
            End Get
            Set(ByVal value As System.DateTime)
                timeField = value
            End Set
        End Property

        ''' <summary>
        ''' Product, Recipe and Menu are plain references that may be Nothing; no getter here
        ''' dereferences them.
        ''' </summary>
        Public Property Product() As Product
            Get
                Return productField
            End Get
            Set(ByVal value As Product)
                productField = value
            End Set
        End Property

        Public Property Department() As String
            Get
                Return departmentField
            End Get
            Set(ByVal value As String)
                departmentField = value
            End Set
        End Property

        Public Property CategoryOrder() As String
            Get
                Return categoryOrderField
            End Get
            Set(ByVal value As String)
                categoryOrderField = value
            End Set
        End Property

        Public Property CategoryDescription() As String
            Get
                Return categoryDescriptionField
            End Get
            Set(ByVal value As String)
                categoryDescriptionField = value
            End Set
        End Property

        Public Property ListOrder() As String
            Get
                Return listOrderField
            End Get
            Set(ByVal value As String)
                listOrderField = value
            End Set
        End Property

        ''' <summary>
        ''' Quantity may be negative. The three GetTotal* properties each check its sign before
        ''' multiplying.
        ''' </summary>
        Public Property Quantity() As Decimal
            Get
                Return quantityField
            End Get
            Set(ByVal value As Decimal)
                quantityField = value
            End Set
        End Property

        ''' <summary>
        ''' Per-unit amount that GetTotalValue multiplies by Quantity; its sign decides which branch
        ''' GetTotalValue takes.
        ''' </summary>
        Public Property Value() As Decimal
            Get
                Return valueField
            End Get
            Set(ByVal value As Decimal)
                valueField = value
            End Set
        End Property

        Public Property CurrencyCode() As String
            Get
                Return currencyCodeField
            End Get
            Set(ByVal value As String)
                currencyCodeField = value
            End Set
        End Property

        ''' <summary>
        ''' Per-unit tax that GetTotalTax multiplies by Quantity.
        ''' </summary>
        Public Property Tax() As Decimal
            Get
                Return taxField
            End Get
            Set(ByVal value As Decimal)
                taxField = value
            End Set
        End Property

        ''' <summary>
        ''' Per-unit cost that GetTotalCost multiplies by Quantity.
        ''' </summary>
        Public Property Cost() As Decimal
            Get
                Return costField
            End Get
            Set(ByVal value As Decimal)
                costField = value
            End Set
        End Property

        ''' <summary>
        ''' Points has no total counterpart, so GetPoints returns it as stored, not scaled by
        ''' Quantity.
        ''' </summary>
        Public Property Points() As Decimal
            Get
                Return pointsField
            End Get
            Set(ByVal value As Decimal)
                pointsField = value
            End Set
        End Property

        Public Property Recipe() As Recipe
            Get
                Return recipeField
            End Get
            Set(ByVal value As Recipe)
                recipeField = value
            End Set
        End Property

        Public Property Menu() As Menu
            Get
                Return menuField
            End Get
            Set(ByVal value As Menu)
                menuField = value
            End Set
        End Property

        ''' <summary>
        ''' Analysis1, Analysis2 and Analysis3 are three independent slots, each holding its own
        ''' AnalysisItem or Nothing. No ordering or uniqueness between them is enforced.
        ''' </summary>
        Public Property Analysis1() As AnalysisItem
            Get
                Return analysis1Field
            End Get
            Set(ByVal value As AnalysisItem)
                analysis1Field = value
            End Set
        End Property

        Public Property Analysis2() As AnalysisItem
            Get
                Return analysis2Field
            End Get
            Set(ByVal value As AnalysisItem)
                analysis2Field = value
            End Set
        End Property

        Public Property Analysis3() As AnalysisItem
            Get
                Return analysis3Field
            End Get
            Set(ByVal value As AnalysisItem)
                analysis3Field = value
            End Set
        End Property
    End Class
End Namespace

Namespace net.draneza.epos

    ''' <summary>
    ''' Pairs a name with the AnalysisLevel it belongs to. SalesItem refers to it through its three
    ''' Analysis slots.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://epos.draneza.net/ws10")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.SerializableAttribute()> _
    <Global.Microsoft.VisualBasic.ComClass(AnalysisItem.ClassId, AnalysisItem.InterfaceId, AnalysisItem.EventsId)> _
    Public Class AnalysisItem
        ''' <summary>
        ''' COM identity GUIDs for AnalysisItem; the same role as the constants on SalesItem.
        ''' </summary>
        Public Const ClassId As String = "d48038ad-76c0-47cc-a091-f430b193a9d7"
        Public Const InterfaceId As String = "b5a471d6-8fca-43b0-aea7-8c448cc6b289"
        Public Const EventsId As String = "0036f59c-bcea-4572-bf85-4fc659b1d96f"

        Private nameField As String
        Private analysisLevelField As AnalysisLevel

        Public Property Name() As String
            Get
                Return nameField
            End Get
            Set(ByVal value As String)
                nameField = value
            End Set
        End Property

        Public Property AnalysisLevel() As AnalysisLevel
            Get
                Return analysisLevelField
            End Get
            Set(ByVal value As AnalysisLevel)
                analysisLevelField = value
            End Set
        End Property
    End Class
End Namespace

Namespace net.draneza.epos

    ''' <summary>
    ''' Level in a hierarchy. SubAnalysisLevel points to a child of the same type, so levels form a
    ''' chain that ends where SubAnalysisLevel is Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://epos.draneza.net/ws10")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.SerializableAttribute()> _
    <Global.Microsoft.VisualBasic.ComClass(AnalysisLevel.ClassId, AnalysisLevel.InterfaceId, AnalysisLevel.EventsId)> _
    Public Class AnalysisLevel
        Public Const ClassId As String = "3649d127-fe31-4f3c-afae-caa9d1c5a58a"
        Public Const InterfaceId As String = "aa3c2752-b61c-4b33-aafc-385887a19abe"
        Public Const EventsId As String = "68113637-a38e-4674-b7ca-e76226fd9030"

        Private idField As String
        Private nameField As String
        Private subAnalysisLevelField As AnalysisLevel

        Public Property ID() As String
            Get
                Return idField
            End Get
            Set(ByVal value As String)
                idField = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return nameField
            End Get
            Set(ByVal value As String)
                nameField = value
            End Set
        End Property

        ''' <summary>
        ''' Walking this property repeatedly follows the chain downward; each step returns the next
        ''' level or Nothing at the end.
        ''' </summary>
        Public Property SubAnalysisLevel() As AnalysisLevel
            Get
                Return subAnalysisLevelField
            End Get
            Set(ByVal value As AnalysisLevel)
                subAnalysisLevelField = value
            End Set
        End Property
    End Class
End Namespace

Namespace net.draneza.epos

    ''' <summary>
    ''' ID and Name pair for a settlement type. None of the other classes here hold a reference to
    ''' it.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://epos.draneza.net/ws10")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.SerializableAttribute()> _
    <Global.Microsoft.VisualBasic.ComClass(SettlementType.ClassId, SettlementType.InterfaceId, SettlementType.EventsId)> _
    Public Class SettlementType
        Public Const ClassId As String = "fb7a8fcb-e66e-4945-ab21-9c5c861f5726"
        Public Const InterfaceId As String = "1055933a-a37f-4d35-9f5c-7698805f2b71"
        Public Const EventsId As String = "ec8bf5f1-1dbb-4874-9e12-02a8f5096385"

        Private idField As String
        Private nameField As String

        Public Property ID() As String
            Get
                Return idField
            End Get
            Set(ByVal value As String)
                idField = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return nameField
            End Get
            Set(ByVal value As String)
                nameField = value
            End Set
        End Property
    End Class
End Namespace

Namespace net.draneza.epos

    ''' <summary>
    ''' ID and Name pair that SalesItem.Product refers to.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://epos.draneza.net/ws10")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.SerializableAttribute()> _
    <Global.Microsoft.VisualBasic.ComClass(Product.ClassId, Product.InterfaceId, Product.EventsId)> _
    Public Class Product
        Public Const ClassId As String = "263559c5-7ae6-440c-ac7e-fe9fe4c03b4c"
        Public Const InterfaceId As String = "9d9383d8-1ac0-4453-b942-02e67c197c38"
        Public Const EventsId As String = "f7237a7f-b93b-40bc-8c93-2498116f10f0"

        Private idField As String
        Private nameField As String

        Public Property ID() As String
            Get
                Return idField
            End Get
            Set(ByVal value As String)
                idField = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return nameField
            End Get
            Set(ByVal value As String)
                nameField = value
            End Set
        End Property
    End Class
End Namespace

Namespace net.draneza.epos

    ''' <summary>
    ''' ID and Name pair that SalesItem.Recipe refers to.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://epos.draneza.net/ws10")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.SerializableAttribute()> _
    <Global.Microsoft.VisualBasic.ComClass(Recipe.ClassId, Recipe.InterfaceId, Recipe.EventsId)> _
    Public Class Recipe
        Public Const ClassId As String = "d7bdd086-e4b5-44b8-aeaa-537632512f68"
        Public Const InterfaceId As String = "cc63b6c7-a662-41ef-b9ef-569c14827fdd"
        Public Const EventsId As String = "2e258514-1d2b-4bba-87ff-d39862eeca43"

        Private idField As String
        Private nameField As String

        Public Property ID() As String
            Get
                Return idField
            End Get
            Set(ByVal value As String)
                idField = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return nameField
            End Get
            Set(ByVal value As String)
                nameField = value
            End Set
        End Property
    End Class
End Namespace

Namespace net.draneza.epos

    ''' <summary>
    ''' ID and Name pair that SalesItem.Menu refers to.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://epos.draneza.net/ws10")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.SerializableAttribute()> _
    <Global.Microsoft.VisualBasic.ComClass(Menu.ClassId, Menu.InterfaceId, Menu.EventsId)> _
    Public Class Menu
        Public Const ClassId As String = "451f3aeb-5827-4190-9efb-a0d0c9ad9744"
        Public Const InterfaceId As String = "12c0b487-cd47-4086-9ec8-3f7e44c9cc8d"
        Public Const EventsId As String = "7aef4000-21ec-488d-884f-4d1cffd98ca9"

        Private idField As String
        Private nameField As String

        Public Property ID() As String
            Get
                Return idField
            End Get
            Set(ByVal value As String)
                idField = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return nameField
            End Get
            Set(ByVal value As String)
                nameField = value
            End Set
        End Property
    End Class
End Namespace

Namespace net.draneza.epos

    ''' <summary>
    ''' Pairs a billing ID with a BillingStatus value.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://epos.draneza.net/ws10")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.SerializableAttribute()> _
    <Global.Microsoft.VisualBasic.ComClass(BillingStatusItem.ClassId, BillingStatusItem.InterfaceId, BillingStatusItem.EventsId)> _
    Public Class BillingStatusItem
        Public Const ClassId As String = "8c4462b9-3b16-493c-9af0-f7764850c950"
        Public Const InterfaceId As String = "67b34da3-27e9-4af4-b9d9-58b3a95a2e6a"
        Public Const EventsId As String = "bf9a8b4f-4b8e-4a38-8b14-dee95ca10ed9"

        Private billingIDField As String
        Private statusField As BillingStatus

        ''' <summary>
        ''' Key always mirrors BillingID, so setting BillingID is the only way to change it. Because
        ''' Key is read-only, XmlSerializer does not write it.
        ''' </summary>
        Public ReadOnly Property Key() As String
            Get
                Return BillingID
            End Get
        End Property

        Public Property BillingID() As String
            Get
                Return billingIDField
            End Get
            Set(ByVal value As String)
                billingIDField = value
            End Set
        End Property

        Public Property Status() As BillingStatus
            Get
                Return statusField
            End Get
            Set(ByVal value As BillingStatus)
                statusField = value
            End Set
        End Property
    End Class

End Namespace

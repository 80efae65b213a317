' Carries a meal's status and percent complete for one bill, exposed to COM and to XML. Callers
' build it through a constructor or the properties, then call Validate. Validate throws a
' SoapException, with a fault code from Utils, for the first rule that is broken. ToString renders
' the current state as XML through XmlSerializer, so it shows whatever the public properties hold,
' valid or not.
Imports System.IO
Imports System.Xml.Serialization
<ComClass(MealStatusNotification.ClassId, MealStatusNotification.InterfaceId, MealStatusNotification.EventsId)> _
Public Class MealStatusNotification

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "46c1641b-d0bf-44b5-ae54-726c7afc2044"
    Public Const InterfaceId As String = "2e9b36bc-8665-4b35-b73b-970b029de809"
    Public Const EventsId As String = "a04dbff4-1577-4517-85f2-f79b610eb58f"
#End Region

#Region "Constructors/Destructors"
    ''' <summary>
    ''' These are backing fields; the constructors with parameters write them through the
    ''' properties, so any logic added to a setter also applies at construction.
    ''' </summary>
    Dim mstrBillingID As String
    Dim mstrMealStatus As String
    Dim mintMealPercentComplete As Int16
    Dim mstrPOSIdentity As String

    Sub New()
    End Sub

    ''' <summary>
    ''' This overload leaves POSIdentity as Nothing.
    ''' </summary>
    Sub New(ByVal strBillingID As String, ByVal strMealStatus As String, ByVal intMealPercentComplete As Int16)
        BillingID = strBillingID
        MealStatus = strMealStatus
        MealPercentComplete = intMealPercentComplete
    End Sub

    Sub New(ByVal strBillingID As String, ByVal strMealStatus As String, ByVal intMealPercentComplete As Int16, ByVal strPOSIdentity As String)
        BillingID = strBillingID
        MealStatus = strMealStatus
        MealPercentComplete = intMealPercentComplete
        POSIdentity = strPOSIdentity
    End Sub
#End Region

#Region "Functions/Subs/Properties"
    Public Sub Validate()
        ' In VB an = comparison with "" is also true for Nothing, so an unset BillingID is
        ' rejected as well.
        If BillingID = "" Then
            Throw New System.Web.Services.Protocols.SoapException("Billing ID is blank", Utils.BlankBillingID)
        End If

        If MealStatus = "" Then
            Throw New System.Web.Services.Protocols.SoapException("Meal Status is blank", Utils.BlankMealStatus)
        End If
        ' The range is inclusive: 0 and 100 pass, while -1 and 101 throw.
        If MealPercentComplete < 0 Or MealPercentComplete > 100 Then
            Throw New System.Web.Services.Protocols.SoapException("Meal Percent Complete is out of range", Utils.MealPercentCompleteOutOfRange)
        End If
    End Sub

    Public Overrides Function ToString() As String
        ' Private fields are not serialized on their own; their values appear only through the
        ' four public properties.
        Dim x As New XmlSerializer(Me.GetType())
        Dim stream As New StringWriter
        x.Serialize(stream, Me)
        ' Closing a StringWriter keeps its text, so reading it after Close still returns the XML.
        stream.Close()
        ToString = stream.ToString
    End Function

    Public Property POSIdentity() As String
        Get
            POSIdentity = mstrPOSIdentity
        End Get
        Set(ByVal Value As String)
            mstrPOSIdentity = Value
        End Set
    End Property

    Public Property BillingID() As String
        Get
            BillingID = mstrBillingID
        End Get
        Set(ByVal Value As String)
            mstrBillingID = Value
        End Set
    End Property

    Public Property MealPercentComplete() As Int16
        Get
            MealPercentComplete = mintMealPercentComplete
        End Get
        Set(ByVal Value As Int16)
            mintMealPercentComplete = Value
        End Set
    End Property

    Public Property MealStatus() As String
        Get
            MealStatus = mstrMealStatus
        End Get
        Set(ByVal Value As String)
            mstrMealStatus = Value
        End Set
    End Property
#End Region

End Class

Imports System.Xml.Serialization
''' <summary>
''' COM wrapper that carries a notification together with a DranezaLocator. It does no checking of
''' its own; call Validate on the wrapped notification.
''' </summary>
<ComClass(MealStatusNotificationAux.ClassId, MealStatusNotificationAux.InterfaceId, MealStatusNotificationAux.EventsId)> _
Public Class MealStatusNotificationAux

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "c2f71a83-0f6d-4090-a7b5-2e6ce75ffe9f"
    Public Const InterfaceId As String = "3fd7f629-cd6c-462f-94e6-72e52047bdd0"
    Public Const EventsId As String = "4709e480-47b1-4c3b-a943-af174bbd1562"
#End Region

#Region "Constructors/Destructors"
    Private mobjMealStatusNotification As MealStatusNotification
    Private mobjDranezaLocator As DranezaLocator
    ''' <summary>
    ''' A parameterless constructor is required for COM creation.
    ''' </summary>
    Sub New()
    End Sub
    ''' <summary>
    ''' Neither argument is checked for Nothing, and Validate is not called here.
    ''' </summary>
    Sub New(ByVal objDranezaLocator As DranezaLocator, ByVal objMealStatusNotification As MealStatusNotification)
        DranezaLocator = objDranezaLocator
        MealStatusNotification = objMealStatusNotification
    End Sub
#End Region

#Region "Functions/Subs/Properties"
    Public Property MealStatusNotification() As MealStatusNotification
        Get
            MealStatusNotification = mobjMealStatusNotification
        End Get
        Set(ByVal Value As MealStatusNotification)
            mobjMealStatusNotification = Value
        End Set
    End Property
    Public Property DranezaLocator() As DranezaLocator
        Get
            DranezaLocator = mobjDranezaLocator
        End Get
        Set(ByVal Value As DranezaLocator)
            mobjDranezaLocator = Value
        End Set
    End Property
#End Region

End Class

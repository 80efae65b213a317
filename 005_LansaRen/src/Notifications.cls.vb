' Forwards notification events from a POS messaging client to COM callers under this class's own
' event names. Subscribe builds the single client, starts it with an AppControl made from the two
' paths, and the private handlers then pass each payload through unchanged. No events are raised
' until Subscribe has run, and Dispose releases the client once.
Imports System.Web.Services.Protocols
Imports System.Web.Services
Imports System.Xml.Serialization

Imports Draneza.TMBaseClasses
Imports Draneza.POSMessagingClientObjs

Imports Draneza.Utils

<Microsoft.VisualBasic.ComClass("eadb8d3f-c454-4ecc-948b-a6f568809d9c", "e06c4b8c-1cd6-4664-8999-c301113d4f0c", "b54b66f7-63d1-4db5-8be3-11669f24a396")> Public Class Notifications
  Implements IDisposable

   ''' <summary>
   ''' These constants repeat the ComClass attribute values; changing any of them changes the COM
   ''' identity that registered clients bind to.
   ''' </summary>
   Public Const ClassId As String = "eadb8d3f-c454-4ecc-948b-a6f568809d9c"
   Public Const InterfaceId As String = "e06c4b8c-1cd6-4664-8999-c301113d4f0c"
   Public Const EventsId As String = "b54b66f7-63d1-4db5-8be3-11669f24a396"

   Public Event OnNotifyMealStatusMS(ByVal MealStatusInformationAux As MealStatusNotificationAux)
   Public Event OnNotifyAdditionalBillOpenedMS(ByVal BillDetailsAux As BillDetailsAux)
   Public Event OnNotifyTableBussedMS(ByVal TableBussedDetailsAux As TableBussedDetailsAux)
   Public Event OnNotifyTableVacatedMS(ByVal TableVacatedDetailsAux As TableVacatedDetailsAux)
   Public Event OnNotifyDraneza(ByVal DranezaMessage As DranezaMessage)

   ''' <summary>
   ''' WithEvents makes each assignment detach the Handles methods from the old instance and attach
   ''' them to the new one.
   ''' </summary>
   Private WithEvents mobjPOSClient As POSMessagingClientManager


   Public Sub Subscribe(ByVal AppPath As String, ByVal GlobalIniFilePath As String)

      ' Calling Subscribe again disposes the previous client first, so only the newest one stays
      ' in use.
      If Not (mobjPOSClient Is Nothing) Then
         mobjPOSClient.Dispose()
      End If

      ' Assigning the field before StartService means the handlers are already attached when the
      ' service starts raising events.
      mobjPOSClient = New POSMessagingClientManager
      mobjPOSClient.StartService(New AppControl(AppPath, GlobalIniFilePath))

   End Sub

   ''' <summary>
   ''' Each handler passes its argument straight through with the same payload type.
   ''' </summary>
   Private Sub mobjPOSClient_OnNotifyAdditionalBillOpenedMS(ByVal BillDetailsAux As Draneza.TMBaseClasses.BillDetailsAux) Handles mobjPOSClient.OnNotifyAdditionalBillOpenedMS
      RaiseEvent OnNotifyAdditionalBillOpenedMS(BillDetailsAux)
   End Sub

   Private Sub mobjPOSClient_OnNotifyDraneza(ByVal DranezaMessage As Draneza.TMBaseClasses.DranezaMessage) Handles mobjPOSClient.OnNotifyDraneza
      RaiseEvent OnNotifyDraneza(DranezaMessage)
   End Sub

   Private Sub mobjPOSClient_OnNotifyMealStatusMS(ByVal MealStatusInformationAux As Draneza.TMBaseClasses.MealStatusNotificationAux) Handles mobjPOSClient.OnNotifyMealStatusMS
      RaiseEvent OnNotifyMealStatusMS(MealStatusInformationAux)
   End Sub

   Private Sub mobjPOSClient_OnNotifyTableBussedMS(ByVal TableBussedDetailsAux As Draneza.TMBaseClasses.TableBussedDetailsAux) Handles mobjPOSClient.OnNotifyTableBussedMS
      RaiseEvent OnNotifyTableBussedMS(TableBussedDetailsAux)
   End Sub

   Private Sub mobjPOSClient_OnNotifyTableVacatedMS(ByVal TableVacatedDetailsAux As Draneza.TMBaseClasses.TableVacatedDetailsAux) Handles mobjPOSClient.OnNotifyTableVacatedMS
      RaiseEvent OnNotifyTableVacatedMS(TableVacatedDetailsAux)
   End Sub


   'IDisposable
   Private disposedValue As Boolean = False        ' To detect redundant calls

   ' IDisposable
   Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
      ' The flag makes a second Dispose call do nothing.
      If Not Me.disposedValue Then
         If disposing Then
            If Not (mobjPOSClient Is Nothing) Then
               mobjPOSClient.Dispose()
               ' Clearing the field also detaches the Handles methods, so the released client can
               ' no longer reach this object's events.
               mobjPOSClient = Nothing
            End If
         End If

         Me.disposedValue = True
      End If
   End Sub

#Region " IDisposable Support "
   ' This code added by Visual Basic to correctly implement the disposable pattern.
   Public Overloads Sub Dispose() Implements IDisposable.Dispose
      ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
      Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub
#End Region


End Class

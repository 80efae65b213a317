Imports System.Threading
Imports Draneza.POSMessagingClientObjs
Imports Draneza.TMBaseClasses

' Starts POSMessagingClientManager with the INI file given and prints every notification as it
' arrives; ends after COUNT notifications, or when Enter is pressed.
' Usage: POSMessagingClientExample.exe INIFILE [COUNT]
Module Program

    Private mintReceived As Integer
    Private mobjDone As New ManualResetEvent(False)
    ''' <summary>
    ''' Integer.MaxValue stays when no COUNT is given, and Main reads it as waiting for Enter
    ''' instead of counting.
    ''' </summary>
    Private mintCount As Integer = Integer.MaxValue

    Private Sub Received(ByVal strWhat As String)
        Console.WriteLine(strWhat)
        ' Notifications may arrive on another thread, so the count is raised atomically; the
        ' COUNTth one sets mobjDone and releases Main.
        If Interlocked.Increment(mintReceived) >= mintCount Then mobjDone.Set()
    End Sub

    Sub Main(ByVal args As String())
        If args.Length > 1 Then mintCount = CInt(args(1))
        Dim objClient As New POSMessagingClientManager()
        AddHandler objClient.OnNotifyMealStatusMS, Sub(aux As MealStatusNotificationAux) Received("Meal status at " & aux.DranezaLocator.SiteIdentifier & ":" & vbCrLf & aux.MealStatusNotification.ToString())
        AddHandler objClient.OnNotifyAdditionalBillOpenedMS, Sub(aux As BillDetailsAux) Received("Additional bill opened at " & aux.DranezaLocator.SiteIdentifier & ":" & vbCrLf & aux.BillDetails.ToString())
        AddHandler objClient.OnNotifyTableBussedMS, Sub(aux As TableBussedDetailsAux) Received("Table bussed at " & aux.DranezaLocator.SiteIdentifier & ":" & vbCrLf & aux.TableBussedDetails.ToString())
        AddHandler objClient.OnNotifyTableVacatedMS, Sub(aux As TableVacatedDetailsAux) Received("Table vacated at " & aux.DranezaLocator.SiteIdentifier & ":" & vbCrLf & aux.TableVacatedDetails.ToString())
        AddHandler objClient.OnNotifyDraneza, Sub(message As DranezaMessage) Received("Draneza message:" & vbCrLf & message.ToString())

        Dim strIniFile As String = IO.Path.GetFullPath(args(0))
        ' AppControl reads the [POSMessaging] section of the INI file and writes its log in the
        ' INI's folder; the handlers above are attached before the client starts.
        objClient.StartService(New AppControl(IO.Path.GetDirectoryName(strIniFile), strIniFile))
        Console.WriteLine("Client started; log in " & objClient.AppControl.LogFilePath)
        If mintCount = Integer.MaxValue Then
            Console.ReadLine()
        Else
            mobjDone.WaitOne()
        End If
        ' The client is disposed on either exit path, by Enter or by count.
        objClient.Dispose()
    End Sub

End Module

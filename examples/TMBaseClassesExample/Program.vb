Imports System.Web.Services.Protocols
Imports Draneza.EPOS.BaseClasses
Imports Draneza.TMBaseClasses

' A notification validated, a bad one's fault code printed, and objects' ToString XML printed.
Module Program

    Sub Main()
        Dim good As New MealStatusNotification("B1001", "Main course served", 60)
        good.Validate()
        Console.WriteLine("Meal status notification for " & good.BillingID & " is valid.")

        ' This is built to fail Validate, which reports failure as a SoapException whose fault
        ' code is printed.
        Dim bad As New TableVacatedDetails(New Table(), "B1002")
        Try
            bad.Validate()
        Catch ex As SoapException
            Console.WriteLine("Table vacated details rejected: " & ex.Message & " (fault code " & ex.Code.Name & ")")
        End Try

        Console.WriteLine(good.ToString())
        Dim block As New BlockTablesDetails("B1003", "Blocked", "POS1")
        block.Tables.Add(New Table With {.Number = "12"})
        block.Tables.Add(New Table With {.Number = "14"})
        ' The block is validated with two numbered tables before its XML is printed.
        block.Validate()
        Console.WriteLine(block.ToString())
    End Sub

End Module

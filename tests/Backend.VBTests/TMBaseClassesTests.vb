Imports System.IO
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports Draneza.EPOS.BaseClasses
Imports Draneza.TMBaseClasses
Imports Xunit

Public Class TMBaseClassesTests

    ''' <summary>
    ''' Runs one Validate method and returns the name of the SOAP fault code it raises, or Nothing
    ''' when it passes; any other exception escapes and fails the test.
    ''' </summary>
    Private Shared Function FaultCode(ByVal validate As Action) As String
        Try
            validate()
        Catch ex As SoapException
            Return ex.Code.Name
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Deserializes XML into T so a test can prove that a type's ToString output is read back by
    ''' its own XmlSerializer.
    ''' </summary>
    Friend Shared Function ReadBack(Of T)(ByVal strXml As String) As T
        Return CType(New XmlSerializer(GetType(T)).Deserialize(New StringReader(strXml)), T)
    End Function

    <Fact>
    Public Sub ValidateRaisesEachFaultCodeInOrder()
        ' Checks run in a fixed order, so each assignment below clears one fault and exposes the
        ' next; 101 is above the allowed range.
        Dim meal As New MealStatusNotification("", "", 101)
        Assert.Equal("BlankBillingID", FaultCode(AddressOf meal.Validate))
        meal.BillingID = "B1"
        Assert.Equal("BlankMealStatus", FaultCode(AddressOf meal.Validate))
        meal.MealStatus = "Dessert"
        Assert.Equal("MealProgressOutOfRange", FaultCode(AddressOf meal.Validate))
        meal.MealPercentComplete = -1
        Assert.Equal("MealProgressOutOfRange", FaultCode(AddressOf meal.Validate))
        meal.MealPercentComplete = 100
        ' -1 is rejected and 100 accepted, so the percent range is inclusive at 100.
        Assert.Null(FaultCode(AddressOf meal.Validate))

        Dim vacated As New TableVacatedDetails(Nothing, "")
        ' Table is checked before its number, and the number before the billing ID.
        Assert.Equal("TableNotSet", FaultCode(AddressOf vacated.Validate))
        vacated.Table = New Table()
        Assert.Equal("BlankTableNumber", FaultCode(AddressOf vacated.Validate))
        vacated.Table.Number = "4"
        Assert.Equal("BlankBillingID", FaultCode(AddressOf vacated.Validate))
        vacated.BillingID = "B1"
        Assert.Null(FaultCode(AddressOf vacated.Validate))

        Dim bussed As New TableBussedDetails(Nothing, "")
        Assert.Equal("BlankBillingID", FaultCode(AddressOf bussed.Validate))
        bussed.BillingID = "B1"
        ' Bussed details pass with no table at all; only the billing ID is checked.
        Assert.Null(FaultCode(AddressOf bussed.Validate))

        Dim bill As New BillDetails("R1", "", "Open", Nothing, Date.Now)
        ' A reference billing ID does not count; the new billing ID must be set.
        Assert.Equal("BlankBillingID", FaultCode(AddressOf bill.Validate))

        Dim walkin As New WalkinDetails("", 0, 0, "", "", "", "")
        Assert.Equal("InvalidWalkInDetails", FaultCode(AddressOf walkin.Validate))
        walkin.Covers = 2 : walkin.IncludingResidentCovers = 4
        ' Every walk-in fault shares one code: resident covers above covers fail, and equal covers
        ' still fail until a billing ID is set.
        Assert.Equal("InvalidWalkInDetails", FaultCode(AddressOf walkin.Validate))
        walkin.IncludingResidentCovers = 2
        Assert.Equal("InvalidWalkInDetails", FaultCode(AddressOf walkin.Validate))
        walkin.BillingID = "B1"
        Assert.Null(FaultCode(AddressOf walkin.Validate))

        Dim openBill As New OpenBillForDinerReservationDetails("C1", "", "", "", "")
        Assert.Equal("InvalidOpenBillForDinerReservationDetails", FaultCode(AddressOf openBill.Validate))
        openBill.ConfirmationID = ""
        openBill.BillingID = "B1"
        ' Fails with only a confirmation ID and also with only a billing ID.
        Assert.Equal("InvalidOpenBillForDinerReservationDetails", FaultCode(AddressOf openBill.Validate))

        Dim criteria As New ReservationSearchCriteria()
        Assert.Equal("InvalidSearchCriteria", FaultCode(AddressOf criteria.Validate))
        criteria.RoomNumber = "12"
        ' Empty criteria fail, and a room number alone is enough to pass.
        Assert.Null(FaultCode(AddressOf criteria.Validate))

        Dim block As New BlockTablesDetails("B1", "Open", "POS")
        Assert.Equal("InvalidBlockTablesDetails", FaultCode(AddressOf block.Validate))
        block.Tables.Add(New Table With {.Number = "9"})
        ' At least one table is required.
        Assert.Null(FaultCode(AddressOf block.Validate))
    End Sub

    <Fact>
    Public Sub ToStringXmlReadsBackIntoAnEqualObject()
        Dim meal = ReadBack(Of MealStatusNotification)(New MealStatusNotification("B1", "Starter", 25, "POS1").ToString())
        ' The percent is compared as a string so all four fields fit in one array assertion.
        Assert.Equal({"B1", "Starter", "25", "POS1"}, {meal.BillingID, meal.MealStatus, CStr(meal.MealPercentComplete), meal.POSIdentity})

        Dim opened As New Date(2026, 12, 15, 19, 30, 0)
        Dim bill = ReadBack(Of BillDetails)(New BillDetails("R1", "N1", "Open", New Table With {.Number = "7"}, opened, "POS1").ToString())
        Assert.Equal({"R1", "N1", "Open", "7", "POS1"}, {bill.RefBillingID, bill.NewBillingID, bill.BillStatus, bill.Table.Number, bill.POSIdentity})
        ' The opened value includes a time of day, so the assertion checks that the time survives
        ' the round trip as well as the date.
        Assert.Equal(opened, bill.Opened)

        Dim block As New BlockTablesDetails("B2", "Blocked", "POS2")
        block.Tables.Add(New Table With {.Number = "1"})
        block.Tables.Add(New Table With {.Number = "2"})
        Dim blockBack = ReadBack(Of BlockTablesDetails)(block.ToString())
        Assert.Equal(2, blockBack.Tables.Count)
        ' Table order survives the round trip.
        Assert.Equal("2", blockBack.Tables(1).Number)

        Dim walkin = ReadBack(Of WalkinDetails)(New WalkinDetails("Window", 4, 2, "101", "B3", "Open", "POS").ToString())
        ' 4S because Covers is a Short and Assert.Equal needs matching types.
        Assert.Equal(4S, walkin.Covers)
        Assert.Equal("101", walkin.RoomNumber)

        Dim vacated = ReadBack(Of TableVacatedDetails)(New TableVacatedDetails(New Table With {.Number = "5"}, "B4").ToString())
        Assert.Equal("5", vacated.Table.Number)

        Dim locator = ReadBack(Of DranezaLocator)(New DranezaLocator("SITE", "RES").ToString())
        Assert.Equal("RES", locator.ResourceID)
        Dim message = ReadBack(Of DranezaMessage)(New DranezaMessage("Info", "Hello").ToString())
        Assert.Equal("Hello", message.MessageContents)
    End Sub

    <Fact>
    Public Sub DinerServiceInfoKeepsSpecialsAndUtilitiesConvert()
        Dim info As New DinerServiceInfo With {.ProfileID = "P12  "}
        ' Setting ProfileID trims trailing spaces.
        Assert.Equal("P12", info.ProfileID)
        info.AddDinerSpecial("P12", New DinerSpecial With {.ID = "7", .Origin = DinerSpecialType.Profile, .Name = "Nut allergy"})
        info.AddDinerSpecial("P12", New DinerSpecial With {.ID = "7", .Origin = DinerSpecialType.Profile, .Name = "Duplicate"})
        info.AddDinerSpecial("P12", New DinerSpecial With {.ID = "7", .Origin = DinerSpecialType.Resident, .Name = "Window seat"})
        ' A second special with the same origin and ID is ignored and the first kept; a different
        ' origin makes a new entry. The key joins origin, profile and ID, so "Profile", "P12" and
        ' "7" give "ProfileP127".
        Assert.Equal(2, info.DinerSpecials.Count)
        Assert.Equal("Nut allergy", info.DinerSpecials("ProfileP127").Name)
        info.DinerSpecialsCollection.Clear()
        ' Clearing the list that DinerSpecialsCollection returns leaves the stored specials
        ' untouched, as the count of 2 shows.
        Assert.Equal(2, info.DinerSpecialsCollection.Count)

        Dim response As New OpenBillForDinerReservationResponse()
        ' The constructor creates SeatingBlock, so it is not Nothing on a new response.
        Assert.NotNull(response.SeatingBlock)
        response.DinerServiceInfos.Add("P12", info)
        ' DinerServiceInfosCollection exposes the dictionary's values by position.
        Assert.Same(info, response.DinerServiceInfosCollection(0))

        Assert.Equal(PartyRole.Primary, GetPartyRoleFromString("Primary"))
        Assert.Equal(PartyRole.Primary, GetPartyRoleFromString("1"))
        ' Parsing accepts the exact member name or its number; matching is case-sensitive and
        ' anything else gives Undefined.
        Assert.Equal(PartyRole.Undefined, GetPartyRoleFromString("primary"))
        Assert.Equal(PartyRole.Undefined, GetPartyRoleFromString(""))
        Assert.Equal(ResidentType.Crew, GetResidentTypeFromShort(2))
        ' A short with no named member passes through as the raw value instead of failing.
        Assert.Equal(CType(9, ResidentType), GetResidentTypeFromShort(9))
    End Sub

End Class

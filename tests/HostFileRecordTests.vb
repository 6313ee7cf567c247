''' <summary>
''' Checks the fixed-width text that three host-file record types produce. Each test builds a record
''' with an object initializer and compares its ...String properties with the expected zero-padded
''' digits, compact dates or flag characters. Detail records share a sequence counter, so one test
''' resets it first and then reads it through two properties: one advances it and the other only
''' reads it. The last test shows that fields never assigned give empty strings rather than zeros,
''' with the purchase indicator as the single exception.
''' </summary>
Public Class HostFileRecordTests

    <Fact>
    Public Sub DetailRecordFormatsItsFields()
        ' The values are chosen so each format rule shows. A package size of 12.6 is expected as
        ' "00013", so it is rounded to 13 and zero-padded to five digits, and a benefit quantity
        ' of 3 becomes "00003".
        Dim record As New UPCDetailHostFileRecord With {.RecordSeqID = 42, .CtgNumber = 7, .SubctgNumber = 5,
            .PackageSize = 12.6D, .BenefitQty = 3D, .EffectiveDate = New DateTime(2024, 2, 9), .EndDate = New DateTime(2999, 12, 31),
            .UPCLength = 12, .PurchaseInd = False, .Generic = True, .CtgEffectiveDate = New DateTime(2020, 1, 1),
            .CtgEndDate = New DateTime(2030, 6, 30), .SubCtgEffectiveDate = New DateTime(2021, 7, 4), .SubCtgEndDate = New DateTime(2031, 8, 15)}

        ' Sequence IDs pad to six digits, so 42 reads "000042".
        Assert.Equal("000042", record.RecordSeqIDString)
        ' The message type and manual voucher indicator come out as fixed text even though the
        ' initializer never sets them.
        Assert.Equal("1344", record.MessageType)
        Assert.Equal("0", record.ManualVoucherInd)
        ' Category takes two digits and subcategory three, so 7 and 5 become "07" and "005".
        Assert.Equal("07", record.CtgNumberString)
        Assert.Equal("005", record.SubctgNumberString)
        Assert.Equal("00013", record.PackageSizeString)
        Assert.Equal("00003", record.BenefitQtyString)
        ' Each date prints as eight digits, year then month then day, with no separators.
        Assert.Equal("20240209", record.EffectiveDateString)
        Assert.Equal("29991231", record.EndDateString)
        Assert.Equal("12", record.UPCLengthString)
        ' Booleans print as "1" for True and "0" for False.
        Assert.Equal("0", record.PurchaseIndString)
        Assert.Equal("1", record.GenericString)
        Assert.Equal("20200101", record.CtgEffectiveDateString)
        Assert.Equal("20300630", record.CtgEndDateString)
        Assert.Equal("20210704", record.SubCtgEffectiveDateString)
        Assert.Equal("20310815", record.SubCtgEndDateString)
    End Sub

    <Fact>
    Public Sub DetailRecordSequenceNumberIsSharedAndRestarts()
        ' The counter is shared by all detail records, so it is reset first to make the expected
        ' numbers hold whatever test ran before.
        UPCDetailHostFileRecord.InitiateRecSequenceNumber()
        Assert.Equal(0, UPCDetailHostFileRecord.RecordSequenceNumber)

        ' Each read of IncrementedRecordSequenceNumber advances the counter and returns the new
        ' value, so the two records get 1 and 2.
        Dim first As New UPCDetailHostFileRecord With {.RecordSeqID = UPCDetailHostFileRecord.IncrementedRecordSequenceNumber}
        Dim second As New UPCDetailHostFileRecord With {.RecordSeqID = UPCDetailHostFileRecord.IncrementedRecordSequenceNumber}

        Assert.Equal("000001", first.RecordSeqIDString)
        Assert.Equal("000002", second.RecordSeqIDString)
        Assert.Equal(2, UPCDetailHostFileRecord.RecordSequenceNumber)
        ' Reading RecordSequenceNumber a second time still gives 2, which shows that reading it
        ' does not advance the counter.
        Assert.Equal(2, UPCDetailHostFileRecord.RecordSequenceNumber)
        UPCDetailHostFileRecord.InitiateRecSequenceNumber()
        ' After another reset the next increment starts again from 1.
        Assert.Equal(1, UPCDetailHostFileRecord.IncrementedRecordSequenceNumber)
    End Sub

    <Fact>
    Public Sub AbbreviatedRecordIsD6AndPadsDescriptionsTo50()
        Dim record As New UPCDetailAbbreviatedHostFileRecord With {.RecordSeqID = 42, .CtgNumber = 7, .SubctgNumber = 5,
            .CtgDesc = "Milk", .SubctgDesc = "Whole"}

        Assert.Equal("D6", record.RecordID)
        Assert.Equal("1344", record.MessageType)
        Assert.Equal("000042", record.RecordSeqIDString)
        Assert.Equal("07", record.CtgNumberString)
        Assert.Equal("005", record.SubctgNumberString)
        ' Descriptions are right-padded with spaces to 50 characters, so the four letters of
        ' "Milk" are followed by 46 spaces.
        Assert.Equal("Milk" & New String(" "c, 46), record.CtgDesc)
        Assert.Equal("Whole" & New String(" "c, 45), record.SubctgDesc)
        ' An unset description and one set to Nothing both read as 50 spaces.
        Assert.Equal(New String(" "c, 50), record.BenefitDesc)
        record.BenefitDesc = Nothing
        Assert.Equal(New String(" "c, 50), record.BenefitDesc)
        ' Setting a 51-character value does not throw. The ArgumentException comes only when the
        ' property is read.
        record.CtgDesc = New String("x"c, 51)
        Assert.Throws(Of ArgumentException)(Function() record.CtgDesc)
    End Sub

    <Fact>
    Public Sub PricingRecordFormatsItsFields()
        Dim record As New UPCPricingHostFileRecord With {.RecordSeqID = 42, .EffectiveDate = New DateTime(2024, 2, 9), .PGNumber = 3,
            .PGNTEPrice = 1234.56D, .AuxRecordSeqID = 7}

        Assert.Equal("000042", record.RecordSeqIDString)
        Assert.Equal("20240209", record.EffectiveDateString)
        Assert.Equal("03", record.PGNumberString)
        ' A price of 1234.56 is expected as "0001235", so it is rounded to a whole number and
        ' padded to seven digits. The group number pads to two digits and the auxiliary sequence
        ' ID to three.
        Assert.Equal("0001235", record.PGNTEPriceString)
        Assert.Equal("007", record.AuxRecordSeqIDString)
    End Sub

    <Fact>
    Public Sub ValuesLeftNothingGiveEmptyFieldsExceptPurchaseInd()
        Dim detail As New UPCDetailHostFileRecord()
        For Each field In New String() {detail.RecordSeqIDString, detail.CtgNumberString, detail.SubctgNumberString,
                detail.PackageSizeString, detail.BenefitQtyString, detail.EffectiveDateString, detail.EndDateString,
                detail.UPCLengthString, detail.GenericString, detail.CtgEffectiveDateString, detail.CtgEndDateString,
                detail.SubCtgEffectiveDateString, detail.SubCtgEndDateString}
            Assert.Equal(String.Empty, field)
        Next
        ' Only the purchase indicator reads "0" when unset. The generic flag stays empty until it
        ' is assigned, and after that it reads "0" or "1".
        Assert.Equal("0", detail.PurchaseIndString)
        detail.PurchaseInd = True
        Assert.Equal("1", detail.PurchaseIndString)
        detail.Generic = False
        Assert.Equal("0", detail.GenericString)

        Dim abbreviated As New UPCDetailAbbreviatedHostFileRecord()
        ' The abbreviated record also leaves its unset number fields empty.
        Assert.Equal(String.Empty, abbreviated.RecordSeqIDString)
        Assert.Equal(String.Empty, abbreviated.CtgNumberString)
        Assert.Equal(String.Empty, abbreviated.SubctgNumberString)

        Dim pricing As New UPCPricingHostFileRecord()
        For Each field In New String() {pricing.RecordSeqIDString, pricing.EffectiveDateString, pricing.PGNumberString,
                pricing.PGNTEPriceString, pricing.AuxRecordSeqIDString}
            Assert.Equal(String.Empty, field)
        Next
    End Sub

End Class

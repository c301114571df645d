' Part of the Food Management server stand-in (stubs/FoodManagementServer): the fixed-width lines of the UPC host
' file. A detail record ("D4") and its price records ("DP") carry the fields the module builds, in the widths its
' host-file records use; numbers come already in hundredths, dates are yyyyMMdd, a missing end date is 29991231.
Friend Module UPCFileRecords

    Friend Function DetailLine(ByVal record As UPCDetailHostFileRecord, ByVal sequence As Integer) As String
        Return String.Concat(
            Text(If(record.RecordID, "D4"), 2), sequence.ToString("000000"), Text(record.UPCNumber, 17, "0"c), Text(record.UPCDesc, 50),
            Number(record.CtgNumber, "00"), Text(record.CtgDesc, 50), Text(record.CtgShortDesc, 20),
            Number(record.SubctgNumber, "000"), Text(record.SubctgDesc, 50), Text(record.SubctgShortDesc, 24),
            Text(record.UPCUnitOfMeasure, 10), Number(record.PackageSize, "00000"), Number(record.BenefitQty, "00000"), Text(record.BenefitDesc, 50),
            Text(record.PriceType, 2), Day(record.EffectiveDate), If(record.EndDate.HasValue, Day(record.EndDate), "29991231"),
            Number(record.UPCLength, "00"), Flag(record.PurchaseInd, "0"), Flag(record.Generic, " "),
            Day(record.CtgEffectiveDate), Day(record.CtgEndDate), Text(record.CtgBroadBandIn.ToString(), 1),
            Day(record.SubCtgEffectiveDate), Day(record.SubCtgEndDate),
            Text(record.SubctgBroadBandDesc, 50), Text(record.SubctgBroadBandShortDesc, 24),
            Text(record.SubCtgBroadBandEffectiveDate, 8), Text(record.SubCtgBroadBandEndDate, 8))
    End Function

    Friend Function PriceLine(ByVal record As UPCPricingHostFileRecord, ByVal sequence As Integer) As String
        Return String.Concat(
            Text(If(record.RecordID, "DP"), 2), sequence.ToString("000000"), Text(record.UPCNumber, 17, "0"c), Day(record.EffectiveDate),
            Number(record.PGNumber, "00"), Number(record.PGNTEPrice, "0000000"), Number(record.AuxRecordSeqID, "000"))
    End Function

    ' Text fields are left-aligned and blank-filled; the UPC is right-aligned and zero-filled.
    Private Function Text(ByVal value As String, ByVal width As Integer, Optional ByVal fill As Char = " "c) As String
        value = If(value, String.Empty).TrimEnd()
        If value.Length > width Then Return value.Substring(0, width)
        Return If(fill = " "c, value.PadRight(width), value.PadLeft(width, fill))
    End Function

    ' Formatted as the module's own record strings are (a half rounds away from zero: 452.5 is 0000453).
    Private Function Number(ByVal value As Decimal?, ByVal format As String) As String
        Return If(value.HasValue, value.Value.ToString(format), New String(" "c, format.Length))
    End Function

    Private Function Day(ByVal value As Date?) As String
        Return If(value.HasValue, value.Value.ToString("yyyyMMdd"), New String(" "c, 8))
    End Function

    Private Function Flag(ByVal value As Boolean?, ByVal unset As String) As String
        Return If(value.HasValue, If(value.Value, "1", "0"), unset)
    End Function

End Module

''' <summary>
''' The rules that the forms rest on: the letter-coded date, the two record parsers and ResetPO.INI.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' Builds a 638-character header record. The prefix yields dept 101 and vendor V00123, the date
    ''' starts at the 25th character, and the PO number follows 21 spaces. The first part is padded
    ''' to 360, and the sent flag is padded out to 278.
    ''' </summary>
    Friend Shared Function Record(ByVal pDate As String, ByVal pNumber As String, ByVal pSent As String) As String
        Return ("01101    V00123         " & pDate & Space(21) & pNumber).PadRight(360) & pSent.PadRight(278)
    End Function

    Friend Shared Function Detail(ByVal pNumber As String, ByVal pDate As String) As String
        ' A detail line is also 638 characters, with the PO number and date directly after "01 ".
        Return ("01 " & pNumber & pDate & "000000012345").PadRight(638)
    End Function

    <Fact>
    Public Sub BRDDate_LetterHoldsTheDecade()
        ' The letter gives the decade (A for the 2000s, C for the 2020s) and the next digit gives
        ' the year.
        Assert.Equal("C40315", DateToBRDDate(#3/15/2024#))
        Assert.Equal("A01231", DateToBRDDate(#12/31/2000#))
        Assert.Equal(#3/15/2024#, BRDDateToDate("C40315"))
        Assert.True(IsValidBRDDate("C40229"))
        ' These are rejected: wrong length, a lower-case or digit first character, month 13, 30
        ' February 2024 and a non-digit. Each one also converts to Date.MinValue.
        For Each lBad As String In {"C4031", "C403150", "c40315", "140315", "C41315", "C40230", "C4X315"}
            Assert.False(IsValidBRDDate(lBad), lBad)
            Assert.Equal(Date.MinValue, BRDDateToDate(lBad))
        Next
    End Sub

    <Fact>
    Public Sub POInfo_ReadsFullRecordsOnly()
        ' Four extra characters make 642. That length only raises a warning, while 637 makes the
        ' record invalid.
        Dim lPO As New clsPOInfo(Record("C40315", "10001", "Y") & "more")
        Assert.True(lPO.IsValid)
        Assert.StartsWith("Unexpected Record Length: 642", lPO.Warning)
        Assert.Equal({"101", "V00123", "10001", "True"}, {lPO.Dept, lPO.Vendor, CStr(lPO.PONumber), CStr(lPO.Sent)})
        Assert.Equal(#3/15/2024#, lPO.PODate)
        ' Only an upper-case Y counts as sent.
        Assert.False(New clsPOInfo(Record("C40315", "10001", "y")).Sent)

        Dim lShort As New clsPOInfo(Record("C40315", "10001", "Y").Substring(1))
        Assert.False(lShort.IsValid)
        Assert.Equal("Invalid Record Length: 637", lShort.Warning)
        ' A non-numeric number, month 13 and a zero PO number each make a record invalid.
        Assert.False(New clsPOInfo(Record("C40315", "1000X", "N")).IsValid)
        Assert.False(New clsPOInfo(Record("C41340", "10001", "N")).IsValid)
        Assert.False(New clsPOInfo(Record("C40315", "00000", "N")).IsValid)
    End Sub

    <Fact>
    Public Sub PODetail_ReadsNumberAndDate_ShortLineInvalid()
        Dim lLine As String = Detail("10001", "C40315")
        Dim lDetail As New clsPODetail(lLine)
        Assert.True(lDetail.IsValid)
        Assert.Equal(10001, lDetail.PONumber)
        Assert.Equal(#3/15/2024#, lDetail.PODate)
        ' Detail lines shorter than 638 characters, or with an impossible date, are invalid.
        Assert.False(New clsPODetail(lLine.Substring(0, 637)).IsValid)
        Assert.False(New clsPODetail(lLine.Replace("C40315", "C40230")).IsValid)
    End Sub

    <Fact>
    Public Sub INIData_FirstKeyInAnyCaseWins_ValueKeepsLaterEquals()
        Dim lFile As String = Path.GetTempFileName()
        ' The first key matching in any case wins, and its value keeps everything after the first
        ' "=". A line without "=", or a key with a trailing space, never matches.
        File.WriteAllLines(lFile, {"OTHER=x", "NOVALUE", "brd_root=/data=1", "BRD_ROOT=/second", "SPACED =y"})
        Assert.Equal("/data=1", GetINIData(lFile, "BRD_ROOT", "default"))
        Assert.Equal("default", GetINIData(lFile, "NOVALUE", "default"))
        Assert.Equal("default", GetINIData(lFile, "SPACED", "default"))
        Assert.Equal("default", GetINIData(lFile, "MISSING", "default"))
        File.Delete(lFile)
        ' A missing file gives the default.
        Assert.Equal("default", GetINIData(lFile, "BRD_ROOT", "default"))
    End Sub
End Class

''' <summary>The apply: records spread over stores, slips, new prices and the applied mark.</summary>
Public Class ApplyTests

    ''' <summary>
    ''' A 13-digit product code held as Long. JAN + 1 gives a second product where a test needs one.
    ''' </summary>
    Private Const JAN As Long = 4901234567894

    Public Sub New()
        ' xUnit builds a new instance for each Fact, so this reset runs before every test.
        ResetAll()
    End Sub

    ''' <summary>
    ''' Sets the apply date and group on the range dialog, applies (F12) and ends (F1); returns the
    ''' key bar's progress bar (value/maximum) as the apply left it.
    ''' </summary>
    Private Shared Function ApplyInteractive(ByVal intDate As Integer, Optional ByVal strGroup As String = "9", Optional ByVal intTimes As Integer = 1) As String
        ' Filled inside the lambda and read before F1, because pressing F1 ends the run.
        Dim strProgress As String = Nothing
        RunProgram(Sub()
                       ' The format mask inserts the separators, so 20261220 becomes "2026/12/20".
                       gFrmプリント範囲.txt日付From.Text = Format(intDate, "0000/00/00")
                       gFrmプリント範囲.txtレポートFrom.Text = strGroup
                       For i As Integer = 1 To intTimes
                           PressKey(12)
                       Next
                       ' Single throws unless the key bar holds exactly one ProgressBar.
                       Dim pbr As ProgressBar = gFrmプリント範囲.CntFP.Controls.OfType(Of ProgressBar).Single()
                       strProgress = pbr.Value & "/" & pbr.Maximum
                       PressKey(1)
                   End Sub)
        Return strProgress
    End Function

    <Fact>
    Public Sub UnattendedRunAppliesTheGivenDateAndStoresAndLogs()
        SeedMasters(3, 0, 3, 0)
        SeedProduct(101, JAN, 1000, 600)
        SeedRecord(0, 101, 1, JAN, 20261220, 1, 1, 1000, 800, 600, 500)
        SeedProduct(201, JAN, 1000, 600)
        SeedRecord(0, 201, 1, JAN, 20261220, 1, 1, 1000, 800, 600, 500)
        SeedRecord(0, 101, 1, JAN, 20261221, 1, 1, 1000, 700, 600, 500)

        ' Only store 101 on the 20th falls inside the date and the 100 to 199 range. So store 201,
        ' the second row by TENPO, keeps 1000, and the record for the 21st stays unapplied.
        RunProgram(blnAuto:=True, intDate:=20261220, intTenpoS:=100, intTenpoE:=199)

        Dim dtb As DataTable = Sql("SELECT UKIN, DKIN FROM SYOHN ORDER BY TENPO")
        Assert.Equal(800D, CDec(dtb.Rows(0)("UKIN")))
        Assert.Equal(500D, CDec(dtb.Rows(0)("DKIN")))
        Assert.Equal(1000D, CDec(dtb.Rows(1)("UKIN")))
        Assert.Equal(1, Count("KAKUDOUP WHERE TEKIYO = 1 AND PGMID = 'H7045NS' AND TENPO = 101 AND SDATE = 20261220"))
        Assert.Equal(1, Count("KAKUDOUP WHERE TEKIYO = 1"))
        dtb = Sql("SELECT KUBN, FRKUBN, UKEI, DKEI FROM IDOTZ")
        Assert.Equal(1, dtb.Rows.Count)
        ' UKEI 1000 and DKEI 500 come out positive for price falls because a lower flips the sign
        ' of the difference.
        Assert.Equal(11, dtb.Rows(0)("KUBN"))
        Assert.Equal(3, dtb.Rows(0)("FRKUBN"))
        Assert.Equal(1000D, CDec(dtb.Rows(0)("UKEI")))
        Assert.Equal(500D, CDec(dtb.Rows(0)("DKEI")))
        ' An unattended run shows no dialog, even on success.
        Assert.Empty(Messages)
        Assert.Contains("格下格上適用は正常終了しました。 ,適用日付 : 20261220", LogText())
    End Sub

    <Fact>
    Public Sub AutoArgumentAppliesTodayBeforeNoonAndTomorrowFromNoon()
        SeedMasters(3, 0, 3, 0)
        SeedProduct(101, JAN, 1000, 600)
        Dim intTomorrow As Integer = CInt(Format(Now.AddDays(1), "yyyyMMdd"))
        SeedRecord(0, 101, 1, JAN, Today, 1, 1, 1000, 800, 600, 500)
        SeedRecord(0, 101, 1, JAN, intTomorrow, 1, 1, 800, 700, 500, 400)

        ' Runs the built program as its own process, so the AUTO argument takes the real
        ' command-line path.
        Dim psi As New ProcessStartInfo("mono", "H7045NS.exe AUTO") With {.WorkingDirectory = AppDir, .UseShellExecute = False}
        Using prc As Process = Process.Start(psi)
            ' Fails if the program takes longer than 60000 ms, one minute, to exit.
            Assert.True(prc.WaitForExit(60000))
        End Using

        ' Before 12:00 the record for today applies, giving 800. From noon on, tomorrow's applies,
        ' giving 700.
        Dim intApplied As Integer = If(Now.Hour < 12, Today, intTomorrow)
        Assert.Equal(intApplied, Sql("SELECT SDATE FROM KAKUDOUP WHERE TEKIYO = 1").Rows.Cast(Of DataRow).Single()("SDATE"))
        Assert.Equal(If(Now.Hour < 12, 800D, 700D), CDec(Sql("SELECT UKIN FROM SYOHN").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub InteractiveApplyOfAnotherDayAsksThenWritesPurchaseSlips()
        SeedMasters(91, 0, 91, 0)
        SeedProduct(101, JAN, 1000, 600)
        SeedRecord(0, 101, 1, JAN, 20261220, 1, 1, 1000, 800, 600, 500)

        ' "1/1" means one record, fully processed.
        Assert.Equal("1/1", ApplyInteractive(20261220))

        ' 20261220 is not today, so a confirmation is asked first.
        Assert.Contains(Messages, Function(m) m.Contains("本日分ではありません"))
        Assert.Contains("格下格上適用は正常終了しました。", Messages)
        Dim dtb As DataTable = Sql("SELECT KUBN, GYO, DKEI, UKEI FROM SIRTZ ORDER BY KUBN, GYO")
        Assert.Equal({"3/1", "3/999", "4/1", "4/999"}, dtb.Rows.Cast(Of DataRow).Select(Function(r) r("KUBN") & "/" & r("GYO")))
        Assert.Equal(500D, CDec(dtb.Rows(1)("DKEI")))
        Assert.Equal(1000D, CDec(dtb.Rows(3)("UKEI")))
        ' One SIRTZ_MON row for each of the 4 SIRTZ rows.
        Assert.Equal(4, Count("SIRTZ_MON"))
        Assert.Equal(1, Count("KAKUDOUP WHERE TEKIYO = 1"))
    End Sub

    <Fact>
    Public Sub AnsweringNoLeavesEverythingAsItWas()
        SeedMasters(3, 0, 3, 0)
        SeedProduct(101, JAN, 1000, 600)
        SeedRecord(0, 101, 1, JAN, 20261220, 1, 1, 1000, 800, 600, 500)
        ' Answers the confirmation dialog with No.
        Answer = DialogResult.No

        ApplyInteractive(20261220)

        Assert.Equal(0, Count("KAKUDOUP WHERE TEKIYO = 1"))
        Assert.Equal(1000D, CDec(Sql("SELECT UKIN FROM SYOHN").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub NoRecordsAndASecondApplyShowAndLogMessage15()
        SeedMasters(3, 0, 3, 0)
        SeedProduct(101, JAN, 1000, 600)
        SeedRecord(0, 101, 1, JAN, Today, 1, 1, 1000, 800, 600, 500)

        ' The second F12 finds the record already applied.
        ApplyInteractive(Today, intTimes:=2)

        Assert.Equal({"格下格上適用は正常終了しました。", "実行すべき格下格上データーはありません。"}, Messages)
        Assert.Contains("実行すべき格下格上データーはありませんでした。 ,適用日付 : " & Today, LogText())
        ' Only the first apply wrote a transfer line.
        Assert.Equal(1, Count("IDOTZ"))
    End Sub

    <Fact>
    Public Sub AFailedApplyIsRolledBackAndTheNextApplyCommits()
        SeedMasters(91, 0, 91, 0)
        SeedProduct(101, JAN, 1000, 600)
        SeedRecord(0, 101, 1, JAN, Today, 1, 1, 1000, 800, 600, 500)
        ' A slip already holds the first slip number, so the first apply fails on its insert.
        Sql("INSERT INTO SIRTZ (KAISYA, S_DATE, TENPO, KUBN, SEQ, GYO, SIIRE, DDATE, DENP, CYOUAI) VALUES (1, :D, 101, 3, 1, 1, 10, :D, 1, 0)", "D", Today)

        ApplyInteractive(Today, intTimes:=2)

        ' The failed apply only logs its error. The single success message comes from the second
        ' apply.
        Assert.Equal({"格下格上適用は正常終了しました。"}, Messages)
        Assert.Contains("仕入伝票作成エラー", LogText())
        Assert.Equal(800D, CDec(Sql("SELECT UKIN FROM SYOHN").Rows(0)(0)))
        Assert.Equal(1, Count("KAKUDOUP WHERE TEKIYO = 1"))
        ' 5 is the seeded row plus the 4 rows of the committed apply: two slips, each a line and
        ' its total row.
        Assert.Equal(5, Count("SIRTZ"))
    End Sub

    <Fact>
    Public Sub GroupRecordSpreadsOverItsStoresAndCopiesAMissingProduct()
        SeedMasters(0, 0, 0, 0)
        SeedProduct(101, JAN, 1000, 600)
        SeedProduct(0, JAN, 990, 590)
        ' A group record for group 1. The checks below show it reaching stores 101 and 102.
        SeedRecord(1, 100, 5, JAN, 20261220, 1, 1, 1000, 1200, 600, 600)

        RunProgram(blnAuto:=True, intDate:=20261220)

        Dim dtb As DataTable = Sql("SELECT TENPO, UKIN, DKIN FROM SYOHN ORDER BY TENPO")
        ' Store 102 had no product of its own, so it was copied from store 0 at 990 and 590. Only
        ' UKIN moves to 1200, since DKIN_O and DKIN_N are both 600.
        Assert.Equal({"0:990:590", "101:1200:600", "102:1200:590"}, dtb.Rows.Cast(Of DataRow).Select(Function(r) r("TENPO") & ":" & CInt(r("UKIN")) & ":" & CInt(r("DKIN"))))
        dtb = Sql("SELECT TENPO, PR_MODE, UKIN FROM SYOHNPR ORDER BY TENPO, PR_MODE")
        ' The copied store 102 keeps its old price as PR_MODE 1, beside the new one as PR_MODE 2.
        Assert.Equal({"101:2:1200", "102:1:990", "102:2:1200"}, dtb.Rows.Cast(Of DataRow).Select(Function(r) r("TENPO") & ":" & r("PR_MODE") & ":" & CInt(r("UKIN"))))
        Assert.Equal(3, Count("SYOHNSD"))
        ' All flags are 0, so no slip of either kind is written.
        Assert.Equal(0, Count("IDOTZ") + Count("SIRTZ"))
    End Sub

    <Fact>
    Public Sub FlagsChooseTransferSlipsPurchaseSlipsOrNothing()
        ' Markdowns: retail into transfer slips (FRKUBN 5), cost into purchase slips; markups: nothing.
        SeedMasters(5, 0, 91, 0)
        SeedProduct(101, JAN, 1000, 600)
        SeedProduct(101, JAN + 1, 1000, 600)
        SeedRecord(0, 101, 1, JAN, 20261220, 1, 1, 1000, 800, 600, 500)
        SeedRecord(0, 101, 5, JAN + 1, 20261220, 2, 1, 1000, 1200, 600, 700)

        RunProgram(blnAuto:=True, intDate:=20261220)

        Assert.Equal(1, Count("IDOTZ WHERE KUBN = 11 AND FRKUBN = 5"))
        Assert.Equal(1, Count("IDOTZ"))
        Assert.Equal(1, Count("SIRTZ WHERE KUBN = 3 AND GYO = 1"))
        Assert.Equal(0, Count("SIRTZ WHERE KUBN = 4"))
        ' The raise still updates the product's price, even though it writes no slip.
        Assert.Equal(1200D, CDec(Sql("SELECT UKIN FROM SYOHN WHERE CD = :C", "C", JAN + 1).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub SlipsBreakAfterAHundredLinesOnStoreAndOnSupplier()
        SeedMasters(3, 0, 91, 0)
        ' Only G = 101 gets supplier 20. Products 1 to 100 go to supplier 10.
        Sql("INSERT INTO SYOHN (KAISYA, TENPO, CD, UKIN, DKIN, SIIRE) SELECT 1, 101, G, 1000, 600, CASE WHEN G > 100 THEN 20 ELSE 10 END FROM generate_series(1, 101) G")
        Sql("INSERT INTO KAKUDOUP (KAISYA, GRUP, TENPO, KUBN, JAN, SDATE, DENP, GYO, UKIN_O, UKIN_N, DKIN_O, DKIN_N, KOSU)" &
            " SELECT 1, 0, 101, 1, G, 20261220, 1, G, 1000, 900, 600, 500, 1 FROM generate_series(1, 101) G")
        SeedProduct(102, JAN, 1000, 600)
        SeedRecord(0, 102, 1, JAN, 20261220, 2, 1, 1000, 800, 600, 500)

        RunProgram(blnAuto:=True, intDate:=20261220)

        Dim dtb As DataTable = Sql("SELECT TENPO, SEQ, COUNT(*) AS N FROM IDOTZ GROUP BY TENPO, SEQ ORDER BY SEQ")
        ' The 101 lines of store 101 break into slips of 100 and 1, and store 102 gets its own
        ' slip.
        Assert.Equal({"101:100", "101:1", "102:1"}, dtb.Rows.Cast(Of DataRow).Select(Function(r) r("TENPO") & ":" & r("N")))
        ' Purchase slips: supplier 10 has 100 lines, supplier 20 one, store 102 one; each with its total row.
        dtb = Sql("SELECT TENPO, SIIRE, COUNT(*) AS N FROM SIRTZ WHERE GYO < 999 GROUP BY TENPO, SIIRE, SEQ ORDER BY SEQ")
        Assert.Equal({"101:10:100", "101:20:1", "102:10:1"}, dtb.Rows.Cast(Of DataRow).Select(Function(r) r("TENPO") & ":" & r("SIIRE") & ":" & r("N")))
        ' One total row for each of the three purchase slips.
        Assert.Equal(3, Count("SIRTZ WHERE GYO = 999"))
    End Sub

    <Fact>
    Public Sub PurchaseSlipTaxTakesTheRateOfTheApplyDate()
        SeedMasters(0, 0, 91, 0)
        SeedProduct(101, JAN, 1000, 600)
        ' Applied to every product seeded here.
        Sql("UPDATE SYOHN SET KIKAKCD2 = 1")
        SeedRecord(0, 101, 1, JAN, 20190930, 1, 1, 1000, 1000, 600, 500)
        SeedRecord(0, 101, 1, JAN, 20191001, 1, 1, 1000, 1000, 500, 400)

        ' Both records have a cost fall of 100 and both give DKEI 500. So the tax columns differ
        ' only by the rate in force on each apply date.
        ApplyInteractive(20190930)
        ApplyInteractive(20191001)

        Dim dtb As DataTable = Sql("SELECT S_DATE, DKEI, TAXKIN FROM SIRTZ WHERE GYO = 999 ORDER BY S_DATE")
        Assert.Equal(500D, CDec(dtb.Rows(0)("DKEI")))
        ' 40 on 500 is 8 percent, and 50 on 500 on the next day is 10 percent.
        Assert.Equal(40D, CDec(dtb.Rows(0)("TAXKIN")))
        Assert.Equal(50D, CDec(dtb.Rows(1)("TAXKIN")))
    End Sub

End Class

Imports WELDELIX

''' <summary>
''' The bonus and the employment-insurance rate refresh of company 1 in processing month 14 (the
''' bonus month, paid 2025-12-10, so the rate refresh is skipped unless a test moves the date), with
''' the 甲欄 lookup amount in item 179.
''' </summary>
Public Class SyoyoKeisanTests

    ''' <summary>
    ''' The 就労状況 value given in RetiredEmployeeOnlyGetsSF210AndLosesHisLedgerRow.
    ''' </summary>
    Private Const TAISYOKU As Integer = 2

    Private Shared Sub PutBonusMonth(Optional intSikyuYmd As Integer = 20251210)
        TestDb.Reset()
        Insert("SF000", New With {.現在処理会社コード = 1, .区分4 = 0, .月額表対象日 = 20260101})
        ' 年月14 is the payment date cut to year and month (20251210 \ 100 = 202512), which the
        ' ledger's 対象年月 gets.
        Insert("SF001", New With {.会社コード = 1, .現在処理月 = 14, .現在給与処理月数 = 12, .現在賞与処理月数 = 14,
               .年月14 = intSikyuYmd \ 100, .支給年月日14 = intSikyuYmd, .年月15 = 202507, .支給年月日15 = 20250710})
        ' The work-report period runs from the 1st to the 30th of the payment month, and for
        ' 20990425 it starts on 20990401, the SF077 row's date. The rates are care 8/1,000, health
        ' 50/1,000, pension 915/10,000 and employment 6/1,000.
        Insert("SF010", New With {.会社コード = 1, .処理月数 = 14, .作業日報期間開始 = (intSikyuYmd \ 100) * 100 + 1, .作業日報期間終了 = (intSikyuYmd \ 100) * 100 + 30,
               .都道府県コード = 13, .雇用保険率本人分子1 = 6, .雇用保険率本人分母1 = 1000, .賞与健康保険限度額 = 5730000, .賞与厚生年金限度額 = 1500000,
               .賞与健康保険分子 = 50, .賞与健康保険分母 = 1000, .賞与介護保険分子 = 8, .賞与介護保険分母 = 1000, .賞与厚生年金分子 = 915, .賞与厚生年金分母 = 10000,
               .端数預金処理有無 = 1, .端数預金金額円未満 = 1000})
        ' 甲欄: thresholds in thousands for no dependant (0) and one (1), rates in 1/100000.
        For Each row In {({1, 0, 0, 0}), ({2, 68, 94, 2042}), ({3, 79, 133, 4084}), ({4, 252, 350, 6126}), ({5, 9999, 9999, 99999})}
            ' Item 179 of 300,000 is 300 in thousands. With one dependant, column 1 is used, where
            ' 300 lies between 133 and 350, so record 3's rate of 4,084 applies.
            Insert("SF065", New With {.処理月数 = 14, .レコードNo = row(0), .給与課税対象額0 = row(1), .給与課税対象額1 = row(2), .甲欄賞与税率 = row(3)})
        Next
        ' For employee 2, 250 in thousands is at least 222, so the rate is 20,420.
        Insert("SF066", New With {.処理月数 = 14, .ID = 1, .乙欄賞与税率以上1 = 0, .乙欄賞与税率税率1 = 10210,
               .乙欄賞与税率以上2 = 222, .乙欄賞与税率税率2 = 20420, .乙欄賞与税率以上3 = 99999, .乙欄賞与税率税率3 = 40840})
        ' Item 135 is the bonus, the computed items go into the ledger as premiums and tax.
        Insert("SF103", New With {.会社コード = 1, .処理月数 = 14, .項目No = 135, .使用区分 = 1, .給与形態 = "1234", .項目種別 = 1, .課税区分 = 1, .雇用保険計算加算有無 = 1, .賃金台帳累積No = 3})
        ' Ledger numbers route items into SF300: 3 into 支給１, 17 into 保険１, 19 into 健康保険, 20 into
        ' 厚生年金, 21 into 雇用保険, and 22 into 所得税.
        For Each item In {({147, 0}), ({148, 17}), ({150, 19}), ({151, 20}), ({152, 21}), ({153, 0}), ({154, 0}), ({158, 22}), ({170, 0}), ({171, 0}), ({174, 0})}
            Insert("SF103", New With {.会社コード = 1, .処理月数 = 14, .項目No = item(0), .使用区分 = 1, .給与形態 = "1234", .項目種別 = 5, .賃金台帳累積No = item(1)})
        Next
    End Sub

    ''' <summary>An employee with one dependant and his SF210 rows of months 14 and 0.</summary>
    Private Shared Sub PutEmployee(intEmp As Integer, intZei As Integer, intBonus As Integer, intLookup As Integer)
        ' Every employee starts with 年調処理保留区分 9, so a run that resets it shows as 0.
        Insert("SF200", New With {.会社コード = 1, .処理月数 = 14, .社員コード = intEmp, .税区分 = intZei, .就労状況 = 1, .給与形態 = 1,
               .賞与雇用保険区分 = 1, .賞与健康保険徴収 = 2, .賞与厚生年金徴収 = 2, .賞与介護保険区分 = 2, .賞与年金基金区分 = 1, .端数処理有無 = 1,
               .扶養有無区分2 = 1, .本人対象障害者 = 1, .本人対象老年者 = 1, .本人対象寡婦夫 = 1, .本人対象勤労学生 = 1, .年調処理保留区分 = 9})
        For Each intMon In {14, 0}
            ' 項目135 carries the bonus, and 項目179 carries the amount the tax tables are looked up
            ' with.
            Insert("SF210", New With {.会社コード = 1, .処理月数 = intMon, .社員コード = intEmp, .項目135 = intBonus, .項目179 = intLookup})
        Next
    End Sub

    Private Shared Sub Exec(sql As String, ParamArray values() As Object)
        Con().ExecuteNonQuery(sql, values)
    End Sub

    ''' <summary>Items 147 to 158 and 170, 171, 174 of the employee's SF210 row of month intMon.</summary>
    Private Shared Function Items(intEmp As Integer, Optional intMon As Integer = 14) As Integer()
        Dim r = Rows("SF210", "処理月数 = @p0 AND 社員コード = @p1", intMon, intEmp)(0)
        ' Items 147 and 158 are read from 賞与総支給額 and 賞与控除所得税; the others are read from their 項目
        ' names.
        Return {147, 148, 150, 151, 152, 153, 154, 158, 170, 171, 174}.Select(Function(i) CInt(r(If(i = 147, "賞与総支給額", If(i = 158, "賞与控除所得税", "項目" & i))))).ToArray()
    End Function

    Private Shared Function Ledger(intEmp As Integer) As DataRow
        ' Returns the bonus ledger row: 対象年度 20, 処理区分 2, month 14.
        Return Rows("SF300", "社員コード = @p0 AND 処理月数 = 14 AND 対象年度 = 20 AND 処理区分 = 2", intEmp)(0)
    End Function

    Private Shared Function Run(intSw As Integer) As String
        ' Returns the text the run shows; an empty string means no message.
        Return Shown(Sub()
                         Dim s As New SyoyoKeisan(intSw)
                     End Sub)
    End Function

    <Fact>
    Public Sub BatchCalculatesBonusItemsAndLedgerRows()
        PutBonusMonth()
        PutEmployee(1, 1, 500000, 300000)
        PutEmployee(2, 2, 300000, 250000)
        Assert.Equal("", Run(1))

        For Each intMon In {14, 0}
            ' Employee 1: premiums 4,000 + 25,000 + 45,750 + 3,000 = 77,750 and taxable 422,250.
            ' The tax is 422,250 × 4,084 / 100,000 = 17,244.69, kept as 17,244. Deductions are
            ' 94,994, and net pay is 405,006.
            Assert.Equal({500000, 4000, 25000, 45750, 3000, 77750, 422250, 17244, 94994, 0, 405006}, Items(1, intMon))
            ' Employee 2 (乙欄): 300,000 − 46,650 = 253,350, and 253,350 × 20,420 / 100,000 =
            ' 51,734.07, kept as 51,734.
            Assert.Equal({300000, 2400, 15000, 27450, 1800, 46650, 253350, 51734, 98384, 0, 201616}, Items(2, intMon))
        Next
        Dim r = Ledger(1)
        Assert.Equal({202512, 20251210, 500000, 4000, 25000, 45750, 3000, 17244, 422250, 0},
                     {r("対象年月"), r("支給年月日"), r("支給１"), r("保険１"), r("健康保険"), r("厚生年金"), r("雇用保険"), r("所得税"), r("課税対象額"), r("非課税支給額")}.Select(Function(o) CInt(o)))
        Assert.Equal(51734, CInt(Ledger(2)("所得税")))
        ' Mode 1 leaves 年調処理保留区分 at 9.
        Assert.Equal(9, CInt(Scalar("SELECT MIN(年調処理保留区分) FROM SF200")))
    End Sub

    <Fact>
    Public Sub RatesChangedInTheTableAreStoredAndUsed()
        ' Paid in April 2099: the work-report period holds April 1, and the rate row for that day differs.
        PutBonusMonth(20990425)
        PutEmployee(1, 1, 500000, 300000)
        Insert("SF077", New With {.適用年月日 = 20990401, .個人負担分一般分子 = 55, .個人負担分一般分母 = 10000, .会社負担分一般分子 = 90, .会社負担分一般分母 = 10000,
               .個人負担分農林水産分子 = 65, .個人負担分農林水産分母 = 10000, .会社負担分農林水産分子 = 100, .会社負担分農林水産分母 = 10000,
               .個人負担分建設業分子 = 65, .個人負担分建設業分母 = 10000, .会社負担分建設業分子 = 110, .会社負担分建設業分母 = 10000})
        Assert.Equal("雇用保険料率を更新しました。", Run(1).Trim())

        Dim r = Rows("SF010", "処理月数 = 14")(0)
        Assert.Equal({55, 10000, 90, 10000, 65, 10000, 100, 10000, 65, 10000, 110, 10000},
                     {1, 2, 3}.SelectMany(Function(i) {r("雇用保険率本人分子" & i), r("雇用保険率本人分母" & i), r("雇用保険率会社分子" & i), r("雇用保険率会社分母" & i)}).Select(Function(o) CInt(o)))
        ' Item 152 now uses the stored rate: 500,000 × 55 / 10,000 = 2,750.
        Assert.Equal(2750, Items(1)(4))
        ' Unchanged rates: nothing is stored or shown.
        Assert.Equal("", Run(1))
        ' Yearly mode compares them for an April payment too.
        Exec("UPDATE SF000 SET 区分4 = 1")
        ' Restoring the old rate gives the comparison something to change.
        Exec("UPDATE SF010 SET 雇用保険率本人分子1 = 6, 雇用保険率本人分母1 = 1000")
        Assert.Equal("雇用保険料率を更新しました。", Run(1).Trim())
        Assert.Equal(2750, Items(1)(4))
    End Sub

    <Fact>
    Public Sub PerPersonModeResetsTheYearEndFlag()
        PutBonusMonth()
        PutEmployee(1, 1, 500000, 300000)
        Insert("SF200", New With {.会社コード = 1, .処理月数 = 20, .社員コード = 1, .年調処理保留区分 = 3})
        Run(0)

        ' Mode 0 clears the flag on every SF200 row, including the month 20 row's 3.
        Assert.Equal(0, CInt(Scalar("SELECT MAX(年調処理保留区分) FROM SF200")))
        Assert.Equal(17244, Items(1)(7))
    End Sub

    <Fact>
    Public Sub Prefecture48RoundsHealthAndCareTogether()
        PutBonusMonth()
        PutEmployee(1, 1, 523456, 300000)
        Exec("UPDATE SF010 SET 賞与健康保険分子 = 495, 賞与健康保険分母 = 10000")
        Run(1)
        ' The premium base is the bonus cut to thousands, 523,000. Care is 523,000 × 8/1,000 =
        ' 4,184, and health is 523,000 × 495/10,000 = 25,888.5, kept as 25,888.
        Assert.Equal({4184, 25888}, Items(1).Skip(1).Take(2))

        Exec("UPDATE SF010 SET 都道府県コード = 48")
        Run(1)
        ' 25,888.5 + 4,184 floored to tens is 30,070; the care share stays whole.
        Assert.Equal({4184, 25886}, Items(1).Skip(1).Take(2))
    End Sub

    <Fact>
    Public Sub FixedTaxReductionAbsorbsTheTaxUpToItsTarget()
        PutBonusMonth()
        PutEmployee(1, 1, 500000, 300000)
        PutEmployee(2, 1, 500000, 300000)
        Insert("SF250", New With {.社員コード = 1, .対象人数 = 2, .対象額 = 60000})
        Insert("SF250", New With {.社員コード = 2, .対象人数 = 3, .対象額 = 70000})
        For Each intEmp In {1, 2}
            Insert("SF251", New With {.社員コード = intEmp, .処理月数 = 5, .支給日 = 20250610, .対象人数 = 2, .対象額 = 60000, .減税額 = 45000})
        Next
        For intRun = 1 To 2
            Run(1)
            ' Employee 1 has 15,000 of the target left: 2,244 of the 17,244 tax is withheld.
            Assert.Equal(2244, Items(1)(7))
            ' Employee 2's target is 70,000 for 3 people, and the earlier row used 45,000. The
            ' 25,000 left absorbs all of the 17,244.
            Assert.Equal(0, Items(2)(7))
            Assert.Equal(15000, CInt(Scalar("SELECT 減税額 FROM SF251 WHERE 社員コード = 1 AND 処理月数 = 14")))
            Assert.Equal(17244, CInt(Scalar("SELECT 減税額 FROM SF251 WHERE 社員コード = 2 AND 処理月数 = 14")))
            ' There are the two earlier rows plus one month 14 row for each employee. The second
            ' pass replaces its own rows instead of adding more.
            Assert.Equal(4L, CLng(Scalar("SELECT COUNT(*) FROM SF251")))
        Next
    End Sub

    <Fact>
    Public Sub EarlierBonusesOfTheYearCapTheHealthBase()
        PutBonusMonth()
        PutEmployee(1, 1, 500000, 300000)
        Exec("UPDATE SF010 SET 賞与健康保険限度額 = 700000")
        Insert("SF210", New With {.会社コード = 1, .処理月数 = 15, .社員コード = 1, .賞与総支給額 = 400000})
        Run(1)

        ' 300,000 of the limit is left for care and health; the pension keeps the whole base.
        Assert.Equal({2400, 15000, 45750}, Items(1).Skip(1).Take(3))
    End Sub

    <Fact>
    Public Sub FractionSavingsTakeTheNetBelowTheUnit()
        PutBonusMonth()
        PutEmployee(1, 1, 500000, 300000)
        Exec("UPDATE SF010 SET 端数預金処理有無 = 2")
        Exec("UPDATE SF200 SET 端数処理有無 = 2")
        Run(1)

        ' 405,006 splits into 6 in item 171 and 405,000 in item 174.
        Assert.Equal({6, 405000}, Items(1).Skip(9))
        ' With no unit the run fails, and the caller gets the error.
        Exec("UPDATE SF010 SET 端数預金金額円未満 = 0")
        Assert.Throws(Of DivideByZeroException)(Function() New SyoyoKeisan(1))
        ' The failed run leaves the earlier figures in place.
        Assert.Equal({6, 405000}, Items(1).Skip(9))
    End Sub

    <Fact>
    Public Sub RetiredEmployeeOnlyGetsSF210AndLosesHisLedgerRow()
        PutBonusMonth()
        PutEmployee(1, 1, 500000, 300000)
        Exec("UPDATE SF200 SET 就労状況 = @p0", TAISYOKU)
        Exec("UPDATE SF210 SET 項目150 = 777, 項目160 = 888")
        Insert("SF300", New With {.会社コード = 1, .対象年度 = 20, .社員コード = 1, .処理区分 = 2, .処理月数 = 14, .所得税 = 5000})
        Run(1)

        ' Items in use keep their values, the others are cleared; the month-0 row is left alone.
        Dim r = Rows("SF210", "処理月数 = 14")(0)
        ' Items 135 and 150 are listed in SF103 with 使用区分 1 and keep their values; item 160 is not
        ' listed and is cleared.
        Assert.Equal({500000, 777, 0}, {r("項目135"), r("項目150"), r("項目160")}.Select(Function(o) CInt(o)))
        Assert.Equal(888, CInt(Rows("SF210", "処理月数 = 0")(0)("項目160")))
        ' The employee's seeded ledger row is deleted.
        Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM SF300")))
    End Sub

    <Fact>
    Public Sub RateAndFixedTaxReplaceTheTables()
        PutBonusMonth()
        PutEmployee(1, 3, 500000, 300000)
        PutEmployee(2, 4, 500000, 300000)
        Exec("UPDATE SF200 SET 固定税額税率 = 5000 WHERE 社員コード = 1")
        Exec("UPDATE SF200 SET 固定税額税率 = 12345 WHERE 社員コード = 2")
        Run(1)

        ' 税区分 3 applies 固定税額税率 as a rate: 422,250 × 5,000 / 100,000 = 21,112.5, kept as 21,112.
        ' 税区分 4 takes 12,345 as the tax itself.
        Assert.Equal(21112, Items(1)(7))
        Assert.Equal(12345, Items(2)(7))
    End Sub

    <Fact>
    Public Sub MissingSF210RowRollsBackEveryEmployee()
        PutBonusMonth()
        PutEmployee(1, 1, 500000, 300000)
        Insert("SF200", New With {.会社コード = 1, .処理月数 = 14, .社員コード = 2, .就労状況 = 1})

        Assert.Equal("社員マスタ【計算情報】が登録されていません。", Run(1).Trim())
        ' Employee 1 has its rows but gets no figures, because the run writes nothing when an
        ' employee lacks SF210.
        Assert.Equal(0, Items(1)(0))
        Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM SF300")))
    End Sub

End Class

Imports WELDELIX

''' <summary>
''' The year-end adjustment of company 1 (tables and employees at 処理月数 20), with the salary month 12
''' and the bonus month 14.
''' </summary>
Public Class NenchoKeisanTests

    ''' <summary>
    ''' Values of 就労状況 given to employees 7 and 6 in the exclusion test.
    ''' </summary>
    Private Const KYUSYOKU As Integer = 3
    Private Const TAISYOKU As Integer = 2

    Private Shared Sub Exec(sql As String, ParamArray values() As Object)
        Con().ExecuteNonQuery(sql, values)
    End Sub

    ''' <summary>Control rows for the current month intGMon, and the tax tables of SF061 to SF064.</summary>
    Private Shared Sub PutYear(intGMon As Integer)
        TestDb.Reset()
        Insert("SF000", New With {.現在処理会社コード = 1})
        ' Runs 1 and 2 are tested with current month 12, which is the salary month, and run 3 with
        ' current month 14, which is the bonus month.
        Insert("SF001", New With {.会社コード = 1, .現在処理月 = intGMon, .現在給与処理月数 = 12, .現在賞与処理月数 = 14, .年度20 = 2025})
        ' The 1,021/1,000 factor gives item 214: 72,150 × 1.021 = 73,665.15, cut to hundreds, is
        ' 73,600. The fraction deposit with unit 1,000 is what run 2 applies.
        Insert("SF010", New With {.会社コード = 1, .処理月数 = 20, .復興特別所得税分子 = 1021, .復興特別所得税分母 = 1000, .端数預金処理有無 = 2, .端数預金金額円未満 = 1000})
        Const TOP As Integer = 999999999
        ' IDs 1 to 4 differ only in the basic deduction, 480,000 down to 450,000.
        For intId = 1 To 4
            ' Worked pay for employee 1: 5,010,500 falls in pay bracket 4 and is cut to steps of
            ' 4,000, giving 5,008,000. Deduction bracket 4 then gives 5,008,000 × 800/1,000 −
            ' 440,000 = 3,566,400, the asserted item 206.
            Insert("SF061", New With {.ID = intId, .処理月数 = 20, .年調限度額 = 20000000,
                   .年調給与額以上1 = 0, .年調給与額以上2 = 1619000, .年調給与額階差2 = 1000, .年調給与額以上3 = 1620000, .年調給与額階差3 = 2000,
                   .年調給与額以上4 = 1624000, .年調給与額階差4 = 4000, .年調給与額以上5 = 6600000, .年調給与額以上6 = TOP,
                   .給与控除以上1 = 0, .給与控除率1 = 1000, .給与控除控除額1 = 550000, .給与控除以上2 = 1625000, .給与控除率2 = 600, .給与控除控除額2 = -100000,
                   .給与控除以上3 = 1800000, .給与控除率3 = 700, .給与控除控除額3 = 80000, .給与控除以上4 = 3600000, .給与控除率4 = 800, .給与控除控除額4 = 440000,
                   .給与控除以上5 = 6600000, .給与控除率5 = 900, .給与控除控除額5 = 1100000, .給与控除以上6 = 8500000, .給与控除率6 = 1000, .給与控除控除額6 = 1950000,
                   .給与控除以上7 = TOP, .基礎控除基礎 = 490000 - 10000 * intId, .基礎控除配偶者一般 = 380000, .基礎控除扶養者一般 = 380000})
            Insert("SF064", New With {.ID = intId, .処理月数 = 20, .本人給与控除額 = 9000000})
        Next
        ' Life insurance of 60,000 falls in bracket 3: 60,000 × 250/1,000 + 20,000 = 35,000.
        ' Amounts from 80,001 up give the flat 40,000.
        Insert("SF062", New With {.処理月数 = 20,
               .生命保険控除以上1 = 0, .生命保険控除率1 = 1000, .生命保険控除以上2 = 20001, .生命保険控除率2 = 500, .生命保険控除控除額2 = 10000,
               .生命保険控除以上3 = 40001, .生命保険控除率3 = 250, .生命保険控除控除額3 = 20000, .生命保険控除以上4 = 80001, .生命保険控除控除額4 = 40000, .生命保険控除以上5 = TOP,
               .個人年金保険以上1 = 0, .個人年金保険率1 = 1000, .個人年金保険以上2 = 20001, .個人年金保険率2 = 500, .個人年金保険控除額2 = 10000,
               .個人年金保険以上3 = 40001, .個人年金保険率3 = 250, .個人年金保険控除額3 = 20000, .個人年金保険以上4 = 80001, .個人年金保険控除額4 = 40000, .個人年金保険以上5 = TOP,
               .短期損害保険以上1 = 0, .短期損害保険率1 = 1000, .短期損害保険以上2 = 2001, .短期損害保険率2 = 500, .短期損害保険控除額2 = 1000,
               .短期損害保険以上3 = 4001, .短期損害保険控除額3 = 2000, .短期損害保険以上4 = TOP,
               .長期損害保険以上1 = 0, .長期損害保険率1 = 1000, .長期損害保険以上2 = 50001, .長期損害保険控除額2 = 50000, .長期損害保険以上3 = TOP,
               .短期長期両方有限度額 = 50000})
        ' Below 1,950,000 the rate is 50/1,000, so a taxable 1,443,000 gives 72,150 and 1,240,000
        ' gives 62,000.
        Insert("SF063", New With {.処理月数 = 20, .年調税率以上1 = 0, .年調税率率1 = 50, .年調税率以上2 = 1950000, .年調税率率2 = 100, .年調税率控除額2 = 97500,
               .年調税率以上3 = 3300000, .年調税率率3 = 200, .年調税率控除額3 = 427500, .年調税率以上4 = 6950000, .年調税率率4 = 230, .年調税率控除額4 = 636000,
               .年調税率以上5 = 9000000, .年調税率率5 = 330, .年調税率控除額5 = 1536000, .年調税率以上6 = TOP})
    End Sub

    ''' <summary>
    ''' A year-end employee (甲欄, at work) with his SF210 rows of months 0 and 20 and the year's
    ''' salary ledger row of month 12.
    ''' </summary>
    Private Shared Sub PutEmployee(intEmp As Integer, intPay As Integer, intShakai As Integer, intZei As Integer)
        ' 年調処理 2, 税区分 1 and 就労状況 1 are the values the exclusion test changes one at a time. 端数処理有無
        ' 2, together with SF010's 端数預金処理有無 2, is what lets run 2 set a fraction.
        Insert("SF200", New With {.会社コード = 1, .処理月数 = 20, .社員コード = intEmp, .年調処理 = 2, .税区分 = 1, .就労状況 = 1, .端数処理有無 = 2, .給与支給方法 = 1})
        For Each intMon In {0, 20}
            Insert("SF210", New With {.会社コード = 1, .処理月数 = intMon, .社員コード = intEmp})
        Next
        Insert("SF300", New With {.会社コード = 1, .対象年度 = 20, .社員コード = intEmp, .処理区分 = 1, .処理月数 = 12, .支給１ = intPay, .健康保険 = intShakai, .所得税 = intZei})
    End Sub

    Private Shared Function Item(intEmp As Integer, intNo As Integer, Optional intMon As Integer = 20) As Integer
        ' Columns are addressed by position, item N being column N + 2. This relies on SF210's
        ' layout putting 項目1 right after the three key columns, and it also reaches items stored
        ' under other column names.
        Dim r = Rows("SF210", "処理月数 = @p0 AND 社員コード = @p1", intMon, intEmp)(0)
        Return CInt(r(intNo + 2))
    End Function

    Private Shared Function Items(intEmp As Integer, intFrom As Integer, intTo As Integer, Optional intMon As Integer = 20) As Integer()
        ' Both bounds are inclusive, so 206 to 222 returns 17 values.
        Return Enumerable.Range(intFrom, intTo - intFrom + 1).Select(Function(i) Item(intEmp, i, intMon)).ToArray()
    End Function

    ''' <summary>Employee 1: married, one dependant, life insurance 60,000, pay 5,010,500 with a 1,000,000 bonus.</summary>
    Private Shared Sub PutMarriedEmployee()
        ' Totals this employee must give: pay 4,010,500 + 1,000,000 = 5,010,500, social insurance
        ' 700,000 + 50,000 + 91,500 + 6,000 = 847,500, and tax 30,000 + 20,000 = 50,000.
        PutEmployee(1, 4010500, 700000, 30000)
        ' The spouse and the one dependant each add 380,000 to the 480,000 basic deduction, giving
        ' 1,240,000 in item 207.
        Exec("UPDATE SF200 SET 配偶者区分 = 1, 扶養有無区分2 = 1 WHERE 社員コード = 1")
        Exec("UPDATE SF210 SET 項目192 = 60000 WHERE 社員コード = 1")
        Insert("SF300", New With {.会社コード = 1, .対象年度 = 20, .社員コード = 1, .処理区分 = 2, .処理月数 = 14, .支給１ = 1000000, .健康保険 = 50000, .厚生年金 = 91500, .雇用保険 = 6000, .所得税 = 20000})
        ' The asserted totals leave this month 19 row out: neither its 999,999 nor its 99,999
        ' appears in them.
        Insert("SF300", New With {.会社コード = 1, .対象年度 = 20, .社員コード = 1, .処理区分 = 1, .処理月数 = 19, .支給１ = 999999, .所得税 = 99999})
    End Sub

    <Fact>
    Public Sub Run1CalculatesTheYearForEachEmployee()
        PutYear(12)
        PutMarriedEmployee()
        PutEmployee(2, 3000000, 300000, 100000)
        Dim k As New NenchoKeisan(1)

        ' Run 1 writes the same figures into both the month 0 row and the month 20 row.
        For Each intMon In {0, 20}
            Assert.Equal({5010500, 847500, 5010500, 0, 50000}, Items(1, 181, 185, intMon))
            ' Item 212 is 3,566,400 − 1,240,000 − 35,000 − 847,500 = 1,443,900, cut to thousands.
            ' Item 215 is 73,600 − 50,000 = 23,600. Item 219 is 72,150 × 21/1,000, cut to yen.
            Assert.Equal({3566400, 1240000, 35000, 0, 0, 50000, 1443000, 72150, 73600, 23600, 847500, 5010500, 72150, 1515, 480000, 0, 1},
                         Items(1, 206, 222, intMon))
        Next
        ' 3,000,000 × 700/1,000 − 80,000 = 2,020,000, and less 480,000 and 300,000 that leaves
        ' 1,240,000. Then 63,300 − 100,000 gives a negative item 215.
        Assert.Equal({2020000, 480000, 0, 0, 0, 100000, 1240000, 62000, 63300, -36700}, Items(2, 206, 215))
        ' Run 1 sets 年調処理保留区分 to 1 on every SF200 row.
        Assert.Equal(1, CInt(Scalar("SELECT MIN(年調処理保留区分) FROM SF200")))
    End Sub

    <Fact>
    Public Sub Run2CarriesTheShortfallIntoThisMonthsSalary()
        PutYear(12)
        PutMarriedEmployee()
        ' Without this month's salary row nothing is committed.
        Dim k As New NenchoKeisan(2)
        Assert.Equal(0, Item(1, 222))

        ' The shortfall of 23,600 is added to this month's tax of 8,000, giving 31,600 in items
        ' 107 and 215. Item 126 becomes 50,000 + 23,600 = 73,600.
        Insert("SF210", New With {.会社コード = 1, .処理月数 = 12, .社員コード = 1, .控除所得税 = 8000, .項目126 = 50000, .項目92 = 400000, .項目100 = 60000, .項目127 = 300})
        Insert("SF101", New With {.会社コード = 1, .処理月数 = 12, .項目No = 127, .賃金台帳累積No = 33})
        Exec("UPDATE SF300 SET 控除10 = 300 WHERE 処理月数 = 12")
        k = New NenchoKeisan(2)

        Assert.Equal(31600, Item(1, 215))
        ' 400,000 − 60,000 − 73,600 = 266,400. Its 400 below the 1,000 unit replaces item 127's
        ' 300 and leaves 266,000 in item 130.
        Assert.Equal({31600, 73600, 400, 266000}, {107, 126, 127, 130}.Select(Function(i) Item(1, i, 12)))
        Dim r = Rows("SF300", "処理月数 = 12")(0)
        ' SF101 gives item 127 ledger number 33, and the ledger's 控除10, seeded at 300, follows it
        ' to 400.
        Assert.Equal({31600, 400}, {r("所得税"), r("控除10")}.Select(Function(o) CInt(o)))
        ' Run 2 leaves 年調処理保留区分 at 2 on every row.
        Assert.Equal(2, CInt(Scalar("SELECT MIN(年調処理保留区分) FROM SF200")))

        ' A fraction deposit with no unit fails the run, and the caller gets the error.
        Exec("UPDATE SF010 SET 端数預金金額円未満 = 0")
        Assert.Throws(Of DivideByZeroException)(Function() New NenchoKeisan(2))
        ' The failed run leaves the earlier 266,000 in place.
        Assert.Equal(266000, Item(1, 130, 12))
    End Sub

    <Fact>
    Public Sub Run3CarriesTheShortfallIntoTheBonus()
        PutYear(14)
        PutMarriedEmployee()
        ' The same sums as run 2 apply on the bonus row: 23,600 + 17,244 = 40,844. Item 170
        ' becomes 94,994 + 23,600 = 118,594, and 500,000 − 118,594 = 381,406 splits into 406 and
        ' 381,000.
        Insert("SF210", New With {.会社コード = 1, .処理月数 = 14, .社員コード = 1, .賞与控除所得税 = 17244, .項目170 = 94994, .賞与総支給額 = 500000, .項目171 = 6})
        Insert("SF103", New With {.会社コード = 1, .処理月数 = 14, .項目No = 171, .賃金台帳累積No = 33})
        Exec("UPDATE SF300 SET 控除10 = 6 WHERE 処理月数 = 14")
        ' Another bonus month number: the withheld tax still comes from this month's row, which is replaced.
        Exec("UPDATE SF001 SET 現在賞与処理月数 = 15")
        Dim k As New NenchoKeisan(3)

        Assert.Equal(40844, Item(1, 215))
        Assert.Equal({40844, 118594, 406, 381000}, {158, 170, 171, 174}.Select(Function(i) Item(1, i, 14)))
        Dim r = Rows("SF300", "処理月数 = 14")(0)
        Assert.Equal({40844, 406}, {r("所得税"), r("控除10")}.Select(Function(o) CInt(o)))
    End Sub

    <Fact>
    Public Sub EmployeesNotCalculatedKeepTheirTotalsAndGetNoTax()
        PutYear(12)
        Exec("UPDATE SF061 SET 年調限度額 = 4000000")
        ' With 休職者処理区分 2, employee 7 on 就労状況 3 gets the same code 6 as employee 6.
        Exec("UPDATE SF010 SET 休職者処理区分 = 2")
        For intEmp = 1 To 7
            PutEmployee(intEmp, If(intEmp = 5, 0, If(intEmp = 4, 5000000, 3000000)), 300000, 100000)
        Next
        Exec("UPDATE SF200 SET 年調処理 = 1 WHERE 社員コード = 2")
        Exec("UPDATE SF200 SET 税区分 = 2 WHERE 社員コード = 3")
        Exec("UPDATE SF200 SET 就労状況 = @p0 WHERE 社員コード = 6", TAISYOKU)
        Exec("UPDATE SF200 SET 就労状況 = @p0 WHERE 社員コード = 7", KYUSYOKU)
        Exec("UPDATE SF210 SET 項目192 = 60000")
        Dim k As New NenchoKeisan(1)

        For intEmp = 2 To 7
            ' Item 222 takes a code for each case set up above: 2 for 年調処理 1, 3 for 税区分 2, 4 for
            ' pay over the 4,000,000 limit, 5 for zero pay, and 6 for 就労状況 2 or 3.
            Assert.Equal({2, 3, 4, 5, 6, 6}(intEmp - 2), Item(intEmp, 222))
            Assert.Equal(100000, Item(intEmp, 214))
            ' Skipped employees get no tax: items 212 and 215 stay 0, while item 214 holds the
            ' 100,000 already withheld. Only employees 6 and 7 lose item 192.
            Assert.Equal({0, 0}, {Item(intEmp, 215), Item(intEmp, 212)})
            Assert.Equal(If(intEmp >= 6, 0, 60000), Item(intEmp, 192))
        Next
        Assert.Equal(1, Item(1, 222))
    End Sub

    <Fact>
    Public Sub PayBracketsPickTheTableIds()
        PutYear(12)
        PutEmployee(1, 5010500, 0, 0)
        PutEmployee(2, 11200000, 0, 0)
        PutEmployee(3, 11700000, 0, 0)
        PutEmployee(4, 12500000, 0, 0)
        ' Pay above 24,000,000, income below it: the basic deduction follows the income.
        Exec("UPDATE SF061 SET 年調限度額 = 30000000")
        PutEmployee(5, 25000000, 0, 0)
        Dim k As New NenchoKeisan(1)

        ' From 6,600,000 up there is no pay step, and deduction bracket 6 subtracts a flat
        ' 1,950,000. So 11,200,000 gives 9,250,000 and 25,000,000 gives 23,050,000.
        Assert.Equal({3566400, 9250000, 9750000, 10550000, 23050000}, {1, 2, 3, 4, 5}.Select(Function(i) Item(i, 206)))
        ' The basic deduction follows the income: 3,566,400 takes ID 1, 9,250,000 takes ID 2,
        ' 9,750,000 takes ID 3, and both 10,550,000 and 23,050,000 take ID 4.
        Assert.Equal({480000, 470000, 460000, 450000, 450000}, {1, 2, 3, 4, 5}.Select(Function(i) Item(i, 220)))
    End Sub

    <Fact>
    Public Sub InsuranceDeductionsAreCapped()
        PutYear(12)
        PutEmployee(1, 5010500, 0, 0)
        PutEmployee(2, 5010500, 0, 0)
        ' New and old life insurance 35,000 each, care 40,000, pension 35,000 + 25,000: each capped at 40,000.
        Exec("UPDATE SF210 SET 項目192 = 60000, 項目199 = 60000, 項目200 = 100000, 項目193 = 60000, 項目201 = 30000 WHERE 社員コード = 1")
        ' Short-term 2,500 and long-term 50,000 damage insurance: capped at 50,000 together.
        Exec("UPDATE SF210 SET 項目194 = 3000, 項目195 = 60000 WHERE 社員コード = 2")
        Dim k As New NenchoKeisan(1)

        ' Three capped amounts of 40,000 give 120,000.
        Assert.Equal({120000, 0}, Items(1, 208, 209))
        ' 3,000 lands in short-term bracket 2 (3,000 × 500/1,000 + 1,000), and 60,000 lands in
        ' long-term bracket 2.
        Assert.Equal({0, 50000}, Items(2, 208, 209))
    End Sub

    <Fact>
    Public Sub MissingSF210RowEndsTheRunWithoutCommit()
        PutYear(12)
        PutEmployee(1, 5010500, 0, 0)
        ' Employee 2 has an SF200 row but no SF210 row.
        Insert("SF200", New With {.会社コード = 1, .処理月数 = 20, .社員コード = 2, .年調処理 = 2, .税区分 = 1, .就労状況 = 1})
        Dim k As New NenchoKeisan(1)

        ' Even employee 1 keeps no figure and no flag changes, because the run writes nothing.
        Assert.Equal(0, Item(1, 222))
        Assert.Equal(0, Item(1, 181))
        Assert.Equal(0, CInt(Scalar("SELECT MAX(年調処理保留区分) FROM SF200")))
    End Sub

End Class

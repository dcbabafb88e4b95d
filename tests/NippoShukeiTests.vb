Imports WELDELIX

''' <summary>
''' The daily report totals for company 1 in processing month 3, which is the salary month, so the
''' 処理月数 0 rows get the same figures.
''' </summary>
Public Class NippoShukeiTests

    ''' <summary>Control rows, SF010 (item numbers 1 to 12) and the SF200/SF210/SF220 rows of employees.</summary>
    Private Shared Sub PutMonth(ParamArray employees() As Integer)
        TestDb.Reset()
        Insert("SF000", New With {.現在処理会社コード = 1})
        Insert("SF001", New With {.会社コード = 1, .現在処理月 = 3, .現在給与処理月数 = 3, .現在賞与処理月数 = 14, .年月3 = 202603, .支給年月日3 = 20260325})
        For Each intMon In {0, 3}
            ' Each total goes to the SF210 item whose number SF010 gives, from 出勤日数 to item 1
            ' through 公休深夜 to item 12. 一日就業分 480 divides the worked time: 740 / 480 and 680 / 480
            ' match 就業日数 155 and 142 in hundredths, rounded up.
            Insert("SF010", New With {.会社コード = 1, .処理月数 = intMon, .作業日報期間開始 = 20260301, .作業日報期間終了 = 20260331, .一日就業分 = 480,
                   .出勤日数 = 1, .就業日数 = 2, .労働時間数 = 3, .休日労働時間 = 4, .平日残業 = 5, .平日深夜 = 6,
                   .休日基準内 = 7, .休日残業 = 8, .休日深夜 = 9, .公休基準内 = 10, .公休残業 = 11, .公休深夜 = 12, .現在作業日報データNo = 1})
            For Each intEmp In employees
                Insert("SF210", New With {.会社コード = 1, .処理月数 = intMon, .社員コード = intEmp})
                Insert("SF220", New With {.会社コード = 1, .処理月数 = intMon, .社員コード = intEmp})
            Next
        Next
    End Sub

    Private Shared Sub PutEmployee(intEmp As Integer, intKbn As Integer)
        ' 日報入力処理 1 totals slips from SF600, and 2 retotals what is already in SF220.
        Insert("SF200", New With {.会社コード = 1, .処理月数 = 3, .社員コード = intEmp, .日報入力処理 = intKbn})
    End Sub

    Private Shared Sub PutReport(intNo As Integer, intEmp As Integer, intYmd As Integer, intKijun As Integer, intOver As Integer, intNight As Integer, intHol As Integer, Optional intFlg As Integer = 1)
        ' 削除ＦＬＧ 1 and 2 are both totalled; 0 is not.
        Insert("SF600", New With {.会社コード = 1, .処理月数 = 3, .データNo = intNo, .社員No = intEmp, .作業日付 = intYmd,
               .基準内 = intKijun, .時間外時間 = intOver, .内深夜時間 = intNight, .休日区分 = intHol, .削除ＦＬＧ = intFlg})
    End Sub

    Private Shared Sub Run()
        Dim n As New NippoShukei
        n.Update_Main()
    End Sub

    Private Shared Function Items(intMon As Integer, intEmp As Integer) As Integer()
        Dim r = Rows("SF210", "処理月数 = @p0 AND 社員コード = @p1", intMon, intEmp)(0)
        Return Enumerable.Range(1, 12).Select(Function(i) CInt(r("項目" & i))).ToArray()
    End Function

    <Fact>
    Public Sub SlipReportsAreTotalledPerDayIntoSF220AndSF210()
        PutMonth(1, 2)
        PutEmployee(1, 1)
        PutEmployee(2, 1)
        PutReport(1, 1, 20260302, 500, 120, 30, 1)
        ' This report is on the same day as report 1, so its 60 adds to report 1's 120 in 普通残業時間2.
        PutReport(2, 1, 20260302, 0, 60, 0, 1, 2)
        PutReport(3, 1, 20260228, 240, 0, 0, 1)     ' before the period
        PutReport(4, 1, 20260307, 300, 60, 0, 2)    ' holiday
        PutReport(5, 1, 20260308, 120, 0, 0, 3)     ' public holiday
        PutReport(6, 2, 20260303, 480, 0, 0, 1)
        PutReport(9, 1, 20260309, 999, 0, 0, 1, 0)  ' not totalled, but the highest number
        Run()

        For Each intMon In {0, 3}
            Dim r = Rows("SF220", "処理月数 = @p0 AND 社員コード = 1", intMon)(0)
            ' The day columns follow the date's day of month, and the report from before the
            ' period lands in 基準内時間歩落ち.
            Assert.Equal({500, 180, 30, 240, 300, 60, 120, 0},
                         {r("基準内時間2"), r("普通残業時間2"), r("深夜残業時間2"), r("基準内時間歩落ち"), r("基準内時間7"), r("普通残業時間7"), r("基準内時間8"), r("基準内時間9")}.Select(Function(o) CInt(o)))
            ' 基準内時間計 1,160 = 500 + 240 + 300 + 120, and 時間外時間計 240 = 180 + 60. 普通残業 150 is the
            ' weekday 180 less its 30 of night. 出勤日数 400 counts four report days in hundredths.
            Assert.Equal({1160, 240, 30, 400, 155, 150, 30, 300, 60, 0, 120, 0, 0},
                         {r("基準内時間計"), r("時間外時間計"), r("深夜残業時間計"), r("出勤日数"), r("就業日数"), r("普通残業"), r("深夜残業"),
                          r("休日基準内時間"), r("休日普通残業時間"), r("休日深夜残業時間"), r("公休基準内時間"), r("公休普通残業時間"), r("公休深夜残業時間")}.Select(Function(o) CInt(o)))
            ' Item 3 is the weekday 基準内 500 + 240 = 740, and item 4 is the holiday time 300 + 60 +
            ' 120 = 480.
            Assert.Equal({400, 155, 740, 480, 150, 30, 300, 60, 0, 120, 0, 0}, Items(intMon, 1))
            Assert.Equal({100, 100, 480, 0, 0, 0, 0, 0, 0, 0, 0, 0}, Items(intMon, 2))
        Next
        Assert.Equal(9, CInt(Scalar("SELECT MIN(現在作業日報データNo) FROM SF010")))
    End Sub

    <Fact>
    Public Sub ImportedReportsAreRetotalledFromSF220()
        PutMonth(5)
        PutEmployee(5, 2)
        Con().ExecuteNonQuery("UPDATE SF220 SET 基準内時間1 = 480, 普通残業時間1 = 60, 普通残業時間4 = 30, 深夜残業時間4 = 20, 基準内時間歩落ち = 200, 深夜残業時間6 = 15")
        PutReport(1, 5, 20260302, 500, 0, 0, 1)     ' not read for imported reports
        Run()

        For Each intMon In {0, 3}
            Dim r = Rows("SF220", "処理月数 = @p0", intMon)(0)
            ' 基準内時間計 680 = 480 + 200, 時間外時間計 90 = 60 + 30, and 深夜残業時間計 35 = 20 + 15. Days 1, 4 and
            ' 6 give 出勤日数 300.
            Assert.Equal({680, 90, 35, 300, 142},
                         {r("基準内時間計"), r("時間外時間計"), r("深夜残業時間計"), r("出勤日数"), r("就業日数")}.Select(Function(o) CInt(o)))
            Assert.Equal({300, 142, 680, 0}, Items(intMon, 5).Take(4))
        Next
        ' With no slips read, the report number stays at 1.
        Assert.Equal(1, CInt(Scalar("SELECT MIN(現在作業日報データNo) FROM SF010")))
    End Sub

    <Fact>
    Public Sub MonthWithoutEmployeesWritesNothing()
        PutMonth(1)
        PutReport(7, 1, 20260302, 480, 0, 0, 1)
        Run()

        ' With no SF200 rows, no employee is totalled and the report number does not advance.
        Assert.Equal(0, CInt(Rows("SF220", "社員コード = 1")(0)("基準内時間計")))
        Assert.Equal(1, CInt(Scalar("SELECT MAX(現在作業日報データNo) FROM SF010")))
    End Sub

    <Fact>
    Public Sub UnsetProcessingMonthFailsTheConstructor()
        PutMonth(1)
        Con().ExecuteNonQuery("UPDATE SF001 SET 現在処理月 = NULL")
        Assert.Throws(Of ArgumentException)(Function() New NippoShukei)
    End Sub

    <Fact>
    Public Sub FailurePartWayLeavesNothingWritten()
        PutMonth(1, 2)
        PutEmployee(1, 1)
        PutEmployee(2, 1)
        PutReport(1, 1, 20260302, 480, 0, 0, 1)
        PutReport(2, 2, 20260302, 2000, 0, 0, 1)
        ' The check fails on employee 2's 2,000, so the run throws part way through.
        Con().ExecuteNonQuery("ALTER TABLE SF220 ADD CONSTRAINT test_limit CHECK (基準内時間計 < 1000)")
        Try
            Assert.ThrowsAny(Of Exception)(Sub() Run())
        Finally
            ' The constraint is dropped in Finally so that it does not outlive the test when the
            ' assertion fails.
            Con().ExecuteNonQuery("ALTER TABLE SF220 DROP CONSTRAINT test_limit")
        End Try

        ' Employee 1's totals and the report number are gone too, so the run writes all or
        ' nothing.
        Assert.Equal(0L, CLng(Scalar("SELECT SUM(基準内時間計) FROM SF220")))
        Assert.Equal(0L, CLng(Scalar("SELECT SUM(項目1) FROM SF210")))
        Assert.Equal(1, CInt(Scalar("SELECT MAX(現在作業日報データNo) FROM SF010")))
    End Sub

End Class

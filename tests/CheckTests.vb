Imports WELDELIX

''' <summary>
''' The checks every run makes before it calculates. The rows of company 7 are there to show that
''' nothing is written.
''' </summary>
Public Class CheckTests

    ''' <summary>
    ''' Each run must show exactly this text, after trimming, when SF000 has no row.
    ''' </summary>
    Private Const NO_SF000 As String = "給与コントロールが登録されていません。"
    Private Const NO_SF001 As String = "会社別処理年月テーブルが正しく登録されていません。"

    ''' <summary>
    ''' Seeds values a run would overwrite: both SF200 rows hold 年調処理保留区分 9, and the SF210 row has
    ''' item 135 at 500,000 with item 136 still zero.
    ''' </summary>
    Private Shared Sub PutCompany7()
        TestDb.Reset()
        Insert("SF200", New With {.会社コード = 7, .処理月数 = 20, .社員コード = 1, .年調処理保留区分 = 9, .日報入力処理 = 1})
        Insert("SF200", New With {.会社コード = 7, .処理月数 = 14, .社員コード = 1, .年調処理保留区分 = 9, .日報入力処理 = 1})
        Insert("SF210", New With {.会社コード = 7, .処理月数 = 14, .社員コード = 1, .項目135 = 500000})
    End Sub

    ''' <summary>
    ''' The probes read back the seeded state. MIN being 9 means neither SF200 row changed, and
    ''' SF300 must stay empty.
    ''' </summary>
    Private Shared Sub AssertNothingWritten()
        Assert.Equal(9, CInt(Scalar("SELECT MIN(年調処理保留区分) FROM SF200")))
        Assert.Equal(0, CInt(Scalar("SELECT 項目136 FROM SF210")))
        Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM SF300")))
    End Sub

    ''' <summary>
    ''' The three runs go one after another on the same rows, and the store is checked after each
    ''' one. A write by an earlier run therefore cannot hide behind a later run's check.
    ''' </summary>
    Private Shared Sub RunEach(message As String)
        Assert.Equal(message, Shown(Sub()
                                        Dim n As New NippoShukei
                                        n.Update_Main()
                                    End Sub).Trim())
        AssertNothingWritten()
        Assert.Equal(message, Shown(Sub()
                                        Dim s As New SyoyoKeisan(0)
                                    End Sub).Trim())
        AssertNothingWritten()
        Assert.Equal(message, Shown(Sub()
                                        Dim k As New NenchoKeisan(1)
                                    End Sub).Trim())
        AssertNothingWritten()
    End Sub

    <Fact>
    Public Sub WithoutControlRowEveryRunStops()
        PutCompany7()
        RunEach(NO_SF000)
    End Sub

    <Fact>
    Public Sub WithoutProcessingMonthsEveryRunStops()
        PutCompany7()
        ' SF000 now names company 7, but SF001 has no row for it.
        Insert("SF000", New With {.現在処理会社コード = 7})
        RunEach(NO_SF001)
    End Sub

End Class

Imports CKRBASELIBRARY
Imports COMLIBRARY

''' <summary>
''' Reads and writes of the control, company and rate tables that the runs share. Each Get keeps
''' what it read in its table and returns 0 when a row was found, 1 when none was, and -1 on a
''' database error.
''' </summary>
Public Class KysDb

    Public Const KYS_RTN_NORMAL As Integer = 0
    Public Const KYS_RTN_NODATA As Integer = 1
    Public Const KYS_RTN_ERROR As Integer = -1

    Public Shared dtbSF000 As New DataTable
    Public Shared dtbSF001 As New DataTable
    Public Shared dtbSF010 As New DataTable
    Public Shared dtbSF077 As New DataTable

    '給与コントロール（SF000）
    Public Shared Function GetKyuyoCtl(con As DataConnection) As Integer
        Return ReadTable(dtbSF000, con, "SELECT * FROM SF000")
    End Function

    '会社別処理年月（SF001）
    Public Shared Function GetShoriTsuki(con As DataConnection, intCompCode As Integer) As Integer
        Return ReadTable(dtbSF001, con, "SELECT * FROM SF001 WHERE 会社コード = @p0", intCompCode)
    End Function

    '会社情報（SF010）
    Public Shared Function GetKaishaInfo(con As DataConnection, intCompCode As Integer, intShoriMon As Integer) As Integer
        Return ReadTable(dtbSF010, con, "SELECT * FROM SF010 WHERE 会社コード = @p0 AND 処理月数 = @p1", intCompCode, intShoriMon)
    End Function

    '雇用保険料率（SF077）：intYmd は適用年月日（yyyymmdd）
    Public Shared Function GetKoyoHoken(con As DataConnection, intYmd As Integer) As Integer
        Return ReadTable(dtbSF077, con, "SELECT * FROM SF077 WHERE 適用年月日 = @p0", intYmd)
    End Function

    ''' <summary>
    ''' Stores the first rate row of dtbSF077 as the company's employment-insurance rates: the
    ''' employee's share into 本人, the company's into 会社, for general (1), agriculture (2) and
    ''' construction (3).
    ''' </summary>
    Public Shared Function UpdateKaisha4(con As DataConnection, intCompCode As Integer, intShoriMon As Integer, intYobi1 As Integer, intYobi2 As Integer, intYobi3 As Integer) As Integer
        Dim r As DataRow = dtbSF077.Rows(0)
        Return Execute(con, "UPDATE SF010 SET 雇用保険率本人分子1 = @p0, 雇用保険率本人分母1 = @p1, 雇用保険率会社分子1 = @p2, 雇用保険率会社分母1 = @p3" &
                            ", 雇用保険率本人分子2 = @p4, 雇用保険率本人分母2 = @p5, 雇用保険率会社分子2 = @p6, 雇用保険率会社分母2 = @p7" &
                            ", 雇用保険率本人分子3 = @p8, 雇用保険率本人分母3 = @p9, 雇用保険率会社分子3 = @p10, 雇用保険率会社分母3 = @p11" &
                            " WHERE 会社コード = @p12 AND 処理月数 = @p13",
                       r("個人負担分一般分子"), r("個人負担分一般分母"), r("会社負担分一般分子"), r("会社負担分一般分母"),
                       r("個人負担分農林水産分子"), r("個人負担分農林水産分母"), r("会社負担分農林水産分子"), r("会社負担分農林水産分母"),
                       r("個人負担分建設業分子"), r("個人負担分建設業分母"), r("会社負担分建設業分子"), r("会社負担分建設業分母"),
                       intCompCode, intShoriMon)
    End Function

    ''' <summary>Sets 年調処理保留区分 of every SF200 row of the current company (SF000) to intKbn.</summary>
    Public Shared Function UpdateNenchoKbn(con As DataConnection, intKbn As Integer) As Integer
        Dim intCompCode As Integer = CkrFunc.CnvCInt(dtbSF000.Rows(dtbSF000.Rows.Count - 1)("現在処理会社コード"))
        Return Execute(con, "UPDATE SF200 SET 年調処理保留区分 = @p0 WHERE 会社コード = @p1", intKbn, intCompCode)
    End Function

    Private Shared Function ReadTable(ByRef dtb As DataTable, con As DataConnection, strSql As String, ParamArray values() As Object) As Integer
        Try
            dtb = con.GetTableSchema(strSql, True, values)
        Catch ex As Exception
            dtb = New DataTable
            CkrMessage.ShowErrorMessage(ex, "")
            Return KYS_RTN_ERROR
        End Try
        Return If(dtb.Rows.Count > 0, KYS_RTN_NORMAL, KYS_RTN_NODATA)
    End Function

    Private Shared Function Execute(con As DataConnection, strSql As String, ParamArray values() As Object) As Integer
        Try
            con.ExecuteNonQuery(strSql, values)
        Catch ex As Exception
            CkrMessage.ShowErrorMessage(ex, "")
            Return KYS_RTN_ERROR
        End Try
        Return KYS_RTN_NORMAL
    End Function

End Class

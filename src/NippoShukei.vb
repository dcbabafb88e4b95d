' Totals each employee's daily work-report hours for the current processing month into per-day,
' holiday-type and monthly figures, and writes them back to the SF220 and SF210 tables. The
' constructor must run first: it reads the company code, the current processing month and the
' month counts into shared fields that every query here uses. Update_Main then loads the SF200
' employees and SF600 report rows, fills the shared accumulators for one employee at a time, and
' calls SF220_Update before SF210_Update. SF210_Update depends on the day counts that SF220_Update
' leaves in m_nSyukin and m_nSyugyo. All writes share one transaction on f_clsConKyu, which is
' committed only after SF010 gets the highest report number.
Imports CKRBASELIBRARY.CkrFunc

Public Class NippoShukei

    ''' <summary>
    ''' Status codes returned by the KysDb lookups and by GetSyainCount and GetRptSagyo; the loaders
    ''' never return KYS_RTN_ERROR themselves and rethrow instead.
    ''' </summary>
    Public Const KYS_RTN_NORMAL As Integer = 0
    Public Const KYS_RTN_NODATA As Integer = 1
    Public Const KYS_RTN_ERROR As Integer = -1

    Public Const KYS_GETUJI_KOU As Integer = 1000000
    Public Const KYS_GETUJI_OTU As Integer = 100000

    Private CKRObj As CKRBASELIBRARY.CkrInit = New CKRBASELIBRARY.CkrInit

    ''' <summary>
    ''' Shared connections created in the constructor; every query and update in this class goes
    ''' through f_clsConKyu.
    ''' </summary>
    Friend Shared f_clsConKyu As COMLIBRARY.DataConnection
    Friend Shared f_clsConCom As COMLIBRARY.DataConnection

    Friend Shared f_intCompCode As Integer
    Friend Shared f_intGMon As Integer
    ''' <summary>
    ''' When 現在処理月 equals this value, the SF210, SF220 and SF010 statements also cover the rows
    ''' whose 処理月数 is 0.
    ''' </summary>
    Friend Shared f_intKyMonNo As Integer
    Friend Shared f_intSyMonNo As Integer
    ''' <summary>
    ''' Set only in the constructor: True when the current processing month equals the bonus month
    ''' count.
    ''' </summary>
    Friend Shared f_bGenzai As Boolean

    Public Shared f_intShoriYm As Integer
    Public Shared f_intSikyuYmd As Integer
    Public Shared f_intNippoStartYmd As Integer
    Public Shared f_intNippoEndYmd As Integer
    Public Shared f_intKyusyokuKbn As Integer

    Public Shared sKijunDayNo As Integer
    Public Shared sDaySyugyo As Integer
    Public Shared sGimuDayNo As Integer
    Public Shared sSyuGyoDayNo As Integer

    Public Shared m_clsSF200 As New ClsSF200
    Public Shared dtbSF200 As DataTable
    Public Shared dtbSF600 As DataTable

    Public Shared m_nSyukin As Integer
    Public Shared m_nSyugyo As Integer

    ''' <summary>
    ''' Slots 1 to 31 hold per-day sums, slot 32 holds reports dated before the report period start,
    ''' slot 33 holds the running total, and slot 0 is never filled.
    ''' </summary>
    Public Shared m_sKijTm(33) As Integer

    Public Shared m_sHeiKijyun As Integer
    Public Shared m_sHeiZangyo As Integer
    Public Shared m_sHeiShinya As Integer
    Public Shared m_sKyuKijyun As Integer
    Public Shared m_sKyuZangyo As Integer
    Public Shared m_sKyuShinya As Integer
    Public Shared m_sKouKijyun As Integer
    Public Shared m_sKouZangyo As Integer
    Public Shared m_sKouShinya As Integer


    Public Shared m_sNmlZanTm(33) As Integer
    Public Shared m_sNightZanTm(33) As Integer
    ''' <summary>
    ''' Holds column ordinals rather than values: SF210_Update writes each figure to ordinal
    ''' m_intSystemPara(n) + 2 of an SF210 row.
    ''' </summary>
    Public Shared m_intSystemPara() As Integer
    Public Shared m_lDenMaxNo As Integer

    ''' <summary>
    ''' Each failed lookup shows a message and returns early, leaving the later shared fields at
    ''' their previous values; a missing company-info record shows a message but does not stop
    ''' initialisation.
    ''' </summary>
    Public Sub New()

        Dim strColName As String

        Try

            'Connectionの初期処理……
            f_clsConKyu = New COMLIBRARY.DataConnection(CKRBASELIBRARY.CKRConnectionInfo.ConnectionStringKyu)
            f_clsConCom = New COMLIBRARY.DataConnection(CKRBASELIBRARY.CKRConnectionInfo.ConnectionStringCom)

            '給与コントロールレコードの取得
            If KysDb.GetKyuyoCtl(f_clsConKyu) <> KYS_RTN_NORMAL Then
                CKRBASELIBRARY.CkrMessage.ShowInfomation("給与コントロールが登録されていません。")
                Return
            End If

            '会社コード取得
            If KysDb.dtbSF000.Rows.Count > 0 Then
                ' If several control rows exist, the company code from the last row is the one
                ' kept.
                For Each dr As DataRow In KysDb.dtbSF000.Rows
                    f_intCompCode = CnvCInt(dr("現在処理会社コード"), 0)
                Next
            End If

            '会社別処理年月コントロールレコードの取得(基準月)
            If KysDb.GetShoriTsuki(f_clsConKyu, f_intCompCode) <> KYS_RTN_NORMAL Then
                CKRBASELIBRARY.CkrMessage.ShowInfomation("会社別処理年月テーブルが正しく登録されていません。")
                Return
            End If

            If KysDb.dtbSF001.Rows.Count > 0 Then
                For Each dr As DataRow In KysDb.dtbSF001.Rows '※カラム名の数字が1～12省略
                    f_intGMon = CnvCInt(dr("現在処理月"), 0)                                     '現在処理月
                    f_intKyMonNo = CnvCInt(dr("現在給与処理月数"), 0)                            '現在給与処理月数
                    f_intSyMonNo = CnvCInt(dr("現在賞与処理月数"), 0)                            '現在賞与処理月数

                    '年月
                    strColName = String.Format("年月{0}", f_intGMon)
                    f_intShoriYm = CnvCInt(dr(strColName), 0)

                    '支給年月日
                    strColName = String.Format("支給年月日{0}", f_intGMon)
                    f_intSikyuYmd = CnvCInt(dr(strColName), 0)

                Next
            End If

            'f_bGenzaiはクラス外でも使用してるので先に判定
            If f_intGMon = f_intSyMonNo Then
                f_bGenzai = True
            Else
                f_bGenzai = False
            End If

            '会社情報ファイルSF010の取得 
            '※当モジュールで使用する項目はなし　※呼び出し先で必要なら使用すること
            If KysDb.GetKaishaInfo(f_clsConKyu, f_intCompCode, f_intGMon) <> KYS_RTN_NORMAL Then
                CKRBASELIBRARY.CkrMessage.ShowInfomation("会社情報ファイルが登録されていません。")
            End If


            '初期処理終了

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Runs the whole aggregation in one transaction. Each failing step rolls back and returns to
    ''' the caller, and any exception rolls back and is rethrown.
    ''' </summary>
    Public Sub Update_Main()
        Dim iSagoDay As Integer
        Dim iSagoYmd As Integer
        Dim iKijunTime As Integer
        Dim iOverTime As Integer
        Dim iNaiNightTime As Integer
        Dim iHolType As Integer
        Dim j As Integer
        Dim strSql As String

        Try

            f_clsConKyu.Open()
            f_clsConKyu.BeginTransaction()

            'SF010処理区分・日数・欠勤計算区分等 取得
            If KysDb.dtbSF010.Rows.Count > 0 Then
                For Each dr As DataRow In KysDb.dtbSF010.Rows
                    f_intNippoStartYmd = CnvCInt(dr("作業日報期間開始"), 0)
                    f_intNippoEndYmd = CnvCInt(dr("作業日報期間終了"), 0)
                    f_intKyusyokuKbn = CnvCInt(dr("休職者処理区分"), 0)
                    sKijunDayNo = CnvCInt(dr("月基準日数"), 0)
                    sDaySyugyo = CnvCInt(dr("一日就業分"), 0)
                    sGimuDayNo = CnvCInt(dr("給与義務日数"), 0)
                    sSyuGyoDayNo = CnvCInt(dr("就業日数"), 0)

                    ReDim m_intSystemPara(11)
                    m_intSystemPara(0) = CnvCInt(dr("出勤日数"), 0)
                    m_intSystemPara(1) = CnvCInt(dr("就業日数"), 0)
                    m_intSystemPara(2) = CnvCInt(dr("労働時間数"), 0)
                    m_intSystemPara(3) = CnvCInt(dr("休日労働時間"), 0)
                    m_intSystemPara(4) = CnvCInt(dr("平日残業"), 0)
                    m_intSystemPara(5) = CnvCInt(dr("平日深夜"), 0)
                    m_intSystemPara(6) = CnvCInt(dr("休日基準内"), 0)
                    m_intSystemPara(7) = CnvCInt(dr("休日残業"), 0)
                    m_intSystemPara(8) = CnvCInt(dr("休日深夜"), 0)
                    m_intSystemPara(9) = CnvCInt(dr("公休基準内"), 0)
                    m_intSystemPara(10) = CnvCInt(dr("公休残業"), 0)
                    m_intSystemPara(11) = CnvCInt(dr("公休深夜"), 0)
                Next
            End If

            ' An empty SF200 (KYS_RTN_NODATA) ends the run without writing anything.
            If GetSyainCount() <> KYS_RTN_NORMAL Then
                f_clsConKyu.RollbackTransaction()
                'メニュー処理に戻り
                Return
            End If

            '日報データSF600のソート・取得
            If GetRptSagyo() = KYS_RTN_ERROR Then
                f_clsConKyu.RollbackTransaction()
                'メニュー処理に戻り
                Return
            End If

            For Each dr As DataRow In dtbSF200.Rows
                m_clsSF200.SetValue(dr)

                ' Accumulators are shared fields, so they are cleared for each employee before
                ' that employee's reports are added.
                m_sHeiKijyun = 0
                m_sHeiZangyo = 0
                m_sHeiShinya = 0
                m_sKyuKijyun = 0
                m_sKyuZangyo = 0
                m_sKyuShinya = 0
                m_sKouKijyun = 0
                m_sKouZangyo = 0
                m_sKouShinya = 0
                For j = 0 To 33
                    m_sKijTm(j) = 0
                    m_sNmlZanTm(j) = 0
                    m_sNightZanTm(j) = 0
                Next j

                '日報入力区分は　"1"電表入力　"2"外部取込
                If m_clsSF200.NippouKbn = ClsSF200.ENM_NIPPOU_KBN.Denpyo Then    '電表入力
                    ' Picks this employee's rows from the SF600 table that was loaded once for the
                    ' whole run.
                    For Each drSF600 As DataRow In dtbSF600.Select(String.Format("社員No={0}", m_clsSF200.ShainCode))
                        iSagoYmd = CnvCInt(drSF600("作業日付"), 0)   '作業日付
                        iKijunTime = CnvCInt(drSF600("基準内"), 0)   '基準内
                        iOverTime = CnvCInt(drSF600("時間外時間"), 0)   '時間外時間
                        iNaiNightTime = CnvCInt(drSF600("内深夜時間"), 0)   '内深夜時間
                        iHolType = CnvCInt(drSF600("休日区分"), 0)   '休日区分

                        ' The day of month is the last two digits of the work date, so a date
                        ' ending in 07 is added to slot 7.
                        iSagoDay = iSagoYmd Mod 100

                        '処理開始日前の場合
                        If iSagoYmd < f_intNippoStartYmd Then
                            iSagoDay = 32
                        End If

                        m_sKijTm(iSagoDay) += iKijunTime
                        m_sNmlZanTm(iSagoDay) += iOverTime
                        m_sNightZanTm(iSagoDay) += iNaiNightTime

                        '基準内時間合計(33)のみ日数に関係なく
                        m_sKijTm(33) += iKijunTime
                        m_sNmlZanTm(33) += iOverTime
                        m_sNightZanTm(33) += iNaiNightTime

                        ' Overtime is split into plain and night parts: 120 minutes of overtime
                        ' with 30 minutes of night work adds 90 to the 残業 total and 30 to the 深夜
                        ' total. Other 休日区分 values reach only the day slots and slot 33.
                        Select Case iHolType
                            Case 1 '平日
                                m_sHeiKijyun += iKijunTime
                                m_sHeiZangyo += (iOverTime - iNaiNightTime)
                                m_sHeiShinya += iNaiNightTime
                            Case 2 '休日
                                m_sKyuKijyun += iKijunTime
                                m_sKyuZangyo += (iOverTime - iNaiNightTime)
                                m_sKyuShinya += iNaiNightTime
                            Case 3 '公休
                                m_sKouKijyun += iKijunTime
                                m_sKouZangyo += (iOverTime - iNaiNightTime)
                                m_sKouShinya += iNaiNightTime
                        End Select
                    Next
                End If

                ' SF220_Update must run before SF210_Update because it sets m_nSyukin and
                ' m_nSyugyo, which SF210_Update writes out.
                If SF220_Update() = KYS_RTN_ERROR Then
                    f_clsConKyu.RollbackTransaction()
                    'メニュー処理に戻り
                    Return
                End If

                If SF210_Update() = KYS_RTN_ERROR Then
                    f_clsConKyu.RollbackTransaction()
                    'メニュー処理に戻り
                    Return
                End If

            Next

            ' GetMaxDennoNo reports its own errors and returns False, so the run is rolled back
            ' here instead of throwing.
            If GetMaxDennoNo() = False Then
                f_clsConKyu.RollbackTransaction()
                Return
            End If
            ' Stores the highest SF600 data number for this month in SF010; in the salary month
            ' the row with 処理月数 0 is updated as well.
            If f_intGMon = f_intKyMonNo Then
                strSql = String.Format("UPDATE SF010 SET 現在作業日報データNo = {0} " & _
                                       " WHERE 会社コード = {1} AND 処理月数 IN (0 ,{2})", m_lDenMaxNo, f_intCompCode, f_intGMon)
            Else
                strSql = String.Format("UPDATE SF010 SET 現在作業日報データNo = {0} " & _
                                       " WHERE 会社コード = {1} AND 処理月数 = {2} ", m_lDenMaxNo, f_intCompCode, f_intGMon)
            End If
            f_clsConKyu.ExecuteNonQuery(strSql)

            f_clsConKyu.CommitTransaction()

        Catch ex As Exception
            ' Rolls back on any exception before rethrowing; the Finally block closes the
            ' connection on every path.
            f_clsConKyu.RollbackTransaction()
            Throw
        Finally
            f_clsConKyu.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Writes the current employee's totals to that employee's SF210 rows. Labour hours are the
    ''' base time minus holiday and public-holiday base time, and holiday work time is the sum of
    ''' all six holiday and public-holiday parts. Example: 9600 base, 480 holiday base and 0
    ''' public-holiday base give 9120 labour hours.
    ''' </summary>
    Public Shared Function SF210_Update() As Integer
        Dim strSQL As String
        Dim intItemCount As Integer
        Dim dtSF210 As DataTable
        Dim dtTemp As DataTable

        Try

            ' In the salary month both the 処理月数 0 row and the current-month row receive the same
            ' figures.
            If f_intGMon = f_intKyMonNo Then
                strSQL = String.Format("SELECT * FROM SF210 WHERE 会社コード = {0} AND 処理月数 IN (0,{1}) AND 社員コード = {2} ORDER BY 処理月数", f_intCompCode, f_intGMon, m_clsSF200.ShainCode)
            Else
                strSQL = String.Format("SELECT * FROM SF210 WHERE 会社コード = {0} AND 処理月数 = {1} AND 社員コード = {2} ", f_intCompCode, f_intGMon, m_clsSF200.ShainCode)
            End If

            dtSF210 = f_clsConKyu.GetTableSchema(strSQL, True)


            For Each drSF210 As DataRow In dtSF210.Rows

                'Syukin Syugyo
                intItemCount = m_intSystemPara(0) + 2   '出勤日数
                drSF210(intItemCount) = m_nSyukin
                intItemCount = m_intSystemPara(1) + 2   '就業日数
                drSF210(intItemCount) = m_nSyugyo

                intItemCount = m_intSystemPara(2) + 2   '労働時間数
                drSF210(intItemCount) = m_sKijTm(33) - m_sKyuKijyun - m_sKouKijyun

                intItemCount = m_intSystemPara(3) + 2   '休日労働時間
                drSF210(intItemCount) = m_sKyuKijyun + m_sKyuZangyo + m_sKyuShinya + m_sKouKijyun + m_sKouZangyo + m_sKouShinya

                intItemCount = m_intSystemPara(4) + 2   '平日残業
                drSF210(intItemCount) = m_sHeiZangyo

                intItemCount = m_intSystemPara(5) + 2   '平日深夜
                drSF210(intItemCount) = m_sHeiShinya

                intItemCount = m_intSystemPara(6) + 2   '休日基準内
                drSF210(intItemCount) = m_sKyuKijyun

                intItemCount = m_intSystemPara(7) + 2   '休日残業
                drSF210(intItemCount) = m_sKyuZangyo

                intItemCount = m_intSystemPara(8) + 2   '休日深夜
                drSF210(intItemCount) = m_sKyuShinya

                intItemCount = m_intSystemPara(9) + 2   '公休基準内
                drSF210(intItemCount) = m_sKouKijyun

                intItemCount = m_intSystemPara(10) + 2   '公休残業
                drSF210(intItemCount) = m_sKouZangyo

                intItemCount = m_intSystemPara(11) + 2   '公休深夜
                drSF210(intItemCount) = m_sKouShinya

            Next

            ' The edited rows are merged into a freshly loaded copy of the same query with
            ' preserveChanges False, and that copy is what is saved.
            dtTemp = f_clsConKyu.GetTableSchema(strSQL, True)
            dtTemp.Merge(dtSF210, False, MissingSchemaAction.Ignore)
            f_clsConKyu.UpdateDataTable(strSQL, dtTemp)

            Return KYS_RTN_NORMAL

        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Fills the current employee's SF220 rows with per-day and monthly hours, counts the
    ''' attendance days and the working days, and leaves both counts in m_nSyukin and m_nSyugyo for
    ''' SF210_Update.
    ''' </summary>
    Public Shared Function SF220_Update() As Integer

        Dim strSQL As String
        Dim dtSF220 As DataTable
        Dim dtTemp As DataTable
        Dim intI As Integer

        Dim strKijTm As String
        Dim strNmlZanTm As String
        Dim strNightZanTm As String

        Try

            If f_intGMon = f_intKyMonNo Then
                strSQL = String.Format("SELECT * FROM SF220 WHERE 会社コード = {0} AND 処理月数 IN (0,{1}) AND 社員コード = {2} ORDER BY 処理月数", f_intCompCode, f_intGMon, m_clsSF200.ShainCode)
            Else
                strSQL = String.Format("SELECT * FROM SF220 WHERE 会社コード = {0} AND 処理月数 = {1} AND 社員コード = {2} ", f_intCompCode, f_intGMon, m_clsSF200.ShainCode)
            End If

            dtSF220 = f_clsConKyu.GetTableSchema(strSQL, True)

            For Each drSF220 As DataRow In dtSF220.Rows

                m_nSyukin = 0
                m_nSyugyo = 0
                ' For employees not entered by slip, slot 33 is rebuilt from each row's own
                ' columns, so it is cleared per row to keep a second row from adding onto the
                ' first.
                If m_clsSF200.NippouKbn <> ClsSF200.ENM_NIPPOU_KBN.Denpyo Then
                    For intI = 0 To 33
                        m_sKijTm(intI) = 0
                        m_sNmlZanTm(intI) = 0
                        m_sNightZanTm(intI) = 0
                    Next intI
                End If

                If m_clsSF200.NippouKbn = ClsSF200.ENM_NIPPOU_KBN.Denpyo Then    '電表入力
                    ' Slip-entered employees get the accumulated arrays written out: slots 1 to 31
                    ' go to the numbered day columns, slot 32 to the 歩落ち columns and slot 33 to
                    ' the total columns.
                    For intI = 1 To 33
                        If intI = 32 Then
                            'Kijun Zangyo Shinya
                            strKijTm = "基準内時間歩落ち"
                            strNmlZanTm = "普通残業時間歩落ち"
                            strNightZanTm = "深夜残業時間歩落ち"
                        ElseIf intI = 33 Then
                            'Kijun Zangyo Shinya
                            strKijTm = "基準内時間計"
                            strNmlZanTm = "時間外時間計"
                            strNightZanTm = "深夜残業時間計"
                        Else
                            'Kijun Zangyo Shinya
                            strKijTm = String.Format("基準内時間{0}", intI)
                            strNmlZanTm = String.Format("普通残業時間{0}", intI)
                            strNightZanTm = String.Format("深夜残業時間{0}", intI)
                        End If
                        drSF220(strKijTm) = m_sKijTm(intI)
                        drSF220(strNmlZanTm) = m_sNmlZanTm(intI)
                        drSF220(strNightZanTm) = m_sNightZanTm(intI)

                        ' A day counts as attended when its base time or its overtime is nonzero,
                        ' night time alone does not count, and the pooled slot 32 counts as one
                        ' day.
                        If intI <> 33 Then
                            If m_sKijTm(intI) <> 0 OrElse m_sNmlZanTm(intI) <> 0 Then
                                m_nSyukin += 1
                            End If
                        End If
                    Next intI
                Else
                    'Syukin Syugyo
                    For intI = 1 To 32  '日付
                        '項目名明示
                        If intI = 32 Then
                            'Kijun Zangyo Shinya
                            strKijTm = "基準内時間歩落ち"
                            strNmlZanTm = "普通残業時間歩落ち"
                            strNightZanTm = "深夜残業時間歩落ち"
                        Else
                            'Kijun Zangyo Shinya
                            strKijTm = String.Format("基準内時間{0}", intI)
                            strNmlZanTm = String.Format("普通残業時間{0}", intI)
                            strNightZanTm = String.Format("深夜残業時間{0}", intI)
                        End If
                        'Kijun Zangyo Shinya
                        m_sKijTm(33) = m_sKijTm(33) + CnvCInt(drSF220(strKijTm), 0)
                        m_sNmlZanTm(33) = m_sNmlZanTm(33) + CnvCInt(drSF220(strNmlZanTm), 0)
                        m_sNightZanTm(33) = m_sNightZanTm(33) + CnvCInt(drSF220(strNightZanTm), 0)

                        If CnvCInt(drSF220(strKijTm), 0) <> 0 OrElse CnvCInt(drSF220(strNmlZanTm), 0) <> 0 Then
                            m_nSyukin += 1
                        End If
                    Next intI
                    drSF220("基準内時間計") = m_sKijTm(33)
                    drSF220("時間外時間計") = m_sNmlZanTm(33)
                    drSF220("深夜残業時間計") = m_sNightZanTm(33)
                End If

                ' Both counts are stored multiplied by 100: 20 attended days are written as 2000.
                m_nSyukin = m_nSyukin * 100
                m_nSyugyo = m_sKijTm(33) - m_sKyuKijyun - m_sKouKijyun
                ' Working days are worked minutes divided by the minutes in one working day, times
                ' 100. Adding 0.9 before flooring rounds up any fraction of 0.1 or more: 9700
                ' minutes over 480 gives about 2020.83, which becomes 2021. A zero 一日就業分 gives no
                ' finite result.
                m_nSyugyo = CnvCInt(Math.Floor(CnvCDec((Convert.ToDouble(CnvCDec(m_nSyugyo * 100# / sDaySyugyo, 0)) + 0.9), 0)), 0)


                drSF220("出勤日数") = m_nSyukin
                drSF220("就業日数") = m_nSyugyo
                drSF220("普通残業") = m_sHeiZangyo
                drSF220("深夜残業") = m_sHeiShinya
                drSF220("休日基準内時間") = m_sKyuKijyun
                drSF220("休日普通残業時間") = m_sKyuZangyo
                drSF220("休日深夜残業時間") = m_sKyuShinya
                drSF220("公休基準内時間") = m_sKouKijyun
                drSF220("公休普通残業時間") = m_sKouZangyo
                drSF220("公休深夜残業時間") = m_sKouShinya

            Next

            dtTemp = f_clsConKyu.GetTableSchema(strSQL, True)
            dtTemp.Merge(dtSF220, False, MissingSchemaAction.Ignore)
            f_clsConKyu.UpdateDataTable(strSQL, dtTemp)

            Return KYS_RTN_NORMAL

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Loads the current month's SF200 employees ordered by employee code into dtbSF200, which
    ''' Update_Main iterates over.
    ''' </summary>
    Public Shared Function GetSyainCount() As Integer
        Dim strSql As String
        Try
            strSql = String.Format("SELECT * FROM SF200 WHERE 会社コード = {0} AND 処理月数 = {1} ORDER BY 社員コード ", f_intCompCode, f_intGMon)
            dtbSF200 = f_clsConKyu.GetTableSchema(strSql, True)
            If dtbSF200.Rows.Count > 0 Then
                Return KYS_RTN_NORMAL
            Else
                Return KYS_RTN_NODATA
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function


    ''' <summary>
    ''' Loads every SF600 report row of the current month into dtbSF600 once, ordered by employee,
    ''' work date and data number. Rows whose deletion flag is not 1 or 2 are left out.
    ''' </summary>
    Public Shared Function GetRptSagyo() As Integer
        Dim sbSql As New System.Text.StringBuilder
        Try
            With sbSql
                .AppendLine("SELECT")
                .AppendLine(" データNo")
                .AppendLine(", 社員No")
                .AppendLine(", 作業日付")
                .AppendLine(", 基準内")
                .AppendLine(", 時間外時間")
                .AppendLine(", 内深夜時間")
                .AppendLine(", 休日区分")
                .AppendLine(" FROM SF600")
                .AppendLine(" WHERE")
                .AppendLine(String.Format(" 会社コード={0}", f_intCompCode))
                .AppendLine(String.Format(" AND 処理月数 ={0}", f_intGMon))
                .AppendLine(" AND 削除ＦＬＧ IN(1, 2)")
                .AppendLine(" ORDER BY 社員No, 作業日付, データNO")
            End With
            dtbSF600 = f_clsConKyu.GetTableSchema(sbSql.ToString, True)
            If dtbSF600.Rows.Count > 0 Then
                Return KYS_RTN_NORMAL
            Else
                Return KYS_RTN_NODATA
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the highest SF600 data number for the company and month, counting rows with any
    ''' deletion flag.
    ''' </summary>
    Public Shared Function GetMaxDennoNo() As Boolean
        Dim sbSql As New System.Text.StringBuilder
        Try

            With sbSql
                .AppendLine("SELECT")
                .AppendLine(" MAX(データNO)")
                .AppendLine(" FROM SF600")
                .AppendLine(" WHERE")
                .AppendLine(String.Format(" 会社コード = {0}", f_intCompCode))
                .AppendLine(String.Format(" AND 処理月数 = {0}", f_intGMon))
            End With
            m_lDenMaxNo = CnvCInt(f_clsConKyu.ExecuteScaler(sbSql.ToString()), 0)

            Return True
        Catch ex As Exception
            ' Errors are shown to the user and turned into False rather than rethrown.
            CKRBASELIBRARY.CkrMessage.ShowErrorMessage(ex, "")
            Return False
        End Try
    End Function
End Class

' Runs the year-end income tax adjustment for every employee of the current company and writes the
' results back to the payroll tables. The constructor loads control, period and company settings
' into shared fields and calls Update_Main, which runs Keisan_Section inside one transaction on
' f_clsConKyu. For each SF200 employee, SF210Read fills the shared m_nTbl array. Keisan_Sub1 to
' Keisan_Sub8 then run in that order and pass their results through the shared m_wk fields, and
' SF210_Update stores m_nTbl. When f_SyoriSw is 2 or 3, the shortfall is also posted into the
' current month's salary or bonus row and its SF300 ledger through m_nDaiLong.
Imports System.Text
Imports CKRBASELIBRARY
Imports COMLIBRARY

''' <summary>
''' Every field below except CKRObj is Shared, so all instances and calls work on one set of values.
''' Each method relies on what earlier calls left in those fields.
''' </summary>
Public Class NenchoKeisan

#Region "定数"

    ''' <summary>
    ''' Return codes of the read and update helpers. Keisan_Section stops at the first code that is
    ''' not KYS_RTN_NORMAL and passes it up; -1 comes only from the tax-table reads, which catch
    ''' their own exceptions.
    ''' </summary>
    Public Const KYS_RTN_NORMAL As Integer = 0

    '給与台帳が取得できない
    Public Const KYS_RTN_NODATA As Integer = 1

    '異常終了
    Public Const KYS_RTN_ERROR As Integer = -1

    '検索優先度区分
    Public Const KYS_GETUJI_KOU As Integer = 1000000
    Public Const KYS_GETUJI_OTU As Integer = 100000

#End Region

#Region "メンバー"

    Private CKRObj As CkrInit = New CkrInit()

    ''' <summary>
    ''' f_clsConKyu carries every query, every update and the transaction in this class. Each
    ''' constructor call replaces both connections.
    ''' </summary>
    Friend Shared f_clsConKyu As DataConnection
    Friend Shared f_clsConCom As DataConnection

    '会社コード
    Friend Shared f_intCompCode As Integer

    '現在処理年月
    Friend Shared f_intGMon As Integer

    ''' <summary>
    ''' The constructor sets this to 20. It is the 処理月数 key for the tax tables, SF200 and the
    ''' year-total SF210 row, and the 対象年度 key in every SF300 query.
    ''' </summary>
    Friend Shared sGMon As Integer
    '現在給与処理月数
    Friend Shared f_intKyMonNo As Integer

    '現在賞与処理月数
    Friend Shared f_intSyMonNo As Integer

    '指定された支払日付の処理月数（給与又は賞与）
    Public Shared f_intShoriYm As Integer

    '連結実行区分
    Public Shared f_SyoriSw As Integer

    '連結の現在処理の源泉の有無
    Friend Shared f_bGenzai As Boolean

#End Region

#Region "変数"
    ''' <summary>
    ''' Upper limit for adjusted taxable pay. It is read once, before the employee loop, from the
    ''' SF061 rows with ID 1, and Syori_Check rejects anyone above it with status 4.
    ''' </summary>
    Public Shared m_nGendoGk As Long
    ''' <summary>
    ''' Count of SF200 rows for the period. It is assigned only when GetSyainCount finds rows.
    ''' </summary>
    Public Shared f_intSyain_Cnt As Integer
    ''' <summary>
    ''' Numerator and denominator from SF010. Keisan_Sub7 multiplies the income tax by this ratio to
    ''' get tax plus reconstruction surtax.
    ''' </summary>
    Public Shared sFukouTokuZeiBunsi As Integer                     '復興特別所得税分子
    Public Shared lFukouTokuZeiBunbo As Integer                     '復興特別所得税分母
    ''' <summary>
    ''' Only the value 2 enables cutting the paid amount down into savings in Kyuyo_Update and
    ''' Syoyo_Update. sHasuYokinKin is the unit the paid amount is cut to.
    ''' </summary>
    Public Shared cHasuYokinYn As Integer                           '端数預金処理有無
    Public Shared sHasuYokinKin As Integer                          '端数預金金額円未満
    ''' <summary>
    ''' Position in m_nDaiLong of the ledger total that holds the savings remainder. GetKyuyoParam
    ''' or GetSyouyoParam sets it, and 0 means no ledger adjustment.
    ''' </summary>
    Public Shared sDaiRuiNo As Integer                              '賃金台帳累積No
    ''' <summary>
    ''' SF210Read sets this to 1 when it finds a row. SF210Read and SF210_Update both reset it to 0
    ''' at the start.
    ''' </summary>
    Public Shared f_intSF210_Flg As Integer
    ''' <summary>
    ''' When this is 2, Keisan_Section treats employees on leave like retirees and does not adjust
    ''' them.
    ''' </summary>
    Public Shared f_KyusyokuKbn As Integer    '休職区分

    ''' <summary>
    ''' Tables cached by the read helpers. dtbSF061 and dtbSF064 are reloaded per employee once the
    ''' income after the employment deduction picks a table ID.
    ''' </summary>
    Public Shared dtbSF061 As DataTable
    Public Shared dtbSF062 As DataTable
    Public Shared dtbSF063 As DataTable
    Public Shared dtbSF064 As DataTable
    Public Shared dtbSF200 As DataTable
    Public Shared dtbSF210 As DataTable

    ''' <summary>
    ''' Holds the employee being processed. Every query keyed by ShainCode reads it, so SetValue
    ''' must run before SF210Read and GetRuiseki.
    ''' </summary>
    Public Shared m_clsSF200 As New ClsSF200
    ''' <summary>
    ''' Item values of one SF210 row, indexed by item number. SF210Read loads column j+2 into index
    ''' j for 1 to 224, and SF210_Update writes indices 3 to 224 back the same way; index 0 is not
    ''' used.
    ''' </summary>
    Public Shared m_nTbl(224) As Long
    ''' <summary>
    ''' Values 1 to 33 of one SF300 row, mapped to column i+4 by both SF300Read and SF300_Update.
    ''' Index 22 receives the shortfall.
    ''' </summary>
    Public Shared m_nDaiLong(34) As Long

    '***計算作業用
    Public Shared m_wk206 As Long              '課税対象額
    ''' <summary>
    ''' Copy of item 216, the year's social insurance total. Keisan_Sub6 subtracts it from the
    ''' taxable amount.
    ''' </summary>
    Public Shared m_wk216 As Long              '所得控除計
    ''' <summary>
    ''' Taxable pay (item 217). Keisan_Sub1 rounds it down to its bracket step before Keisan_Sub2
    ''' uses it.
    ''' </summary>
    Public Shared m_wk217 As Long              '控除後赤欄
    ''' <summary>
    ''' Nonzero only when the income adjustment deduction applies, which needs pay above 8,500,000.
    ''' It is stored in item 221.
    ''' </summary>
    Public Shared m_wk221 As Long              '所得金額調整控除額
    Public Shared m_wkKoujyo As Long           '控除額
    Public Shared m_wkHaitoku As Long          '配偶者控除額
    Public Shared m_wkHoken As Long            '保険料控除額
    Public Shared m_wkSongai As Long           '損害保険料控除額
    ''' <summary>
    ''' m_wkKazei1 is the copy stored in item 212. It stays 0 when m_wk206 is 1 or less.
    ''' </summary>
    Public Shared m_wkKazei As Long            '課税所得金額
    Public Shared m_wkKazei1 As Long           '課税所得金額
    Public Shared m_wkNenzei As Long           '年税額
    Public Shared m_wkSasihiki As Long         '差引額
    ''' <summary>
    ''' Net annual tax minus the tax already withheld. This is the amount posted into the month's
    ''' tax item and into m_nDaiLong(22).
    ''' </summary>
    Public Shared m_wkKabusoku As Long         '不足額
    Public Shared m_wkKisoKojyo As Long        '基礎控除の額
    Public Shared m_wkShotozei As Long         '所得税額
    Public Shared m_wkFukou As Long            '復興特別所得税額
    ''' <summary>
    ''' Part of the net tax absorbed by item 205 in Keisan_Sub7. It is stored in item 187.
    ''' </summary>
    Public Shared m_wkGenzei As Long           '年調調整額
    Public Shared wk_DoujiZei As Long          '同時按分
    ''' <summary>
    ''' From the SF000 control row. When wk_GenzeiKbn is 1, Keisan_Sub7 moves wk_GenzeiRitu percent
    ''' of the final tax, capped at wk_GenzeiGendo, into item 186.
    ''' </summary>
    Public Shared wk_GenzeiKbn As Long         '社員罫　税源情報
    Public Shared wk_GenzeiRitu As Long        '社員罫　税源情報
    Public Shared wk_GenzeiGendo As Long       '社員罫　税源情報


#End Region

#Region "コンストラクタ"

#End Region

#Region "処理"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(nSyoriSw As Integer)
        ' Column name of SF001 that supplies f_intShoriYm; the column depends on the mode.
        Dim strFindKey As String

        Try
            f_clsConKyu = New COMLIBRARY.DataConnection(CKRBASELIBRARY.CKRConnectionInfo.ConnectionStringKyu)
            f_clsConCom = New COMLIBRARY.DataConnection(CKRBASELIBRARY.CKRConnectionInfo.ConnectionStringCom)
            '給料戻しは会社は１つ
            If KysDb.GetKyuyoCtl(f_clsConKyu) <> KYS_RTN_NORMAL Then
                'エラーメッセージ情報を表示する
                CkrMessage.ShowInfomation("給与コントロールが登録されていません。")
                ' Returning here ends construction without calling Update_Main. The message is the
                ' only signal to the user.
                Return
            Else
                ' Each row overwrites the company code and the NT settings, so with several SF000
                ' rows the last one wins.
                If KysDb.dtbSF000.Rows.Count > 0 Then
                    For Each dr As DataRow In KysDb.dtbSF000.Rows
                        ' Key for every later query in this class.
                        f_intCompCode = CkrFunc.CnvCInt(dr("現在処理会社コード"), 0)
                        wk_GenzeiKbn = CkrFunc.CnvCInt(dr("区分1"), 0)         ''NT給与源泉計算区分
                        wk_GenzeiRitu = CkrFunc.CnvCInt(dr("数値1"), 0)        ''NT給与源泉出力区分
                        wk_GenzeiGendo = CkrFunc.CnvCInt(dr("金額1"), 0)       ''NT給与源泉出力区分
                    Next
                End If
            End If

            '会社別処理年月テーブルの読込み
            If KysDb.GetShoriTsuki(f_clsConKyu, f_intCompCode) <> KYS_RTN_NORMAL Then
                'エラーメッセージ情報を表示する
                CkrMessage.ShowInfomation("会社別処理年月テーブルが正しく登録されていません。")
                Return

            Else
                If KysDb.dtbSF001.Rows.Count > 0 Then
                    For Each dr As DataRow In KysDb.dtbSF001.Rows
                        f_intGMon = CkrFunc.CnvCInt(dr("現在処理月"), 0)
                        f_intKyMonNo = CkrFunc.CnvCInt(dr("現在給与処理月数"), 0)
                        f_intSyMonNo = CkrFunc.CnvCInt(dr("現在賞与処理月数"), 0)
                        ' Mode 1 takes the column for the current month, e.g. 年度7 when 現在処理月 is 7.
                        ' Every other mode takes 年度20.
                        If nSyoriSw <> 1 Then
                            strFindKey = "年度20"
                        Else
                            '(5)処理年月に該当する個人情報を生成
                            strFindKey = String.Format("年度{0}", f_intGMon)
                        End If
                        f_intShoriYm = CkrFunc.CnvCInt(dr(strFindKey), 0)
                    Next
                End If
            End If

            '課税連結　初期処理
            f_SyoriSw = nSyoriSw
            f_bGenzai = True

            '各種必要情報を取得
            sGMon = 20               ''20

            ' A failed company lookup returns with no message and no calculation.
            If KysDb.GetKaishaInfo(f_clsConKyu, f_intCompCode, sGMon) <> KYS_RTN_NORMAL Then
                Return
            Else
                If KysDb.dtbSF010.Rows.Count > 0 Then
                    For Each dr As DataRow In KysDb.dtbSF010.Rows
                        ' Values used later: the surtax ratio by Keisan_Sub7, the rounding
                        ' settings by Kyuyo_Update and Syoyo_Update, and the leave setting by
                        ' Keisan_Section.
                        sFukouTokuZeiBunsi = CkrFunc.CnvCInt(dr("復興特別所得税分子"), 0)
                        lFukouTokuZeiBunbo = CkrFunc.CnvCInt(dr("復興特別所得税分母"), 0)
                        cHasuYokinYn = CkrFunc.CnvCInt(dr("端数預金処理有無"), 0)
                        sHasuYokinKin = CkrFunc.CnvCInt(dr("端数預金金額円未満"), 0)
                        f_KyusyokuKbn = CkrFunc.CnvCInt(dr("休職者処理区分"), 0)
                    Next
                End If
            End If

            ' Runs only after all three settings reads succeed. Its exceptions propagate out of
            ' New because the Catch rethrows.
            Update_Main()

        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Main処理部
    ''' </summary>
    Public Shared Sub Update_Main()

        Try
            ' The connection is opened here and closed in Finally, so the whole run, including
            ' UpdateNenchoKbn, uses one open connection and one transaction.
            f_clsConKyu.Open()
            f_clsConKyu.BeginTransaction()

            ' UpdateNenchoKbn gets the connection holding the transaction before any calculation.
            ' An exception later therefore reaches the rollback below along with the SF210 and
            ' SF300 writes.
            Call KysDb.UpdateNenchoKbn(f_clsConKyu, f_SyoriSw)
            ' Only a normal result commits. An early NODATA or ERROR from Keisan_Section skips the
            ' commit and goes straight to Close.
            If Keisan_Section() = KYS_RTN_NORMAL Then
                f_clsConKyu.CommitTransaction()
            End If

        Catch ex As Exception
            ' Rolls back and rethrows, so the caller sees the original exception.
            f_clsConKyu.RollbackTransaction()
            Throw
        Finally
            f_clsConKyu.Close()
        End Try

    End Sub
    ''' <summary>
    ''' 計算処理
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function Keisan_Section() As Integer
        '税テーブル６１読込み

        Dim nRtn As Integer              '処理戻り

        '地方税率テーブル読込み
        nRtn = ZeiTbl61_Read(1)
        If nRtn <> KYS_RTN_NORMAL Then
            Return nRtn
        Else
            ' These ID 1 rows only set m_nGendoGk here. If several rows match, the last one's
            ' limit is kept.
            For Each drSF061 As DataRow In dtbSF061.Rows
                m_nGendoGk = CkrFunc.CnvCLng(drSF061("年調限度額"), 0)
            Next
        End If

        'その他の税率テーブル読込み
        nRtn = ZeiTbl62_Read()
        If nRtn <> KYS_RTN_NORMAL Then
            Return nRtn
        End If

        '源泉徴収率テーブル読込み
        nRtn = ZeiTbl63_Read()
        If nRtn <> KYS_RTN_NORMAL Then
            Return nRtn
        End If

        '控除額テーブル読込み
        nRtn = ZeiTbl64_Read(1)
        If nRtn <> KYS_RTN_NORMAL Then
            Return nRtn
        End If


        '当月社員数を取得
        nRtn = GetSyainCount()
        ' Any table or employee read that is not normal ends the run before the loop.
        If nRtn <> KYS_RTN_NORMAL Then
            Return nRtn
        End If
        '社員がいないときエラー
        If f_intSyain_Cnt = 0 Then
            ' Returned only if rows exist and the count is still 0.
            Return KYS_RTN_NODATA
        End If

        '当月社員を取得
        For Each drSF200 As DataRow In dtbSF200.Rows

            ' VB keeps a local's value between loop passes when it has no initializer. That is why
            ' these are zeroed explicitly below for each employee.
            Dim lRuikei1 As Long          '累計支給額                   
            Dim lRuikei2 As Long          '累計社会保険額
            Dim lRuikei3 As Long          '累計課税対象額
            Dim lRuikei4 As Long          '累計所得税額
            Dim lRuikei5 As Long          '累計住民税額
            Dim lKyuZei As Long           '転宅の控除所得税額(所得税)
            Dim lSyoZei As Long           '転宅の還付所得税額(所得税)

            '処理月の給与帳票据置情報をセット
            m_clsSF200.SetValue(drSF200)
            '前月迄(20)の計算情報のを取得
            nRtn = SF210Read(0)
            ' The year-total SF210 row must exist for every employee. A missing row stops the
            ' whole run with NODATA, after SF210Read has zeroed m_nTbl.
            If nRtn <> KYS_RTN_NORMAL Then
                Return nRtn
            End If

            lRuikei1 = 0
            lRuikei2 = 0
            lRuikei3 = 0
            lRuikei4 = 0
            lRuikei5 = 0
            lKyuZei = 0
            lSyoZei = 0

            '処理月の累計データの取得
            nRtn = GetRuiseki(lRuikei1, lRuikei2, lRuikei3, lRuikei4, lRuikei5)
            ' The year's SF300 totals go into items 181 to 185: 181 gross pay, 182 social
            ' insurance, 184 non-taxable pay, 185 income tax, and 183 gross minus non-taxable.
            ' GetRuiseki zeroes its outputs first, so with no SF300 rows all five are 0.
            m_nTbl(181) = lRuikei1
            m_nTbl(182) = lRuikei2
            m_nTbl(184) = lRuikei3
            m_nTbl(185) = lRuikei4
            m_nTbl(183) = lRuikei5

            ' Items 107 and 158 carry tax already withheld in the current month's salary or bonus
            ' row. Keisan_Sub8 subtracts them so the shortfall does not count that month twice;
            ' mode 1 sets both to 0.
            Select Case f_SyoriSw
                Case 1
                    m_nTbl(107) = 0
                    m_nTbl(158) = 0
                Case 2
                    '処理年月迄の源泉所得を取得
                    '給与分転宅源泉所得税額(SF210控除所得税)
                    nRtn = GetKyuZei(lKyuZei)
                    m_nTbl(107) = lKyuZei
                    m_nTbl(158) = 0
                Case 3
                    '処理年月迄の源泉所得を取得
                    '賞与分転宅源泉所得税額(SF210賞与控除所得税)
                    nRtn = GetSyoZei(lSyoZei)
                    m_nTbl(107) = 0
                    m_nTbl(158) = lSyoZei

            End Select

            '年調調整額
            m_nTbl(186) = 0

            ' Result items 206 to 221 and item 186 are cleared so a skipped employee does not keep
            ' values from the stored row.
            For i As Integer = 206 To 221
                m_nTbl(i) = 0
            Next

            '年末調整　退職者は次の処理へ
            '退職者の場合は、表示のみの処理をする
            If m_clsSF200.ShuRou = ClsSF200.ENM_SHUROU.Taisyoku OrElse
                (m_clsSF200.ShuRou = ClsSF200.ENM_SHUROU.Kyusyoku And f_KyusyokuKbn = 2) Then
                ' Item 222 records the outcome per employee: 6 here, 2 to 5 from Syori_Check, and
                ' 1 after a full calculation.
                m_nTbl(222) = 6
                '来年度参考転記　START
                For i As Integer = 192 To 205
                    ' Clears the deduction inputs 192 to 205 in the stored year-total row of
                    ' retirees.
                    m_nTbl(i) = 0
                Next
                ' Skipped employees still get totals from NoUpdate_Seiri written by
                ' SF210_Update(0). They get no current-month or SF300 posting.
                Call NoUpdate_Seiri()
                nRtn = SF210_Update()
                If nRtn <> KYS_RTN_NORMAL Then
                    Return nRtn
                End If
                '来年度参考転記　E.N.D
                Continue For
            Else
                   ' Syori_Check has already written the status 2 to 5. The inputs 192 to 205 are
                   ' kept for these employees.
                   If (Syori_Check() = False) Then
                        ''来年度参考転記　START
                        Call NoUpdate_Seiri()
                        nRtn = SF210_Update()
                        If nRtn <> KYS_RTN_NORMAL Then
                            Return nRtn
                        End If
                        ''来年度参考転記　E.N.D
                        Continue For
                    End If
            End If

            ' Keisan_Sub1 must run before Keisan_Sub2, which reads the rounded m_wk217 to set
            ' m_wk206 and m_wk221.
            Call Keisan_Sub1()      '年調給与額の算出（階差による端数調整）

            Call Keisan_Sub2()      '給与所得控除後の給与額・所得金額調整控除額を求める
            '給与額から課税対象額を求める

            '課税標準額の対応により検討する　
            'START
            If m_wk206 <= 9000000 Then
                '地方税率テーブル読込み
                nRtn = ZeiTbl61_Read(1)
                ' m_wk206 picks the SF061 and SF064 table ID: 1 up to 9,000,000, 2 up to
                ' 9,500,000, 3 up to 10,000,000, and 4 above. For example, 9,200,000 loads ID 2
                ' for both tables.
                If nRtn <> KYS_RTN_NORMAL Then
                    Return nRtn
                End If
                '控除額テーブル読込み
                nRtn = ZeiTbl64_Read(1)
                If nRtn <> KYS_RTN_NORMAL Then
                    Return nRtn
                End If

            ElseIf m_wk206 <= 9500000 Then
                '地方税率テーブル読込み
                nRtn = ZeiTbl61_Read(2)
                If nRtn <> KYS_RTN_NORMAL Then
                    Return nRtn
                End If
                '控除額テーブル読込み
                nRtn = ZeiTbl64_Read(2)
                If nRtn <> KYS_RTN_NORMAL Then
                    Return nRtn
                End If
            ElseIf m_wk206 <= 10000000 Then
                '地方税率テーブル読込み
                nRtn = ZeiTbl61_Read(3)
                If nRtn <> KYS_RTN_NORMAL Then
                    Return nRtn
                End If
                '控除額テーブル読込み
                nRtn = ZeiTbl64_Read(3)
                If nRtn <> KYS_RTN_NORMAL Then
                    Return nRtn
                End If

            Else
                '地方税率テーブル読込み
                nRtn = ZeiTbl61_Read(4)
                If nRtn <> KYS_RTN_NORMAL Then
                    Return nRtn
                End If
                '控除額テーブル読込み
                nRtn = ZeiTbl64_Read(4)
                If nRtn <> KYS_RTN_NORMAL Then
                    Return nRtn
                End If
            End If

            ' Keisan_Sub3 to Keisan_Sub5 fill the deduction totals that Keisan_Sub6 subtracts;
            ' Keisan_Sub7 taxes the result and Keisan_Sub8 copies everything into m_nTbl. Each
            ' reads shared fields set by the ones before it, so reordering them would use values
            ' left from the previous employee.
            Call Keisan_Sub3()      '控除額算出（基礎控除・扶養控除・配偶者特別控除）
            Call Keisan_Sub4()      '控除額算出（保険料控除額）
            Call Keisan_Sub5()      '控除額算出（損害保険料控除額）
            Call Keisan_Sub6()      '課税所得金額の算出
            Call Keisan_Sub7()      '所得税額の算出
            Call Keisan_Sub8()      '不足額の算出・SF210項目へセット
            '課税標準額の変更による変更点ここまで　END

            m_nTbl(222) = 1
            ' With no argument, SF210_Update writes every SF210 row of the employee whose 処理月数 is
            ' 0 or 20.
            nRtn = SF210_Update()
            If nRtn <> KYS_RTN_NORMAL Then
                Return nRtn
            End If

            ' Mode 1 only stores the year-total row. Modes 2 and 3 also post the shortfall into
            ' the current month's salary or bonus data.
            Select Case f_SyoriSw
                Case 2
                    nRtn = Kyuyo_Update()
                Case 3
                    nRtn = Syoyo_Update()
            End Select
            If nRtn <> KYS_RTN_NORMAL Then
                Return nRtn
            End If
        Next
        ' Holds the code from the last employee's last step, which is normal when the loop
        ' completes.
        Return nRtn
    End Function
    ''' <summary>
    ''' SF２１０項目設定
    ''' </summary>
    Public Shared Sub NoUpdate_Seiri()
        '当月源泉  源泉徴収税額(CL-217 = CL-183 + CL-169)
        m_nTbl(217) = m_nTbl(183) + m_nTbl(169)
        '給与（所得税分）　累計課税額(CL-216 = CL-182 + CL-190)
        m_nTbl(216) = m_nTbl(182) + m_nTbl(190)
        '当月年金　累計社会保険料額(CL-213 = CL-185 + CL-191)
        m_nTbl(213) = m_nTbl(185) + m_nTbl(191)
        ' Items 211, 213 and 214 all take the tax total 185 + 191, so the tax columns match the
        ' tax withheld. The shortfall item 215 stays 0 from the clearing in Keisan_Section.
        m_nTbl(214) = m_nTbl(185) + m_nTbl(191)
        m_nTbl(211) = m_nTbl(185) + m_nTbl(191)

    End Sub
    ''' <summary>
    ''' 処理対象者のチェック
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function Syori_Check() As Boolean
        ' Each rejection writes its own status into item 222 before returning False.
        Syori_Check = False
        If m_clsSF200.Nencho <> ClsSF200.ENM_NENCHO.NenchoYes Then
            '年調区分なし
            m_nTbl(222) = 2
            Return False
        ElseIf m_clsSF200.ZeiKeisan <> ClsSF200.ENM_ZEIKEISAN.ZeiKou Then
            '税計算区分　なし
            m_nTbl(222) = 3
            Return False
        Else
            '条件を満たしている
            '必要金額
            m_nTbl(211) = m_nTbl(185) + m_nTbl(191)
            m_nTbl(216) = m_nTbl(182) + m_nTbl(190)
            m_nTbl(217) = m_nTbl(183) + m_nTbl(189)
            ' With a limit of 20,000,000, a taxable pay of 20,000,001 gives status 4. A taxable
            ' pay of 0 or less gives status 5.
            If m_nTbl(217) > m_nGendoGk Then
                '課税限度額と比較
                m_nTbl(222) = 4
                Return False
            ElseIf m_nTbl(217) <= 0 Then
                '金額がない
                m_nTbl(222) = 5
                Return False
            Else
                '処理を行う
                Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' 扶養人数をセットする
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function Fuyou_Ninzu() As Integer
        ' This counts the flags equal to FuyoUmuFuyo among FuyoUmu_Kbn2 to Kbn10, so 0 to 9
        ' people, each taken at 基礎控除扶養者一般 in Keisan_Sub3.
        Fuyou_Ninzu = 0
        '扶養人数加算(特殊月あり)
        If m_clsSF200.FuyoUmu_Kbn2 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then
            Fuyou_Ninzu = Fuyou_Ninzu + 1
        End If
        If m_clsSF200.FuyoUmu_Kbn3 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then
            Fuyou_Ninzu = Fuyou_Ninzu + 1
        End If
        If m_clsSF200.FuyoUmu_Kbn4 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then
            Fuyou_Ninzu = Fuyou_Ninzu + 1
        End If
        If m_clsSF200.FuyoUmu_Kbn5 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then
            Fuyou_Ninzu = Fuyou_Ninzu + 1
        End If
        If m_clsSF200.FuyoUmu_Kbn6 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then
            Fuyou_Ninzu = Fuyou_Ninzu + 1
        End If
        If m_clsSF200.FuyoUmu_Kbn7 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then
            Fuyou_Ninzu = Fuyou_Ninzu + 1
        End If
        If m_clsSF200.FuyoUmu_Kbn8 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then
            Fuyou_Ninzu = Fuyou_Ninzu + 1
        End If
        If m_clsSF200.FuyoUmu_Kbn9 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then
            Fuyou_Ninzu = Fuyou_Ninzu + 1
        End If
        If m_clsSF200.FuyoUmu_Kbn10 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then
            Fuyou_Ninzu = Fuyou_Ninzu + 1
        End If

    End Function
    ''' <summary>
    ''' 年調給与額を求める（年調給与額の階差による端数を切り捨てる）
    ''' </summary>
    Public Shared Sub Keisan_Sub1()
        ' Copies the totals that Keisan_Sub6 and Keisan_Sub2 read after this rounding.
        m_wk216 = m_nTbl(216)
        m_wk217 = m_nTbl(217)

        Dim wkItem As String
        Dim lAmari As Long
        Dim lGK As Long
        Dim lKaisa As Long
        Dim nHID As Integer

        For Each drSF061 As DataRow In dtbSF061.Rows
            '　該当する年調給与額の区分を求める
            For j As Integer = 1 To 10
                wkItem = String.Format("年調給与額以上{0}", j)
                lGK = CkrFunc.CnvCLng(drSF061(wkItem), 0)
                If m_wk217 < lGK Then
                    '該当する区分がある
                    nHID = j - 1
                    If nHID > 0 Then
                        Exit For
                    Else
                        nHID = 1
                        Exit For
                    End If
                End If
            Next

            wkItem = String.Format("年調給与額以上{0}", nHID)
            lGK = CkrFunc.CnvCLng(drSF061(wkItem), 0)
            wkItem = String.Format("年調給与額階差{0}", nHID)
            lKaisa = CkrFunc.CnvCLng(drSF061(wkItem), 0)
            ' A zero step leaves the pay unchanged and avoids Mod by zero. For example, with a
            ' bound of 1,620,000 and a step of 4,000, a pay of 1,623,456 leaves 3,456 and becomes
            ' 1,620,000.
            If lKaisa <> 0 Then
                '階差未満の端数を切り捨てる
                lAmari = (m_wk217 - lGK) Mod lKaisa
                m_wk217 = m_wk217 - lAmari
            End If
        Next
    End Sub
    ''' <summary>
    '''     給与所得控除後の給与額・所得金額調整控除額を求める
    ''' </summary>
    Public Shared Sub Keisan_Sub2()
        Dim lGK As Long
        Dim wkItem As String
        Dim lNensyoFlg As Long
        Dim sID As Long
        Dim dRetu As Decimal
        Dim nHID As Integer

        For Each drSF061 As DataRow In dtbSF061.Rows
            '　該当する税率テーブルを求める
            For j As Integer = 1 To 15
                wkItem = String.Format("給与控除以上{0}", j)
                lGK = CkrFunc.CnvCLng(drSF061(wkItem), 0)
                If m_wk217 < lGK Then
                    '該当するテーブルがある
                    nHID = j - 1
                    If nHID > 0 Then
                        Exit For
                    Else
                        nHID = 1
                        Exit For
                    End If
                End If
            Next

            ' 控除額を求める
            lNensyoFlg = 0
            ' lNensyoFlg is 1 when any of FuyoUmu_Kbn2 to Kbn10 is FuyoUmuNensyo. It is one of
            ' the conditions for the income adjustment deduction below.
            If m_clsSF200.FuyoUmu_Kbn2 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuNensyo Then
                lNensyoFlg = 1
            End If
            If m_clsSF200.FuyoUmu_Kbn3 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuNensyo Then
                lNensyoFlg = 1
            End If
            If m_clsSF200.FuyoUmu_Kbn4 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuNensyo Then
                lNensyoFlg = 1
            End If
            If m_clsSF200.FuyoUmu_Kbn5 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuNensyo Then
                lNensyoFlg = 1
            End If
            If m_clsSF200.FuyoUmu_Kbn6 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuNensyo Then
                lNensyoFlg = 1
            End If
            If m_clsSF200.FuyoUmu_Kbn7 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuNensyo Then
                lNensyoFlg = 1
            End If
            If m_clsSF200.FuyoUmu_Kbn8 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuNensyo Then
                lNensyoFlg = 1
            End If
            If m_clsSF200.FuyoUmu_Kbn9 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuNensyo Then
                lNensyoFlg = 1
            End If
            If m_clsSF200.FuyoUmu_Kbn10 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuNensyo Then
                lNensyoFlg = 1
            End If

            m_wk221 = 0
            ' A pay below 1 gives m_wk206 = 0 and no adjustment deduction.
            If m_wk217 >= 1 Then
                wkItem = String.Format("給与控除率{0}", nHID)
                dRetu = CkrFunc.CnvCDec(drSF061(wkItem), 0)
                wkItem = String.Format("給与控除控除額{0}", nHID)
                sID = CkrFunc.CnvCLng(drSF061(wkItem), 0)
                ' The rate is per thousand. For example, a pay of 5,000,000 at rate 700 with a
                ' fixed deduction of 180,000 gives 3,500,000 − 180,000 = 3,320,000.
                m_wk206 = CkrFunc.CnvCLng(CkrFunc.CnvCDec(m_wk217, 0) * dRetu / 1000, 0) - sID

                '所得金額調整控除額計算 start
                If ((m_clsSF200.FuyoNin_TokuSyo <> 0 OrElse m_clsSF200.FuyoNin_DouTokuSyo <> 0 OrElse
                    m_clsSF200.FuyoNin_Tokutei <> 0) OrElse
                     (m_clsSF200.Shogai_Kbn = ClsSF200.ENM_SHOGAISYA.ShogaiToku)) OrElse
                    (m_clsSF200.Haigu_Kbn = 4 OrElse m_clsSF200.Haigu_Kbn = 5 OrElse
                    m_clsSF200.Haigu_Kbn = 7 OrElse m_clsSF200.Haigu_Kbn = 8) OrElse
                    (m_clsSF200.ChoseiKojo_Kbn = ClsSF200.ENM_CHOSEIKOJO.ChoseiKojyoYes) OrElse
                    lNensyoFlg = 1 Then

                        ' The adjustment applies only above 8,500,000 and only if one of the
                        ' conditions above holds. It is 10% of the excess up to 10,000,000 and a
                        ' flat 150,000 beyond, so 9,000,000 gives 50,000. It is subtracted from
                        ' m_wk206 before the table ID is chosen.
                        If m_wk217 > 8500000 Then
                            If m_wk217 > 10000000 Then
                                m_wk221 = 150000
                                m_wk206 = m_wk206 - m_wk221
                            Else
                                m_wk221 = CkrFunc.CnvCLng(CkrFunc.CnvCDec((m_wk217 - 8500000) * 0.1, 0), 0)
                                m_wk206 = m_wk206 - m_wk221
                            End If
                        End If
                    End If
                'Add End
            Else
                m_wk206 = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' 他の控除額を求める
    ''' </summary>
    Public Shared Sub Keisan_Sub3()
        Dim lVal As Long
        Dim s1 As Integer
        Dim wkItem As String
        Dim lGK As Long

        For Each drSF061 As DataRow In dtbSF061.Rows
            ' The basic deduction steps down as m_wk206, the income after the employment
            ' deduction, rises: the table value below 24,000,000, then 320,000 and 160,000, and 0
            ' from 25,000,000. m_wkKisoKojyo keeps the basic amount alone for item 220, while
            ' m_wkKoujyo also collects every amount added below.
            If m_wk206 < 24000000 Then
                ' The basic amount starts both totals. Every branch assigns rather than adds, so
                ' values from the previous employee are discarded.
                m_wkKoujyo = CkrFunc.CnvCLng(drSF061("基礎控除基礎"), 0)
                m_wkKisoKojyo = CkrFunc.CnvCLng(drSF061("基礎控除基礎"), 0)
            ElseIf m_wk206 < 24500000 Then
                m_wkKoujyo = 320000
                m_wkKisoKojyo = 320000
            ElseIf m_wk206 < 25000000 Then
                m_wkKoujyo = 160000
                m_wkKisoKojyo = 160000
            Else
                m_wkKoujyo = 0
                m_wkKisoKojyo = 0
            End If

            '各項目毎の計算
            Select Case m_clsSF200.Haigu_Kbn
                ' Values 1 to 5 and 7 to 9 add a spouse amount from SF061. Values 0 and 6 add
                ' nothing here, but Haigu_Kbn 6 still reaches the spouse special deduction below.
                Case 1

                    '配偶者一般　配偶者を求める 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除配偶者一般"), 0)
                Case 2

                    '配偶者　老人 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除配偶者老年"), 0)
                Case 3

                    '配偶者一般　障害 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除配偶者一般障害"), 0)
                Case 4
                    '配偶者　特別　※同居 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除配偶者同居特障一般"), 0)
                Case 5
                    '配偶者　特別　※別居 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除配偶者別居特障一般"), 0)
                Case 7
                    '配偶者　特別老　※同居 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除配偶者同居特障老人"), 0)
                Case 8
                    '配偶者　特別老　※別居 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除配偶者別居特障老人"), 0)
                Case 9
                    '普通障害　老人 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除普通障害老人"), 0)
                Case Else
            End Select

            '扶養親族以外の人数 
            m_wkKoujyo = m_wkKoujyo + Fuyou_Ninzu() * CkrFunc.CnvCLng(drSF061("基礎控除扶養者一般"), 0)

            '老人 
            If m_clsSF200.FuyoNin_Rou >= 1 Then
                m_wkKoujyo = m_wkKoujyo + m_clsSF200.FuyoNin_Rou * CkrFunc.CnvCLng(drSF061("基礎控除扶養者老人"), 0)
            End If

            '老人（ＡＬＬ） 
            If m_clsSF200.FuyoNin_DouRou >= 1 Then
                m_wkKoujyo = m_wkKoujyo + m_clsSF200.FuyoNin_DouRou * CkrFunc.CnvCLng(drSF061("基礎控除扶養者同居老親"), 0)
            End If

            '特別 
            If m_clsSF200.FuyoNin_TokuSyo >= 1 Then
                m_wkKoujyo = m_wkKoujyo + m_clsSF200.FuyoNin_TokuSyo * CkrFunc.CnvCLng(drSF061("基礎控除扶養者特別障害"), 0)
            End If

            '特別（ＡＬＬ） 
            If m_clsSF200.FuyoNin_DouTokuSyo >= 1 Then
                m_wkKoujyo = m_wkKoujyo + m_clsSF200.FuyoNin_DouTokuSyo * CkrFunc.CnvCLng(drSF061("基礎控除扶養者同居特別障害"), 0)
            End If

            '一般障害 
            If m_clsSF200.FuyoNin_IppanSyo >= 1 Then
                m_wkKoujyo = m_wkKoujyo + m_clsSF200.FuyoNin_IppanSyo * CkrFunc.CnvCLng(drSF061("基礎控除扶養者一般障害"), 0)
            End If

            '特定扶養 
            If m_clsSF200.FuyoNin_Tokutei >= 1 Then
                m_wkKoujyo = m_wkKoujyo + m_clsSF200.FuyoNin_Tokutei * CkrFunc.CnvCLng(drSF061("基礎控除扶養者特定扶養"), 0)
            End If

            '年少扶養 
            If m_clsSF200.FuyoNin_Nensyo >= 1 Then
                m_wkKoujyo = m_wkKoujyo + m_clsSF200.FuyoNin_Nensyo * CkrFunc.CnvCLng(drSF061("基礎控除扶養者年少扶養"), 0)
            End If

            ' Personal circumstances each add at most one SF061 amount, chosen by the flags on
            ' m_clsSF200.
            Select Case m_clsSF200.Shogai_Kbn
                Case ClsSF200.ENM_SHOGAISYA.ShogaiFutu
                    '本人　該当 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除本人一般障害"), 0)
                Case ClsSF200.ENM_SHOGAISYA.ShogaiToku
                    '本人　特別 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除本人特別障害"), 0)
                Case Else
            End Select

            Select Case m_clsSF200.Rounensya_Kbn
                Case ClsSF200.ENM_ROUNENSYA.RounensyaYes
                    '本人　老　該当 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除本人老年者"), 0)
                Case Else
            End Select

            Select Case m_clsSF200.Kafu_Kbn
                Case ClsSF200.ENM_KAFU.KafuKafu
                    '本人　寡婦 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除本人寡婦"), 0)
                Case ClsSF200.ENM_KAFU.KafuHitori
                    '本人　寡婦　特別 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除本人特別寡婦"), 0)
                Case Else
            End Select

            Select Case m_clsSF200.KinrouGakusei_Kbn
                Case ClsSF200.ENM_KINROUGAKUSEI.KinrougakuseiYes
                    '本人　勤労　該当 
                    m_wkKoujyo = m_wkKoujyo + CkrFunc.CnvCLng(drSF061("基礎控除本人勤労学生"), 0)
                Case Else
            End Select

        Next

        ' m_wkHaitoku is reset for each SF064 row. Any Exit Sub below leaves it at 0 for the
        ' employee.
        For Each drSF064 As DataRow In dtbSF064.Rows
            '配偶者特別控除を求める
            m_wkHaitoku = 0
            '給与所得控除後の課税対象額が条件を満たしているか　
            If m_wk206 > CkrFunc.CnvCLng(drSF064("本人給与控除額"), 0) Then
                Exit Sub
            End If

            ' With no spouse selection the deduction stays 0.
            If m_clsSF200.Haigu_Kbn = 0 Then
                '処理なし
                Exit Sub

            Else
                '選択されている
                '配偶者の所得
                lVal = m_nTbl(202) + m_nTbl(203)
                ' 配偶者所得者０円の場合は処理を行わない
                If m_clsSF200.Haigu_Kbn = 6 Then
                    ' For Haigu_Kbn 6, a spouse income (items 202 + 203) of 0 gives no deduction.
                    If lVal = 0 Then
                        Exit Sub
                    End If
                End If

                ' Haigu_Kbn 6 looks up the 非対象 columns; every other non-zero value looks up the 対象
                ' columns, both keyed by the spouse income in lVal.
                If m_clsSF200.Haigu_Kbn <> 6 Then
                    '対象時
                    For i As Integer = 1 To 12
                        wkItem = String.Format("対象以上{0}", i)
                        lGK = CkrFunc.CnvCLng(drSF064(wkItem), 0)
                        If lVal < lGK Then
                            ' 該当を見つけた
                            s1 = i
                            If s1 <= 0 Then
                                s1 = 1
                            End If
                            wkItem = String.Format("対象控除額{0}", s1)
                            m_wkHaitoku = m_wkHaitoku + CkrFunc.CnvCLng(drSF064(wkItem), 0)
                        End If
                    Next
                Else
                    '非対象時
                    For i As Integer = 1 To 12
                        wkItem = String.Format("非対象以上{0}", i)
                        lGK = CkrFunc.CnvCLng(drSF064(wkItem), 0)
                        If lVal < lGK Then
                            ' 該当を見つけた
                            s1 = i
                            If s1 <= 0 Then
                                s1 = 1
                            End If
                            wkItem = String.Format("非対象控除額{0}", s1)
                            m_wkHaitoku = m_wkHaitoku + CkrFunc.CnvCLng(drSF064(wkItem), 0)
                        End If
                    Next
                End If


            End If

        Next

    End Sub
    ''' <summary>
    ''' 保険料控除額を求める
    ''' </summary>
    Public Shared Sub Keisan_Sub4()
        Dim nRetu As Integer
        Dim wkItem As String
        Dim lGK As Long
        Dim lRitu As Long
        Dim lSyn As Long
        Dim nIti As Long
        Dim l280 As Long = 0
        Dim l281 As Long = 0
        Dim l283 As Long = 0

        '生命
        '生命保険料の額を調整控除後の額に変更　２２・改修
        For Each drSF062 As DataRow In dtbSF062.Rows
            '生命保険料額が条件を満たしているか　
            If (m_nTbl(192) > 0) Then
                '該当する料率区分を取得
                For i As Integer = 1 To 8
                    ' Looks up the bracket for the new-system life premium in item 192, using the
                    ' same scan as the other tables.
                    wkItem = String.Format("生命保険控除以上{0}", i)
                    lGK = CkrFunc.CnvCLng(drSF062(wkItem), 0)
                    If m_nTbl(192) < lGK Then
                        nRetu = i - 1
                        If nRetu > 0 Then
                            Exit For
                        Else
                            nRetu = 1
                            Exit For
                        End If
                    End If
                Next
                '料率等を取得
                wkItem = String.Format("生命保険控除率{0}", nRetu)
                lRitu = CkrFunc.CnvCLng(drSF062(wkItem), 0)

                wkItem = String.Format("生命保険控除控除額{0}", nRetu)
                lSyn = CkrFunc.CnvCLng(drSF062(wkItem), 0)
                '新制度の確認
                nIti = CkrFunc.CnvCLng(Math.Ceiling(CkrFunc.CnvCDec((m_nTbl(192) * lRitu) / 1000, 0)), 0)
                ' The new-system amount is the premium times the per-thousand rate, rounded up,
                ' plus the bracket's fixed amount. For example, 60,000 at 250 plus 15,000 gives
                ' 30,000.
                l280 = nIti + lSyn

                ' An amount of 40,000 or more is used alone, and the old-system premium is not
                ' added.
                If l280 >= 40000 Then
                    '最高値比較
                    m_wkHoken = l280
                End If
            End If

            ' Otherwise the old-system premium in item 199 is added by a fixed scale: the full
            ' amount up to 20,000, half plus 10,000 up to 40,000, a quarter plus 20,000 up to
            ' 80,000, and 40,000 above. The combined result is capped at 40,000.
            If l280 < 40000 Then
                '旧生命保険料自動計算　２２・改修
                If m_nTbl(199) > 0 Then
                    nIti = 0
                    If m_nTbl(199) <= 20000 Then
                        nIti = m_nTbl(199)
                    ElseIf m_nTbl(199) <= 40000 Then
                        ' For example, 30,000 gives 15,000 + 10,000 = 25,000. Math.Ceiling rounds
                        ' a fractional half or quarter up.
                        nIti = CkrFunc.CnvCLng(Math.Ceiling(CkrFunc.CnvCDec((m_nTbl(199) * 500) / 1000, 0)), 0)
                        nIti = nIti + 10000
                    ElseIf m_nTbl(199) <= 80000 Then
                        nIti = CkrFunc.CnvCLng(Math.Ceiling(CkrFunc.CnvCDec((m_nTbl(199) * 250) / 1000, 0)), 0)
                        nIti = nIti + 20000
                    Else
                        nIti = 40000
                    End If
                    l280 = l280 + nIti
                    If l280 > 40000 Then
                        l280 = 40000
                    End If
                End If
                ' This line always assigns m_wkHoken, so values from the previous employee never
                ' carry over into the total.
                m_wkHoken = l280
            End If

            ' Item 200 is scored on the same fixed scale, capped at 40,000 by itself, and added to
            ' the total.
            If (m_nTbl(200) > 0) Then
                nIti = 0
                If m_nTbl(200) <= 20000 Then
                    l281 = m_nTbl(200)
                ElseIf m_nTbl(200) <= 40000 Then
                    nIti = CkrFunc.CnvCLng(Math.Ceiling(CkrFunc.CnvCDec((m_nTbl(200) * 500) / 1000, 0)), 0)
                    l281 = nIti + 10000
                ElseIf m_nTbl(200) <= 80000 Then
                    nIti = CkrFunc.CnvCLng(Math.Ceiling(CkrFunc.CnvCDec((m_nTbl(200) * 250) / 1000, 0)), 0)
                    l281 = nIti + 20000
                Else
                    l281 = 40000
                End If
                If l281 > 40000 Then
                    l281 = 40000
                End If
                m_wkHoken = m_wkHoken + l281
            End If

            '個人年金
            If (m_nTbl(193) > 0) Then
                '該当する料率区分を取得
                For i As Integer = 1 To 8
                    wkItem = String.Format("個人年金保険以上{0}", i)
                    lGK = CkrFunc.CnvCLng(drSF062(wkItem), 0)
                    ' Item 193 is scored like the new life premium, with its own SF062 columns.
                    If m_nTbl(193) < lGK Then
                        nRetu = i - 1
                        If nRetu > 0 Then
                            Exit For
                        Else
                            nRetu = 1
                            Exit For
                        End If
                    End If
                Next

                '料率等を取得
                wkItem = String.Format("個人年金保険率{0}", nRetu)
                lRitu = CkrFunc.CnvCLng(drSF062(wkItem), 0)
                wkItem = String.Format("個人年金保険控除額{0}", nRetu)
                lSyn = CkrFunc.CnvCLng(drSF062(wkItem), 0)


                '新制度の確認
                nIti = CkrFunc.CnvCLng(Math.Ceiling(CkrFunc.CnvCDec((m_nTbl(193) * lRitu) / 1000, 0)), 0)
                l283 = nIti + lSyn
                If l283 >= 40000 Then
                    '最高値比較
                    m_wkHoken = m_wkHoken + l283
                End If
            End If

            ' The old-system item 201 is added only when the new-system amount is under 40,000,
            ' and the sum is capped at 40,000. As in the life part, the sum is added once in
            ' either case.
            If l283 < 40000 Then
                If m_nTbl(201) > 0 Then
                    nIti = 0
                    If m_nTbl(201) <= 20000 Then
                        nIti = m_nTbl(201)
                    ElseIf m_nTbl(201) <= 40000 Then
                        nIti = CkrFunc.CnvCLng(Math.Ceiling(CkrFunc.CnvCDec((m_nTbl(201) * 500) / 1000, 0)), 0)
                        nIti = nIti + 10000
                    ElseIf m_nTbl(201) <= 80000 Then
                        nIti = CkrFunc.CnvCLng(Math.Ceiling(CkrFunc.CnvCDec((m_nTbl(201) * 250) / 1000, 0)), 0)
                        nIti = nIti + 20000
                    Else
                        nIti = 40000
                    End If

                    '旧制度計 
                    l283 = l283 + nIti
                    If l283 > 40000 Then
                        l283 = 40000
                    End If
                End If
                m_wkHoken = m_wkHoken + l283
            End If
        Next
        '保険料控除額の合計
        If m_wkHoken > 120000 Then
            ' The three parts together are capped at 120,000.
            m_wkHoken = 120000
        End If
    End Sub

    ''' <summary>
    ''' 損害保険控除額を求める
    ''' </summary>
    Public Shared Sub Keisan_Sub5()
        Dim nRetu As Integer
        Dim wkItem As String
        Dim lGK As Long
        Dim lRitu As Long
        Dim lSyn As Long

        '分離分
        Dim lSYN1 As Long
        Dim lRitu1 As Decimal
        Dim nIti1 As Long

        '短期
        '長期
        m_wkSongai = 0
        ' m_wkSongai is zeroed above, so an employee with neither premium gets 0.
        For Each drSF062 As DataRow In dtbSF062.Rows
            If m_nTbl(194) > 0 Then
                '該当する料率区分を取得
                For i As Integer = 1 To 8
                    wkItem = String.Format("短期損害保険以上{0}", i)
                    lGK = CkrFunc.CnvCLng(drSF062(wkItem), 0)
                    If m_nTbl(194) < lGK Then
                        nRetu = i - 1
                        If nRetu > 0 Then
                            Exit For
                        Else
                            nRetu = 1
                            Exit For
                        End If
                    End If
                Next
                '料率等を取得
                wkItem = String.Format("短期損害保険率{0}", nRetu)
                ' The short-term share is premium × rate / 1000, converted with CnvCLng and not
                ' Math.Ceiling, unlike the long-term share.
                lRitu1 = CkrFunc.CnvCDec(m_nTbl(194) * CkrFunc.CnvCLng(drSF062(wkItem), 0) / 1000, 0)

                wkItem = String.Format("短期損害保険控除額{0}", nRetu)
                lSYN1 = CkrFunc.CnvCLng(lRitu1, 0) + CkrFunc.CnvCLng(drSF062(wkItem), 0)
                lRitu = lSYN1
                ' With both premiums, the short- and long-term amounts are summed and capped at
                ' 短期長期両方有限度額.
                If m_nTbl(195) > 0 Then
                    '長期
                    For i As Integer = 1 To 8
                        wkItem = String.Format("長期損害保険以上{0}", i)
                        lGK = CkrFunc.CnvCLng(drSF062(wkItem), 0)
                        If m_nTbl(195) < lGK Then
                            nRetu = i - 1
                            If nRetu > 0 Then
                                Exit For
                            Else
                                nRetu = 1
                                Exit For
                            End If
                        End If
                    Next
                    wkItem = String.Format("長期損害保険率{0}", nRetu)
                    nIti1 = CkrFunc.CnvCLng(Math.Ceiling(CkrFunc.CnvCDec((m_nTbl(195) * CkrFunc.CnvCLng(drSF062(wkItem), 0)) / 1000, 0)), 0)
                    wkItem = String.Format("長期損害保険控除額{0}", nRetu)
                    lSyn = nIti1 + CkrFunc.CnvCLng(drSF062(wkItem), 0)
                    m_wkSongai = lRitu + lSyn
                    '限界値　Add 0729
                    If m_wkSongai > CkrFunc.CnvCLng(drSF062("短期長期両方有限度額"), 0) Then
                        m_wkSongai = CkrFunc.CnvCLng(drSF062("短期長期両方有限度額"), 0)
                    End If
                    'Add End
                Else
                    ' With only the short-term premium, its amount is used uncapped.
                    m_wkSongai = lRitu
                End If
            ElseIf m_nTbl(195) > 0 Then
                '該当する料率区分を取得
                For i As Integer = 1 To 8
                    wkItem = String.Format("長期損害保険以上{0}", i)
                    lGK = CkrFunc.CnvCLng(drSF062(wkItem), 0)
                    If m_nTbl(195) < lGK Then
                        nRetu = i - 1
                        If nRetu > 0 Then
                            Exit For
                        Else
                            nRetu = 1
                            Exit For
                        End If
                    End If
                Next
                wkItem = String.Format("長期損害保険率{0}", nRetu)
                ' With only the long-term premium, the rounded-up rate amount plus the fixed
                ' amount is used uncapped.
                nIti1 = CkrFunc.CnvCLng(Math.Ceiling(CkrFunc.CnvCDec((m_nTbl(195) * CkrFunc.CnvCLng(drSF062(wkItem), 0)) / 1000, 0)), 0)
                wkItem = String.Format("長期損害保険控除額{0}", nRetu)
                m_wkSongai = nIti1 + CkrFunc.CnvCLng(drSF062(wkItem), 0)
            End If
        Next
    End Sub
    ''' <summary>
    ''' 課税所得金額の算出
    ''' </summary>
    Public Shared Sub Keisan_Sub6()
        ' Both results start at 0, so an m_wk206 of 1 or less leaves no taxable income.
        m_wkKazei = 0
        '課税所得金額
        m_wkKazei1 = 0
        If m_wk206 > 1 Then
            ' All deductions are subtracted from the income after the employment deduction,
            ' including the amounts in items 196 and 197. A negative result is raised to 0.
            m_wkKazei = m_wk206 - m_wkKoujyo - m_wk216 - m_wkHoken - m_wkSongai - m_wkHaitoku
            m_wkKazei = m_wkKazei - (m_nTbl(196) + m_nTbl(197))
            If m_wkKazei <= 0 Then
                m_wkKazei = 0
            End If

            ' Cuts to whole thousands: 1,930,750 becomes 1,930,000.
            m_wkKazei = CkrFunc.CnvCLng(Math.Floor(CkrFunc.CnvCDec(m_wkKazei / 1000, 0)), 0) * 1000
            m_wkKazei1 = m_wkKazei
        End If
    End Sub
    ''' <summary>
    ''' 所得税額の算出
    ''' </summary>
    Public Shared Sub Keisan_Sub7()
        Dim lKin As Decimal
        Dim wkItem As String
        Dim r1 As Decimal
        Dim wks As Long

        Dim lWK As Decimal

        Dim nHID As Integer

        ' 初期化
        m_wkNenzei = 0
        ' Clearing these keeps an employee with no taxable income from inheriting the previous
        ' employee's tax.
        m_wkSasihiki = 0
        m_wkShotozei = 0
        m_wkFukou = 0
        m_wkGenzei = 0

        '所得税額の計算
        For Each drSF063 As DataRow In dtbSF063.Rows
            If m_wkKazei >= 1 Then
                For j As Integer = 1 To 20
                    wkItem = String.Format("年調税率以上{0}", j)
                    ' Scans up to 20 SF063 brackets by taxable income, using the same rule as the
                    ' other bracket lookups.
                    If m_wkKazei < CkrFunc.CnvCLng(drSF063(wkItem), 0) Then
                        ' 該当を見つけた
                        nHID = j - 1
                        If nHID > 0 Then
                            Exit For
                        Else
                            nHID = 1
                            Exit For
                        End If
                    End If
                Next

                wkItem = String.Format("年調税率率{0}", nHID)
                ' Tax is the income times the per-thousand rate, floored, minus the bracket's
                ' deduction. For example, 1,930,000 at 50 with no deduction gives 96,500.
                r1 = CkrFunc.CnvCDec(m_wkKazei * CkrFunc.CnvCLng(drSF063(wkItem), 0) / 1000, 0)
                wks = CkrFunc.CnvCLng(Math.Floor(r1), 0)
                wkItem = String.Format("年調税率控除額{0}", nHID)
                m_wkNenzei = wks - CkrFunc.CnvCLng(drSF063(wkItem), 0)
                '差引額
                m_wkSasihiki = m_wkNenzei - m_nTbl(198)

                '年調調整額　Add 0616
                If m_nTbl(205) <= 0 Then
                    ' Item 205 absorbs the net tax up to its own amount. For example, a net tax of
                    ' 30,000 against 50,000 gives m_wkGenzei 30,000 and leaves 0; nothing is
                    ' absorbed when the net tax is 0 or less.
                    m_wkGenzei = 0
                ElseIf m_wkSasihiki > 0 Then
                    '年調調整額　Add 0706
                    If m_wkSasihiki - m_nTbl(205) <= 0 Then
                        m_wkGenzei = m_wkSasihiki
                    Else
                        m_wkGenzei = m_nTbl(205)
                    End If
                Else
                    m_wkGenzei = 0
                End If
                'ADD END
                '年調調整額　分差引き  Add 0615
                m_wkSasihiki = m_wkSasihiki - m_wkGenzei

                ' A net tax of 0 or less clears the tax, the surtax and the net amount.
                If m_wkSasihiki <= 0 Then
                    m_wkSasihiki = 0
                    m_wkShotozei = 0
                    m_wkFukou = 0
                Else
                    m_wkShotozei = m_wkSasihiki
                    ' The ratio gives tax plus surtax, so subtracting the tax leaves the surtax.
                    ' For example, 123,456 at 1021/1000 floors to 126,048: the surtax is 2,592 and
                    ' the total is cut to 126,000.
                    lWK = CkrFunc.CnvCDec(m_wkShotozei * sFukouTokuZeiBunsi / lFukouTokuZeiBunbo, 0)
                    m_wkFukou = CkrFunc.CnvCLng(Math.Floor(lWK), 0)
                    '復興特別所得税額の計算　
                    m_wkFukou = m_wkFukou - m_wkShotozei
                    '所得税額の計算
                    m_wkSasihiki = m_wkSasihiki + m_wkFukou
                    '１００円未満切り下げ
                    lWK = CkrFunc.CnvCDec(m_wkSasihiki / 100, 0)
                    m_wkSasihiki = CkrFunc.CnvCLng(Math.Floor(lWK), 0) * 100
                End If
            End If
        Next
        '源泉出力設定値が１（基本給）　Add 2017.01.17
        If wk_GenzeiKbn = 1 AndAlso m_wkSasihiki > 0 Then
            ' The share moved to item 186 is a percentage of the final tax, capped at
            ' wk_GenzeiGendo; a cap of 0 makes the share 0. For example, 126,000 at 10 with a cap
            ' of 10,000 moves 10,000 and leaves 116,000.
            lKin = CkrFunc.CnvCDec(m_wkSasihiki * wk_GenzeiRitu / 100, 0)
            m_nTbl(186) = CkrFunc.CnvCLng(lKin, 0)
            '限度額の設定があればそれに合わせる

            If m_nTbl(186) > wk_GenzeiGendo Then
                m_nTbl(186) = wk_GenzeiGendo
            End If

            m_wkSasihiki = m_wkSasihiki - m_nTbl(186)
            '１００円未満切り下げ
            lKin = CkrFunc.CnvCDec(m_wkSasihiki / 100, 0)
            m_wkSasihiki = CkrFunc.CnvCLng(Math.Floor(lKin), 0) * 100

        Else
            ' Without that setting, or with no tax left, item 186 is 0.
            m_nTbl(186) = 0
        End If
    End Sub
    ''' <summary>
    '''  不足額、総控除額、差引所得税額を求める
    ''' </summary>
    Public Shared Sub Keisan_Sub8()

        '税額調整額 + 年調控除額計を計算
        m_nTbl(211) = m_nTbl(185) + m_nTbl(191) - m_nTbl(107) - m_nTbl(158)
        '不足額計算
        m_wkKabusoku = m_wkSasihiki - m_nTbl(211)
        '年調調整額
        m_nTbl(187) = m_wkGenzei
        '各項目をSF210にセット
        m_nTbl(206) = m_wk206
        ' Just above, item 211 became the year's withheld tax (185 + 191) minus the current
        ' month's 107 and 158, and the shortfall became the net tax minus that amount. For
        ' example, a net tax of 116,000 against 130,000 withheld gives −14,000.
        m_nTbl(207) = m_wkKoujyo
        m_nTbl(210) = m_wkHaitoku
        m_nTbl(208) = m_wkHoken
        m_nTbl(209) = m_wkSongai
        m_nTbl(212) = m_wkKazei1
        m_nTbl(213) = m_wkNenzei
        m_nTbl(214) = m_wkSasihiki
        ' Item 215 holds the shortfall. Kyuyo_Update and Syoyo_Update read it from m_wkKabusoku,
        ' not from m_nTbl.
        m_nTbl(215) = m_wkKabusoku

        '追加項目 
        m_nTbl(218) = m_wkShotozei
        m_nTbl(219) = m_wkFukou
        m_nTbl(220) = m_wkKisoKojyo
        ' Items 218 to 221 keep the tax and surtax separately, along with the basic deduction
        ' alone and the adjustment deduction.
        m_nTbl(221) = m_wk221

    End Sub
    ''' <summary>
    ''' 年末調整のUpdate区分
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function Kyuyo_Update() As Integer


        ' Runs only in mode 2, after SF210_Update(0) has stored the year-total row.
        Dim wkHasuYokin As Long
        Dim lJituSikyu As Long
        Dim lHasuYokin As Long
        Dim lZenHasuYokin As Long

        '処理月の内容を取得
        Kyuyo_Update = SF210Read(1)
        ' SF210Read(1) replaces m_nTbl with the current month's row, so only the shared m_wk
        ' fields carry the results over. A missing month row returns NODATA and stops the whole
        ' run.
        If Kyuyo_Update <> KYS_RTN_NORMAL Then
            Return Kyuyo_Update
        End If

        '年末調整区分　Add 0615
        '所得税額の計算
        m_nTbl(126) = m_nTbl(126) - m_nTbl(107)
        ' Swaps the month's withheld tax in item 107 for the shortfall inside the total in item
        ' 126. For example, 60,000 with 5,000 in item 107 and a shortfall of −14,000 becomes
        ' 41,000.
        m_nTbl(107) = m_wkKabusoku
        '前月迄(24)を加算する
        m_nTbl(126) = m_nTbl(126) + m_nTbl(107)

        ' Net pay is item 92 minus items 100 and 126.
        lJituSikyu = m_nTbl(92) - m_nTbl(100) - m_nTbl(126)

        'Add 2017.01.19　端数預金処理後の上書き対応
        lZenHasuYokin = m_nTbl(127)
        ' The old remainder is saved before item 127 is cleared, so the ledger total can replace
        ' it with the new one.
        m_nTbl(127) = 0

        '実支給額
        m_nTbl(130) = lJituSikyu
        If cHasuYokinYn = 2 Then
            If lJituSikyu > 0 Then
                If m_clsSF200.HasuYokin = ClsSF200.ENM_HASU_YOKIN.HasuYokinYes Then
                    If m_clsSF200.KyuSikyu = ClsSF200.ENM_KYUYO_SIKYU.KyuGen Then
                        '企画単体Ver　端数金額対応済み
                        lHasuYokin = lJituSikyu Mod sHasuYokinKin
                        wkHasuYokin = CkrFunc.CnvCLng(Math.Floor(CkrFunc.CnvCDec(lJituSikyu / sHasuYokinKin, 0)), 0)
                        wkHasuYokin = wkHasuYokin * sHasuYokinKin
                        m_nTbl(127) = lHasuYokin
                        '実支給額
                        m_nTbl(130) = wkHasuYokin
                    End If
                End If
            End If
        End If
        'End 2017.01.19

        'SF210更新
        Kyuyo_Update = SF210_Update(1)
        ' Writes the current month's row, because intKbn 1 with mode 2 queries 処理月数 f_intGMon.
        If Kyuyo_Update <> KYS_RTN_NORMAL Then
            Return Kyuyo_Update
        Else
            '基本情報読込み
            Kyuyo_Update = GetKyuyoParam()
            If Kyuyo_Update <> KYS_RTN_NORMAL Then
                Return Kyuyo_Update
            Else
                '運用情報及び累計情報読込み 
                Kyuyo_Update = SF300Read(1)
                ' The salary ledger row (処理区分 1) for this month must exist, otherwise NODATA stops
                ' the run.
                If Kyuyo_Update <> KYS_RTN_NORMAL Then
                    Return Kyuyo_Update
                Else
                    '項目がプラスになる場合

                    m_nDaiLong(22) = m_wkKabusoku
                    '累計情報　処理追加　0124追加　Start
                    If sDaiRuiNo <> 0 Then
                        If cHasuYokinYn = 2 Then
                            If lJituSikyu > 0 Then
                                If m_clsSF200.HasuYokin = ClsSF200.ENM_HASU_YOKIN.HasuYokinYes Then
                                    If m_clsSF200.KyuSikyu = ClsSF200.ENM_KYUYO_SIKYU.KyuGen Then
                                        ' Replaces the old remainder with the new one in the
                                        ' ledger total. For example, 300 before and 456 now adds
                                        ' 156. The conditions repeat those for item 127, so
                                        ' lHasuYokin is set whenever this runs.
                                        m_nDaiLong(sDaiRuiNo) = m_nDaiLong(sDaiRuiNo) - lZenHasuYokin + lHasuYokin
                                    End If
                                End If
                            End If
                        End If
                    End If
                    '累計情報　処理追加　0124追加　E.N.D
                    Kyuyo_Update = SF300_Update(1)
                    ' Returns normal only after the SF210 row and the SF300 ledger are both
                    ' written.
                    If Kyuyo_Update <> KYS_RTN_NORMAL Then
                        Return Kyuyo_Update
                    Else
                        Return KYS_RTN_NORMAL
                    End If

                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' 年末調整　賞与Update区分
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function Syoyo_Update() As Integer

        Dim wkHasu As Long
        Dim lJituSikyu As Long
        Dim lHasuYokin As Long
        Dim lZenHasuYokin As Long

        '処理月の内容を取得
        Syoyo_Update = SF210Read(1)
        If Syoyo_Update <> KYS_RTN_NORMAL Then
            Return Syoyo_Update
        End If

        '年末調整区分　Add 0615
        '所得税額の計算
        m_nTbl(170) = m_nTbl(170) - m_nTbl(158)
        ' Same posting as Kyuyo_Update but for bonuses: item 158 takes the shortfall inside the
        ' total in item 170.
        m_nTbl(158) = m_wkKabusoku
        '前月迄(165)を加算する
        m_nTbl(170) = m_nTbl(170) + m_nTbl(158)

        ' Net bonus is item 147 minus the updated item 170, with no other deductions subtracted.
        lJituSikyu = m_nTbl(147) - m_nTbl(170)

        'Add 2017.01.19　端数預金処理後の上書き対応
        lZenHasuYokin = m_nTbl(171)
        m_nTbl(171) = 0

        '実支給額
        m_nTbl(174) = lJituSikyu
        If cHasuYokinYn = 2 Then
            If lJituSikyu > 0 Then
                If m_clsSF200.HasuYokin = ClsSF200.ENM_HASU_YOKIN.HasuYokinYes Then
                    If m_clsSF200.KyuSikyu = ClsSF200.ENM_KYUYO_SIKYU.KyuGen Then
                        '企画単体Ver　端数金額対応済み
                        lHasuYokin = lJituSikyu Mod sHasuYokinKin
                        ' Uses the same savings cut as the salary path, writing items 171 and 174.
                        wkHasu = CkrFunc.CnvCLng(Math.Floor(CkrFunc.CnvCDec(lJituSikyu / sHasuYokinKin, 0)), 0)
                        wkHasu = wkHasu * sHasuYokinKin
                        m_nTbl(171) = lHasuYokin
                        '実支給額
                        m_nTbl(174) = wkHasu
                    End If
                End If
            End If
        End If
        'End 2017.01.19

        'SF210更新
        Syoyo_Update = SF210_Update(1)
        If Syoyo_Update <> KYS_RTN_NORMAL Then
            Return Syoyo_Update
        Else
            '基本情報読込み
            Syoyo_Update = GetSyouyoParam()
            If Syoyo_Update <> KYS_RTN_NORMAL Then
                Return Syoyo_Update
            Else
                '運用情報及び累計情報読込み 
                Syoyo_Update = SF300Read(2)
                ' Uses the bonus ledger row (処理区分 2) and the SF103 position for item 171.
                If Syoyo_Update <> KYS_RTN_NORMAL Then
                    Return Syoyo_Update
                Else
                    '項目がプラスになる場合
                    m_nDaiLong(22) = m_wkKabusoku
                    '累計情報　処理追加　0124追加　Start
                    If sDaiRuiNo <> 0 Then
                        If cHasuYokinYn = 2 Then
                            If lJituSikyu > 0 Then
                                If m_clsSF200.HasuYokin = ClsSF200.ENM_HASU_YOKIN.HasuYokinYes Then
                                    If m_clsSF200.KyuSikyu = ClsSF200.ENM_KYUYO_SIKYU.KyuGen Then
                                        ' Adjusts the ledger total by the change in the remainder,
                                        ' as in Kyuyo_Update.
                                        m_nDaiLong(sDaiRuiNo) = m_nDaiLong(sDaiRuiNo) - lZenHasuYokin + lHasuYokin
                                    End If
                                End If
                            End If
                        End If
                    End If
                    '累計情報　処理追加　0124追加　E.N.D
                    Syoyo_Update = SF300_Update(2)
                    If Syoyo_Update <> KYS_RTN_NORMAL Then
                        Return Syoyo_Update
                    Else
                        Return KYS_RTN_NORMAL
                    End If
                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' SF210更新
    ''' </summary>
    Public Shared Function SF210_Update(Optional intKbn As Integer = 0) As Integer

        ' The flag is reset but not set again here.
        f_intSF210_Flg = 0

        Dim strFindKey As String = ""
        Dim RETURNCode As Integer
        Dim dtbSpace As DataTable
        Dim dtbUpdate As DataTable

        Try
            ' 読み込み条件を生成
            If intKbn = 0 Then
                ' With intKbn 0, every SF210 row of the employee with 処理月数 0 or 20 receives the
                ' same m_nTbl values.
                strFindKey = String.Format("SELECT * FROM SF210 " &
                             "WHERE 会社コード = {0} " &
                             "AND 処理月数 IN (0, 20) " &
                             "AND 社員コード = {1} " &
                             "", f_intCompCode, m_clsSF200.ShainCode)
            Else
                ' Only Kyuyo_Update and Syoyo_Update pass 1, and they run only in modes 2 and 3,
                ' so for them this always builds the current-month query.
                If f_SyoriSw <> 1 Then
                    strFindKey = String.Format("SELECT * FROM SF210 " &
                                  "WHERE 会社コード = {0} " &
                                  "AND 処理月数 = {1} " &
                                  "AND 社員コード = {2} " &
                                  "", f_intCompCode, f_intGMon, m_clsSF200.ShainCode)
                End If
            End If
            dtbSpace = f_clsConKyu.GetTableSchema(strFindKey, True)
            For Each drSF210 As DataRow In dtbSpace.Rows

                '項目へセット
                For j As Integer = 3 To 224
                    ' Indices 3 to 224 go to columns 5 to 226, mirroring SF210Read's j+2 mapping.
                    ' Indices 1 and 2 are never written back.
                    drSF210(j + 2) = m_nTbl(j)
                Next
            Next

            'DBコントロールに設定するため取得時と同じテーブルスキーマを取得する
            dtbUpdate = f_clsConKyu.GetTableSchema(strFindKey, True)
            ' The edited rows are merged into a fresh read of the same query for UpdateDataTable.
            ' With preserveChanges False the edited values win, and MissingSchemaAction.Ignore
            ' drops columns the fresh table lacks.
            dtbUpdate.Merge(dtbSpace, False, MissingSchemaAction.Ignore)
            'データ更新
            f_clsConKyu.UpdateDataTable(strFindKey, dtbUpdate)
            ' Set only when no exception occurs; exceptions are rethrown.
            RETURNCode = KYS_RTN_NORMAL
        Catch exp As Exception
            Throw
        End Try

        Return RETURNCode

    End Function
    ''' <summary>
    ''' SF300更新
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function SF300_Update(intSyoriSw As Integer) As Integer

        Dim sb As New StringBuilder
        Dim RETURNCode As Integer
        Dim dtbSpace As DataTable
        Dim dtbUpdate As DataTable

        Try
            ' 読み込み条件を生成
            With sb
                .AppendLine("SELECT")
                .AppendLine("*")
                .AppendLine("FROM SF300")
                ' The row is keyed by company, employee, year sGMon, month f_intGMon and the
                ' salary or bonus kind passed in.
                .AppendLine(String.Format("WHERE 会社コード = {0}", f_intCompCode))
                .AppendLine(String.Format("AND 社員コード = {0}", m_clsSF200.ShainCode))
                .AppendLine(String.Format("AND 対象年度 = {0}", sGMon))
                .AppendLine(String.Format("AND 処理月数 = {0} ", f_intGMon))
                .AppendLine(String.Format("AND 処理区分 = {0} ", intSyoriSw))
            End With

            dtbSpace = f_clsConKyu.GetTableSchema(sb.ToString, True)
            For Each drSF300 As DataRow In dtbSpace.Rows
                '項目へセット
                For j As Integer = 1 To 33
                    ' Values 1 to 33 go to columns 5 to 37, mirroring SF300Read.
                    drSF300(j + 4) = m_nDaiLong(j)
                Next
            Next

            'DBコントロールに設定するため取得時と同じテーブルスキーマを取得する
            dtbUpdate = f_clsConKyu.GetTableSchema(sb.ToString, True)
            ' Uses the same merge-then-update step as SF210_Update.
            dtbUpdate.Merge(dtbSpace, False, MissingSchemaAction.Ignore)
            'データ更新
            f_clsConKyu.UpdateDataTable(sb.ToString, dtbUpdate)
            RETURNCode = KYS_RTN_NORMAL
        Catch exp As Exception

            Throw
        End Try

        Return RETURNCode

    End Function
    ''' <summary>
    ''' 地方税率テーブル読込み
    ''' </summary>
    ''' <param name="intId">Id</param>
    ''' <returns></returns>
    Public Shared Function ZeiTbl61_Read(intId As Integer) As Integer

        ' Selects by table ID and sGMon. Keisan_Section passes 1 to 4 according to the income
        ' after the employment deduction.
        Dim strFindKey As String
        'IDと処理月数をキーとする
        strFindKey = String.Format("SELECT * FROM SF061 WHERE ID={0} AND 処理月数 = {1}", intId, sGMon)

        Try
            'SF061のデータを取得
            dtbSF061 = f_clsConKyu.GetTableSchema(strFindKey, True)
            'レコードがない場合はデータなし
            If dtbSF061.Rows.Count > 0 Then
                Return KYS_RTN_NORMAL
            Else
                ' No rows gives NODATA, which Keisan_Section treats as fatal.
                Return KYS_RTN_NODATA
            End If
        Catch ex As Exception
            ' Exceptions become KYS_RTN_ERROR instead of propagating, so Keisan_Section returns -1
            ' and Update_Main does not commit.
            Return KYS_RTN_ERROR
        End Try
    End Function
    ''' <summary>
    ''' その他の税率テーブル読込み
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function ZeiTbl62_Read() As Integer

        Dim strFindKey As String
        'SF062の処理月数は２０であることから処理月数のみをキーとする
        strFindKey = String.Format("SELECT * FROM SF062 WHERE 処理月数 = {0}", sGMon)

        Try
            ' Keyed only by sGMon, so every SF062 row for that period is loaded.
            dtbSF062 = f_clsConKyu.GetTableSchema(strFindKey, True)
            'レコードがあることを確認
            If dtbSF062.Rows.Count > 0 Then
                Return KYS_RTN_NORMAL
            Else
                Return KYS_RTN_NODATA
            End If
        Catch ex As Exception
            Return KYS_RTN_ERROR
        End Try
    End Function
    ''' <summary>
    ''' 源泉徴収率テーブル読込み
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function ZeiTbl63_Read() As Integer


        Dim strFindKey As String
        'SF063の処理月数は２０であることから処理月数のみをキーとする
        strFindKey = String.Format("SELECT * FROM SF063 WHERE 処理月数 = {0}", sGMon)

        Try
            ' Same as ZeiTbl62_Read, for the income tax brackets that Keisan_Sub7 scans.
            dtbSF063 = f_clsConKyu.GetTableSchema(strFindKey, True)
            'レコードがあることを確認
            If dtbSF063.Rows.Count > 0 Then
                Return KYS_RTN_NORMAL
            Else
                Return KYS_RTN_NODATA
            End If
        Catch ex As Exception
            Return KYS_RTN_ERROR
        End Try
    End Function
    ''' <summary>
    ''' 控除額テーブル読込み
    ''' </summary>
    ''' <param name="intId">Id</param>
    ''' <returns></returns>
    Public Shared Function ZeiTbl64_Read(intId As Integer) As Integer

        Dim RETURNCode As Integer
        Dim strFindKey As String
        '検索KEY生成
        'IDと処理月数をキーとする
        strFindKey = String.Format("SELECT * FROM SF064 WHERE ID={0} AND 処理月数 = {1}", intId, sGMon)

        Try
            ' Replaces dtbSF064 on each call. This table supplies the spouse special deduction in
            ' Keisan_Sub3.
            dtbSF064 = f_clsConKyu.GetTableSchema(strFindKey, True)
            If dtbSF064.Rows.Count > 0 Then
                RETURNCode = KYS_RTN_NORMAL
            Else
                RETURNCode = KYS_RTN_NODATA
            End If
        Catch ex As Exception
            RETURNCode = KYS_RTN_ERROR
        End Try

        Return RETURNCode

    End Function
    ''' <summary>
    ''' 当月社員数を取得
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetSyainCount() As Integer

        Try
            Dim strFindKey As String
            strFindKey = String.Format("SELECT * FROM SF200 WHERE 会社コード = {0} AND 処理月数 = {1} ",
                                            f_intCompCode, sGMon)
            ' The employees are the SF200 rows for the company at sGMon. Keisan_Section loops over
            ' these rows in table order.
            dtbSF200 = f_clsConKyu.GetTableSchema(strFindKey, True)
            If dtbSF200.Rows.Count > 0 Then
                ' The count is assigned only when rows exist, and exceptions propagate unlike the
                ' tax-table reads.
                f_intSyain_Cnt = dtbSF200.Rows.Count
                GetSyainCount = KYS_RTN_NORMAL
            Else
                GetSyainCount = KYS_RTN_NODATA
            End If
        Catch ex As Exception
            Throw

        End Try
    End Function
    ''' <summary>
    ''' SF210読込み
    ''' </summary>
    Public Shared Function SF210Read(Optional intKbn As Integer = 0) As Integer

        f_intSF210_Flg = 0

        Dim strFindKey As String

        Try
            ' 読み込み条件を生成
            '20200115
            '処理日で行っていたものを処理月数で行うため処理月数を使用(処理日=０)
            If intKbn = 0 Then
                ' intKbn 0 reads the year-total row at sGMon. Any other value reads the current
                ' month f_intGMon.
                strFindKey = String.Format("SELECT * FROM SF210 " &
                    "WHERE 会社コード = {0} " &
                    "AND 処理月数 = {1} " &
                    "AND 社員コード = {2} " &
                    "", f_intCompCode, sGMon, m_clsSF200.ShainCode)
            Else
                strFindKey = String.Format("SELECT * FROM SF210 " &
                        "WHERE 会社コード = {0} " &
                        "AND 処理月数 = {1} " &
                        "AND 社員コード = {2} " &
                        "", f_intCompCode, f_intGMon, m_clsSF200.ShainCode)
            End If
            dtbSF210 = f_clsConKyu.GetTableSchema(strFindKey, True)
            If dtbSF210.Rows.Count > 0 Then
                f_intSF210_Flg = 1 '計算情報有り
                ' With several matching rows, the last one fills m_nTbl.
                For Each drSF210 As DataRow In dtbSF210.Rows
                    '項目へセット 
                    For j As Integer = 1 To 224
                        m_nTbl(j) = CkrFunc.CnvCLng(drSF210(j + 2), 0)
                    Next
                Next
                SF210Read = KYS_RTN_NORMAL
            Else
                '初期化
                For j As Integer = 1 To 224
                    ' No row leaves m_nTbl all zero and returns NODATA.
                    m_nTbl(j) = 0
                Next
                SF210Read = KYS_RTN_NODATA
            End If
        Catch exp As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' 累計額を取得
    ''' </summary>
    ''' <param name="lRuikei1"></param>
    ''' <param name="lRuikei2"></param>
    ''' <param name="lRuikei3"></param>
    ''' <param name="lRuikei4"></param>
    ''' <param name="lRuikei5"></param>
    ''' <returns></returns>
    Public Shared Function GetRuiseki(ByRef lRuikei1 As Long, ByRef lRuikei2 As Long, ByRef lRuikei3 As Long, ByRef lRuikei4 As Long, ByRef lRuikei5 As Long) As Integer

        Dim sb As New StringBuilder
        ' The outputs are zeroed first so callers get 0 on NODATA or on an exception.
        lRuikei1 = 0
        lRuikei2 = 0
        lRuikei3 = 0
        lRuikei4 = 0
        lRuikei5 = 0

        Dim dtbSF300 As DataTable

        With sb
            .AppendLine("SELECT")
            ' Columns 支給１３ to ２０ pass through ISNULL. A NULL in those columns counts as 0 instead
            ' of making the sum NULL; columns 1 to 12 are added as they are.
            .AppendLine("SUM(支給１ + 支給２ + 支給３ + 支給４ + 支給５ + 支給６")
            .AppendLine(" + 支給７ + 支給８ + 支給９ + 支給１０ + 支給１１ + 支給１２")
            .AppendLine(" + ISNULL(支給１３,0) + ISNULL(支給１４,0) + ISNULL(支給１５,0)")
            .AppendLine(" + ISNULL(支給１６,0) + ISNULL(支給１７,0) + ISNULL(支給１８,0)")
            .AppendLine(" + ISNULL(支給１９,0) + ISNULL(支給２０,0)) AS 総支給額累計")
            .AppendLine(",SUM(保険１ + 年金基金 + 健康保険 + 厚生年金 + 雇用保険) AS 社会保険累計")
            .AppendLine(",SUM(非課税支給額) AS 非課税支給額累計")
            .AppendLine(",SUM(所得税) AS 所得税累計")
            .AppendLine("FROM SF300")
            .AppendLine(String.Format("WHERE 会社コード = {0}", f_intCompCode))
            .AppendLine(String.Format("AND 社員コード = {0}", m_clsSF200.ShainCode))
            .AppendLine(String.Format("AND 対象年度 = {0}", sGMon))
            ' Rows with 処理月数 19, 39 and 59 are left out of all four sums.
            .AppendLine("AND 処理月数 <> 19 AND 処理月数 <> 39 AND 処理月数 <> 59")
        End With

        Try
            dtbSF300 = f_clsConKyu.GetDataTable(sb.ToString)
            If dtbSF300.Rows.Count = 0 Then
                Return KYS_RTN_NODATA
            Else
                For Each dbrSF300 As DataRow In dtbSF300.Rows
                    lRuikei1 = CkrFunc.CnvCLng(dbrSF300("総支給額累計"), 0)
                    lRuikei2 = CkrFunc.CnvCLng(dbrSF300("社会保険累計"), 0)
                    lRuikei3 = CkrFunc.CnvCLng(dbrSF300("非課税支給額累計"), 0)
                    lRuikei4 = CkrFunc.CnvCLng(dbrSF300("所得税累計"), 0)
                    ' The fifth output is taxable pay, gross minus non-taxable. For example,
                    ' 5,000,000 with 200,000 non-taxable gives 4,800,000.
                    lRuikei5 = lRuikei1 - lRuikei3
                Next
            End If

        Catch exp As Exception
            Throw
        End Try

        Return KYS_RTN_NORMAL

    End Function
    ''' <summary>
    ''' 行工進呈額　転宅の前職場給与所得の控除所得税（給与分）
    ''' </summary>
    ''' <param name="lKyuZei"></param>
    ''' <returns></returns>
    Public Shared Function GetKyuZei(ByRef lKyuZei As Long) As Integer

        Try
            Dim strSQL As String
            strSQL = String.Format("SELECT 控除所得税 FROM SF210 " &
              "WHERE 会社コード={0} " &
              "AND 処理月数 = {1} " &
              "AND 社員コード ={2}",
                f_intCompCode, f_intGMon, m_clsSF200.ShainCode)

            ' Reads 控除所得税 of the current month's row through ExecuteScaler and always returns
            ' normal.
            lKyuZei = CkrFunc.CnvCLng(f_clsConKyu.ExecuteScaler(strSQL), 0)

        Catch exp As Exception
            Throw
        End Try
        Return KYS_RTN_NORMAL
    End Function
    ''' <summary>
    ''' 行工進呈額　転宅の前職場賞与所得の控除所得税（賞与分）
    ''' </summary>
    ''' <param name="lSyoZei"></param>
    ''' <returns></returns>
    Public Shared Function GetSyoZei(ByRef lSyoZei As Long) As Integer

        Try
            Dim strSQL As String
            ' Bonus tax is looked up by f_intGMon, the row Syoyo_Update replaces, as GetKyuZei does.
            strSQL = String.Format("SELECT 賞与控除所得税 FROM SF210 " &
              "WHERE 会社コード={0} " &
              "AND 処理月数 = {1} " &
              "AND 社員コード ={2}",
                f_intCompCode, f_intGMon, m_clsSF200.ShainCode)

            lSyoZei = CkrFunc.CnvCLng(f_clsConKyu.ExecuteScaler(strSQL), 0)

        Catch exp As Exception
            Throw
        End Try
        ' Always normal; exceptions propagate.
        Return KYS_RTN_NORMAL

    End Function
    ''' <summary>
    ''' 給与の項目127の賃金台帳累積Noを取得
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetKyuyoParam() As Integer

        Try
            Dim strSQL As String
            ' Finds which m_nDaiLong position item 127 accumulates into for this company and
            ' month.
            strSQL = String.Format("SELECT 賃金台帳累積No FROM SF101 " &
              "WHERE 会社コード = {0} " &
              "AND 処理月数 = {1} " &
              "AND 項目No = 127 ",
                f_intCompCode, f_intGMon)

            ' 0 means no ledger adjustment in Kyuyo_Update.
            sDaiRuiNo = CkrFunc.CnvCInt(f_clsConKyu.ExecuteScaler(strSQL), 0)
        Catch exp As Exception
            Throw
        End Try

        Return KYS_RTN_NORMAL

    End Function
    ''' <summary>
    ''' 賞与の項目171の賃金台帳累積Noを取得
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetSyouyoParam() As Integer

        Dim strSQL As String
        ' Finds the ledger position that item 171 accumulates into in the bonus setup table.
        strSQL = String.Format("SELECT 賃金台帳累積No FROM SF103 " &
          "WHERE 会社コード = {0} " &
          "AND 処理月数 = {1} " &
          "AND 項目No = 171 ",
            f_intCompCode, f_intGMon)

        Try
            sDaiRuiNo = CkrFunc.CnvCInt(f_clsConKyu.ExecuteScaler(strSQL), 0)
        Catch exp As Exception
            Throw
        End Try

        Return KYS_RTN_NORMAL
    End Function

    ''' <summary>
    ''' 年末調節「運用情報および控除累計情報」
    ''' </summary>
    ''' <param name="intSyoriSw">処理区分(1=給与、2=賞与)</param>
    ''' <returns></returns>
    Public Shared Function SF300Read(intSyoriSw As Integer) As Integer

        Dim sb As New StringBuilder
        Dim dtbSF300 As DataTable

        With sb
            .AppendLine("SELECT")
            .AppendLine("*")
            .AppendLine("FROM SF300")
            .AppendLine(String.Format("WHERE 会社コード = {0}", f_intCompCode))
            .AppendLine(String.Format("AND 社員コード = {0}", m_clsSF200.ShainCode))
            .AppendLine(String.Format("AND 対象年度 = {0}", sGMon))
            .AppendLine(String.Format("AND 処理月数 = {0} ", f_intGMon))
            .AppendLine(String.Format("AND 処理区分 = {0} ", intSyoriSw))
        End With

        Try
            dtbSF300 = f_clsConKyu.GetDataTable(sb.ToString)
            ' A missing ledger row returns NODATA and leaves m_nDaiLong unchanged.
            If dtbSF300.Rows.Count = 0 Then
                Return KYS_RTN_NODATA
            Else
                For Each dbrSF300 As DataRow In dtbSF300.Rows
                    For i As Integer = 1 To 33
                        ' Loads values 1 to 33 from columns 5 to 37, the layout SF300_Update
                        ' writes back.
                        m_nDaiLong(i) = CkrFunc.CnvCLng(dbrSF300(i + 4), 0)
                    Next
                Next
            End If
        Catch exp As Exception
            Throw
        End Try

        Return KYS_RTN_NORMAL
    End Function

#End Region

End Class

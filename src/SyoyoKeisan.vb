' Calculates bonus payroll for one company's current processing month and writes the results back
' in one transaction. The constructor loads control, month and company settings into shared
' fields, refreshes the employment-insurance rates through KoyoHokenUpDate, and then runs
' Update_Main. Update_Main loads the tax tables, the item parameters (SF103) and the employee list
' (SF200). For each employee it reads the bonus ledger (SF210) into the shared item array m_nTbl,
' computes insurance in Hoken_Section or Hoken_Section2, then income tax and any fixed reduction
' in Zeikin_Section, and writes SF210, SF300 and SF251. Nearly all state lives in Shared fields,
' so the methods must run in this order and only one calculation can run at a time.
Imports COMLIBRARY
Imports CKRBASELIBRARY

Public Class SyoyoKeisan

    ''' <summary>
    ''' Return codes used by the functions here. Update_Main rolls back on ERROR, and in several
    ''' places on any value other than NORMAL.
    ''' </summary>
    Public Const KYS_RTN_NORMAL As Integer = 0
    Public Const KYS_RTN_NODATA As Integer = 1
    Public Const KYS_RTN_ERROR As Integer = -1

    ''' <summary>
    ''' Divisor for every rate value in this class. A rate stored as 4084 means 4084/100000, so a
    ''' tax base of 300000 gives floor(300000 * 4084 / 100000) = 12252.
    ''' </summary>
    Public Const KYS_SYOUYO As Integer = 100000

    Dim CKRObj As New CKRBASELIBRARY.CkrInit
    ''' <summary>
    ''' Both connections are created in the constructor. Only f_clsConKyu is opened, inside
    ''' Update_Main, and every query and KysDb call in this class runs on it.
    ''' </summary>
    Public Shared f_clsConKyu As DataConnection
    Public Shared f_clsConCom As DataConnection
    ' 処理SWの受け渡し変数を設定します。[0：人別計算　1：一括計算]
    Public Shared f_intSyoriSw As Integer
    ''' <summary>
    ''' Compared with f_intSikyuYmd in GetZeiTbl. A payment date on or after this value selects the
    ''' second block of tax-table rows when that block exists.
    ''' </summary>
    Public Shared f_intGetgakuYmd As Integer     ' 当月の月額表対象年月日
    Public Shared f_intCompCode As Integer       ' 会社コード
    Public Shared f_intGMon As Integer           ' 現在処理月
    Public Shared f_intKyMonNo As Integer        ' 現在給与処理月数
    Public Shared f_intSyMonNo As Integer        ' 現在賞与処理月数
    Public Shared f_bGenzai As Boolean           ' 賞与に雇用保険料が含まれている月(現在処理月=現在賞与処理月)
    ''' <summary>
    ''' Year-month value read from column 年月{current month}. HokenGet splits it with Mod 100 for the
    ''' month and \ 100 for the year.
    ''' </summary>
    Public Shared f_intShoriYm As Integer        ' 処理年月
    ''' <summary>
    ''' Compared as a yyyyMMdd integer, against today's date in KoyoHokenUpDate and against the
    ''' reduction start in Zeikin_Section. (Mod 10000) \ 100 extracts its month.
    ''' </summary>
    Public Shared f_intSikyuYmd As Integer       ' 支給年月
    ''' <summary>
    ''' Value 0 checks the rates on every run whose work-report period contains the rate-change
    ''' date. Any other value checks them only when the payment month is 4.
    ''' </summary>
    Public Shared f_intKouoHoKbn As Integer      ' 計算方法区分(会社テーブルの値)
    Public Shared f_intNippoStartYmd As Integer  ' 作業日報期間開始年月開始
    Public Shared f_intNippoEndYmd As Integer    ' 作業日報期間開始年月終了
    ''' <summary>
    ''' The three numerator/denominator pairs (general, agriculture/fishery, construction) come from
    ''' the company record. KoyoHokenUpDate compares them with SF077 and reloads them after an
    ''' update, and Hoken_Section picks one pair by the employee's class.
    ''' </summary>
    Public Shared f_intHokenHonBunsi1 As Integer    ' 雇用保険率本人分子１
    Public Shared f_intHokenHonBunbo1 As Integer    ' 雇用保険率本人分母１
    Public Shared f_intHokenCompBunsi1 As Integer   ' 雇用保険率会社分子１
    Public Shared f_intHokenCompBunbo1 As Integer   ' 雇用保険率会社分母１
    Public Shared f_intHokenHonBunsi2 As Integer    ' 雇用保険率本人分子２（農林水産）
    Public Shared f_intHokenHonBunbo2 As Integer    ' 雇用保険率本人分母２（農林水産）
    Public Shared f_intHokenCompBunsi2 As Integer   ' 雇用保険率会社分子２（農林水産）
    Public Shared f_intHokenCompBunbo2 As Integer   ' 雇用保険率会社分母２（農林水産）
    Public Shared f_intHokenHonBunsi3 As Integer    ' 雇用保険率本人分子３（建設業）
    Public Shared f_intHokenHonBunbo3 As Integer    ' 雇用保険率本人分母３（建設業）
    Public Shared f_intHokenCompBunsi3 As Integer   ' 雇用保険率会社分子３（建設業）
    Public Shared f_intHokenCompBunbo3 As Integer   ' 雇用保険率会社分母３（建設業）
    Public Shared f_intKyusyokuKbn As Integer    ' 休職者処理区分（会社・オプション１０コード３桁目）
    Public Shared f_intKenCode As Integer        ' 沖縄県判断用都道府県コード
    ''' <summary>
    ''' Value 0 truncates. Any other value v is added as v/100 before Math.Floor, so 50 rounds a
    ''' half up: 74.52 becomes 75.02 and floors to 75.
    ''' </summary>
    Public Shared f_intSyahoRyogakuHasu As Integer  ' 社会保険料額丸め区分
    ''' <summary>
    ''' The health cap limits the running total of bonuses in the year, measured through HokenGet.
    ''' The pension cap limits each single bonus.
    ''' </summary>
    Public Shared f_intSyoyoHokenMax As Integer      '賞与健康保険限度額	int
    Public Shared f_intSyoyoKouseMax As Integer      '賞与厚生年金限度額	int
    Public Shared f_intSyoyoHokenbunsi As Integer    '賞与健康保険分子	int
    Public Shared f_intSyoyoHokenbunbo As Integer    '賞与健康保険分母	int
    Public Shared f_intSyoyoHokenHasu As Integer     '賞与健康保険丸め区分	int
    Public Shared f_intSyoyoKaigoBunsi As Integer    '賞与介護保険分子	int
    Public Shared f_intSyoyoKaigoBunbo As Integer    '賞与介護保険分母	int
    Public Shared f_intSyoyoKaigoHasu As Integer     '賞与介護保険丸め区分	int
    Public Shared f_intSyoyoNenkinbunsi As Integer   '賞与厚生年金分子	int
    Public Shared f_intSyoyoNenkinbunbo As Integer   '賞与厚生年金分母	int
    Public Shared f_intSyoyoKouseHasu As Integer     '賞与厚生年金丸め区分	int
    Public Shared f_intSyoyoKikinBunsi As Integer    '賞与年金基金分子	int
    Public Shared f_intSyoyoKikinBunbo As Integer    '賞与年金基金分母	int
    Public Shared f_intSyoyoKikinHasu As Integer     '賞与年金基金丸め区分	int
    ''' <summary>
    ''' Only value 2 turns on the savings split in Zeikin_Section, and f_intHasuYokinKin is the unit
    ''' that net pay is rounded down to.
    ''' </summary>
    Public Shared f_intHasuYokinYn As Integer        '端数預金区分	int
    Public Shared f_intHasuYokinKin As Integer       '端数預金金額
    ''' <summary>
    ''' Single buffer for the current employee's SF300 cumulative row. SF300Read fills or seeds it,
    ''' Zeikin_Section adds this bonus's amounts through CindaiUpdate, and SF300_Update writes it.
    ''' </summary>
    Public Shared m_clsSF300 As New ClsSF300
    ''' <summary>
    ''' Current employee's master row. SetValue reloads it at the top of each loop pass in
    ''' Update_Main, and every calculation method reads it.
    ''' </summary>
    Public Shared m_clsSF200 As New ClsSF200
    ''' <summary>
    ''' Tax tables loaded once per run by GetZeiTbl: the SF065 rows for the 甲 scale and the SF066
    ''' row for the 乙 scale. Zei_keisan reads both.
    ''' </summary>
    Public Shared dtbSF065 As DataTable
    Public Shared dtbSF066 As DataTable
    ''' <summary>
    ''' Item parameter arrays filled by GetRptSyoPara. Index i stands for item number i + 134, so
    ''' items 135..180 map to 1..46. m_para00 is the in-use flag (1), m_para01(i, k) holds k when
    ''' pay form k applies, m_para02 is the item kind, m_para03 the tax class, m_para04 the
    ''' employment-insurance flag and m_para05 the SF300 accumulation index.
    ''' </summary>
    Public Shared m_para00(47) As Integer
    Public Shared m_para01(47, 5) As Integer
    Public Shared m_para02(47) As Integer
    Public Shared m_para03(47) As Integer
    Public Shared m_para04(47) As Integer
    Public Shared m_para05(47) As Integer
    ''' <summary>
    ''' Working amounts for the current employee, indexed like the parameter arrays and stored at
    ''' SF210 column ordinal index + 136. Fixed slots: 13 taxable total, 14 care, 15 fund, 16
    ''' health, 17 pension, 18 employment insurance, 19 insurance total, 20 tax base, 21 bonus-taxed
    ''' part, 24 income tax, 36 deduction total, 37 savings remainder, 40 net pay, 45 table lookup
    ''' amount, 46 override rate.
    ''' </summary>
    Public Shared m_nTbl(47) As Integer
    Public Shared dtbSF103 As DataTable
    Public Shared dtbSF200 As DataTable
    Public Shared dtbSF210 As DataTable
    Public Shared dtbSF300 As DataTable
    ''' <summary>
    ''' Value 0 selects the first tax-table block and 1 the second. GetZeiTbl sets it before each
    ''' RecordGet call, and RecordGet reads it.
    ''' </summary>
    Public Shared f_intFlgNo As Integer
    Public Shared f_intSyain_Cnt As Integer
    ''' <summary>
    ''' Set to 1 when SF210Read finds the employee's row. SF210Read and SF210_Update both reset it
    ''' to 0 first.
    ''' </summary>
    Public Shared f_intSF210_Flg As Integer
    Public Shared lGetgakuYmd As Integer

    ''' <summary>
    ''' Per-employee reduction figures. Update_Main resets them to 0 before each employee and
    ''' TeigakuGenzei fills them. m_TaisyoGaku and m_GenzeiKei drive the reduction step in
    ''' Zeikin_Section.
    ''' </summary>
    Public Shared m_TaisyoNin As Integer '対象人数
    Public Shared m_TaisyoGaku As Integer '対象額
    Public Shared m_Genzaigaku As Integer '現在減税額
    Public Shared m_GenzeiKei As Integer '減税額計
    '-----------------------------------------------------------------------------------------------------
    '　機能：コンストラクタ（SyoyoKeisanのインスタンス生成時に自動実行されます）
    '　引数：0:人別計算,1:一括計算
    '-----------------------------------------------------------------------------------------------------
    Public Sub New(intSyoriSw As Integer)
        ' Stored first because Update_Main reads it to decide whether to reset the year-end hold
        ' flag.
        f_intSyoriSw = intSyoriSw

        Try
            ' データベース接続
            f_clsConKyu = New DataConnection(CKRConnectionInfo.ConnectionStringKyu)
            ' Connections are only constructed here. Update_Main opens f_clsConKyu and closes it
            ' in its Finally block.
            f_clsConCom = New DataConnection(CKRConnectionInfo.ConnectionStringCom)

            '---------- 給与コントロールテーブルを読込	---------- 
            If KysDb.GetKyuyoCtl(f_clsConKyu) <> KYS_RTN_NORMAL Then
                ' A failed control read shows a message and leaves the constructor without
                ' raising, so no calculation or write takes place.
                CkrMessage.ShowInfomation("給与コントロールが登録されていません。")
                Exit Sub
            Else
                '---------- 該当レコードを退避	----------
                If KysDb.dtbSF000.Rows.Count > 0 Then
                    ' If several control rows come back, the last row's values are kept.
                    For Each r As DataRow In KysDb.dtbSF000.Rows
                        f_intCompCode = CkrFunc.CnvCInt(r("現在処理会社コード"))
                        f_intKouoHoKbn = CkrFunc.CnvCInt(r("区分4"))
                        f_intGetgakuYmd = CkrFunc.CnvCInt(r("月額表対象日"))
                    Next
                End If
            End If

            '---------- 会社別処理年月テーブルを読込 ---------- 
            If KysDb.GetShoriTsuki(f_clsConKyu, f_intCompCode) <> KYS_RTN_NORMAL Then
                CkrMessage.ShowInfomation("会社別処理年月テーブルが正しく登録されていません。")
                Exit Sub
            Else
                '---------- 該当レコードを退避	----------
                Dim w_strItemNam As String
                If KysDb.dtbSF001.Rows.Count > 0 Then
                    For Each r As DataRow In KysDb.dtbSF001.Rows
                        f_intGMon = CkrFunc.CnvCInt(r("現在処理月"))
                        f_intKyMonNo = CkrFunc.CnvCInt(r("現在給与処理月数"))
                        f_intSyMonNo = CkrFunc.CnvCInt(r("現在賞与処理月数"))
                        ' Column names are built from the current month number. For example,
                        ' f_intGMon = 15 reads 年月15 and 支給年月日15.
                        w_strItemNam = String.Format("年月{0}", f_intGMon)
                        f_intShoriYm = CkrFunc.CnvCInt(r(w_strItemNam))
                        w_strItemNam = String.Format("支給年月日{0}", f_intGMon)
                        f_intSikyuYmd = CkrFunc.CnvCInt(r(w_strItemNam))
                    Next
                End If
            End If

            ' True only when the current processing month equals the current bonus month.
            If f_intGMon = f_intSyMonNo Then
                f_bGenzai = True
            Else
                f_bGenzai = False
            End If

            '---------- 雇用保険料の更新 ----------
            If KoyoHokenUpDate() = KYS_RTN_ERROR Then
                ' Rates must be settled before Update_Main because the insurance methods read the
                ' shared rate fields. An error here skips the whole calculation.
                Exit Sub
            End If

            '---------- メイン処理	----------
            Update_Main()

        Catch ex As Exception
            ' Rethrown unchanged; no message is shown on this path.
            Throw
        End Try

    End Sub

    '===============================================================================
    '　機能：雇用保険料の更新
    '　戻値：正常終了=0：失敗=-1
    '===============================================================================
    Public Shared Function KoyoHokenUpDate() As Integer

        ' Compares the company's stored employment-insurance rates with the SF077 rate table for
        ' the rate-change date. When any of the twelve numbers differ, it calls UpdateKaisha4 and
        ' then reloads the rates into the shared fields. The first company read also fills the
        ' period, rounding, cap and savings settings used later, so this must run before
        ' Update_Main.
        Dim w_strDate As String
        Dim w_intTekiYMD As Integer
        Dim w_intShoriMD As Integer
        Dim w_intHokenHonBunsi1 As Integer
        Dim w_intHokenHonBunbo1 As Integer
        Dim w_intHokenCompBunsi1 As Integer
        Dim w_intHokenCompBunbo1 As Integer
        Dim w_intHokenHonBunsi2 As Integer
        Dim w_intHokenHonBunbo2 As Integer
        Dim w_intHokenCompBunsi2 As Integer
        Dim w_intHokenCompBunbo2 As Integer
        Dim w_intHokenHonBunsi3 As Integer
        Dim w_intHokenHonBunbo3 As Integer
        Dim w_intHokenCompBunsi3 As Integer
        Dim w_intHokenCompBunbo3 As Integer
        Dim w_intRetCode As Integer

        ' Today's date as a yyyyMMdd integer, so it can be compared directly with f_intSikyuYmd.
        w_strDate = Date.Now.ToString("yyyyMMdd")
        w_intTekiYMD = CkrFunc.CnvCInt(w_strDate)

        '---------- 会社情報を読込 ----------
        If KysDb.GetKaishaInfo(f_clsConKyu, f_intCompCode, f_intGMon) <> KYS_RTN_NORMAL Then
            Return KYS_RTN_ERROR
        Else
            '---------- 該当レコードを退避	----------
            If KysDb.dtbSF010.Rows.Count > 0 Then
                ' This first read supplies the work-report period, the rounding and cap settings,
                ' the savings settings and the current rates that the comparison below checks
                ' against.
                For Each r As DataRow In KysDb.dtbSF010.Rows
                    f_intNippoStartYmd = CkrFunc.CnvCInt(r("作業日報期間開始"))
                    f_intNippoEndYmd = CkrFunc.CnvCInt(r("作業日報期間終了"))
                    f_intKyusyokuKbn = CkrFunc.CnvCInt(r("休職者処理区分"))   '③休職者処理区分
                    f_intKenCode = CkrFunc.CnvCInt(r("都道府県コード"))
                    f_intSyahoRyogakuHasu = CkrFunc.CnvCInt(r("社会保険料額丸め区分"))

                    f_intHokenHonBunsi1 = CkrFunc.CnvCInt(r("雇用保険率本人分子1"))
                    f_intHokenHonBunbo1 = CkrFunc.CnvCInt(r("雇用保険率本人分母1"))
                    f_intHokenCompBunsi1 = CkrFunc.CnvCInt(r("雇用保険率会社分子1"))
                    f_intHokenCompBunbo1 = CkrFunc.CnvCInt(r("雇用保険率会社分母1"))
                    f_intHokenHonBunsi2 = CkrFunc.CnvCInt(r("雇用保険率本人分子2"))
                    f_intHokenHonBunbo2 = CkrFunc.CnvCInt(r("雇用保険率本人分母2"))
                    f_intHokenCompBunsi2 = CkrFunc.CnvCInt(r("雇用保険率会社分子2"))
                    f_intHokenCompBunbo2 = CkrFunc.CnvCInt(r("雇用保険率会社分母2"))
                    f_intHokenHonBunsi3 = CkrFunc.CnvCInt(r("雇用保険率本人分子3"))
                    f_intHokenHonBunbo3 = CkrFunc.CnvCInt(r("雇用保険率本人分母3"))
                    f_intHokenCompBunsi3 = CkrFunc.CnvCInt(r("雇用保険率会社分子3"))
                    f_intHokenCompBunbo3 = CkrFunc.CnvCInt(r("雇用保険率会社分母3"))

                    f_intSyoyoHokenMax = CkrFunc.CnvCInt(r("賞与健康保険限度額"))
                    f_intSyoyoKouseMax = CkrFunc.CnvCInt(r("賞与厚生年金限度額"))
                    f_intSyoyoHokenbunsi = CkrFunc.CnvCInt(r("賞与健康保険分子"))
                    f_intSyoyoHokenbunbo = CkrFunc.CnvCInt(r("賞与健康保険分母"))
                    f_intSyoyoHokenHasu = CkrFunc.CnvCInt(r("賞与健康保険丸め区分"))
                    f_intSyoyoKaigoBunsi = CkrFunc.CnvCInt(r("賞与介護保険分子"))
                    f_intSyoyoKaigoBunbo = CkrFunc.CnvCInt(r("賞与介護保険分母"))
                    f_intSyoyoKaigoHasu = CkrFunc.CnvCInt(r("賞与介護保険丸め区分"))
                    f_intSyoyoNenkinbunsi = CkrFunc.CnvCInt(r("賞与厚生年金分子"))
                    f_intSyoyoNenkinbunbo = CkrFunc.CnvCInt(r("賞与厚生年金分母"))
                    f_intSyoyoKouseHasu = CkrFunc.CnvCInt(r("賞与厚生年金丸め区分"))
                    f_intSyoyoKikinBunsi = CkrFunc.CnvCInt(r("賞与年金基金分子"))
                    f_intSyoyoKikinBunbo = CkrFunc.CnvCInt(r("賞与年金基金分母"))
                    f_intSyoyoKikinHasu = CkrFunc.CnvCInt(r("賞与年金基金丸め区分"))

                    ' Read here and used only by the savings split in Zeikin_Section.
                    f_intHasuYokinYn = CkrFunc.CnvCInt(r("端数預金処理有無"))
                    f_intHasuYokinKin = CkrFunc.CnvCInt(r("端数預金金額円未満"))
                Next
            End If
        End If

        '② 今日日　＞　支給年月日　の場合
        '問題なし。繰り返し処理しない
        If w_intTekiYMD > f_intSikyuYmd Then
            ' Today is after the payment date: the rates loaded above are kept and nothing is
            ' looked up or written.
            Return KYS_RTN_NORMAL
        Else
            If f_intKouoHoKbn = 0 Then   '毎月
                ' Rate-change date is the 0401 of the work-report period's start year, so a start
                ' of yyyy0321 gives yyyy0401. It is used only when it falls inside the period; a
                ' period that does not span it skips the check entirely.
                w_intShoriMD = (f_intNippoStartYmd \ 10000) * 10000 + 401
                If w_intShoriMD >= f_intNippoStartYmd AndAlso w_intShoriMD <= f_intNippoEndYmd Then
                    ' GetKoyoHoken fills KysDb.dtbSF077. NODATA or an empty table just skips the
                    ' comparison.
                    w_intRetCode = KysDb.GetKoyoHoken(f_clsConKyu, w_intShoriMD)
                    If w_intRetCode = KYS_RTN_ERROR Then    'データベースエラー
                        Return KYS_RTN_ERROR
                    Else
                        If w_intRetCode = KYS_RTN_NORMAL AndAlso KysDb.dtbSF077.Rows.Count > 0 Then
                            '---------- 該当レコードを退避	----------

                            For Each r As DataRow In KysDb.dtbSF077.Rows
                                ' Only the first returned row is used, because of the Exit For
                                ' below.
                                w_intHokenHonBunsi1 = CkrFunc.CnvCInt(r("個人負担分一般分子"))
                                w_intHokenHonBunbo1 = CkrFunc.CnvCInt(r("個人負担分一般分母"))
                                w_intHokenCompBunsi1 = CkrFunc.CnvCInt(r("会社負担分一般分子"))
                                w_intHokenCompBunbo1 = CkrFunc.CnvCInt(r("会社負担分一般分母"))
                                w_intHokenHonBunsi2 = CkrFunc.CnvCInt(r("個人負担分農林水産分子"))
                                w_intHokenHonBunbo2 = CkrFunc.CnvCInt(r("個人負担分農林水産分母"))
                                w_intHokenCompBunsi2 = CkrFunc.CnvCInt(r("会社負担分農林水産分子"))
                                w_intHokenCompBunbo2 = CkrFunc.CnvCInt(r("会社負担分農林水産分母"))
                                w_intHokenHonBunsi3 = CkrFunc.CnvCInt(r("個人負担分建設業分子"))
                                w_intHokenHonBunbo3 = CkrFunc.CnvCInt(r("個人負担分建設業分母"))
                                w_intHokenCompBunsi3 = CkrFunc.CnvCInt(r("会社負担分建設業分子"))
                                w_intHokenCompBunbo3 = CkrFunc.CnvCInt(r("会社負担分建設業分母"))
                                Exit For
                            Next
                            ' Any single difference among the twelve values triggers the update.
                            ' When all are equal, the company record is left as it is.
                            If f_intHokenHonBunsi1 <> w_intHokenHonBunsi1 OrElse
                               f_intHokenHonBunbo1 <> w_intHokenHonBunbo1 OrElse
                               f_intHokenCompBunsi1 <> w_intHokenCompBunsi1 OrElse
                               f_intHokenCompBunbo1 <> w_intHokenCompBunbo1 OrElse
                               f_intHokenHonBunsi2 <> w_intHokenHonBunsi2 OrElse
                               f_intHokenHonBunbo2 <> w_intHokenHonBunbo2 OrElse
                               f_intHokenCompBunsi2 <> w_intHokenCompBunsi2 OrElse
                               f_intHokenCompBunbo2 <> w_intHokenCompBunbo2 OrElse
                               f_intHokenHonBunsi3 <> w_intHokenHonBunsi3 OrElse
                               f_intHokenHonBunbo3 <> w_intHokenHonBunbo3 OrElse
                               f_intHokenCompBunsi3 <> w_intHokenCompBunsi3 OrElse
                               f_intHokenCompBunbo3 <> w_intHokenCompBunbo3 Then
                                ' Only ERROR is treated as failure. The new rates reach the shared
                                ' fields through the reload at E01.
                                w_intRetCode = KysDb.UpdateKaisha4(f_clsConKyu, f_intCompCode, f_intGMon, 0, 0, 0)
                                If w_intRetCode = KYS_RTN_ERROR Then    'データベースエラー
                                    Return KYS_RTN_ERROR
                                Else
                                    CkrMessage.ShowInfomation("雇用保険料率を更新しました。")
                                End If
                            End If
                        End If
                    End If
                End If
            Else        '年度更新
                ' Month of the payment date from (yyyyMMdd Mod 10000) \ 100, so ...0415 gives 4.
                ' Any other month jumps straight to the reload at E01 without a lookup.
                Select Case (f_intSikyuYmd Mod 10000) \ 100
                    Case 4
                        ' Same 0401 date as the monthly branch, but without checking that it lies
                        ' inside the work-report period.
                        w_intShoriMD = (f_intNippoStartYmd \ 10000) * 10000 + 4 * 100 + 1
                    Case Else
                        GoTo E01
                End Select

                w_intRetCode = KysDb.GetKoyoHoken(f_clsConKyu, w_intShoriMD)
                If w_intRetCode = KYS_RTN_ERROR Then    'データベースエラー
                    Return KYS_RTN_ERROR
                Else
                    If w_intRetCode = KYS_RTN_NORMAL AndAlso KysDb.dtbSF077.Rows.Count > 0 Then
                        '---------- 該当レコードを退避	----------

                        For Each r As DataRow In KysDb.dtbSF077.Rows
                            ' Unlike the monthly branch, every row is read and the last one wins.
                            w_intHokenHonBunsi1 = CkrFunc.CnvCInt(r("個人負担分一般分子"))
                            w_intHokenHonBunbo1 = CkrFunc.CnvCInt(r("個人負担分一般分母"))
                            w_intHokenCompBunsi1 = CkrFunc.CnvCInt(r("会社負担分一般分子"))
                            w_intHokenCompBunbo1 = CkrFunc.CnvCInt(r("会社負担分一般分母"))
                            w_intHokenHonBunsi2 = CkrFunc.CnvCInt(r("個人負担分農林水産分子"))
                            w_intHokenHonBunbo2 = CkrFunc.CnvCInt(r("個人負担分農林水産分母"))
                            w_intHokenCompBunsi2 = CkrFunc.CnvCInt(r("会社負担分農林水産分子"))
                            w_intHokenCompBunbo2 = CkrFunc.CnvCInt(r("会社負担分農林水産分母"))
                            w_intHokenHonBunsi3 = CkrFunc.CnvCInt(r("個人負担分建設業分子"))
                            w_intHokenHonBunbo3 = CkrFunc.CnvCInt(r("個人負担分建設業分母"))
                            w_intHokenCompBunsi3 = CkrFunc.CnvCInt(r("会社負担分建設業分子"))
                            w_intHokenCompBunbo3 = CkrFunc.CnvCInt(r("会社負担分建設業分母"))
                        Next
                        If f_intHokenHonBunsi1 <> w_intHokenHonBunsi1 OrElse
                           f_intHokenHonBunbo1 <> w_intHokenHonBunbo1 OrElse
                           f_intHokenCompBunsi1 <> w_intHokenCompBunsi1 OrElse
                           f_intHokenCompBunbo1 <> w_intHokenCompBunbo1 OrElse
                           f_intHokenHonBunsi2 <> w_intHokenHonBunsi2 OrElse
                           f_intHokenHonBunbo2 <> w_intHokenHonBunbo2 OrElse
                           f_intHokenCompBunsi2 <> w_intHokenCompBunsi2 OrElse
                           f_intHokenCompBunbo2 <> w_intHokenCompBunbo2 OrElse
                           f_intHokenHonBunsi3 <> w_intHokenHonBunsi3 OrElse
                           f_intHokenHonBunbo3 <> w_intHokenHonBunbo3 OrElse
                           f_intHokenCompBunsi3 <> w_intHokenCompBunsi3 OrElse
                           f_intHokenCompBunbo3 <> w_intHokenCompBunbo3 Then
                            w_intRetCode = KysDb.UpdateKaisha4(f_clsConKyu, f_intCompCode, f_intGMon, 0, 0, 0)
                            If w_intRetCode = KYS_RTN_ERROR Then    'データベースエラー
                                Return KYS_RTN_ERROR
                            Else
                                CkrMessage.ShowInfomation("雇用保険料率を更新しました。")
                            End If
                        End If
                    End If

                End If

            End If
' Reached by fall-through from both branches and by the GoTo. Reloading the company record makes
' the shared rate fields match anything written above.
E01:
            '---------- 会社情報を読込 ----------
            If KysDb.GetKaishaInfo(f_clsConKyu, f_intCompCode, f_intGMon) <> KYS_RTN_NORMAL Then
                Return KYS_RTN_ERROR
            Else
                '---------- 該当レコードを退避	----------
                If KysDb.dtbSF010.Rows.Count > 0 Then

                    ' Only the rate fields are refreshed here. The other company settings keep the
                    ' values from the first read.
                    For Each r As DataRow In KysDb.dtbSF010.Rows
                        f_intHokenHonBunsi1 = CkrFunc.CnvCInt(r("雇用保険率本人分子1"))
                        f_intHokenHonBunbo1 = CkrFunc.CnvCInt(r("雇用保険率本人分母1"))
                        f_intHokenCompBunsi1 = CkrFunc.CnvCInt(r("雇用保険率会社分子1"))
                        f_intHokenCompBunbo1 = CkrFunc.CnvCInt(r("雇用保険率会社分母1"))
                        f_intHokenHonBunsi2 = CkrFunc.CnvCInt(r("雇用保険率本人分子2"))
                        f_intHokenHonBunbo2 = CkrFunc.CnvCInt(r("雇用保険率本人分母2"))
                        f_intHokenCompBunsi2 = CkrFunc.CnvCInt(r("雇用保険率会社分子2"))
                        f_intHokenCompBunbo2 = CkrFunc.CnvCInt(r("雇用保険率会社分母2"))
                        f_intHokenHonBunsi3 = CkrFunc.CnvCInt(r("雇用保険率本人分子3"))
                        f_intHokenHonBunbo3 = CkrFunc.CnvCInt(r("雇用保険率本人分母3"))
                        f_intHokenCompBunsi3 = CkrFunc.CnvCInt(r("雇用保険率会社分子3"))
                        f_intHokenCompBunbo3 = CkrFunc.CnvCInt(r("雇用保険率会社分母3"))
                    Next
                End If
                Return KYS_RTN_NORMAL
            End If
        End If
    End Function

    '-----------------------------------------------------------------------------------------------------
    '　機能：メイン処理
    '　関数名：Sub Update_Main()
    '　戻り値：なし
    '　機能説明：データベースの更新処理
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Sub Update_Main()

        ' Runs the whole company's bonus calculation in one transaction. Every early exit rolls
        ' back, an exception rolls back and rethrows, and the Finally block closes the connection
        ' on every path. The preparation steps must stay in this order because each one loads
        ' shared state that the per-employee loop reads.
        Try

            Dim w_intRet As Integer
            Dim w_intI As Integer
            Dim w_strSql As String

            ' Opened here rather than in the constructor so that the Finally block below can
            ' always close it.
            f_clsConKyu.Open()

            '---------- ＤＢアクセスを開始	---------- 
            f_clsConKyu.BeginTransaction()

            '　１．休職者処理がの場合は、年調処理保留区分（SF200.nencho_kbn）に０を設定
            If f_intSyoriSw = 0 Then    '人別計算
                KysDb.UpdateNenchoKbn(f_clsConKyu, 0)
            End If

            ' Clearing this month's SF251 rows first means a rerun replaces, rather than
            ' duplicates, the month's reduction records.
            w_intRet = DeleteSF251(f_intGMon)
            If w_intRet = KYS_RTN_ERROR Then    'データベースエラー
                ' データベースのアクセスを完了する（ロールバック）	
                '------------------------------------------
                f_clsConKyu.RollbackTransaction()
                Exit Sub
            End If

            '二　税額表の読み込み
            w_intRet = GetZeiTbl()
            ' Any result other than NORMAL aborts the run, including a tax table that has no rows.
            If w_intRet <> KYS_RTN_NORMAL Then    'データベースエラー
                f_clsConKyu.RollbackTransaction()
                Exit Sub
            End If

            ' A month with no SF103 rows also aborts, since the item arrays would hold nothing to
            ' drive the calculation.
            w_intRet = GetRptSyoPara()
            If w_intRet <> KYS_RTN_NORMAL Then    'データベースエラー
                f_clsConKyu.RollbackTransaction()
                Exit Sub
            End If

            ' A month with no employees rolls back as well.
            w_intRet = GetSyainCount()
            If w_intRet <> KYS_RTN_NORMAL Then    'データベースエラー
                f_clsConKyu.RollbackTransaction()
                Exit Sub
            End If

            ' Each pass overwrites the shared employee, item and cumulative buffers, so every
            ' per-employee value must be set again before it is used.
            For Each r As DataRow In dtbSF200.Rows
                m_clsSF200.SetValue(r)

                '賞与台帳テーブル 検索（SF210）
                w_intRet = SF210Read()
                ' A missing SF210 row for any one employee aborts the entire run, not just this
                ' employee.
                If w_intRet = KYS_RTN_ERROR Then    'データベースエラー
                    f_clsConKyu.RollbackTransaction()
                    Exit Sub
                ElseIf w_intRet = KYS_RTN_NODATA Then
                    CkrMessage.ShowInfomation("社員マスタ【計算情報】が登録されていません。")
                    f_clsConKyu.RollbackTransaction()
                    Exit Sub
                End If

                '賞与台帳累積テーブル 検索（SF300）
                w_intRet = SF300Read()
                ' Only ERROR is checked, because SF300Read returns NODATA even when it loaded a
                ' row.
                If w_intRet = KYS_RTN_ERROR Then    'データベースエラー
                    f_clsConKyu.RollbackTransaction()
                    Exit Sub
                End If

                ' Employees not in normal service first have every unused item zeroed and their
                ' cumulative amounts cleared.
                If m_clsSF200.ShuRou <> ClsSF200.ENM_SHUROU.Syugyo Then

                    w_intI = 1
                    ' Covers all 46 items. In-use values loaded from SF210 are kept so they can be
                    ' written back unchanged.
                    Do
                        If m_para00(w_intI) <> 1 Then
                            TableSet(w_intI, 0)
                        End If
                        w_intI += 1
                    Loop While w_intI <= 46

                    ' Argument 1 clears the amount fields but leaves the attendance counters
                    ' alone.
                    ChinginDaichoClr(1)

                    '前社等＋新社の黒字力を全て無視するのは理由があり
                    '　前社等＋新社の新社分は、社員マスタに値が入っているため
                    '　無視を行わないと賞与台帳累積テーブルに重複して加算されてしまう。
                    If (m_clsSF200.ShuRou = ClsSF200.ENM_SHUROU.Taisyoku) OrElse
                       (m_clsSF200.ShuRou = ClsSF200.ENM_SHUROU.Kyusyoku AndAlso f_intKyusyokuKbn = 2) Then

                        '賞与台帳テーブル 更新（SF210）
                        w_intRet = SF210_Update(0)
                        If w_intRet = KYS_RTN_ERROR Then    'データベースエラー
                            f_clsConKyu.RollbackTransaction()
                            Exit Sub
                        End If

                        '賞与台帳累積テーブル 削除（SF300）
                        w_strSql = String.Format("DELETE FROM SF300 WHERE 会社コード={0} AND 処理月数={1} AND 社員コード={2}", f_intCompCode, f_intGMon, m_clsSF200.ShainCode)

                        ' Retired employees, and employees on leave when the company option is 2,
                        ' keep only the item values written to SF210 and lose their SF300 row for
                        ' this month. Continue For then skips insurance, tax and SF300_Update for
                        ' them.
                        f_clsConKyu.ExecuteNonQuery(w_strSql)

                        Continue For

                    End If
                End If

                '賞与台帳クリア（SF210）
                Sf210_Clear()

                ' Code 48 is routed to Hoken_Section2, which differs only in how the health and
                ' care amounts are rounded together.
                If f_intKenCode <> 48 Then       '沖縄県の社員以外は健保・厚生Ｐの判定処理（通常の処理をする）

                    'Perform 保険料（SECTION)
                    Hoken_Section()

                Else                             '沖縄県の場合、保険金額を9万で判断する

                    'Perform可変保険料（section)
                    Hoken_Section2()

                End If

                ' Reset for each employee so the previous employee's figures never reach
                ' Zeikin_Section when TeigakuGenzei is skipped or finds no SF250 row.
                m_TaisyoNin = 0
                m_TaisyoGaku = 0
                m_Genzaigaku = 0
                m_GenzeiKei = 0

                '非課税額算出
                If m_clsSF200.SyoriMon <> 0 Then
                    ' The return code is ignored. A missing SF250 row leaves m_TaisyoGaku at 0,
                    ' which turns off the reduction step.
                    TeigakuGenzei() '減税額（SECTION)
                End If

                'Perform 税金
                Zeikin_Section()

                '賞与台帳テーブル 更新（SF210）
                w_intRet = SF210_Update(1)

                ' SF210 is written with intKbn 1. In the bonus month this also overwrites the
                ' employee's month-0 row.
                If w_intRet = KYS_RTN_ERROR Then    'データベースエラー
                    f_clsConKyu.RollbackTransaction()
                    Exit Sub
                End If

                '賞与台帳累積テーブル 更新（SF300）
                w_intRet = SF300_Update()
                ' Writes the cumulative buffer that Zeikin_Section has just added to.
                If w_intRet = KYS_RTN_ERROR Then    'データベースエラー
                    f_clsConKyu.RollbackTransaction()
                    Exit Sub
                End If

            Next

            ' データベースのアクセスを完了する（コミット）	
            '------------------------------------------
            f_clsConKyu.CommitTransaction()

        Catch ex As Exception
            ' データベースのアクセスを完了する（ロールバック）	
            '------------------------------------------
            f_clsConKyu.RollbackTransaction()
            Throw
        Finally
            f_clsConKyu.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Loads the employee's SF300 row for this month with target year 20 and kind 2 into
    ''' m_clsSF300, or seeds the key fields, year-month and payment date when none exists.
    ''' ChinginDaichoClr(0) then zeroes the amounts and attendance counters, so Zeikin_Section fills
    ''' the amounts afresh for this run. It returns NODATA on every path, and the caller only tests
    ''' for ERROR.
    ''' </summary>
    Public Shared Function SF300Read() As Integer

        Try
            Dim w_strSQL As String

            '賞与台帳累積テーブルの該当レコードを退避 
            w_strSQL = String.Format("SELECT * FROM SF300 WHERE 会社コード = {0} AND 処理月数 = {1} AND 社員コード = {2} AND 対象年度 IN (20) AND 処理区分 IN (2) ", f_intCompCode, f_intGMon, m_clsSF200.ShainCode)

            dtbSF300 = f_clsConKyu.GetTableSchema(w_strSQL, True)

            If dtbSF300.Rows.Count > 0 Then
                ' With several matching rows, the last row loaded wins.
                For Each r As DataRow In dtbSF300.Rows
                    m_clsSF300.SetValue(r)
                Next

            Else
                m_clsSF300.CompCode = f_intCompCode
                m_clsSF300.SyoriMon = f_intGMon
                m_clsSF300.ShainCode = m_clsSF200.ShainCode
                m_clsSF300.TaishoNendo = 20
                m_clsSF300.SyoriKbn = 2
                m_clsSF300.TaishoYm = f_intShoriYm
                m_clsSF300.SikyuYmd = f_intSikyuYmd
            End If

            '賞与台帳クリア処理
            ChinginDaichoClr(0)

            Return KYS_RTN_NODATA

        Catch ex As Exception
            Throw
        Finally
            '終了処理
        End Try

    End Function
    '-----------------------------------------------------------------------------------------------------
    '　機能：賞与台帳
    '　関数名：Sub TableSet(ByVal intNo As Integer, ByVal intKingaku As Integer)
    '　引数：(I) intNo      配列要素No.	
    '　　　：(I) intKingaku 賞与計算金額	
    '　戻り値：なし
    '　機能説明： 
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Sub TableSet(ByVal intNo As Integer, ByVal intKingaku As Integer)
        ' Plain store with no range check. intNo must stay within 0..47, the bounds of m_nTbl.
        m_nTbl(intNo) = intKingaku
    End Sub

    '-----------------------------------------------------------------------------------------------------
    '　機能：賞与台帳累積クリア
    '　関数名：Sub ChinginDaichoClr()
    '　引数：
    '　戻り値：なし
    '　機能説明：  
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Sub ChinginDaichoClr(ByVal intKbn As Integer)
        ' Zeroes every amount field of the cumulative buffer. intKbn 0 also zeroes the attendance
        ' day and time counters; any other value keeps them.
        m_clsSF300.Sikyu1 = 0
        m_clsSF300.Sikyu2 = 0
        m_clsSF300.Sikyu3 = 0
        m_clsSF300.Sikyu4 = 0
        m_clsSF300.Sikyu5 = 0
        m_clsSF300.Sikyu6 = 0
        m_clsSF300.Sikyu7 = 0
        m_clsSF300.Sikyu8 = 0
        m_clsSF300.Sikyu9 = 0
        m_clsSF300.Sikyu10 = 0
        m_clsSF300.Sikyu11 = 0
        m_clsSF300.Sikyu12 = 0
        m_clsSF300.HiKazeiSikyu = 0
        m_clsSF300.KazeiTaisho = 0
        m_clsSF300.Hoken1 = 0
        m_clsSF300.NenkinKikin = 0
        m_clsSF300.KenkoHoken = 0
        m_clsSF300.KoseiNenkin = 0
        m_clsSF300.KoyoHoken = 0
        m_clsSF300.ShotokuZei = 0
        m_clsSF300.JyuminZei = 0
        m_clsSF300.Kojyo1 = 0
        m_clsSF300.Kojyo2 = 0
        m_clsSF300.Kojyo3 = 0
        m_clsSF300.Kojyo4 = 0
        m_clsSF300.Kojyo5 = 0
        m_clsSF300.Kojyo6 = 0
        m_clsSF300.Kojyo7 = 0
        m_clsSF300.Kojyo8 = 0
        m_clsSF300.Kojyo9 = 0
        m_clsSF300.Kojyo10 = 0
        m_clsSF300.Sikyu13 = 0
        m_clsSF300.Sikyu14 = 0
        m_clsSF300.Sikyu15 = 0
        m_clsSF300.Sikyu16 = 0
        m_clsSF300.Sikyu17 = 0
        m_clsSF300.Sikyu18 = 0
        m_clsSF300.Sikyu19 = 0
        m_clsSF300.Sikyu20 = 0
        m_clsSF300.Kojyo11 = 0
        m_clsSF300.Kojyo12 = 0
        m_clsSF300.Kojyo13 = 0
        m_clsSF300.Kojyo14 = 0
        m_clsSF300.Kojyo15 = 0

        ' Only 0 clears attendance. Update_Main passes 1 for employees not in service.
        If intKbn = 0 Then
            m_clsSF300.RoudouDay = 0
            m_clsSF300.ShugyoDay = 0
            m_clsSF300.KyuShutuDay = 0
            m_clsSF300.RoudouJikan = 0
            m_clsSF300.KekkinDay = 0
            m_clsSF300.HayadeZangyo = 0
            m_clsSF300.SinyaRoudou = 0
            m_clsSF300.KyuRoudouJikan = 0
            m_clsSF300.GimuDay = 0
            m_clsSF300.YukyuDay = 0
            m_clsSF300.ChisoJikan = 0
            m_clsSF300.ChisoKaisu = 0
            m_clsSF300.HankyuKaisu = 0
            m_clsSF300.TakyuDay = 0
        End If

    End Sub

    '-----------------------------------------------------------------------------------------------------
    '　機能：賞与台帳テーブルの更新
    '　関数名：Function SF210_Update(optional intKbn as integer=0) As Integer
    '　引数：intKbn=1かつ現在賞与処理月の時、処理月数0のレコードも更新する。
    '　戻り値：正常終了=0
    '　機能説明：  
    '　備考：SF300を編集したら賞与台帳テーブルを更新
    '-----------------------------------------------------------------------------------------------------
    Public Shared Function SF210_Update(Optional intKbn As Integer = 0) As Integer
        ' Writes the 46 working amounts back into the employee's SF210 row by column position:
        ' item i goes to ordinal i + 136, so item 1 lands in column 137. SF210Read uses the same
        ' mapping, so the table layout must keep those positions.
        Dim w_strSQL As String
        Dim w_intI As Integer
        Dim w_dtbTableIn As DataTable
        Dim w_dtbTableOut As DataTable

        f_intSF210_Flg = 0

        Try
            ' Example: with f_intGMon = f_intSyMonNo = 16 and intKbn 1, the rows for months 0 and
            ' 16 are both selected and both receive the same 46 amounts.
            If f_intGMon = f_intSyMonNo AndAlso intKbn = 1 Then
                w_strSQL = String.Format("SELECT * FROM SF210 WHERE 会社コード = {0} AND 処理月数 IN (0 ,{1}) AND 社員コード = {2} ", f_intCompCode, f_intGMon, m_clsSF200.ShainCode)
            Else
                w_strSQL = String.Format("SELECT * FROM SF210 WHERE 会社コード = {0} AND 処理月数 = {1} AND 社員コード = {2} ", f_intCompCode, f_intGMon, m_clsSF200.ShainCode)
            End If

            'DBを読込
            w_dtbTableIn = f_clsConKyu.GetTableSchema(w_strSQL, True)

            For Each r As DataRow In w_dtbTableIn.Rows
                ' Columns are addressed by ordinal, so w_intI = 135 writes m_nTbl(1) into column
                ' 137.
                For w_intI = 135 To 180
                    r(w_intI + 2) = m_nTbl(w_intI - 134)
                Next
            Next

            ' A fresh copy is read, and the edited rows are merged into it with preserveChanges
            ' False so the edited values take precedence. That merged table is what
            ' UpdateDataTable saves.
            w_dtbTableOut = f_clsConKyu.GetTableSchema(w_strSQL, True)
            w_dtbTableOut.Merge(w_dtbTableIn, False, MissingSchemaAction.Ignore)

            '更新
            f_clsConKyu.UpdateDataTable(w_strSQL, w_dtbTableOut)

            Return KYS_RTN_NORMAL

        Catch ex As Exception
            Throw
        Finally
            '終了処理
        End Try

    End Function

    '-----------------------------------------------------------------------------------------------------
    '　機能：賞与台帳累積テーブルの更新
    '　関数名：Function SF300_Update() As Integer
    '　引数：
    '　戻り値：正常終了=0
    '　機能説明：  
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Function SF300_Update() As Integer
        '賞与台帳累積テーブルの更新 
        Dim w_strSQL As String
        ' Builds one new row from the SF300 layout, copies m_clsSF300 into it, merges it into the
        ' full table and saves. The key values come from SF300Read, and the primary key loaded
        ' with the schema decides whether the merge replaces an existing row or adds one.
        Dim w_dtbTable As DataTable

        Dim w_dtbTmp As DataTable
        Dim w_dtrTmp As DataRow
        Try

            w_strSQL = "SELECT * FROM SF300"
            ' Only the column layout of this table is used, to shape the new row.
            w_dtbTmp = f_clsConKyu.GetTableSchema(w_strSQL, False)
            w_dtrTmp = w_dtbTmp.NewRow()

            m_clsSF300.SetValueInDataRow(w_dtrTmp)
            w_dtbTmp.Rows.Add(w_dtrTmp)

            '更新
            w_dtbTable = f_clsConKyu.GetTableSchema(w_strSQL, True)
            ' Merging with preserveChanges False lets the buffer's values take precedence over a
            ' matching stored row.
            w_dtbTable.Merge(w_dtbTmp, False, MissingSchemaAction.Ignore)
            f_clsConKyu.UpdateDataTable(w_strSQL, w_dtbTable)

            Return KYS_RTN_NORMAL

        Catch ex As Exception
            Throw
        Finally
            '終了処理
        End Try

    End Function
    '-----------------------------------------------------------------------------------------------------
    '　機能：賞与台帳クリア
    '　関数名：Sub Sf210_Clear()
    '　引数：
    '　戻り値：なし
    '　機能説明：  
    '　備考：賞与台帳クリア
    '-----------------------------------------------------------------------------------------------------
    Public Shared Sub Sf210_Clear()
        ' Zeroes items 1..44 that should not carry a value for this employee. An item is cleared
        ' when it is not in use, when m_para01 for the employee's KyuyoKeitai is 0, or when it is
        ' of kind 4 or 5. Items 45 and 46, the tax lookup amount and override rate, are never
        ' touched here.
        Dim w_intI As Integer

        w_intI = 1
        Do

            If m_para00(w_intI) <> 1 Then
                TableSet(w_intI, 0)
            ElseIf m_para01(w_intI, m_clsSF200.KyuyoKeitai) = 0 Then
                TableSet(w_intI, 0)
            ElseIf m_para02(w_intI) = 4 OrElse m_para02(w_intI) = 5 Then
                TableSet(w_intI, 0)
            End If
            w_intI += 1
        Loop While w_intI <= 44

    End Sub

    '-----------------------------------------------------------------------------------------------------
    '　機能：保険料のプログラムです。
    '　関数名：Sub Hoken_Section()
    '　引数：
    '　戻り値：
    '　機能説明：
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Sub Hoken_Section()

        ' Computes the employee's insurance items from the amounts in m_nTbl. It builds the
        ' taxable total, then employment insurance from the rate pair chosen by the employee's
        ' class. Care, health, pension and fund premiums follow, on amounts rounded down to 1000
        ' and capped. Last come the insurance total, the tax base and the deduction total. Results
        ' go into m_nTbl only; nothing is written to the database here.
        Dim w_intKinsy As Integer                       '課税対象額
        Dim w_intKinsy2 As Integer                      '課税対象額２
        Dim w_intKei As Integer                         '雇用保険加算請求額
        Dim w_intKijyunGaku As Integer                  '1000円未満切捨て後の支給額
        Dim KenpoMon As Integer
        Dim KousyoMon As Integer
        Dim w_intZangaku As Integer                     '限度額までの残額
        Dim w_intKikinGaku As Integer                   '基金額
        Dim w_intHokenGet As Integer                      '既得額

        Dim w_intI As Integer

        '健康保険料・介護保険料、厚生年金保険料、年金基金

        ' 　　　給与支給額に対する課税対象額の算出
        ' 　　　　・項目種別が支給のもの（雇用保険加算請求額が1回だけ加算される）
        ' 　　　　・課税区分が課税するもの
        ' 　　　　・課税区分が賞与で課税するもの
        ' 　　　　・休職者処理区分で処理するとしているもの

        w_intKinsy = 0
        w_intKinsy2 = 0
        w_intKei = 0

        ' Only payment items 1..12 are summed. Example: item 1 = 300000 (class 1, employment flag
        ' 1) and item 2 = 50000 (class 2, flag 0) give item 13 = 350000, item 21 = 50000 and an
        ' employment base of 300000. A class-3 item adds nothing.
        For w_intI = 1 To 12
            If m_para00(w_intI) = 1 Then            '対象項目である
                If m_para02(w_intI) = 1 OrElse m_para02(w_intI) = 3 Then
                    If m_para03(w_intI) <> 3 Then   '課税区分　<> 非課税なら
                        w_intKinsy = w_intKinsy + m_nTbl(w_intI)
                        If m_para03(w_intI) = 2 Then    '課税区分 = 賞与で課税するなら
                            w_intKinsy2 = w_intKinsy2 + m_nTbl(w_intI)
                        End If
                        If m_para04(w_intI) = 1 Then    '雇用保険の加算請求対象額なら
                            w_intKei = w_intKei + m_nTbl(w_intI)
                        End If
                    End If
                End If
            End If
        Next w_intI

        TableSet(13, w_intKinsy)                        '課税対象額
        TableSet(21, w_intKinsy2)                       '課税ベース

        '　　　雇用保険料の算出
        '　　　　・雇用保険料付区分別の計算を行う。
        '　　　　・雇用保険料額算出
        '　　　　・雇用保険料額以下の保険料の算出
        '　　　　　該当処理（31:00を行わない場合(例.会長)）

        Select Case m_clsSF200.ShoKoyoHoKbn

            ' The three paying classes share one formula. When the base is below 1 or the
            ' denominator is 0, nothing is stored and item 18 keeps whatever SF210Read and
            ' Sf210_Clear left in it.
            Case ClsSF200.ENM_SYOYO_KOYOHOKENKBN.KoyoFuyou    '雇用保険料：1.付
                TableSet(18, 0)     '雇用保険料額は処理なし

            Case ClsSF200.ENM_SYOYO_KOYOHOKENKBN.KoyoIpan    '雇用保険料：3.付（一般）

                '雇用保険加算請求額(w_int加算額)が>=0の時
                '　　　　　　　　0除算でエラーにならないよう調査2009/06/04
                If w_intKei >= 1 AndAlso f_intHokenHonBunbo1 <> 0 Then   '雇用保険加算請求額
                    '支給額×被保険者負担率＝雇用保険料
                    If f_intSyahoRyogakuHasu = 0 Then    '少数点以下の処理が【捨て】の場合
                        ' Truncating form. Decimal arithmetic keeps the product exact before
                        ' flooring; a base of 300000 at 6/1000 gives 1800.
                        w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(w_intKei), CkrFunc.CnvCDec(f_intHokenHonBunsi1)), CkrFunc.CnvCDec(f_intHokenHonBunbo1))))
                    Else
                        ' Rounding form. At 6/1000 with class 50, a base of 12345 gives 74.07 +
                        ' 0.5, which floors to 74, while 12420 gives 74.52 + 0.5, which floors to
                        ' 75.
                        w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(w_intKei) * CkrFunc.CnvCDec(f_intHokenHonBunsi1) / CkrFunc.CnvCDec(f_intHokenHonBunbo1) + CkrFunc.CnvCDec(f_intSyahoRyogakuHasu) / 100))
                    End If
                    TableSet(18, w_intHokenGet)                 '雇用保険料額
                End If

            Case ClsSF200.ENM_SYOYO_KOYOHOKENKBN.KoyoNorin    '雇用保険料：4.付（農林水産）

                '雇用保険加算請求額が>=0の時
                '　　　　　　　　0除算でエラーにならないよう調査2009/06/04
                If w_intKei >= 1 AndAlso f_intHokenHonBunbo2 <> 0 Then   '雇用保険加算請求額
                    '支給額×被保険者負担率＝雇用保険料
                    If f_intSyahoRyogakuHasu = 0 Then    '少数点以下の処理が【捨て】の場合
                        w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(w_intKei), CkrFunc.CnvCDec(f_intHokenHonBunsi2)), CkrFunc.CnvCDec(f_intHokenHonBunbo2))))
                    Else
                        w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(w_intKei) * CkrFunc.CnvCDec(f_intHokenHonBunsi2) / CkrFunc.CnvCDec(f_intHokenHonBunbo2) + CkrFunc.CnvCDec(f_intSyahoRyogakuHasu) / 100))
                    End If
                    TableSet(18, w_intHokenGet)                          '雇用保険料額
                End If
            Case ClsSF200.ENM_SYOYO_KOYOHOKENKBN.KoyoKenst    '雇用保険料：5.付（建設業）

                '　　　　　　　　0除算でエラーにならないよう調査2009/06/04
                If w_intKei >= 1 AndAlso f_intHokenHonBunbo3 <> 0 Then   '雇用保険加算請求額
                    '支給額×被保険者負担率＝雇用保険料
                    If f_intSyahoRyogakuHasu = 0 Then    '少数点以下の処理が【捨て】の場合
                        w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(w_intKei), CkrFunc.CnvCDec(f_intHokenHonBunsi3)), CkrFunc.CnvCDec(f_intHokenHonBunbo3))))
                    Else
                        w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(w_intKei) * CkrFunc.CnvCDec(f_intHokenHonBunsi3) / CkrFunc.CnvCDec(f_intHokenHonBunbo3) + CkrFunc.CnvCDec(f_intSyahoRyogakuHasu) / 100))
                    End If
                    TableSet(18, w_intHokenGet)                             '雇用保険料額
                End If

        End Select

        '　　　健康保険料・介護保険料、厚生年金、年金基金、雇用保険料の処理
        '　　　　・支給額から1000円未満を切り捨て（日本年金機構からの指示）

        w_intKijyunGaku = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(m_nTbl(13)) / 1000) * 1000)
        ' KenpoMon is the base for health and care, and KousyoMon, set below, is the base for
        ' pension and fund.
        KenpoMon = w_intKijyunGaku

        '　      健康保険料・厚生年金・介護保険の額は、前月分まで累積したものから
        '　      処理年月の前月分までの計が、下記の額を超えない様に今月の額を決定する。
        '           保険の額 　34条前月までの累積額
        '           (SF065) 　　 （SF300の今月含まない累積額）
        '          (380,000)       -  ( 320,000)      ＝ 60,000（賞与の場合は、5/1000の率で）
        '         （1000円未満切捨）                （切捨端数をもとに戻す）

        If HokenGet(f_intShoriYm Mod 100, f_intShoriYm \ 100, m_clsSF200.ShainCode, w_intHokenGet) <> KYS_RTN_ERROR Then
            '今月の保険金額が限度額を越える場合、残額で計算する。
            If w_intHokenGet > f_intSyoyoHokenMax Then    '保険額　＞　限度額の時
                ' HokenGet returns the earlier bonuses of the year, and the health base is cut to
                ' what remains under f_intSyoyoHokenMax. Example: a cap of 5730000 with 5500000
                ' already paid leaves 230000, so a base of 352000 becomes 230000. A prior total
                ' above the cap leaves 0, and then no health or care premium is stored.
                w_intZangaku = 0
            Else                                          '保険額　＜＝　限度額の時
                w_intZangaku = f_intSyoyoHokenMax - w_intHokenGet
            End If
            '残高を超えた場合、残高で計算する。
            If KenpoMon > w_intZangaku Then               '今月分子　＞　残高の時
                KenpoMon = w_intZangaku
            End If

            '　　       厚生年金は、最高限度額は135000となり限度額を越えた場合、135000とする。
            KousyoMon = w_intKijyunGaku
            ' Unlike health, pension is capped against this bonus alone, not against a running
            ' total.
            If KousyoMon > f_intSyoyoKouseMax Then       '今月分子が＞135000の時
                KousyoMon = f_intSyoyoKouseMax
            End If

            'O-1076対応  20071221

            Select Case m_clsSF200.SyoyoKaigo
                Case ClsSF200.ENM_SYOYO_KAIGO.SyoyoKaigoNo        '介護保険料(介保料区分)：1.無
                    TableSet(14, 0)     '介護保険は処理なし
                Case Else
                    ' Care uses the capped health base. The test on the denominator avoids a
                    ' division by zero.
                    If KenpoMon >= 1 AndAlso f_intSyoyoKaigoBunbo <> 0 Then                    '残額３月３１日までの残額が＞＝1の時
                        If f_intSyoyoKaigoHasu = 0 Then '少数点以下の処理が【捨て】の場合
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(KenpoMon), CkrFunc.CnvCDec(f_intSyoyoKaigoBunsi)), CkrFunc.CnvCDec(f_intSyoyoKaigoBunbo))))
                        Else
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(KenpoMon) * CkrFunc.CnvCDec(f_intSyoyoKaigoBunsi) / CkrFunc.CnvCDec(f_intSyoyoKaigoBunbo) + CkrFunc.CnvCDec(f_intSyoyoKaigoHasu) / 100))
                        End If
                        TableSet(14, w_intHokenGet)                '介護保険額
                    End If
            End Select

            '基金
            w_intKikinGaku = 0
            ' The fund amount is kept in w_intKikinGaku because the pension step subtracts it when
            ' the fund class is Yes.
            Select Case m_clsSF200.SyoyoKikin
                Case ClsSF200.ENM_SYOYO_KIKIN.SyoyoKikinNo    '基金区分：1.無
                    TableSet(15, 0)     '基金は処理なし
                Case Else
                    If KousyoMon >= 1 AndAlso f_intSyoyoKikinBunbo <> 0 Then
                        If f_intSyoyoKikinHasu = 0 Then '少数点以下の処理が【捨て】の場合
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(KousyoMon), CkrFunc.CnvCDec(f_intSyoyoKikinBunsi)), CkrFunc.CnvCDec(f_intSyoyoKikinBunbo))))
                        Else
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(KousyoMon) * CkrFunc.CnvCDec(f_intSyoyoKikinBunsi) / CkrFunc.CnvCDec(f_intSyoyoKikinBunbo) + CkrFunc.CnvCDec(f_intSyoyoKikinHasu) / 100))
                        End If
                        w_intKikinGaku = w_intHokenGet
                        TableSet(15, w_intHokenGet)                '基金額
                    End If
            End Select

            '健保額
            Select Case m_clsSF200.SyoyoKenpo
                Case ClsSF200.ENM_SYOYO_KENPO.SyoyoKenpoNo            '健康保険料の徴収（健保料の徴収）：1.無
                    TableSet(16, 0)     '健康保険は処理なし
                Case Else
                    If KenpoMon >= 1 AndAlso f_intSyoyoHokenbunbo <> 0 Then
                        If f_intSyoyoHokenHasu = 0 Then '少数点以下の処理が【捨て】の場合
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(KenpoMon), CkrFunc.CnvCDec(f_intSyoyoHokenbunsi)), CkrFunc.CnvCDec(f_intSyoyoHokenbunbo))))
                        Else
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(KenpoMon) * CkrFunc.CnvCDec(f_intSyoyoHokenbunsi) / CkrFunc.CnvCDec(f_intSyoyoHokenbunbo) + CkrFunc.CnvCDec(f_intSyoyoHokenHasu) / 100))
                        End If
                        TableSet(16, w_intHokenGet)                '健康保険の額
                    End If
            End Select

            '年金額
            '　　　　　　給与の場合の処理と異なり、介護保険、基金、健保、厚生年金すべて処理する
            Select Case m_clsSF200.SyoyoNenkin
                Case ClsSF200.ENM_SYOYO_NENKIN.SyoyoNenkinNo            '厚生年金保険料の徴収（厚年料の徴収）：1.無
                    TableSet(17, 0)     '厚生年金は処理なし
                Case Else
                    If KousyoMon >= 1 AndAlso f_intSyoyoNenkinbunbo <> 0 Then
                        If f_intSyoyoKouseHasu = 0 Then '少数点以下の処理が【捨て】の場合
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(KousyoMon), CkrFunc.CnvCDec(f_intSyoyoNenkinbunsi)), CkrFunc.CnvCDec(f_intSyoyoNenkinbunbo))))
                        Else
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(KousyoMon) * CkrFunc.CnvCDec(f_intSyoyoNenkinbunsi) / CkrFunc.CnvCDec(f_intSyoyoNenkinbunbo) + CkrFunc.CnvCDec(f_intSyoyoKouseHasu) / 100))
                        End If
                        ' Any fund class other than No computes item 15, but only Yes subtracts it
                        ' from pension. Example: a pension of 27450 with a fund amount of 4500
                        ' stores 22950 in item 17.
                        If m_clsSF200.SyoyoKikin = ClsSF200.ENM_SYOYO_KIKIN.SyoyoKikinYes Then              '基金区分：2.有
                            w_intHokenGet = w_intHokenGet - w_intKikinGaku        '基金額
                        End If
                        TableSet(17, w_intHokenGet)                '厚生年金保険料額
                    End If
            End Select

            ' 個人負担分の出力対象：内訳、項目種別が出力のもの、
            ' 　　　　　　　　　　　(雇用保険は料率により切捨てた額を使用）
            ' 　　　　　　　　　　　顧客データの出力はCSVファイルデータの場合には出力、
            ' 　　　　　　　　　　　帳票データの場合には、出力しない。
            '　        健康保険料-17-(block)40021
            '           介護保険料-14-(20-100-238)
            '　        厚生年金-18-(block)40080
            '           年金基金-15-(block)40061
            '　        保険料計-20-(200-300-500)
            '　        差引支給額-40-(100-200-300-400-500)
            w_intHokenGet = m_nTbl(14) + m_nTbl(15) + m_nTbl(16) + m_nTbl(17) + m_nTbl(18)
            TableSet(19, w_intHokenGet)     '保険料計

            ' Tax base is the taxable total minus the bonus-taxed part minus the insurance total,
            ' for example 350000 - 50000 - 40000 = 260000.
            w_intHokenGet = m_nTbl(13) - m_nTbl(21) - m_nTbl(19)    '差引支給額
            TableSet(20, w_intHokenGet)     '計算対象額

            ' The deduction total starts from the insurance total and adds the in-use kind-3 items
            ' 24..35. Zeikin_Section adds the income tax to it afterwards.
            w_intHokenGet = m_nTbl(19)
            For w_intI = 24 To 35
                If m_para00(w_intI) = 1 Then    '対象額項目である？
                    If m_para02(w_intI) = 3 Then    '項目種別控除
                        w_intHokenGet = w_intHokenGet + m_nTbl(w_intI)
                    End If
                End If
            Next w_intI

            TableSet(36, w_intHokenGet)     '控除計
        End If

    End Sub


    ''' <summary>
    ''' Same flow as Hoken_Section, used for prefecture code 48, except for care and health. The
    ''' care premium is held in w_intKaigoHoken and added to the health premium. The sum is floored
    ''' to a multiple of 10, and the care amount is then taken back out, so item 16 absorbs the
    ''' rounding. Items 14 and 16 are stored only when the employee's class is exactly Yes.
    ''' </summary>
    Public Shared Sub Hoken_Section2()

        Dim w_intKinsy As Integer           '課税対象額
        Dim w_intKinsy2 As Integer          '課税対象額２
        Dim w_intKei As Integer             '雇用保険加算請求額
        Dim w_intI As Integer

        Dim w_intKijyunGaku As Integer     '1000円未満切捨て後の支給額
        Dim KenpoMon As Integer
        Dim KousyoMon As Integer
        Dim w_intZangaku As Integer        '限度額までの残額
        Dim w_intHokenGet As Integer
        Dim w_intKaigoHoken As Integer     'O-1076対応
        Dim w_intKenpoHoken As Integer     'O-1076対応
        Dim w_intKenpoGaku As Integer      'O-1076対応
        Dim w_intKikinGaku As Integer      '基金額

        '       健康保険料・厚生年金保険料
        ' 　　　給与支給額に対する課税対象額の算出
        ' 　　　　・項目種別が支給のもの（雇用保険加算請求額が1回だけ加算される）
        ' 　　　　・課税区分が課税するもの
        ' 　　　　・課税区分が賞与で課税するもの
        ' 　　　　・休職者処理区分で処理するとしているもの
        w_intKinsy = 0
        w_intKinsy2 = 0
        w_intKei = 0

        For w_intI = 1 To 12
            If m_para00(w_intI) = 1 Then            '対象項目である
                If m_para02(w_intI) = 1 OrElse m_para02(w_intI) = 3 Then
                    If m_para03(w_intI) <> 3 Then   '課税区分　<> 非課税なら
                        w_intKinsy = w_intKinsy + m_nTbl(w_intI)
                        If m_para03(w_intI) = 2 Then    '課税区分 = 賞与で課税するなら
                            w_intKinsy2 = w_intKinsy2 + m_nTbl(w_intI)
                        End If
                        If m_para04(w_intI) = 1 Then    '雇用保険の加算請求対象額なら
                            w_intKei = w_intKei + m_nTbl(w_intI)
                        End If
                    End If
                End If
            End If
        Next

        TableSet(13, w_intKinsy)                        '課税対象額
        TableSet(21, w_intKinsy2)                       '課税ベース

        '　　　雇用保険料の算出
        '　　　　・雇用保険料付区分別の計算を行う。
        '　　　　・雇用保険料額算出
        '　　　　・雇用保険料額以下の保険料の算出
        '　　　　該当処理（31:00を行わない場合(例.会長)）
        Select Case m_clsSF200.ShoKoyoHoKbn
            Case ClsSF200.ENM_SYOYO_KOYOHOKENKBN.KoyoFuyou                                            '雇用保険料：1.付
                TableSet(18, 0)     '雇用保険料額は処理なし

            '雇用保険料額の算出
            Case ClsSF200.ENM_SYOYO_KOYOHOKENKBN.KoyoIpan    '雇用保険料：3.付（一般）

                '雇用保険加算額が>=0の時
                '　　　　　　　　0除算でエラーにならないよう調査2009/06/04
                If w_intKei >= 1 AndAlso f_intHokenHonBunbo1 <> 0 Then   '雇用保険加算請求額
                    '支給額×被保険者負担率＝雇用保険料
                    If f_intSyahoRyogakuHasu = 0 Then    '少数点以下の処理が【捨て】の場合
                        w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(w_intKei), CkrFunc.CnvCDec(f_intHokenHonBunsi1)), CkrFunc.CnvCDec(f_intHokenHonBunbo1))))
                    Else
                        w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(w_intKei) * CkrFunc.CnvCDec(f_intHokenHonBunsi1) / CkrFunc.CnvCDec(f_intHokenHonBunbo1) + CkrFunc.CnvCDec(f_intSyahoRyogakuHasu) / 100))
                    End If
                    TableSet(18, w_intHokenGet)                     '雇用保険料額
                End If

            Case ClsSF200.ENM_SYOYO_KOYOHOKENKBN.KoyoNorin    '雇用保険料：4.付（農林水産）

                '雇用保険加算請求額が>=0の時
                '　　　　　　　　0除算でエラーにならないよう調査2009/06/04
                If w_intKei >= 1 AndAlso f_intHokenHonBunbo2 <> 0 Then   '雇用保険加算請求額
                    '支給額×被保険者負担率＝雇用保険料
                    If f_intSyahoRyogakuHasu = 0 Then    '少数点以下の処理が【捨て】の場合
                        w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(w_intKei), CkrFunc.CnvCDec(f_intHokenHonBunsi2)), CkrFunc.CnvCDec(f_intHokenHonBunbo2))))
                    Else
                        w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(w_intKei) * CkrFunc.CnvCDec(f_intHokenHonBunsi2) / CkrFunc.CnvCDec(f_intHokenHonBunbo2) + CkrFunc.CnvCDec(f_intSyahoRyogakuHasu) / 100))
                    End If
                    TableSet(18, w_intHokenGet)                           '雇用保険料額
                End If

            Case ClsSF200.ENM_SYOYO_KOYOHOKENKBN.KoyoKenst    '雇用保険料：5.付（建設業）

                '雇用保険加算額が>=0の時
                '　　　　　　　　0除算でエラーにならないよう調査2009/06/04
                If w_intKei >= 1 AndAlso f_intHokenHonBunbo3 <> 0 Then   '雇用保険加算請求額
                    '支給額×被保険者負担率＝雇用保険料
                    If f_intSyahoRyogakuHasu = 0 Then    '少数点以下の処理が【捨て】の場合
                        w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(w_intKei), CkrFunc.CnvCDec(f_intHokenHonBunsi3)), CkrFunc.CnvCDec(f_intHokenHonBunbo3))))
                    Else
                        w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(w_intKei) * CkrFunc.CnvCDec(f_intHokenHonBunsi3) / CkrFunc.CnvCDec(f_intHokenHonBunbo3) + CkrFunc.CnvCDec(f_intSyahoRyogakuHasu) / 100))
                    End If
                    TableSet(18, w_intHokenGet)                             '雇用保険料額

                End If

        End Select

        '　　　健康保険料・介護保険料、厚生年金、年金基金、雇用保険料の処理
        '　　　　・支給額から1000円未満を切り捨て（日本年金機構からの指示）
        w_intKijyunGaku = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(m_nTbl(13)) / 1000) * 1000)
        KenpoMon = w_intKijyunGaku

        '　      健康保険料・厚生年金の額は、前月分まで累積したものから
        '　      処理年月の前月分までの計が、下記の額を超えない様に今月の額を決定する。
        '           保険の額 　34条前月までの累積額
        '           (SF065) 　　 （SF300の今月含まない累積額）
        '          (380,000)       -  ( 320,000)      ＝ 60,000（賞与の場合は、5/1000の率で）
        '         （1000円未満切捨）                （切捨端数をもとに戻す）

        If HokenGet(f_intShoriYm Mod 100, f_intShoriYm \ 100, m_clsSF200.ShainCode, w_intHokenGet) <> KYS_RTN_ERROR Then

            '今月の保険金額が限度額を越える場合、残額で計算する。
            If w_intHokenGet > f_intSyoyoHokenMax Then    '保険額　＞　限度額の時
                ' Same running-total cap as Hoken_Section, using the earlier bonuses returned by
                ' HokenGet.
                w_intZangaku = 0
            Else                                          '保険額　＜＝　限度額の時
                w_intZangaku = f_intSyoyoHokenMax - w_intHokenGet
            End If
            '残高を超えた場合、残高で計算する。
            If KenpoMon > w_intZangaku Then               '今月分子　＞　残高の時
                KenpoMon = w_intZangaku
            End If

            '　　       厚生年金は、最高限度額は135000となり限度額を越えた場合、135000とする。
            KousyoMon = w_intKijyunGaku
            If KousyoMon > f_intSyoyoKouseMax Then       '今月分子が＞135000の時
                KousyoMon = f_intSyoyoKouseMax
            End If

            'O-1076対応

            w_intKaigoHoken = 0

            Select Case m_clsSF200.SyoyoKaigo
                Case ClsSF200.ENM_SYOYO_KAIGO.SyoyoKaigoNo        '介護保険料(介保料区分)：1.無
                    TableSet(14, 0)     '介護保険は処理なし
                Case Else
                    ' Computed for any care class other than No, but stored further down and only
                    ' for class Yes.
                    If KenpoMon >= 1 AndAlso f_intSyoyoKaigoBunbo <> 0 Then      '残額が１以上の時
                        If f_intSyoyoKaigoHasu = 0 Then '少数点以下の処理が【捨て】の場合

                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(KenpoMon), CkrFunc.CnvCDec(f_intSyoyoKaigoBunsi)), CkrFunc.CnvCDec(f_intSyoyoKaigoBunbo))))
                        Else

                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(KenpoMon) * CkrFunc.CnvCDec(f_intSyoyoKaigoBunsi) / CkrFunc.CnvCDec(f_intSyoyoKaigoBunbo) + CkrFunc.CnvCDec(f_intSyoyoKaigoHasu) / 100))
                        End If

                        w_intKaigoHoken = w_intHokenGet
                    End If
            End Select

            '基金額
            w_intKikinGaku = 0
            Select Case m_clsSF200.SyoyoKikin

                Case ClsSF200.ENM_SYOYO_KIKIN.SyoyoKikinNo    '基金区分：1.無
                    TableSet(15, 0)     '基金は処理なし

                Case Else
                    If KousyoMon >= 1 AndAlso f_intSyoyoKikinBunbo <> 0 Then
                        If f_intSyoyoKikinHasu = 0 Then '少数点以下の処理が【捨て】の場合
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(KousyoMon), CkrFunc.CnvCDec(f_intSyoyoKikinBunsi)), CkrFunc.CnvCDec(f_intSyoyoKikinBunbo))))
                        Else
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(KousyoMon) * CkrFunc.CnvCDec(f_intSyoyoKikinBunsi) / CkrFunc.CnvCDec(f_intSyoyoKikinBunbo) + CkrFunc.CnvCDec(f_intSyoyoKikinHasu) / 100))
                        End If
                        w_intKikinGaku = w_intHokenGet
                        TableSet(15, w_intHokenGet)                '基金額
                    End If
            End Select

            ' O-1076　対応
            ' 　　健康保険料-16-(block)40031
            '厚生年金-17-(block)40071
            '　　　　　　給与の場合の処理と異なり、介護保険、基金、健保、厚生年金すべて処理する

            '健保額
            w_intKenpoHoken = 0

            '健康保険料の計算。（介護分を含める）
            Select Case m_clsSF200.SyoyoKenpo

                Case ClsSF200.ENM_SYOYO_KENPO.SyoyoKenpoNo            '健康保険料の徴収（健保料の徴収）：1.無
                    TableSet(16, 0)     '健康保険は処理なし

                Case Else
                    If KenpoMon >= 1 AndAlso f_intSyoyoHokenbunbo <> 0 Then
                        If f_intSyoyoHokenHasu = 0 Then '少数点以下の処理が【捨て】の場合
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(KenpoMon), CkrFunc.CnvCDec(f_intSyoyoHokenbunsi)), CkrFunc.CnvCDec(f_intSyoyoHokenbunbo))))
                        Else
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(KenpoMon) * CkrFunc.CnvCDec(f_intSyoyoHokenbunsi) / CkrFunc.CnvCDec(f_intSyoyoHokenbunbo) + CkrFunc.CnvCDec(f_intSyoyoHokenHasu) / 100))
                        End If

                        ' Example: health 11468 plus care 2047 is 13515, which floors to 13510 and
                        ' leaves 11463 for item 16.
                        w_intKenpoHoken = w_intHokenGet + w_intKaigoHoken

                        w_intKenpoGaku = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(w_intKenpoHoken) / 10) * 10) - w_intKaigoHoken

                    End If
            End Select

            ' Care is stored after the health rounding, so the flooring never changes item 14.
            If m_clsSF200.SyoyoKaigo = ClsSF200.ENM_SYOYO_KAIGO.SyoyoKaigoYes Then
                If KenpoMon >= 1 AndAlso f_intSyoyoKaigoBunbo <> 0 Then            '残額が１以上の時
                    TableSet(14, w_intKaigoHoken)
                End If
            End If

            ' Item 16 gets the rounded remainder w_intKenpoGaku, not the raw health premium.
            ' w_intKenpoGaku stays 0 unless the health calculation above ran.
            If m_clsSF200.SyoyoKenpo = ClsSF200.ENM_SYOYO_KENPO.SyoyoKenpoYes Then
                If KenpoMon >= 1 AndAlso f_intSyoyoHokenbunbo <> 0 Then            '残額が１以上の時
                    TableSet(16, w_intKenpoGaku)
                End If
            End If

            '年金額
            Select Case m_clsSF200.SyoyoNenkin

                Case ClsSF200.ENM_SYOYO_NENKIN.SyoyoNenkinNo            '厚生年金保険料の徴収（厚年料の徴収）：1.無
                    TableSet(17, 0)     '厚生年金は処理なし

                Case Else
                    If KousyoMon >= 1 AndAlso f_intSyoyoNenkinbunbo <> 0 Then
                        If f_intSyoyoKouseHasu = 0 Then '少数点以下の処理が【捨て】の場合
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(KousyoMon), CkrFunc.CnvCDec(f_intSyoyoNenkinbunsi)), CkrFunc.CnvCDec(f_intSyoyoNenkinbunbo))))
                        Else
                            w_intHokenGet = CkrFunc.CnvCInt(Math.Floor(CkrFunc.CnvCDec(KousyoMon) * CkrFunc.CnvCDec(f_intSyoyoNenkinbunsi) / CkrFunc.CnvCDec(f_intSyoyoNenkinbunbo) + CkrFunc.CnvCDec(f_intSyoyoKouseHasu) / 100))
                        End If
                        ' Same fund subtraction as in Hoken_Section; only class Yes subtracts.
                        If m_clsSF200.SyoyoKikin = ClsSF200.ENM_SYOYO_KIKIN.SyoyoKikinYes Then              '基金区分：2.有
                            w_intHokenGet = w_intHokenGet - w_intKikinGaku           '基金額
                        End If
                        TableSet(17, w_intHokenGet)                '厚生年金保険料額
                    End If
            End Select

            '個人負担分の出力対象：内訳、項目種別が出力のもの、
            '                       (雇用保険は料率により切捨てた額を使用）
            '                       顧客データの出力はCSVファイルデータの場合には出力、
            '                       帳票データの場合には、出力しない。
            '            健康保険料-17-(block)40021
            '　          介護保険料-14-(20-100-238)
            '            厚生年金-18-(block)40080
            '             年金基金-15-(block)40061
            '　          保険料計-20-(200-300-500)
            '　          差引支給額-40-(100-200-300-400-500)
            w_intHokenGet = m_nTbl(14) + m_nTbl(15) + m_nTbl(16) + m_nTbl(17) + m_nTbl(18)
            TableSet(19, w_intHokenGet)     '保険料計

            ' Tax base as in Hoken_Section: taxable total minus the bonus-taxed part minus the
            ' insurance total.
            w_intHokenGet = m_nTbl(13) - m_nTbl(21) - m_nTbl(19)         '差引支給額
            TableSet(20, w_intHokenGet)     '計算対象額

            w_intHokenGet = m_nTbl(19)
            For w_intI = 24 To 35
                If m_para00(w_intI) = 1 Then    '対象額項目である？
                    If m_para02(w_intI) = 3 Then    '項目種別控除
                        w_intHokenGet = w_intHokenGet + m_nTbl(w_intI)
                    End If
                End If
            Next w_intI

            TableSet(36, w_intHokenGet)     '控除計
        End If

    End Sub

    '-----------------------------------------------------------------------------------------------------
    '　機能：所得税（減額税額）処理の取得
    '　関数名：Function TeigakuGenzei () As Integer
    '　引数：
    '　戻り値：処理終了＝0：税額取得正常終了＝1：エラー＝-1
    '　機能説明：
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Function TeigakuGenzei() As Integer

        ' Loads the reduction inputs for the current employee. SF250 supplies the target count and
        ' amount, SF251 supplies this month's recorded reduction in m_Genzaigaku, and the
        ' reductions already used in other months go into m_GenzeiKei. A missing SF250 row returns
        ' NODATA before any SF251 read, leaving the zeros set by Update_Main.
        Dim w_intRet As Integer

        '（F110 所得税（減額税額）処理の取得）
        w_intRet = GetSF250(m_clsSF200.ShainCode, m_TaisyoNin, m_TaisyoGaku)
        If w_intRet <> KYS_RTN_NORMAL Then
            Return w_intRet
        End If
        ' NODATA from either SF251 read leaves its output at 0 and is not treated as a failure.
        w_intRet = GetSF251(m_clsSF200.ShainCode, 1, m_clsSF200.SyoriMon, f_intSikyuYmd, m_Genzaigaku)
        If w_intRet = KYS_RTN_ERROR Then
            Return w_intRet
        End If
        w_intRet = GetSF251(m_clsSF200.ShainCode, 0, m_clsSF200.SyoriMon, f_intSikyuYmd, m_GenzeiKei)
        If w_intRet = KYS_RTN_ERROR Then
            Return w_intRet
        End If

        Return KYS_RTN_NORMAL

    End Function

    '-----------------------------------------------------------------------------------------------------
    '　機能：所得税額の計算
    '　関数名：Sub Zeikin_Section()
    '　引数：
    '　戻り値：なし
    '　機能説明：
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Sub Zeikin_Section()

        '　給与支給額に対する課税対象額の算出
        '
        Dim w_intSyotoku As Integer
        '　賞与に対する所得税

        Dim w_intShakiKouBunsi As Integer                '社会保険料・雇用保険料の按分分子
        Dim w_intSyoyoKin As Integer
        Dim w_intAnbun_Top1 As Integer
        Dim w_intAnbun_Top2 As Integer
        Dim w_intI As Integer

        ' Works out income tax on the bonus and applies any remaining fixed reduction. It then
        ' sets the deduction total and net pay, optionally splits off a savings remainder, and
        ' adds the results to the SF300 buffer. Hoken_Section or Hoken_Section2 must already have
        ' filled items 13, 19, 20, 21 and 36.
        w_intSyotoku = 0

        ' There is no tax unless the taxable total is at least 1. A nonzero item 46 is a direct
        ' rate in 1/100000 that bypasses the table lookup; item 20 = 260000 with item 46 = 4084
        ' gives 10618.
        If m_nTbl(13) >= 1 Then     '課税対象額

            If m_nTbl(46) = 0 Then    'w_intSyoyoKin
                Call Zei_keisan(w_intSyotoku)
            Else
                w_intSyotoku = CkrFunc.CnvCInt(Math.Floor(Decimal.Divide(Decimal.Multiply(CkrFunc.CnvCDec(m_nTbl(20)), CkrFunc.CnvCDec(m_nTbl(46))), CkrFunc.CnvCDec(KYS_SYOUYO))))
            End If
        End If

        ' The reduction applies only with a nonzero target, a payment date on or after the fixed
        ' start date in the code, and a nonzero processing month on the employee.
        If m_TaisyoGaku <> 0 AndAlso f_intSikyuYmd >= 20240601 AndAlso m_clsSF200.SyoriMon <> 0 Then
            ' The whole tax fits in what is left: it is recorded as this month's reduction and the
            ' tax becomes 0. Example: target 60000, used 20000, tax 15000 gives 35000 <= 60000, so
            ' SF251 gets 15000 and the tax is 0.
            If (m_GenzeiKei + w_intSyotoku) <= m_TaisyoGaku Then
                If UpdateSF251(m_clsSF200.ShainCode, m_clsSF200.SyoriMon, f_intSikyuYmd, m_TaisyoNin, m_TaisyoGaku, w_intSyotoku) <> KYS_RTN_ERROR Then
                    w_intSyotoku = 0
                End If
            Else
                ' Otherwise only the remainder is recorded and deducted. Example: target 60000,
                ' used 50000, tax 15000 records 10000 and leaves a tax of 5000.
                w_intSyoyoKin = m_TaisyoGaku - m_GenzeiKei
                If UpdateSF251(m_clsSF200.ShainCode, m_clsSF200.SyoriMon, f_intSikyuYmd, m_TaisyoNin, m_TaisyoGaku, w_intSyoyoKin) <> KYS_RTN_ERROR Then
                    w_intSyoyoKin = w_intSyotoku - (m_TaisyoGaku - m_GenzeiKei)
                    w_intSyotoku = w_intSyoyoKin
                End If
            End If

        End If

        TableSet(24, w_intSyotoku)               '所得税

        ' Item 36 already holds the insurance and other deductions from Hoken_Section.
        TableSet(36, m_nTbl(36) + m_nTbl(24))    '控除計

        w_intShakiKouBunsi = m_nTbl(13) - m_nTbl(36)    '差引額（課税対象額-控除計）
        ' Item 37 is cleared first so a savings remainder loaded from SF210 does not survive when
        ' the split below does not apply.
        TableSet(37, 0)
        ' Net pay before any savings split: the taxable total minus every deduction.
        TableSet(40, w_intShakiKouBunsi)       '差引支給額

        '-------	---------- 端数預金の処理を行う	---------- 
        If f_intHasuYokinYn = 2 Then
            If w_intShakiKouBunsi > 0 Then
                If m_clsSF200.HasuYokin = ClsSF200.ENM_HASU_YOKIN.HasuYokinYes Then
                    '	　　　　　1.端数を処理する
                    w_intAnbun_Top1 = w_intShakiKouBunsi Mod f_intHasuYokinKin
                    w_intAnbun_Top2 = w_intShakiKouBunsi \ f_intHasuYokinKin
                    w_intAnbun_Top2 = w_intAnbun_Top2 * f_intHasuYokinKin

                    TableSet(37, w_intAnbun_Top1)       '端数預金
                    TableSet(40, w_intAnbun_Top2)       '端数処理した差引支給額
                End If
            End If
        End If

        ' The year-month and payment date are refreshed even on a cumulative row loaded from an
        ' earlier run.
        m_clsSF300.TaishoYm = f_intShoriYm
        m_clsSF300.SikyuYmd = f_intSikyuYmd

        ' Each in-use item with an accumulation index of 3..33 is added to the matching SF300
        ' field through CindaiUpdate. Items with indexes outside that range are not accumulated.
        For w_intI = 1 To 46
            If m_para00(w_intI) = 1 AndAlso m_para05(w_intI) >= 3 AndAlso m_para05(w_intI) <= 33 Then
                Call CindaiUpdate(m_para05(w_intI), m_nTbl(w_intI))
            End If
        Next w_intI
        ' Items 21 and 20 are always added to these two totals, on top of any item mapped to
        ' indexes 15 or 16 in the loop above.
        m_clsSF300.HiKazeiSikyu += m_nTbl(21)
        m_clsSF300.KazeiTaisho += m_nTbl(20)
    End Sub

    '-----------------------------------------------------------------------------------------------------
    '　機能：所得税の計算
    '　関数名：Sub Zei_keisan(ByRef intSyotoku As Integer)
    '　引数：
    '　戻り値：
    '　機能説明：
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Sub Zei_keisan(ByRef intSyotoku As Integer)

        ' Returns the bonus tax through intSyotoku, chosen by the employee's tax method. 甲 uses
        ' SF065 with the dependent count, 乙 uses the SF066 row, and a specified rate uses
        ' ZeiRituGaku in 1/100000. A fixed amount uses ZeiRituGaku as it stands, and any other
        ' method yields 0. The table lookup uses item 45 in thousands, while the tax itself is
        ' charged on item 20.
        Dim w_intFuyoNin As Integer
        Dim w_intWorkKin As Integer
        Dim w_intWorkKin2 As Integer
        Dim strFieldName As String
        Dim strFieldName2 As String
        Dim w_intRitu As Integer
        Dim w_intSyoyoZei As Decimal
        Dim w_intSyoyoRitu As Integer

        ' 計算方法　用テキスト項目　0～49
        ' 給与課税対象額　用テキスト項目　0～49
        ' 給与税率　用テキスト項目　0～99
        ' 賞与税率　用テキスト項目　0～99

        ' 〇 賞与より所得税額の計算
        ' この部分は給与の所得税額計算と同じです
        '（　３４ー１　<F900> 扶養人数　を取得）
        Call Fuyo_Ninzu(w_intFuyoNin)

        ' 自動雇用の場合、甲に読み替えるを行わないことにしたので以降自動雇用を
        ' 他の途と同じ処理とします。
        Select Case m_clsSF200.ZeiKeisan

            Case ClsSF200.ENM_ZEIKEISAN.ZeiKou

                '（　３４ー14　<F910> 所得税の算出（甲欄の場合）を行う。
                '（　賞与より所得税の額を求める）
                w_intWorkKin = m_nTbl(45) \ 1000     '課税対象額（算出）１／１０００を返す

                ' Counts 0..6 pick the matching 給与課税対象額 column; seven or more dependents all use
                ' column 7.
                If w_intFuyoNin <= 6 Then
                    strFieldName = String.Format("給与課税対象額{0}", w_intFuyoNin)
                    w_intSyoyoRitu = 0

                    ' Rows are scanned in record-number order, and the rate of the last row whose
                    ' threshold does not exceed the amount is kept. With thresholds 0, 200 and 300
                    ' and an amount of 250, the scan stops at 300 and keeps the rate of the 200
                    ' row. An amount below the first threshold keeps rate 0.
                    For Each Dr As DataRow In dtbSF065.Rows
                        w_intWorkKin2 = CkrFunc.CnvCInt(Dr(strFieldName), 0)
                        If w_intWorkKin < w_intWorkKin2 Then
                            Exit For
                        End If
                        w_intSyoyoRitu = CkrFunc.CnvCInt(Dr("甲欄賞与税率"))
                    Next
                Else
                    w_intSyoyoRitu = 0
                    For Each Dr As DataRow In dtbSF065.Rows
                        w_intWorkKin2 = CkrFunc.CnvCInt(Dr("給与課税対象額7"))
                        If w_intWorkKin < w_intWorkKin2 Then
                            Exit For
                        End If
                        w_intSyoyoRitu = CkrFunc.CnvCInt(Dr("甲欄賞与税率"))
                    Next
                End If
                ' Tax is the tax base times the found rate in 1/100000, floored. For example,
                ' 260000 at 4084 gives 10618.
                w_intSyoyoZei = CkrFunc.CnvCDec(m_nTbl(20)) * CkrFunc.CnvCDec(w_intSyoyoRitu) / CkrFunc.CnvCDec(KYS_SYOUYO)
                intSyotoku = CkrFunc.CnvCInt(Math.Floor(w_intSyoyoZei), 0)

            Case ClsSF200.ENM_ZEIKEISAN.ZeiOtu

                '（　◆　２－７　所得税の計算（乙欄の場合）を行う。
                '           (賞与より所得税の額を求める)
                w_intWorkKin = m_nTbl(45) \ 1000     '課税対象額（算出）１／１０００を返す
                w_intSyoyoRitu = 0
                ' SF066 holds up to 20 threshold and rate pairs in numbered columns of a row, and
                ' the same last-threshold-not-exceeding rule applies.
                For Each Dr As DataRow In dtbSF066.Rows
                    For w_intRitu = 1 To 20
                        strFieldName = String.Format("乙欄賞与税率以上{0}", w_intRitu)
                        strFieldName2 = String.Format("乙欄賞与税率税率{0}", w_intRitu)
                        w_intWorkKin2 = CkrFunc.CnvCInt(Dr(strFieldName), 0)
                        If w_intWorkKin < w_intWorkKin2 Then
                            Exit For
                        End If
                        w_intSyoyoRitu = CkrFunc.CnvCInt(Dr(strFieldName2))
                    Next
                Next
                w_intSyoyoZei = CkrFunc.CnvCDec(m_nTbl(20)) * CkrFunc.CnvCDec(w_intSyoyoRitu) / CkrFunc.CnvCDec(KYS_SYOUYO)
                intSyotoku = CkrFunc.CnvCInt(Math.Floor(w_intSyoyoZei), 0)

            Case ClsSF200.ENM_ZEIKEISAN.ZeiRitu
                '指定率で算出
                w_intSyoyoZei = CkrFunc.CnvCDec(m_nTbl(20)) * CkrFunc.CnvCDec(m_clsSF200.ZeiRituGaku) / KYS_SYOUYO
                intSyotoku = CkrFunc.CnvCInt(Math.Floor(w_intSyoyoZei), 0)

            ' ZeiRituGaku is taken as the tax amount itself, with no dependence on the bonus.
            Case ClsSF200.ENM_ZEIKEISAN.ZeiKotei
                '定額の場合
                intSyotoku = m_clsSF200.ZeiRituGaku

            ' Methods not listed produce no tax.
            Case Else
                intSyotoku = 0

        End Select

    End Sub

    '-----------------------------------------------------------------------------------------------------
    '　機能：(共通) 所得税の計算時の【扶養人数】を求める
    '　関数名：
    '　引数：(O)intNinzu      扶養人数
    '　戻り値：なし
    '　機能説明：
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Sub Fuyo_Ninzu(ByRef intNinzu As Integer)

        ' Builds the dependent count that picks the tax column. It adds one for each
        ' FuyoUmu_Kbn2..10 set to FuyoUmuFuyo. It adds one each when Shogai_Kbn, Rounensya_Kbn,
        ' Kafu_Kbn or KinrouGakusei_Kbn is not its No value. It then adds the FuyoNin counts and 1
        ' to 3 for the spouse class.
        intNinzu = 0

        If m_clsSF200.FuyoUmu_Kbn2 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then intNinzu += 1
        If m_clsSF200.FuyoUmu_Kbn3 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then intNinzu += 1
        If m_clsSF200.FuyoUmu_Kbn4 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then intNinzu += 1
        If m_clsSF200.FuyoUmu_Kbn5 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then intNinzu += 1
        If m_clsSF200.FuyoUmu_Kbn6 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then intNinzu += 1
        If m_clsSF200.FuyoUmu_Kbn7 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then intNinzu += 1
        If m_clsSF200.FuyoUmu_Kbn8 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then intNinzu += 1
        If m_clsSF200.FuyoUmu_Kbn9 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then intNinzu += 1
        If m_clsSF200.FuyoUmu_Kbn10 = ClsSF200.ENM_FUYOUMUKBN.FuyoUmuFuyo Then intNinzu += 1
        If m_clsSF200.Shogai_Kbn <> ClsSF200.ENM_SHOGAISYA.ShogaiNo Then
            intNinzu += 1
        End If

        If m_clsSF200.Rounensya_Kbn <> ClsSF200.ENM_ROUNENSYA.RounensyaNo Then
            intNinzu += 1
        End If
        If m_clsSF200.Kafu_Kbn <> ClsSF200.ENM_KAFU.KafuNo Then
            intNinzu += 1
        End If
        If m_clsSF200.KinrouGakusei_Kbn <> ClsSF200.ENM_KINROUGAKUSEI.KinrougakuseiNo Then
            intNinzu += 1
        End If

        ' Example: FuyoNin_DouTokuSyo = 1, FuyoNin_TokuSyo = 2 and FuyoNin_IppanSyo = 1 add 1 * 2
        ' + (2 - 1) + 1 = 4.
        intNinzu += m_clsSF200.FuyoNin_DouTokuSyo * 2
        intNinzu += (m_clsSF200.FuyoNin_TokuSyo - m_clsSF200.FuyoNin_DouTokuSyo)
        intNinzu += m_clsSF200.FuyoNin_IppanSyo

        ' Spouse classes add 1, 2 or 3. Any class not listed adds nothing.
        Select Case m_clsSF200.Haigu_Kbn
            Case ClsSF200.ENM_HAIGUSYA.HaiguUmuTokutei
                intNinzu += 1
            Case ClsSF200.ENM_HAIGUSYA.HaiguUmuRouken
                intNinzu += 1
            Case ClsSF200.ENM_HAIGUSYA.HaiguUmuIpan1
                intNinzu += 2
            Case ClsSF200.ENM_HAIGUSYA.HaiguIpan2
                intNinzu += 3
            Case ClsSF200.ENM_HAIGUSYA.HaiguUmuTokutei2
                intNinzu += 2
            Case ClsSF200.ENM_HAIGUSYA.HaiguUmuRouken2
                intNinzu += 3
            Case ClsSF200.ENM_HAIGUSYA.HaiguUmuIpan21
                intNinzu += 2
            Case ClsSF200.ENM_HAIGUSYA.HaiguIpan21
                intNinzu += 2
            Case Else

        End Select

    End Sub

    '-----------------------------------------------------------------------------------------------------
    '　機能：賞与台帳累積の更新
    '　関数名：Sub CindaiUpdate(ByVal intIx As Integer, ByVal intKingaku As Integer)
    '　引数：(I) intIx    
    '　　　：(I) intKingaku
    '　戻り値：なし
    '　機能説明：
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Sub CindaiUpdate(ByVal intIx As Integer, ByVal intKingaku As Integer)

        ' Adds an amount to the SF300 buffer field chosen by index. Indexes 3..14 go to
        ' Sikyu1..Sikyu12, 15 and 16 to HiKazeiSikyu and KazeiTaisho, 17..23 to Hoken1 through
        ' JyuminZei, and 24..33 to Kojyo1..Kojyo10. Any other index changes nothing. Values
        ' accumulate, so each item must be passed once per employee per run.
        Select Case intIx
            Case 3
                m_clsSF300.Sikyu1 += intKingaku
            Case 4
                m_clsSF300.Sikyu2 += intKingaku
            Case 5
                m_clsSF300.Sikyu3 += intKingaku
            Case 6
                m_clsSF300.Sikyu4 += intKingaku
            Case 7
                m_clsSF300.Sikyu5 += intKingaku
            Case 8
                m_clsSF300.Sikyu6 += intKingaku
            Case 9
                m_clsSF300.Sikyu7 += intKingaku
            Case 10
                m_clsSF300.Sikyu8 += intKingaku
            Case 11
                m_clsSF300.Sikyu9 += intKingaku
            Case 12
                m_clsSF300.Sikyu10 += intKingaku
            Case 13
                m_clsSF300.Sikyu11 += intKingaku
            Case 14
                m_clsSF300.Sikyu12 += intKingaku
            Case 15
                m_clsSF300.HiKazeiSikyu += intKingaku
            Case 16
                m_clsSF300.KazeiTaisho += intKingaku
            Case 17
                m_clsSF300.Hoken1 += intKingaku
            Case 18
                m_clsSF300.NenkinKikin += intKingaku
            Case 19
                m_clsSF300.KenkoHoken += intKingaku
            Case 20
                m_clsSF300.KoseiNenkin += intKingaku
            Case 21
                m_clsSF300.KoyoHoken += intKingaku
            Case 22
                m_clsSF300.ShotokuZei += intKingaku
            Case 23
                m_clsSF300.JyuminZei += intKingaku
            Case 24
                m_clsSF300.Kojyo1 += intKingaku
            Case 25
                m_clsSF300.Kojyo2 += intKingaku
            Case 26
                m_clsSF300.Kojyo3 += intKingaku
            Case 27
                m_clsSF300.Kojyo4 += intKingaku
            Case 28
                m_clsSF300.Kojyo5 += intKingaku
            Case 29
                m_clsSF300.Kojyo6 += intKingaku
            Case 30
                m_clsSF300.Kojyo7 += intKingaku
            Case 31
                m_clsSF300.Kojyo8 += intKingaku
            Case 32
                m_clsSF300.Kojyo9 += intKingaku
            Case 33
                m_clsSF300.Kojyo10 += intKingaku
        End Select

    End Sub
    '----------------------------------------------------------------------------
    '　機能：所得税減税履歴テーブルの更新
    '　関数名：Private Function UpdateSF251() As Integer
    '　引数：[I] plNinzu          人数
    '　　　：[I] plKingaku        金額
    '　戻値：  0:正常終了
    '　機能説明：
    '　備考：
    '----------------------------------------------------------------------------
    Public Shared Function UpdateSF251(sSyainCode As Integer, sGenTsuki As Integer, Sikyubi As Integer, ByVal plNinzu As Integer, ByVal plTaisho As Integer, ByVal plKingaku As Integer) As Integer
        ' Upserts the reduction record for one employee and processing month. An existing row has
        ' only 減税額 replaced, keeping its date, count and target. A new row is inserted
        ' positionally, so the six values must match the column order of SF251. It returns NORMAL
        ' on every path; a database failure surfaces as an exception.
        Dim w_strSQL As String

        '登録の有無チェック
        w_strSQL = String.Format("SELECT * FROM SF251 WHERE 社員コード = {0} AND 処理月数 = {1} ", sSyainCode, sGenTsuki)
        ' Existence is decided by employee and processing month only, not by company or payment
        ' date.
        If f_clsConKyu.GetTableSchema(w_strSQL, True).Rows.Count > 0 Then
            w_strSQL = String.Format(" UPDATE SF251 SET 減税額 = {0} WHERE 社員コード = {1} AND 処理月数 = {2} ", plKingaku, sSyainCode, sGenTsuki)
        Else
            w_strSQL = String.Format(" INSERT INTO SF251 VALUES ({0}, {1}, {2}, {3}, {4}, {5}) ", sSyainCode, sGenTsuki, Sikyubi, plNinzu, plTaisho, plKingaku)
        End If

        f_clsConKyu.ExecuteNonQuery(w_strSQL)

        Return KYS_RTN_NORMAL

    End Function

    '----------------------------------------------------------------------------
    '　機能：所得税減税履歴テーブル削除
    '　関数名：Private Function DeleteSF251() As Integer
    '　引数：なし
    '　機能説明：所得税減税履歴テーブル削除
    '　戻値：  0:正常終了
    '　機能説明：
    '　備考：
    '----------------------------------------------------------------------------
    Public Shared Function DeleteSF251(ByVal sGenTsuki As Integer) As Integer
        ' Removes every employee's SF251 rows for the month, not only those calculated in this
        ' run. It runs inside the Update_Main transaction, so a rollback restores them.
        Dim w_strSQL As String

        '更新処理
        w_strSQL = String.Format("DELETE FROM SF251 WHERE 処理月数 = {0} ", sGenTsuki)
        f_clsConKyu.ExecuteNonQuery(w_strSQL)

        Return KYS_RTN_NORMAL

    End Function

    '-----------------------------------------------------------------------------------------------------
    '　機能：税額表の読込
    '　関数名： Function GetZeiTbl() As Integer
    '　戻値：      0 - 正常終了  ／ -1  異常終了
    '　機能説明：
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Function GetZeiTbl() As Integer
        ' Chooses and loads the two tax tables. For each one, RecordChk looks for a second row
        ' block numbered from 1000. When that block exists and the payment date is on or after
        ' f_intGetgakuYmd, f_intFlgNo becomes 1 and RecordGet loads the second block; otherwise it
        ' loads the first. Any result other than NORMAL from RecordGet is returned, so a missing
        ' table stops the run.
        Dim w_intRet As Integer

        ' 税額表テーブルの読込でNO１～にレコードがない場合はエラーとする。
        '2007.2 ADD
        '読み込む税額表を判断する。

        w_intRet = RecordChk(0)
        If w_intRet = KYS_RTN_ERROR Then    'データベースエラー
            Return KYS_RTN_ERROR
        ElseIf w_intRet = KYS_RTN_NORMAL Then
            ' Example: even when second-block rows exist, a payment date below f_intGetgakuYmd
            ' still loads block 1..999.
            If f_intSikyuYmd < f_intGetgakuYmd Then
                f_intFlgNo = 0
            Else
                f_intFlgNo = 1
            End If
        Else
            '1 - 該当レコード無し
            f_intFlgNo = 0
        End If

        '2007.2 END
        w_intRet = RecordGet(0)
        If w_intRet <> KYS_RTN_NORMAL Then    'データベースエラー
            Return w_intRet
        End If

        ' SF066 goes through the same check and the flag is recomputed, because RecordGet(1) also
        ' reads f_intFlgNo.
        w_intRet = RecordChk(1)
        If w_intRet = KYS_RTN_ERROR Then    'データベースエラー
            Return KYS_RTN_ERROR
        ElseIf w_intRet = KYS_RTN_NORMAL Then
            If f_intSikyuYmd < f_intGetgakuYmd Then
                f_intFlgNo = 0
            Else
                f_intFlgNo = 1
            End If
        Else
            '1 - 該当レコード無し
            f_intFlgNo = 0
        End If

        w_intRet = RecordGet(1)
        If w_intRet <> KYS_RTN_NORMAL Then    'データベースエラー
            Return w_intRet
        End If

        Return KYS_RTN_NORMAL

    End Function

    '-----------------------------------------------------------------------------------------------------
    '　機能：賞与台帳パラメータテーブル（SF103）を読込
    '　関数名：Function GetRptSyoPara() As Integer     
    '　戻り値：0 -正常終了  ／ 1 -該当レコード無し
    '　機能説明：
    '　備考：
    '-----------------------------------------------------------------------------------------------------

    Public Shared Function GetRptSyoPara() As Integer
        ' Fills the item parameter arrays from SF103 for the company and month, ordered by item
        ' number, with item number N going to index N - 134. An item without an SF103 row keeps
        ' whatever the shared arrays already held, or 0.
        Dim w_intI As Integer

        Try
            Dim w_strSQL As String

            w_strSQL = String.Format("SELECT * FROM SF103 WHERE 会社コード = {0} AND 処理月数 = {1} ORDER BY 処理月数, 項目No", f_intCompCode, f_intGMon)
            dtbSF103 = f_clsConKyu.GetTableSchema(w_strSQL, True)

            If dtbSF103.Rows.Count > 0 Then
                For Each Dr As DataRow In dtbSF103.Rows
                    w_intI = CkrFunc.CnvCInt(Dr("項目No"))
                    ' Item numbers are expected from 135 upward so that N - 134 stays within the
                    ' array bounds.
                    m_para00(w_intI - 134) = CkrFunc.CnvCInt(Dr("使用区分"))
                    Dim strPat As String = CkrFunc.CnvCStr(Dr("給与形態"))

                    ' Pay-form flags: each digit 1..4 found in the 給与形態 text sets column k to k,
                    ' so "13" stores 1, 0, 3, 0. Sf210_Clear tests these against the employee's
                    ' KyuyoKeitai.
                    If strPat.IndexOf("1") <> -1 Then
                        m_para01(w_intI - 134, 1) = 1
                    Else
                        m_para01(w_intI - 134, 1) = 0
                    End If
                    If strPat.IndexOf("2") <> -1 Then
                        m_para01(w_intI - 134, 2) = 2
                    Else
                        m_para01(w_intI - 134, 2) = 0
                    End If
                    If strPat.IndexOf("3") <> -1 Then
                        m_para01(w_intI - 134, 3) = 3
                    Else
                        m_para01(w_intI - 134, 3) = 0
                    End If
                    If strPat.IndexOf("4") <> -1 Then
                        m_para01(w_intI - 134, 4) = 4
                    Else
                        m_para01(w_intI - 134, 4) = 0
                    End If

                    ' Kind 1 or 3 among items 1..12 counts toward the taxable total. Kind 3 among
                    ' items 24..35 counts as a deduction. Kinds 4 and 5 are cleared by
                    ' Sf210_Clear.
                    m_para02(w_intI - 134) = CkrFunc.CnvCInt(Dr("項目種別"))
                    ' Tax class 3 keeps an item out of the taxable total, and class 2 also adds it
                    ' to item 21.
                    m_para03(w_intI - 134) = CkrFunc.CnvCInt(Dr("課税区分"))
                    m_para04(w_intI - 134) = CkrFunc.CnvCInt(Dr("雇用保険計算加算有無"))
                    ' Index passed to CindaiUpdate. Zeikin_Section accumulates only values 3..33.
                    m_para05(w_intI - 134) = CkrFunc.CnvCInt(Dr("賃金台帳累積No"))

                    ' The row numbered above 180 is still stored before the loop stops, and later
                    ' rows are skipped.
                    If w_intI > 180 Then
                        Exit For
                    End If
                Next

                Return KYS_RTN_NORMAL
            Else
                Return KYS_RTN_NODATA
            End If

        Catch ex As Exception
            Throw
        Finally

            '終了処理

        End Try

    End Function

    '-----------------------------------------------------------------------------------------------------
    '　機能：税額表のレコードの有無を返す
    '　関数名： Function RecordChk(ByVal intKbn As Integer) As Integer
    '　引数：    [I] intKbn  -  0: 税額表（ F-065 )
    '　戻値：      0 - 正常終了  ／ 1 -  該当レコード無し  ／ -1  異常終了
    '　機能説明：
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Function RecordChk(ByVal intKbn As Integer) As Integer
        ' Reports whether the month's table has rows in the second block, where レコードNo or ID is
        ' 1000 or more. GetZeiTbl uses this to choose the block to load. intKbn 0 checks SF065 and
        ' any other value checks SF066.
        Try
            '該当レコードの存在チェック
            Dim w_strSQL As String

            If intKbn = 0 Then         ' F-065　税額表（甲欄）
                w_strSQL = String.Format("SELECT * FROM SF065 WHERE 処理月数 = {0} AND レコードNo >= 1000 ORDER BY 処理月数, レコードNo", f_intGMon)
            Else                       ' F-066　税額表（乙欄賞与）
                w_strSQL = String.Format("SELECT * FROM SF066 WHERE 処理月数 = {0} AND ID >= 1000 ORDER BY 処理月数, ID", f_intGMon)
            End If

            If f_clsConKyu.GetTableSchema(w_strSQL, True).Rows.Count > 0 Then
                Return KYS_RTN_NORMAL
            End If

            Return KYS_RTN_NODATA

        Catch ex As Exception
            Throw
        Finally
            '終了処理
        End Try

    End Function

    '-----------------------------------------------------------------------------------------------------
    '　機能：税額表テーブルのレコードを取得
    '　関数名：Function RecordGet(ByVal intKbn As Integer) As Integer
    '　引数：(I) intKbn  -  0:税額表( F-065 )
    '　戻値：0 -正常終了  ／ 1 -該当レコード無し  ／ -1  異常終了
    '　機能説明：
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Function RecordGet(ByVal intKbn As Integer) As Integer
        '税額表テーブルのレコードを取得
        Try
            ' Loads SF065 rows 1..999 or 1001..1999, or the SF066 row with ID 1 or 1001, depending
            ' on f_intFlgNo. The ORDER BY on レコードNo lets Zei_keisan stop at the first threshold
            ' above the amount.
            Dim w_strSQL As String

            If intKbn = 0 Then
                If f_intFlgNo = 0 Then
                    w_strSQL = String.Format("SELECT * FROM SF065 WHERE 処理月数 = {0} AND レコードNo >= 1 AND レコードNo <= 999 ORDER BY 処理月数, レコードNo", f_intGMon)
                Else
                    w_strSQL = String.Format("SELECT * FROM SF065 WHERE 処理月数 = {0} AND レコードNo >= 1001 AND レコードNo <= 1999 ORDER BY 処理月数, レコードNo", f_intGMon)
                End If

            Else
                If f_intFlgNo = 0 Then
                    w_strSQL = String.Format("SELECT * FROM SF066 WHERE 処理月数 = {0} AND ID = 1 ORDER BY 処理月数", f_intGMon)
                Else
                    w_strSQL = String.Format("SELECT * FROM SF066 WHERE 処理月数 = {0} AND ID = 1001 ORDER BY 処理月数", f_intGMon)
                End If
            End If

            ' An empty result returns NODATA, which GetZeiTbl passes up and Update_Main treats as
            ' a reason to roll back.
            If intKbn = 0 Then
                dtbSF065 = f_clsConKyu.GetTableSchema(w_strSQL, True)
                If dtbSF065.Rows.Count > 0 Then
                    Return KYS_RTN_NORMAL
                Else
                    Return KYS_RTN_NODATA
                End If
            Else
                dtbSF066 = f_clsConKyu.GetTableSchema(w_strSQL, True)
                If dtbSF066.Rows.Count > 0 Then
                    Return KYS_RTN_NORMAL
                Else
                    Return KYS_RTN_NODATA
                End If
            End If

        Catch ex As Exception
            Throw
        Finally
            '終了処理
        End Try

    End Function
    '-----------------------------------------------------------------------------------------------------
    '　機能：社員台帳テーブル読込
    '　関数名：Function GetSyainCount() As Integer
    '　戻り値：0 -正常終了  ／-1  異常終了
    '　機能説明：給与テーブルから現在処理月分のみを取得する
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Function GetSyainCount() As Integer

        'DBより該当する社員台帳を取り出し
        Try
            ' Loads every SF200 employee row for the company and month into dtbSF200 for the
            ' Update_Main loop and records the count. An empty result returns NODATA.
            Dim w_strSQL As String

            '社員台帳を入れるテーブル 
            w_strSQL = String.Format("SELECT * FROM SF200 WHERE 会社コード = {0} AND 処理月数 = {1} ", f_intCompCode, f_intGMon)

            dtbSF200 = f_clsConKyu.GetTableSchema(w_strSQL, True)

            If dtbSF200.Rows.Count > 0 Then
                f_intSyain_Cnt = dtbSF200.Rows.Count

                Return KYS_RTN_NORMAL
            Else
                Return KYS_RTN_NODATA
            End If

        Catch ex As Exception
            Throw
        Finally

            '終了処理

        End Try

    End Function

    '-----------------------------------------------------------------------------------------------------
    '　機能：賞与台帳テーブル読込
    '　関数名：Function SF210Read() As Integer     
    '　戻り値：0 -正常終了  ／-1  異常終了
    '　機能説明：給与テーブルから現在処理月分のみを取得する
    '　備考：
    '-----------------------------------------------------------------------------------------------------
    Public Shared Function SF210Read() As Integer

        ' Copies the employee's SF210 amounts for the month into m_nTbl by column position
        ' (ordinal index + 136), the reverse of SF210_Update. Without a row, all 46 slots are
        ' zeroed and NODATA is returned, which Update_Main treats as fatal.
        Dim w_intSyoNo As Integer

        f_intSF210_Flg = 0

        Try
            Dim w_strSQL As String

            w_strSQL = String.Format("SELECT * FROM SF210 WHERE 会社コード = {0} AND 処理月数 = {1} AND 社員コード = {2} ", f_intCompCode, f_intGMon, m_clsSF200.ShainCode)
            dtbSF210 = f_clsConKyu.GetTableSchema(w_strSQL, True)

            If dtbSF210.Rows.Count > 0 Then
                f_intSF210_Flg = 1

                ' Several rows would each overwrite the slots, leaving the last row's values.
                For Each Dr As DataRow In dtbSF210.Rows
                    For w_intSyoNo = 135 To 180
                        m_nTbl(w_intSyoNo - 134) = CkrFunc.CnvCInt(Dr(w_intSyoNo + 2))
                    Next
                Next

                Return KYS_RTN_NORMAL
            Else
                For w_intSyoNo = 135 To 180
                    m_nTbl(w_intSyoNo - 134) = 0
                Next
                Return KYS_RTN_NODATA
            End If
        Catch ex As Exception
            Throw
        Finally

            '終了処理

        End Try

    End Function

    '------------------------------------------------------------------------------------------------------
    '　機能：過去賞与台帳テーブル読込(F113)
    '　関数名：Function HokenGet(ByVal intTuki As Integer, ByVal intNen As Integer, ByVal intShainCode As Integer, ByRef intHokenGet As Integer) As Integer
    '　戻り値：
    '　機能説明：
    '　備考：
    '------------------------------------------------------------------------------------------------------
    Public Shared Function HokenGet(intTuki As Integer, intNen As Integer, intShainCode As Integer, ByRef intHokenGet As Integer) As Integer

        ' Sums 賞与総支給額 of the employee's earlier bonuses in the April-to-March year so the health
        ' cap can be applied. Bonus rows are SF210 processing months 14..18, plus 34..38 when the
        ' current month is 3 or lower. Each row's actual year-month comes from column
        ' 年月{processing month} of the SF001 table loaded in the constructor.
        Dim w_strSQL As String
        Dim dtF113 As DataTable
        Dim w_intTaishoTuki As Integer
        Dim w_strItemName As String
        Dim w_intWareki As Integer
        Dim w_intShoriNen As Integer
        Dim w_intTuki As Integer
        Dim w_intKingaku As Integer
        Dim w_intRuikei As Integer = 0
        Try
            ' From month 4 onward, only this year's bonus months are needed. Earlier months also
            ' pull in the previous year's rows.
            If intTuki > 3 Then
                w_strSQL = String.Format("SELECT * FROM SF210 WHERE 会社コード = {0} AND 処理月数 >= 14 AND 処理月数 <= 18 AND 社員コード = {1} ORDER BY 処理月数", f_intCompCode, intShainCode)
            Else
                w_strSQL = String.Format("SELECT * FROM SF210 WHERE 会社コード = {0} AND ((処理月数 >= 14 AND 処理月数 <= 18) OR (処理月数 >= 34 AND 処理月数 <= 38)) AND 社員コード = {1} ORDER BY 処理月数 ", f_intCompCode, intShainCode)
            End If

            dtF113 = f_clsConKyu.GetTableSchema(w_strSQL, True)

            If dtF113.Rows.Count > 0 Then

                For Each dtr As DataRow In dtF113.Rows
                    w_intTaishoTuki = CkrFunc.CnvCInt(dtr("処理月数"))

                    w_strItemName = String.Format("年月{0}", w_intTaishoTuki)

                    ' If SF001 has several rows, the last row's value is used.
                    For Each Dr2 As DataRow In KysDb.dtbSF001.Rows
                        w_intWareki = CkrFunc.CnvCInt(Dr2(w_strItemName))
                    Next
                    w_intShoriNen = w_intWareki \ 100
                    w_intTuki = w_intWareki Mod 100

                    ' Example: current month 7 counts a June bonus but not a March or July one.
                    ' Current month 2 counts any row whose month is below 2, plus rows from the
                    ' previous year with month 4..12.
                    If intTuki > 3 Then
                        If intTuki > w_intTuki AndAlso w_intTuki > 3 Then
                            w_intKingaku = CkrFunc.CnvCInt(dtr("賞与総支給額"))
                        Else
                            w_intKingaku = 0
                        End If
                    Else
                        If intTuki > w_intTuki Then
                            w_intKingaku = CkrFunc.CnvCInt(dtr("賞与総支給額"))
                        ElseIf intNen - 1 = w_intShoriNen AndAlso w_intTuki > 3 Then
                            w_intKingaku = CkrFunc.CnvCInt(dtr("賞与総支給額"))
                        Else
                            w_intKingaku = 0
                        End If
                    End If

                    w_intRuikei += w_intKingaku
                Next

                intHokenGet = w_intRuikei

                Return KYS_RTN_NORMAL
            Else

                ' With no bonus rows, the prior total is 0 and NODATA is returned, which the
                ' insurance methods handle like success.
                intHokenGet = 0

                Return KYS_RTN_NODATA
            End If

        Catch ex As Exception
            ' A failure is thrown, so Update_Main rolls back the whole run.
            Throw
        Finally
            '終了処理

        End Try

    End Function
    '----------------------------------------------------------------------------
    '　機能：所得税減税額対象人数,対象額取得
    '　関数名：Private Function GetSF250() As Integer
    '　引数：[I]     sSyainCode     社員コード
    '　　  [O]     plNinzu        対象人数
    '    　[O]     plKingaku      対象額
    '　戻値：   0 - 正常終了　／　1 - 該当レコード無し
    '　機能説明：
    '　備考：
    '----------------------------------------------------------------------------

    Public Shared Function GetSF250(sSyainCode As Integer, ByRef plNinzu As Integer, ByRef plKingaku As Integer) As Integer
        ' Reads the employee's reduction target count and amount; with several rows, the last one
        ' wins. With none, the ByRef outputs are left unchanged and NODATA is returned.
        Dim w_strSQL As String
        Dim dtbSF250 As DataTable

        '該当レコードの存在チェック
        w_strSQL = String.Format("SELECT * FROM SF250 WHERE 社員コード = {0} ", sSyainCode)
        dtbSF250 = f_clsConKyu.GetTableSchema(w_strSQL, True)

        If dtbSF250.Rows.Count > 0 Then
            For Each r As DataRow In dtbSF250.Rows
                plNinzu = CkrFunc.CnvCInt(r("対象人数"))
                plKingaku = CkrFunc.CnvCInt(r("対象額"))
            Next

        Else
            Return KYS_RTN_NODATA
        End If
        Return KYS_RTN_NORMAL
    End Function
    '----------------------------------------------------------------------------
    '　機能：所得税減税額　現在対象額,源泉計,手取額取得
    '　関数名：Private Function GetSF251() As Integer
    '　引数：[I]     sSyainCode       社員コード
    '　　  　[I]     sKbn             現在,源泉計,手取額（0:源泉計,手取額 1:現在 )
    '　　  　[I]     sGenTsuki        現在源泉計,手取額対象時の相殺月
    '　　  　[O]     pl               金額
    '　戻値：   0 - 正常終了　／　1 - 該当レコード無し
    '　機能説明：
    '　備考：
    '----------------------------------------------------------------------------
    Public Shared Function GetSF251(sSyainCode As Integer, sKbn As Integer, sGenTsuki As Integer, Sikyubi As Integer, ByRef plKingaku As Integer) As Integer
        ' Sums 減税額 from SF251 into plKingaku, which starts at 0. sKbn 0 sums the employee's other
        ' processing months up to 18 whose payment date lies between the fixed start of the
        ' reduction window and Sikyubi, giving the amount already used. Any other sKbn sums the
        ' rows for sGenTsuki itself.
        Dim w_strSQL As String
        Dim dtbSF251 As DataTable

        plKingaku = 0
        If sKbn = 0 Then
            ' Processing months above 18 return NODATA with a total of 0, so no earlier reduction
            ' is counted for them.
            If sGenTsuki <= 18 Then
                w_strSQL = "SELECT * FROM SF251 "
                w_strSQL += String.Format(" WHERE 社員コード = {0} ", sSyainCode)
                w_strSQL += " AND 処理月数 <= 18 "
                w_strSQL += String.Format(" AND 処理月数 <> {0} ", sGenTsuki)
                w_strSQL += String.Format(" AND 支給日 BETWEEN 20240601 AND {0} ", Sikyubi)
            Else
                Return KYS_RTN_NODATA
            End If

        Else
            w_strSQL = "SELECT * FROM SF251 "
            w_strSQL += String.Format(" WHERE 社員コード = {0} ", sSyainCode)
            w_strSQL += String.Format(" AND 処理月数 = {0} ", sGenTsuki)
        End If

        dtbSF251 = f_clsConKyu.GetTableSchema(w_strSQL, True)

        If dtbSF251.Rows.Count > 0 Then
            Dim intKingaku As Integer
            For Each r As DataRow In dtbSF251.Rows
                intKingaku = CkrFunc.CnvCInt(r("減税額"))
                plKingaku = plKingaku + intKingaku
            Next

        Else
            Return KYS_RTN_NODATA
        End If
        Return KYS_RTN_NORMAL
    End Function

End Class

Imports CKRBASELIBRARY

''' <summary>
''' Holds one employee master row as typed properties. SetValue fills the properties from a DataRow,
''' and SetValueInDataRow copies them back by the same column names. Both methods list the columns
''' in the same order, so a column added to one must be added to the other.
''' </summary>
Public Class ClsSF200

    ''会社コード
    Private _CompCode As Integer
    ''' <summary>
    ''' CompCode is the first column SetValue reads and the first column SetValueInDataRow writes. A
    ''' row whose table lacks 会社コード therefore throws before either method has changed a single
    ''' property or column. Any failure further down leaves a partly updated object or row instead.
    ''' </summary>
    Public Property CompCode As Integer
        Get
            Return _CompCode
        End Get
        Set(value As Integer)
            _CompCode = value
        End Set
    End Property

    ''処理月数
    Private _SyoriMon As Integer
    ''' <summary>
    ''' SyoriMon goes through the column 処理月数 in both directions. As with every Integer property
    ''' here, the setter stores any value as given, including 0 or a negative number, and a save
    ''' writes that value unchanged.
    ''' </summary>
    Public Property SyoriMon As Integer
        Get
            Return _SyoriMon
        End Get
        Set(value As Integer)
            _SyoriMon = value
        End Set
    End Property

    ''社員コード
    Private _ShainCode As Integer
    ''' <summary>
    ''' ShainCode and SyainSQ come from two different columns, 社員コード and 社員SQ. Nothing in this class
    ''' derives one from the other or keeps them in step, so a caller that changes one must set the
    ''' other itself if the two are meant to agree.
    ''' </summary>
    Public Property ShainCode As Integer
        Get
            Return _ShainCode
        End Get
        Set(value As Integer)
            _ShainCode = value
        End Set
    End Property

    ''社員名
    Private _ShainName As String
    ''' <summary>
    ''' ShainName holds Nothing on a new object and becomes "" or text only after SetValue. Code
    ''' that reads it before any load must allow for Nothing as well as an empty string. The same
    ''' holds for every other String property in the class.
    ''' </summary>
    Public Property ShainName As String
        Get
            Return _ShainName
        End Get
        Set(value As String)
            _ShainName = value
        End Set
    End Property

    ''カナ名
    Private _ShainKana As String
    ''' <summary>
    ''' ShainKana is loaded from カナ名 by ToString and saved back as the same text. No check ties it
    ''' to ShainName, and no character set is enforced.
    ''' </summary>
    Public Property ShainKana As String
        Get
            Return _ShainKana
        End Get
        Set(value As String)
            _ShainKana = value
        End Set
    End Property

    ''役職名
    Private _YakuSyoku As String
    ''' <summary>
    ''' YakuSyoku holds the text of 役職名 itself, not a code. It is copied as free text in both
    ''' directions, with no lookup or trimming.
    ''' </summary>
    Public Property YakuSyoku As String
        Get
            Return _YakuSyoku
        End Get
        Set(value As String)
            _YakuSyoku = value
        End Set
    End Property

    ''住所１
    Private _Address1 As String
    ''' <summary>
    ''' The column this property uses is 住所1 with a half-width digit, while the field comment above
    ''' writes 住所１ with a full-width one. A search for the column must use the half-width form, and
    ''' the same applies to 住所2.
    ''' </summary>
    Public Property Address1 As String
        Get
            Return _Address1
        End Get
        Set(value As String)
            _Address1 = value
        End Set
    End Property

    ''住所２
    Private _Address2 As String
    ''' <summary>
    ''' Address2 maps to 住所2. The two address lines are separate columns, and neither method joins,
    ''' splits or moves text between them.
    ''' </summary>
    Public Property Address2 As String
        Get
            Return _Address2
        End Get
        Set(value As String)
            _Address2 = value
        End Set
    End Property

    ''部コード
    Private _BuCode As Integer
    ''' <summary>
    ''' BuCode and KaCode are plain Integers loaded from 部コード and 課コード. Nothing here checks that a
    ''' KaCode belongs to the BuCode beside it, so each can be changed and saved alone.
    ''' </summary>
    Public Property BuCode As Integer
        Get
            Return _BuCode
        End Get
        Set(value As Integer)
            _BuCode = value
        End Set
    End Property

    ''課コード
    Private _KaCode As Integer
    Public Property KaCode As Integer
        Get
            Return _KaCode
        End Get
        Set(value As Integer)
            _KaCode = value
        End Set
    End Property

    ''性別
    Private _Seibetu As ENM_SEIBETSU
    ''' <summary>
    ''' Seibetu gets the Integer from 性別 through an implicit enum conversion. For example, a stored
    ''' 6 loads as ENM_SEIBETSU value 6, equals none of the five members, and is written back as 6
    ''' by SetValueInDataRow.
    ''' </summary>
    Public Property Seibetu As ENM_SEIBETSU
        Get
            Return _Seibetu
        End Get
        Set(value As ENM_SEIBETSU)
            _Seibetu = value
        End Set
    End Property
    ''' <summary>
    ''' Members run from 1 to 5. No member is named for 0, the value a new object or an unconverted
    ''' column leaves behind.
    ''' </summary>
    Public Enum ENM_SEIBETSU
        ''' <summary>
        ''' Rows hold these members only as numbers. Renumbering or reordering a member therefore
        ''' changes what every stored 性別 value means when it is read back, and neither method raises
        ''' an error.
        ''' </summary>
        Otoko = 1
        Onna = 2
        Konaifu = 3
        GaiOtoko = 4
        GaiOnna = 5
    End Enum

    ''日報入力処理
    Private _NippouKbn As ENM_NIPPOU_KBN
    ''' <summary>
    ''' NippouKbn names only 1 and 2. A row holding 0, or a new object, leaves it equal to neither
    ''' Denpyo nor TimeCard, so a Select Case that lists just those two members matches no case for
    ''' it.
    ''' </summary>
    Public Property NippouKbn As ENM_NIPPOU_KBN
        Get
            Return _NippouKbn
        End Get
        Set(value As ENM_NIPPOU_KBN)
            _NippouKbn = value
        End Set
    End Property
    Public Enum ENM_NIPPOU_KBN
        Denpyo = 1
        TimeCard = 2
    End Enum

    ''給与雇用保険区分 
    Private _KyuKoyoHoKbn As ENM_KYUYO_KOYOHOKENKBN
    ''' <summary>
    ''' KyuKoyoHoKbn is loaded from 給与雇用保険区分, and ShoKoyoHoKbn from 賞与雇用保険区分. The two columns are
    ''' read and written separately, so editing one setting never changes the other.
    ''' </summary>
    Public Property KyuKoyoHoKbn As ENM_KYUYO_KOYOHOKENKBN
        Get
            Return _KyuKoyoHoKbn
        End Get
        Set(value As ENM_KYUYO_KOYOHOKENKBN)
            _KyuKoyoHoKbn = value
        End Set
    End Property
    ''' <summary>
    ''' This enum has the same members and values as ENM_SYOYO_KOYOHOKENKBN, but it is a separate
    ''' type. With Option Strict Off, one converts to the other silently by number.
    ''' </summary>
    Public Enum ENM_KYUYO_KOYOHOKENKBN
        KoyoIpan = 1
        KoyoNorin = 2
        KoyoKenst = 3
        KoyoKotei = 4
        KoyoHendo = 5
        KoyoFuyou = 6
    End Enum

    ''賞与雇用保険区分 
    Private _ShoKoyoHoKbn As ENM_SYOYO_KOYOHOKENKBN
    Public Property ShoKoyoHoKbn As ENM_SYOYO_KOYOHOKENKBN
        Get
            Return _ShoKoyoHoKbn
        End Get
        Set(value As ENM_SYOYO_KOYOHOKENKBN)
            _ShoKoyoHoKbn = value
        End Set
    End Property
    ''' <summary>
    ''' This matches ENM_KYUYO_KOYOHOKENKBN member for member. A value added to one needs the same
    ''' value in the other, or the salary and bonus settings drift apart.
    ''' </summary>
    Public Enum ENM_SYOYO_KOYOHOKENKBN
        KoyoIpan = 1
        KoyoNorin = 2
        KoyoKenst = 3
        KoyoKotei = 4
        KoyoHendo = 5
        KoyoFuyou = 6
    End Enum

    ''配賦有無
    Private _HaifuUmu As ENM_HAIHU_UMU
    ''' <summary>
    ''' HaifuUmu follows the 1 = HaifuNo, 2 = HaifuOk order of the other personal yes/no enums. The
    ''' type default 0 is neither, so a test for HaifuOk treats 0 as not set, and a test for HaifuNo
    ''' does not match it either.
    ''' </summary>
    Public Property HaifuUmu As ENM_HAIHU_UMU
        Get
            Return _HaifuUmu
        End Get
        Set(value As ENM_HAIHU_UMU)
            _HaifuUmu = value
        End Set
    End Property
    Public Enum ENM_HAIHU_UMU
        HaifuNo = 1
        HaifuOk = 2
    End Enum

    ''銀行コード
    Private _GinkoCode As Integer
    ''' <summary>
    ''' GinkoCode maps to 振込銀行コード, not to a column named 銀行コード as the field comment reads. In the
    ''' same way, SitenCode maps to 振込支店コード and KozaKbn to 振込口座区分.
    ''' </summary>
    Public Property GinkoCode As Integer
        Get
            Return _GinkoCode
        End Get
        Set(value As Integer)
            _GinkoCode = value
        End Set
    End Property

    ''支店コード
    Private _SitenCode As Integer
    ''' <summary>
    ''' SitenCode is saved independently of GinkoCode. Changing the bank code does not clear or
    ''' check the branch code, so a caller that switches banks must set both.
    ''' </summary>
    Public Property SitenCode As Integer
        Get
            Return _SitenCode
        End Get
        Set(value As Integer)
            _SitenCode = value
        End Set
    End Property

    ''健康保険No
    Private _KenkoHokenNo As String
    ''' <summary>
    ''' KenkoHokenNo is kept as the text ToString gives for 健康保険No, not as a number. Text such as
    ''' leading zeros is stored as read, and neither method parses or validates it.
    ''' </summary>
    Public Property KenkoHokenNo As String
        Get
            Return _KenkoHokenNo
        End Get
        Set(value As String)
            _KenkoHokenNo = value
        End Set
    End Property

    ''厚生年金No
    Private _KoseiNenkinNo As String
    ''' <summary>
    ''' Like KenkoHokenNo, KoseiNenkinNo is text from its own column, 厚生年金No. The two numbers are
    ''' not compared with each other.
    ''' </summary>
    Public Property KoseiNenkinNo As String
        Get
            Return _KoseiNenkinNo
        End Get
        Set(value As String)
            _KoseiNenkinNo = value
        End Set
    End Property

    ''口座区分
    Private _KozaKbn As ENM_KOZA_KBN
    ''' <summary>
    ''' KozaKbn is loaded from the column 振込口座区分 and uses 1 for KbnFutu and 2 for KbnToza. A row
    ''' holding 0 loads as an unnamed value and is saved back as 0.
    ''' </summary>
    Public Property KozaKbn As ENM_KOZA_KBN
        Get
            Return _KozaKbn
        End Get
        Set(value As ENM_KOZA_KBN)
            _KozaKbn = value
        End Set
    End Property
    Public Enum ENM_KOZA_KBN
        KbnFutu = 1
        KbnToza = 2
    End Enum

    ''口座番号
    Private _KozaNo As String
    ''' <summary>
    ''' KozaNo is text read from 口座番号 by ToString. If the stored account number carries leading
    ''' zeros as text, they stay, which an Integer property would not keep.
    ''' </summary>
    Public Property KozaNo As String
        Get
            Return _KozaNo
        End Get
        Set(value As String)
            _KozaNo = value
        End Set
    End Property

    ''会社銀行コード
    Private _CompGinkoCode As Integer
    ''' <summary>
    ''' CompGinkoCode sits in 会社銀行コード, separate from the payment bank in GinkoCode. The two bank
    ''' codes are neither compared nor linked here.
    ''' </summary>
    Public Property CompGinkoCode As Integer
        Get
            Return _CompGinkoCode
        End Get
        Set(value As Integer)
            _CompGinkoCode = value
        End Set
    End Property

    ''給与形態
    Private _KyuyoKeitai As ENM_KYUYO_KEITAI
    ''' <summary>
    ''' KyuyoKeitai takes 給与形態 through the same Integer-to-enum path as Seibetu. Its four members
    ''' run 1 to 4, so the 0 of a new object matches none of them.
    ''' </summary>
    Public Property KyuyoKeitai As ENM_KYUYO_KEITAI
        Get
            Return _KyuyoKeitai
        End Get
        Set(value As ENM_KYUYO_KEITAI)
            _KyuyoKeitai = value
        End Set
    End Property
    Public Enum ENM_KYUYO_KEITAI
        Gekkyu = 1
        NiGekkyu = 2
        Nikkyu = 3
        Jikkyu = 4
    End Enum

    ''健康保険等級
    Private _ShahoTokyu As Integer
    ''' <summary>
    ''' ShahoTokyu is always the first of the two properties tied to 健康保険厚生年金等級 to be written. For
    ''' example, with ShahoTokyu set to 5 and KenkoHokenTokyu left at 3, SetValueInDataRow first
    ''' writes 5 and then 3, and the row ends at 3.
    ''' </summary>
    Public Property ShahoTokyu As Integer
        Get
            Return _ShahoTokyu
        End Get
        Set(value As Integer)
            _ShahoTokyu = value
        End Set
    End Property

    ''生年月日
    Private _BirthDate As Integer
    ''' <summary>
    ''' Dates are kept as Integer, not Date. This class neither checks nor converts their format,
    ''' and a value of 0 passes through unchanged.
    ''' </summary>
    Public Property BirthDate As Integer
        Get
            Return _BirthDate
        End Get
        Set(value As Integer)
            _BirthDate = value
        End Set
    End Property

    ''入社年月日
    Private _NyushaYmd As Integer
    ''' <summary>
    ''' Nothing here compares NyushaYmd with BirthDate or TisyokuYmd. A leaving date earlier than
    ''' the joining date, or a joining date of 0, is loaded and saved with no complaint.
    ''' </summary>
    Public Property NyushaYmd As Integer
        Get
            Return _NyushaYmd
        End Get
        Set(value As Integer)
            _NyushaYmd = value
        End Set
    End Property

    ''退社年月日
    Private _TisyokuYmd As Integer
    ''' <summary>
    ''' TisyokuYmd and ShuRou come from different columns, 退社年月日 and 就労状況. Setting one does not
    ''' change the other, so a caller that records a leaving date must also set ShuRou itself.
    ''' </summary>
    Public Property TisyokuYmd As Integer
        Get
            Return _TisyokuYmd
        End Get
        Set(value As Integer)
            _TisyokuYmd = value
        End Set
    End Property

    ''就労状況
    Private _ShuRou As ENM_SHUROU
    Public Property ShuRou As ENM_SHUROU
        Get
            Return _ShuRou
        End Get
        Set(value As ENM_SHUROU)
            _ShuRou = value
        End Set
    End Property
    ''' <summary>
    ''' ENM_SHUROU has three members numbered 1 to 3. Any other stored number, 0 included, loads
    ''' into ShuRou as an unnamed value.
    ''' </summary>
    Public Enum ENM_SHUROU
        Syugyo = 1
        Taisyoku = 2
        Kyusyoku = 3
    End Enum

    ''死亡退職
    Private _SibouSha As ENM_SIBOUSHA
    ''' <summary>
    ''' Because SibouNo is 0, both a new object and a row whose 死亡退職 converts to 0 read as SibouNo.
    ''' This is one of the few enums in the class where the type default is a named member.
    ''' </summary>
    Public Property SibouSha As ENM_SIBOUSHA
        Get
            Return _SibouSha
        End Get
        Set(value As ENM_SIBOUSHA)
            _SibouSha = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike most yes/no enums in this class, this one uses 0 for no and 1 for yes. A test written
    ''' as "= 1 means no" gives the wrong answer here.
    ''' </summary>
    Public Enum ENM_SIBOUSHA
        SibouNo = 0
        SibouYes = 1
    End Enum

    ''年調処理
    Private _Nencho As ENM_NENCHO
    ''' <summary>
    ''' NenchoNo is 1 and NenchoYes is 2, so the 0 of a new object is neither. For example, Nencho
    ''' &lt;&gt; NenchoYes counts 0 as no, while Nencho = NenchoNo does not, and the two tests
    ''' disagree for unset data.
    ''' </summary>
    Public Property Nencho As ENM_NENCHO
        Get
            Return _Nencho
        End Get
        Set(value As ENM_NENCHO)
            _Nencho = value
        End Set
    End Property
    Public Enum ENM_NENCHO
        NenchoNo = 1
        NenchoYes = 2
    End Enum

    ''税区分
    Private _ZeiKeisan As ENM_ZEIKEISAN
    ''' <summary>
    ''' ZeiKeisan and ZeiRituGaku load from their own columns, 税区分 and 固定税額税率. No check ensures that
    ''' a nonzero ZeiRituGaku goes with a ZeiKeisan member that uses it.
    ''' </summary>
    Public Property ZeiKeisan As ENM_ZEIKEISAN
        Get
            Return _ZeiKeisan
        End Get
        Set(value As ENM_ZEIKEISAN)
            _ZeiKeisan = value
        End Set
    End Property
    ''' <summary>
    ''' ENM_ZEIKEISAN has five members, 1 to 5. A stored value outside that range is kept as an
    ''' unnamed ZeiKeisan value and written back unchanged.
    ''' </summary>
    Public Enum ENM_ZEIKEISAN
        ZeiKou = 1
        ZeiOtu = 2
        ZeiRitu = 3
        ZeiKotei = 4
        ZeiFuyou = 5
    End Enum

    ''固定税額／税率
    Private _ZeiRituGaku As Integer
    ''' <summary>
    ''' This one Integer holds either a fixed amount or a rate, per its field comment. Which one it
    ''' is depends on ZeiKeisan, and it cannot carry a fraction.
    ''' </summary>
    Public Property ZeiRituGaku As Integer
        Get
            ' The column behind this value is named 固定税額税率 without the ／ in the field comment. It
            ' is read with CkrFunc.CnvCInt, so the property holds whatever Integer that call
            ' returns for the stored value.
            Return _ZeiRituGaku
        End Get
        Set(value As Integer)
            _ZeiRituGaku = value
        End Set
    End Property

    ''有給管理有無 
    Private _YukyuKnri As ENM_YUKYU_KANRI
    ''' <summary>
    ''' YukyuKnri is a flag only. The four leave-day properties further down are loaded and saved
    ''' whatever its value, so YukyuKnriNo does not blank them.
    ''' </summary>
    Public Property YukyuKnri As ENM_YUKYU_KANRI
        Get
            Return _YukyuKnri
        End Get
        Set(value As ENM_YUKYU_KANRI)
            _YukyuKnri = value
        End Set
    End Property
    Public Enum ENM_YUKYU_KANRI
        YukyuKnriNo = 1
        YukyuKnriYes = 2
    End Enum

    ''残業計算有無 
    Private _ZangyoUmu As ENM_ZANGYO_UMU
    ''' <summary>
    ''' ZangyoUmu maps to 残業計算有無, and HasuYokin below maps to 端数処理有無. Both follow the 1 = No, 2 =
    ''' Yes order, so the default 0 is neither.
    ''' </summary>
    Public Property ZangyoUmu As ENM_ZANGYO_UMU
        Get
            Return _ZangyoUmu
        End Get
        Set(value As ENM_ZANGYO_UMU)
            _ZangyoUmu = value
        End Set
    End Property
    Public Enum ENM_ZANGYO_UMU
        ZangyoNo = 1
        ZangyoYes = 2
    End Enum

    ''端数処理有無
    Private _HasuYokin As ENM_HASU_YOKIN
    Public Property HasuYokin As ENM_HASU_YOKIN
        Get
            Return _HasuYokin
        End Get
        Set(value As ENM_HASU_YOKIN)
            _HasuYokin = value
        End Set
    End Property
    Public Enum ENM_HASU_YOKIN
        HasuYokinNo = 1
        HasuYokinYes = 2
    End Enum

    ''職種コード
    Private _SyokuCode As String
    ''' <summary>
    ''' SyokuCode is a String, unlike BuCode, KaCode and the other codes here. Comparing it with an
    ''' Integer depends on the implicit conversion Option Strict Off allows and fails at run time
    ''' for text that is not a number.
    ''' </summary>
    Public Property SyokuCode As String
        Get
            Return _SyokuCode
        End Get
        Set(value As String)
            _SyokuCode = value
        End Set
    End Property

    ''賞与健康保険徴収 
    Private _SyoyoKenpo As ENM_SYOYO_KENPO
    ''' <summary>
    ''' SyoyoKenpo, SyoyoNenkin, SyoyoKaigo and SyoyoKikin each have their own column and their own
    ''' enum. All four use 1 for No and 2 for Yes, and none of them is derived from the matching
    ''' salary setting.
    ''' </summary>
    Public Property SyoyoKenpo As ENM_SYOYO_KENPO
        Get
            Return _SyoyoKenpo
        End Get
        Set(value As ENM_SYOYO_KENPO)
            _SyoyoKenpo = value
        End Set
    End Property
    Public Enum ENM_SYOYO_KENPO
        SyoyoKenpoNo = 1
        SyoyoKenpoYes = 2
    End Enum

    ''賞与厚生年金徴収 
    Private _SyoyoNenkin As ENM_SYOYO_NENKIN
    Public Property SyoyoNenkin As ENM_SYOYO_NENKIN
        Get
            Return _SyoyoNenkin
        End Get
        Set(value As ENM_SYOYO_NENKIN)
            _SyoyoNenkin = value
        End Set
    End Property
    Public Enum ENM_SYOYO_NENKIN
        SyoyoNenkinNo = 1
        SyoyoNenkinYes = 2
    End Enum

    ''賞与介護保険区分 
    Private _SyoyoKaigo As ENM_SYOYO_KAIGO
    Public Property SyoyoKaigo As ENM_SYOYO_KAIGO
        Get
            Return _SyoyoKaigo
        End Get
        Set(value As ENM_SYOYO_KAIGO)
            _SyoyoKaigo = value
        End Set
    End Property
    Public Enum ENM_SYOYO_KAIGO
        SyoyoKaigoNo = 1
        SyoyoKaigoYes = 2
    End Enum

    ''賞与年金基金区分
    Private _SyoyoKikin As ENM_SYOYO_KIKIN
    Public Property SyoyoKikin As ENM_SYOYO_KIKIN
        Get
            Return _SyoyoKikin
        End Get
        Set(value As ENM_SYOYO_KIKIN)
            _SyoyoKikin = value
        End Set
    End Property
    Public Enum ENM_SYOYO_KIKIN
        SyoyoKikinNo = 1
        SyoyoKikinYes = 2
    End Enum

    ''給与支給方法
    Private _KyuSikyu As ENM_KYUYO_SIKYU
    ''' <summary>
    ''' KyuSikyu and ShoSikyu are two separate enums that share the numbers 1 and 2. They are stored
    ''' in 給与支給方法 and 賞与支給方法, so changing the salary method leaves the bonus method as it was.
    ''' </summary>
    Public Property KyuSikyu As ENM_KYUYO_SIKYU
        Get
            Return _KyuSikyu
        End Get
        Set(value As ENM_KYUYO_SIKYU)
            _KyuSikyu = value
        End Set
    End Property
    Public Enum ENM_KYUYO_SIKYU
        KyuGen = 1
        KyuFuri = 2
    End Enum

    ''賞与支給方法
    Private _ShoSikyu As ENM_SHOYO_SIKYU
    Public Property ShoSikyu As ENM_SHOYO_SIKYU
        Get
            Return _ShoSikyu
        End Get
        Set(value As ENM_SHOYO_SIKYU)
            _ShoSikyu = value
        End Set
    End Property
    Public Enum ENM_SHOYO_SIKYU
        ShoGen = 1
        ShoFuri = 2
    End Enum

    ''日雇健康保険加入
    Private _Hiyatoi_Kbn As ENM_HIYATOIHOKEN
    ''' <summary>
    ''' Hiyatoi_Kbn and Hiyatoi_Kyu are loaded and saved separately. A grade is kept even when
    ''' Hiyatoi_Kbn is Hitaisyo, since nothing here clears one based on the other.
    ''' </summary>
    Public Property Hiyatoi_Kbn As ENM_HIYATOIHOKEN
        Get
            Return _Hiyatoi_Kbn
        End Get
        Set(value As ENM_HIYATOIHOKEN)
            _Hiyatoi_Kbn = value
        End Set
    End Property
    Public Enum ENM_HIYATOIHOKEN
        Hitaisyo = 1
        Taisyo = 2
    End Enum

    ''日雇等級
    Private _Hiyatoi_Kyu As Integer
    ''' <summary>
    ''' Hiyatoi_Kyu maps to the column 日雇健康保険等級, a longer name than the field comment 日雇等級. A search
    ''' by the comment text will not find the column.
    ''' </summary>
    Public Property Hiyatoi_Kyu As Integer
        Get
            Return _Hiyatoi_Kyu
        End Get
        Set(value As Integer)
            _Hiyatoi_Kyu = value
        End Set
    End Property

    ''本人対象未成年者
    Private _Miseinen_Kbn As ENM_MISEINEN
    ''' <summary>
    ''' Miseinen_Kbn, Shogai_Kbn, Rounensya_Kbn, Kafu_Kbn and KinrouGakusei_Kbn each map to a column
    ''' named 本人対象 plus a suffix. Each of their enums starts at 1, so the default 0 is unnamed for
    ''' all of them.
    ''' </summary>
    Public Property Miseinen_Kbn As ENM_MISEINEN
        Get
            Return _Miseinen_Kbn
        End Get
        Set(value As ENM_MISEINEN)
            _Miseinen_Kbn = value
        End Set
    End Property
    Public Enum ENM_MISEINEN
        MiseinenNo = 1
        MiseinenYes = 2
    End Enum

    ''本人対象障害者
    Private _Shogai_Kbn As ENM_SHOGAISYA
    Public Property Shogai_Kbn As ENM_SHOGAISYA
        Get
            Return _Shogai_Kbn
        End Get
        Set(value As ENM_SHOGAISYA)
            _Shogai_Kbn = value
        End Set
    End Property
    ''' <summary>
    ''' ENM_SHOGAISYA has three values, not two. A yes/no test therefore has to decide whether both
    ''' 2 and 3 count. For example, Shogai_Kbn = ShogaiFutu is false for a stored 3.
    ''' </summary>
    Public Enum ENM_SHOGAISYA
        ShogaiNo = 1
        ShogaiFutu = 2
        ShogaiToku = 3
    End Enum

    ''本人対象老年者
    Private _Rounensya_Kbn As ENM_ROUNENSYA
    Public Property Rounensya_Kbn As ENM_ROUNENSYA
        Get
            Return _Rounensya_Kbn
        End Get
        Set(value As ENM_ROUNENSYA)
            _Rounensya_Kbn = value
        End Set
    End Property
    Public Enum ENM_ROUNENSYA
        RounensyaNo = 1
        RounensyaYes = 2
    End Enum

    ''本人対象寡婦・寡夫
    Private _Kafu_Kbn As ENM_KAFU
    ''' <summary>
    ''' Kafu_Kbn reads and writes 本人対象寡婦夫, without the middle dot that appears in the field comment
    ''' above.
    ''' </summary>
    Public Property Kafu_Kbn As ENM_KAFU
        Get
            Return _Kafu_Kbn
        End Get
        Set(value As ENM_KAFU)
            _Kafu_Kbn = value
        End Set
    End Property
    ''' <summary>
    ''' ENM_KAFU runs from 1 to 6 with no gaps. Any stored number below 1 or above 6 loads as a
    ''' Kafu_Kbn value with no member name.
    ''' </summary>
    Public Enum ENM_KAFU
        KafuNo = 1
        KafuWoman = 2
        KafuMan = 3
        KafuTokubetu = 4
        KafuKafu = 5
        KafuHitori = 6
    End Enum

    ''本人対象勤労学生
    Private _KinrouGakusei_Kbn As ENM_KINROUGAKUSEI
    Public Property KinrouGakusei_Kbn As ENM_KINROUGAKUSEI
        Get
            Return _KinrouGakusei_Kbn
        End Get
        Set(value As ENM_KINROUGAKUSEI)
            _KinrouGakusei_Kbn = value
        End Set
    End Property
    Public Enum ENM_KINROUGAKUSEI
        KinrougakuseiNo = 1
        KinrougakuseiYes = 2
    End Enum

    ''本人対象災害者
    Private _Saigaisya_Kbn As ENM_SAIGAISYA
    ''' <summary>
    ''' SaigaisyaNo is 0, so a new object and a row holding 0 both read as SaigaisyaNo. For the
    ''' 1-based flags beside it, 0 names nothing.
    ''' </summary>
    Public Property Saigaisya_Kbn As ENM_SAIGAISYA
        Get
            Return _Saigaisya_Kbn
        End Get
        Set(value As ENM_SAIGAISYA)
            _Saigaisya_Kbn = value
        End Set
    End Property
    ''' <summary>
    ''' As with ENM_SIBOUSHA, 0 means no and 1 means yes, not the 1/2 pattern of the other personal
    ''' flags.
    ''' </summary>
    Public Enum ENM_SAIGAISYA
        SaigaisyaNo = 0
        SaigaisyaYes = 1
    End Enum

    ''本人対象調整控除
    Private _ChoseiKojo_Kbn As ENM_CHOSEIKOJO
    Public Property ChoseiKojo_Kbn As ENM_CHOSEIKOJO
        Get
            Return _ChoseiKojo_Kbn
        End Get
        Set(value As ENM_CHOSEIKOJO)
            _ChoseiKojo_Kbn = value
        End Set
    End Property
    ''' <summary>
    ''' The members are spelled ChoseiKojyo, with a y, while the property is ChoseiKojo_Kbn. A text
    ''' search for one spelling misses the other.
    ''' </summary>
    Public Enum ENM_CHOSEIKOJO
        ChoseiKojyoNo = 1
        ChoseiKojyoYes = 2
    End Enum

    ''本人対象予備１
    Private _HonninYobi1_Kbn As Integer
    ''' <summary>
    ''' The four HonninYobi properties are plain Integers copied to and from 本人対象予備1 to 4. Column
    ''' 本人対象予備5 is not among them, because ChoseiKojo_Kbn uses it.
    ''' </summary>
    Public Property HonninYobi1_Kbn As Integer
        Get
            Return _HonninYobi1_Kbn
        End Get
        Set(value As Integer)
            _HonninYobi1_Kbn = value
        End Set
    End Property

    ''本人対象予備２
    Private _HonninYobi2_Kbn As Integer
    Public Property HonninYobi2_Kbn As Integer
        Get
            Return _HonninYobi2_Kbn
        End Get
        Set(value As Integer)
            _HonninYobi2_Kbn = value
        End Set
    End Property

    ''本人対象予備３
    Private _HonninYobi3_Kbn As Integer
    Public Property HonninYobi3_Kbn As Integer
        Get
            Return _HonninYobi3_Kbn
        End Get
        Set(value As Integer)
            _HonninYobi3_Kbn = value
        End Set
    End Property

    ''本人対象予備４
    Private _HonninYobi4_Kbn As Integer
    Public Property HonninYobi4_Kbn As Integer
        Get
            Return _HonninYobi4_Kbn
        End Get
        Set(value As Integer)
            _HonninYobi4_Kbn = value
        End Set
    End Property

    ''源泉摘要上
    Private _GnsnTekiyoJyo As String
    ''' <summary>
    ''' GnsnTekiyoJyo, GnsnTekiyoChu and GnsnTekiyoGe are three separate text columns. Neither
    ''' method trims them, joins them or limits their length.
    ''' </summary>
    Public Property GnsnTekiyoJyo As String
        Get
            Return _GnsnTekiyoJyo
        End Get
        Set(value As String)
            _GnsnTekiyoJyo = value
        End Set
    End Property

    ''源泉摘要中
    Private _GnsnTekiyoChu As String
    Public Property GnsnTekiyoChu As String
        Get
            Return _GnsnTekiyoChu
        End Get
        Set(value As String)
            _GnsnTekiyoChu = value
        End Set
    End Property

    ''源泉摘要下
    Private _GnsnTekiyoGe As String
    Public Property GnsnTekiyoGe As String
        Get
            Return _GnsnTekiyoGe
        End Get
        Set(value As String)
            _GnsnTekiyoGe = value
        End Set
    End Property

    ''前年繰越日数
    Private _ZenNenKuriDay As Integer
    ''' <summary>
    ''' The four leave-day figures are stored exactly as read. For example, a row with 10 carried
    ''' over, 12 granted and 5 used keeps those three numbers, and GenYukyuZanDay holds whatever the
    ''' row held, not 17.
    ''' </summary>
    Public Property ZenNenKuriDay As Integer
        Get
            Return _ZenNenKuriDay
        End Get
        Set(value As Integer)
            _ZenNenKuriDay = value
        End Set
    End Property

    ''本年取得日数
    Private _HonNenGetDay As Integer
    Public Property HonNenGetDay As Integer
        Get
            Return _HonNenGetDay
        End Get
        Set(value As Integer)
            _HonNenGetDay = value
        End Set
    End Property

    ''本年使用日数
    Private _HonNenUseDay As Integer
    Public Property HonNenUseDay As Integer
        Get
            Return _HonNenUseDay
        End Get
        Set(value As Integer)
            _HonNenUseDay = value
        End Set
    End Property

    ''現在有給残数
    Private _GenYukyuZanDay As Integer
    ''' <summary>
    ''' The remaining paid-leave days are stored as read. Nothing here derives them from carry-over,
    ''' granted and used days, or keeps the four in step.
    ''' </summary>
    Public Property GenYukyuZanDay As Integer
        Get
            Return _GenYukyuZanDay
        End Get
        Set(value As Integer)
            _GenYukyuZanDay = value
        End Set
    End Property

    ''前職上段
    Private _ZenSyokuJyo As String
    ''' <summary>
    ''' ZenSyokuJyo, ZenSyokuChu and ZenSyokuGe are three free-text columns, handled like the
    ''' GnsnTekiyo lines: copied with ToString on load and written back as held.
    ''' </summary>
    Public Property ZenSyokuJyo As String
        Get
            Return _ZenSyokuJyo
        End Get
        Set(value As String)
            _ZenSyokuJyo = value
        End Set
    End Property

    ''前職中段
    Private _ZenSyokuChu As String
    Public Property ZenSyokuChu As String
        Get
            Return _ZenSyokuChu
        End Get
        Set(value As String)
            _ZenSyokuChu = value
        End Set
    End Property

    ''前職下段
    Private _ZenSyokuGe As String
    Public Property ZenSyokuGe As String
        Get
            Return _ZenSyokuGe
        End Get
        Set(value As String)
            _ZenSyokuGe = value
        End Set
    End Property


    ''居住開始
    Private _KyojyuStr As String
    ''' <summary>
    ''' The residence start is held as free text, not as a date. It is copied as is in both
    ''' directions.
    ''' </summary>
    Public Property KyojyuStr As String
        Get
            Return _KyojyuStr
        End Get
        Set(value As String)
            _KyojyuStr = value
        End Set
    End Property

    ''健康保険厚生年金等級
    Private _KenkoHokenTokyu As Integer
    ''' <summary>
    ''' After SetValue, KenkoHokenTokyu equals ShahoTokyu. SetValueInDataRow writes this property
    ''' last into 健康保険厚生年金等級, so code that changes the grade and wants it saved has to set
    ''' KenkoHokenTokyu, not ShahoTokyu alone.
    ''' </summary>
    Public Property KenkoHokenTokyu As Integer
        Get
            Return _KenkoHokenTokyu
        End Get
        Set(value As Integer)
            _KenkoHokenTokyu = value
        End Set
    End Property

    ''社員SQ
    Private _SyainSQ As Integer
    ''' <summary>
    ''' SyainSQ is read last by SetValue and written last by SetValueInDataRow. A table without 社員SQ
    ''' therefore fails only after every other column has been loaded or saved.
    ''' </summary>
    Public Property SyainSQ As Integer
        Get
            Return _SyainSQ
        End Get
        Set(value As Integer)
            _SyainSQ = value
        End Set
    End Property

    ''配偶者区分
    Private _Haigu_Kbn As Integer
    ''' <summary>
    ''' Haigu_Kbn is a plain Integer with no enum, so any number is accepted and saved.
    ''' </summary>
    Public Property Haigu_Kbn As Integer
        Get
            Return _Haigu_Kbn
        End Get
        Set(value As Integer)
            _Haigu_Kbn = value
        End Set
    End Property

    ''' <summary>
    ''' Values of 配偶者区分 (Haigu_Kbn), as NenchoKeisan's spouse deduction cases number them.
    ''' </summary>
    Public Enum ENM_HAIGUSYA
        ''' <summary>
        ''' The members skip the value 6, so a Haigu_Kbn of 6 has no name in this enum. Haigu_Kbn is
        ''' an Integer and not this enum, so such a value loads and saves like any other.
        ''' </summary>
        HaiguUmuTokutei = 1
        HaiguUmuRouken = 2
        HaiguUmuIpan1 = 3
        HaiguIpan2 = 4
        HaiguUmuTokutei2 = 5
        HaiguUmuRouken2 = 7
        HaiguUmuIpan21 = 8
        HaiguIpan21 = 9
    End Enum

    ''扶養人数老人
    Private _FuyoNin_Rou As Integer
    ''' <summary>
    ''' The FuyoNin counts are loaded and saved as stored. Nothing in this class recounts them from
    ''' the ten dependant slots, so the counts and the slots can disagree.
    ''' </summary>
    Public Property FuyoNin_Rou As Integer
        Get
            Return _FuyoNin_Rou
        End Get
        Set(value As Integer)
            _FuyoNin_Rou = value
        End Set
    End Property

    ''扶養人数同居老親
    Private _FuyoNin_DouRou As Integer
    ''' <summary>
    ''' FuyoNin_DouRou and FuyoNin_Rou are separate counts from separate columns. Nothing here
    ''' checks that one does not exceed the other.
    ''' </summary>
    Public Property FuyoNin_DouRou As Integer
        Get
            Return _FuyoNin_DouRou
        End Get
        Set(value As Integer)
            _FuyoNin_DouRou = value
        End Set
    End Property

    ''扶養人数特別障害
    Private _FuyoNin_TokuSyo As Integer
    Public Property FuyoNin_TokuSyo As Integer
        Get
            Return _FuyoNin_TokuSyo
        End Get
        Set(value As Integer)
            _FuyoNin_TokuSyo = value
        End Set
    End Property

    ''扶養人数同居特別障害
    Private _FuyoNin_DouTokuSyo As Integer
    ''' <summary>
    ''' FuyoNin_DouTokuSyo and FuyoNin_TokuSyo are likewise two independent stored counts, with no
    ''' rule kept between them.
    ''' </summary>
    Public Property FuyoNin_DouTokuSyo As Integer
        Get
            Return _FuyoNin_DouTokuSyo
        End Get
        Set(value As Integer)
            _FuyoNin_DouTokuSyo = value
        End Set
    End Property

    ''扶養人数一般障害
    Private _FuyoNin_IppanSyo As Integer
    Public Property FuyoNin_IppanSyo As Integer
        Get
            Return _FuyoNin_IppanSyo
        End Get
        Set(value As Integer)
            _FuyoNin_IppanSyo = value
        End Set
    End Property

    ''扶養人数特定
    Private _FuyoNin_Tokutei As Integer
    ''' <summary>
    ''' FuyoNin_Tokutei maps to the column 扶養人数特定扶養, which has an extra 扶養 the field comment lacks.
    ''' For example, FuyoTokutei1 and FuyoTokutei2 both set to 1 with this count left at 0 saves 0,
    ''' and the count changes only when a caller sets it.
    ''' </summary>
    Public Property FuyoNin_Tokutei As Integer
        Get
            Return _FuyoNin_Tokutei
        End Get
        Set(value As Integer)
            _FuyoNin_Tokutei = value
        End Set
    End Property

    ''扶養人数年少
    Private _FuyoNin_Nensyo As Integer
    ''' <summary>
    ''' FuyoNin_Nensyo maps to the column 扶養人数年少扶養, again longer than the field comment 扶養人数年少.
    ''' </summary>
    Public Property FuyoNin_Nensyo As Integer
        Get
            Return _FuyoNin_Nensyo
        End Get
        Set(value As Integer)
            _FuyoNin_Nensyo = value
        End Set
    End Property

    ''扶養有無区分1
    Private _FuyoUmu_Kbn1 As Integer
    ''' <summary>
    ''' Each dependant group has fixed slots 1 to 10, and each slot maps to the column with the same
    ''' suffix. The same number across FuyoUmu_Kbn, FuyosyaName, FuyoTudukigara, FuyoDokyuUmu and
    ''' the other groups describes one dependant. There is no slot for an eleventh.
    ''' </summary>
    Public Property FuyoUmu_Kbn1 As Integer
        Get
            ' Values of the FuyoUmu_Kbn slots line up with ENM_FUYOUMUKBN by number only, since
            ' the properties are Integer. The 0 that an unused slot on a new object holds matches
            ' none of its four members.
            Return _FuyoUmu_Kbn1
        End Get
        Set(value As Integer)
            _FuyoUmu_Kbn1 = value
        End Set
    End Property

    ''扶養有無区分2
    Private _FuyoUmu_Kbn2 As Integer
    Public Property FuyoUmu_Kbn2 As Integer
        Get
            Return _FuyoUmu_Kbn2
        End Get
        Set(value As Integer)
            _FuyoUmu_Kbn2 = value
        End Set
    End Property

    ''扶養有無区分3
    Private _FuyoUmu_Kbn3 As Integer
    Public Property FuyoUmu_Kbn3 As Integer
        Get
            Return _FuyoUmu_Kbn3
        End Get
        Set(value As Integer)
            _FuyoUmu_Kbn3 = value
        End Set
    End Property

    ''扶養有無区分4
    Private _FuyoUmu_Kbn4 As Integer
    Public Property FuyoUmu_Kbn4 As Integer
        Get
            Return _FuyoUmu_Kbn4
        End Get
        Set(value As Integer)
            _FuyoUmu_Kbn4 = value
        End Set
    End Property

    ''扶養有無区分5
    Private _FuyoUmu_Kbn5 As Integer
    Public Property FuyoUmu_Kbn5 As Integer
        Get
            Return _FuyoUmu_Kbn5
        End Get
        Set(value As Integer)
            _FuyoUmu_Kbn5 = value
        End Set
    End Property

    ''扶養有無区分6
    Private _FuyoUmu_Kbn6 As Integer
    Public Property FuyoUmu_Kbn6 As Integer
        Get
            Return _FuyoUmu_Kbn6
        End Get
        Set(value As Integer)
            _FuyoUmu_Kbn6 = value
        End Set
    End Property

    ''扶養有無区分7
    Private _FuyoUmu_Kbn7 As Integer
    Public Property FuyoUmu_Kbn7 As Integer
        Get
            Return _FuyoUmu_Kbn7
        End Get
        Set(value As Integer)
            _FuyoUmu_Kbn7 = value
        End Set
    End Property

    ''扶養有無区分8
    Private _FuyoUmu_Kbn8 As Integer
    Public Property FuyoUmu_Kbn8 As Integer
        Get
            Return _FuyoUmu_Kbn8
        End Get
        Set(value As Integer)
            _FuyoUmu_Kbn8 = value
        End Set
    End Property

    ''扶養有無区分9
    Private _FuyoUmu_Kbn9 As Integer
    Public Property FuyoUmu_Kbn9 As Integer
        Get
            Return _FuyoUmu_Kbn9
        End Get
        Set(value As Integer)
            _FuyoUmu_Kbn9 = value
        End Set
    End Property

    ''扶養有無区分10
    Private _FuyoUmu_Kbn10 As Integer
    Public Property FuyoUmu_Kbn10 As Integer
        Get
            Return _FuyoUmu_Kbn10
        End Get
        Set(value As Integer)
            _FuyoUmu_Kbn10 = value
        End Set
    End Property

    ''扶養扶養者名1
    Private _FuyosyaName1 As String
    ''' <summary>
    ''' Dependant names are loaded by ToString. An empty slot reads as "" after SetValue but as
    ''' Nothing on a new object, so a check for an unused slot has to accept both.
    ''' </summary>
    Public Property FuyosyaName1 As String
        Get
            Return _FuyosyaName1
        End Get
        Set(value As String)
            _FuyosyaName1 = value
        End Set
    End Property

    ''扶養扶養者名2
    Private _FuyosyaName2 As String
    Public Property FuyosyaName2 As String
        Get
            Return _FuyosyaName2
        End Get
        Set(value As String)
            _FuyosyaName2 = value
        End Set
    End Property

    ''扶養扶養者名3
    Private _FuyosyaName3 As String
    Public Property FuyosyaName3 As String
        Get
            Return _FuyosyaName3
        End Get
        Set(value As String)
            _FuyosyaName3 = value
        End Set
    End Property

    ''扶養扶養者名4
    Private _FuyosyaName4 As String
    Public Property FuyosyaName4 As String
        Get
            Return _FuyosyaName4
        End Get
        Set(value As String)
            _FuyosyaName4 = value
        End Set
    End Property

    ''扶養扶養者名5
    Private _FuyosyaName5 As String
    Public Property FuyosyaName5 As String
        Get
            Return _FuyosyaName5
        End Get
        Set(value As String)
            _FuyosyaName5 = value
        End Set
    End Property

    ''扶養扶養者名6
    Private _FuyosyaName6 As String
    Public Property FuyosyaName6 As String
        Get
            Return _FuyosyaName6
        End Get
        Set(value As String)
            _FuyosyaName6 = value
        End Set
    End Property

    ''扶養扶養者名7
    Private _FuyosyaName7 As String
    Public Property FuyosyaName7 As String
        Get
            Return _FuyosyaName7
        End Get
        Set(value As String)
            _FuyosyaName7 = value
        End Set
    End Property

    ''扶養扶養者名8
    Private _FuyosyaName8 As String
    Public Property FuyosyaName8 As String
        Get
            Return _FuyosyaName8
        End Get
        Set(value As String)
            _FuyosyaName8 = value
        End Set
    End Property

    ''扶養扶養者名9
    Private _FuyosyaName9 As String
    Public Property FuyosyaName9 As String
        Get
            Return _FuyosyaName9
        End Get
        Set(value As String)
            _FuyosyaName9 = value
        End Set
    End Property

    ''扶養扶養者名10
    Private _FuyosyaName10 As String
    Public Property FuyosyaName10 As String
        Get
            Return _FuyosyaName10
        End Get
        Set(value As String)
            _FuyosyaName10 = value
        End Set
    End Property

    ''扶養続柄コード1
    Private _FuyoTudukigara1 As Integer
    ''' <summary>
    ''' Relationship codes have no enum in this class. FuyoTudukigara1 to 10 are Integers copied as
    ''' stored, with no range or lookup.
    ''' </summary>
    Public Property FuyoTudukigara1 As Integer
        Get
            Return _FuyoTudukigara1
        End Get
        Set(value As Integer)
            _FuyoTudukigara1 = value
        End Set
    End Property

    ''扶養続柄コード2
    Private _FuyoTudukigara2 As Integer
    Public Property FuyoTudukigara2 As Integer
        Get
            Return _FuyoTudukigara2
        End Get
        Set(value As Integer)
            _FuyoTudukigara2 = value
        End Set
    End Property

    ''扶養続柄コード3
    Private _FuyoTudukigara3 As Integer
    Public Property FuyoTudukigara3 As Integer
        Get
            Return _FuyoTudukigara3
        End Get
        Set(value As Integer)
            _FuyoTudukigara3 = value
        End Set
    End Property

    ''扶養続柄コード4
    Private _FuyoTudukigara4 As Integer
    Public Property FuyoTudukigara4 As Integer
        Get
            Return _FuyoTudukigara4
        End Get
        Set(value As Integer)
            _FuyoTudukigara4 = value
        End Set
    End Property

    ''扶養続柄コード5
    Private _FuyoTudukigara5 As Integer
    Public Property FuyoTudukigara5 As Integer
        Get
            Return _FuyoTudukigara5
        End Get
        Set(value As Integer)
            _FuyoTudukigara5 = value
        End Set
    End Property

    ''扶養続柄コード6
    Private _FuyoTudukigara6 As Integer
    Public Property FuyoTudukigara6 As Integer
        Get
            Return _FuyoTudukigara6
        End Get
        Set(value As Integer)
            _FuyoTudukigara6 = value
        End Set
    End Property

    ''扶養続柄コード7
    Private _FuyoTudukigara7 As Integer
    Public Property FuyoTudukigara7 As Integer
        Get
            Return _FuyoTudukigara7
        End Get
        Set(value As Integer)
            _FuyoTudukigara7 = value
        End Set
    End Property

    ''扶養続柄コード8
    Private _FuyoTudukigara8 As Integer
    Public Property FuyoTudukigara8 As Integer
        Get
            Return _FuyoTudukigara8
        End Get
        Set(value As Integer)
            _FuyoTudukigara8 = value
        End Set
    End Property

    ''扶養続柄コード9
    Private _FuyoTudukigara9 As Integer
    Public Property FuyoTudukigara9 As Integer
        Get
            Return _FuyoTudukigara9
        End Get
        Set(value As Integer)
            _FuyoTudukigara9 = value
        End Set
    End Property

    ''扶養続柄コード10
    Private _FuyoTudukigara10 As Integer
    Public Property FuyoTudukigara10 As Integer
        Get
            Return _FuyoTudukigara10
        End Get
        Set(value As Integer)
            _FuyoTudukigara10 = value
        End Set
    End Property

    ''扶養同居有無1
    Private _FuyoDokyuUmu1 As Integer
    ''' <summary>
    ''' The FuyoDokyuUmu slots line up with ENM_FUYOUDOKYOMUKBN by number: 1 for FuyoDokyoYes and 2
    ''' for FuyoDokyuNo. A slot left at 0 is neither.
    ''' </summary>
    Public Property FuyoDokyuUmu1 As Integer
        Get
            Return _FuyoDokyuUmu1
        End Get
        Set(value As Integer)
            _FuyoDokyuUmu1 = value
        End Set
    End Property

    ''扶養同居有無2
    Private _FuyoDokyuUmu2 As Integer
    Public Property FuyoDokyuUmu2 As Integer
        Get
            Return _FuyoDokyuUmu2
        End Get
        Set(value As Integer)
            _FuyoDokyuUmu2 = value
        End Set
    End Property

    ''扶養同居有無3
    Private _FuyoDokyuUmu3 As Integer
    Public Property FuyoDokyuUmu3 As Integer
        Get
            Return _FuyoDokyuUmu3
        End Get
        Set(value As Integer)
            _FuyoDokyuUmu3 = value
        End Set
    End Property

    ''扶養同居有無4
    Private _FuyoDokyuUmu4 As Integer
    Public Property FuyoDokyuUmu4 As Integer
        Get
            Return _FuyoDokyuUmu4
        End Get
        Set(value As Integer)
            _FuyoDokyuUmu4 = value
        End Set
    End Property

    ''扶養同居有無5
    Private _FuyoDokyuUmu5 As Integer
    Public Property FuyoDokyuUmu5 As Integer
        Get
            Return _FuyoDokyuUmu5
        End Get
        Set(value As Integer)
            _FuyoDokyuUmu5 = value
        End Set
    End Property

    ''扶養同居有無6
    Private _FuyoDokyuUmu6 As Integer
    Public Property FuyoDokyuUmu6 As Integer
        Get
            Return _FuyoDokyuUmu6
        End Get
        Set(value As Integer)
            _FuyoDokyuUmu6 = value
        End Set
    End Property

    ''扶養同居有無7
    Private _FuyoDokyuUmu7 As Integer
    Public Property FuyoDokyuUmu7 As Integer
        Get
            Return _FuyoDokyuUmu7
        End Get
        Set(value As Integer)
            _FuyoDokyuUmu7 = value
        End Set
    End Property

    ''扶養同居有無8
    Private _FuyoDokyuUmu8 As Integer
    Public Property FuyoDokyuUmu8 As Integer
        Get
            Return _FuyoDokyuUmu8
        End Get
        Set(value As Integer)
            _FuyoDokyuUmu8 = value
        End Set
    End Property

    ''扶養同居有無9
    Private _FuyoDokyuUmu9 As Integer
    Public Property FuyoDokyuUmu9 As Integer
        Get
            Return _FuyoDokyuUmu9
        End Get
        Set(value As Integer)
            _FuyoDokyuUmu9 = value
        End Set
    End Property

    ''扶養同居有無10
    Private _FuyoDokyuUmu10 As Integer
    Public Property FuyoDokyuUmu10 As Integer
        Get
            Return _FuyoDokyuUmu10
        End Get
        Set(value As Integer)
            _FuyoDokyuUmu10 = value
        End Set
    End Property

    ''扶養特定扶養1
    Private _FuyoTokutei1 As Integer
    ''' <summary>
    ''' The FuyoTokutei slots line up with ENM_FUYOTOKUTEIFUYO, where 1 is yes and 2 is no. That
    ''' order is the reverse of the 1 = No pattern used by the personal flags above.
    ''' </summary>
    Public Property FuyoTokutei1 As Integer
        Get
            Return _FuyoTokutei1
        End Get
        Set(value As Integer)
            _FuyoTokutei1 = value
        End Set
    End Property

    ''扶養特定扶養2
    Private _FuyoTokutei2 As Integer
    Public Property FuyoTokutei2 As Integer
        Get
            Return _FuyoTokutei2
        End Get
        Set(value As Integer)
            _FuyoTokutei2 = value
        End Set
    End Property

    ''扶養特定扶養3
    Private _FuyoTokutei3 As Integer
    Public Property FuyoTokutei3 As Integer
        Get
            Return _FuyoTokutei3
        End Get
        Set(value As Integer)
            _FuyoTokutei3 = value
        End Set
    End Property

    ''扶養特定扶養4
    Private _FuyoTokutei4 As Integer
    Public Property FuyoTokutei4 As Integer
        Get
            Return _FuyoTokutei4
        End Get
        Set(value As Integer)
            _FuyoTokutei4 = value
        End Set
    End Property

    ''扶養特定扶養5
    Private _FuyoTokutei5 As Integer
    Public Property FuyoTokutei5 As Integer
        Get
            Return _FuyoTokutei5
        End Get
        Set(value As Integer)
            _FuyoTokutei5 = value
        End Set
    End Property

    ''扶養特定扶養6
    Private _FuyoTokutei6 As Integer
    Public Property FuyoTokutei6 As Integer
        Get
            Return _FuyoTokutei6
        End Get
        Set(value As Integer)
            _FuyoTokutei6 = value
        End Set
    End Property

    ''扶養特定扶養7
    Private _FuyoTokutei7 As Integer
    Public Property FuyoTokutei7 As Integer
        Get
            Return _FuyoTokutei7
        End Get
        Set(value As Integer)
            _FuyoTokutei7 = value
        End Set
    End Property

    ''扶養特定扶養8
    Private _FuyoTokutei8 As Integer
    Public Property FuyoTokutei8 As Integer
        Get
            Return _FuyoTokutei8
        End Get
        Set(value As Integer)
            _FuyoTokutei8 = value
        End Set
    End Property

    ''扶養特定扶養9
    Private _FuyoTokutei9 As Integer
    Public Property FuyoTokutei9 As Integer
        Get
            Return _FuyoTokutei9
        End Get
        Set(value As Integer)
            _FuyoTokutei9 = value
        End Set
    End Property

    ''扶養特定扶養10
    Private _FuyoTokutei10 As Integer
    Public Property FuyoTokutei10 As Integer
        Get
            Return _FuyoTokutei10
        End Get
        Set(value As Integer)
            _FuyoTokutei10 = value
        End Set
    End Property

    ''扶養年少扶養1
    Private _FuyoNensyo1 As Integer
    ''' <summary>
    ''' A FuyoNensyo slot and a FuyoUmu_Kbn slot holding FuyoUmuNensyo (4) live in different
    ''' columns. Setting one does not set the other, so the two can disagree for the same dependant.
    ''' </summary>
    Public Property FuyoNensyo1 As Integer
        Get
            Return _FuyoNensyo1
        End Get
        Set(value As Integer)
            _FuyoNensyo1 = value
        End Set
    End Property

    ''扶養年少扶養2
    Private _FuyoNensyo2 As Integer
    Public Property FuyoNensyo2 As Integer
        Get
            Return _FuyoNensyo2
        End Get
        Set(value As Integer)
            _FuyoNensyo2 = value
        End Set
    End Property

    ''扶養年少扶養3
    Private _FuyoNensyo3 As Integer
    Public Property FuyoNensyo3 As Integer
        Get
            Return _FuyoNensyo3
        End Get
        Set(value As Integer)
            _FuyoNensyo3 = value
        End Set
    End Property

    ''扶養年少扶養4
    Private _FuyoNensyo4 As Integer
    Public Property FuyoNensyo4 As Integer
        Get
            Return _FuyoNensyo4
        End Get
        Set(value As Integer)
            _FuyoNensyo4 = value
        End Set
    End Property

    ''扶養年少扶養5
    Private _FuyoNensyo5 As Integer
    Public Property FuyoNensyo5 As Integer
        Get
            Return _FuyoNensyo5
        End Get
        Set(value As Integer)
            _FuyoNensyo5 = value
        End Set
    End Property

    ''扶養年少扶養6
    Private _FuyoNensyo6 As Integer
    Public Property FuyoNensyo6 As Integer
        Get
            Return _FuyoNensyo6
        End Get
        Set(value As Integer)
            _FuyoNensyo6 = value
        End Set
    End Property

    ''扶養年少扶養7
    Private _FuyoNensyo7 As Integer
    Public Property FuyoNensyo7 As Integer
        Get
            Return _FuyoNensyo7
        End Get
        Set(value As Integer)
            _FuyoNensyo7 = value
        End Set
    End Property

    ''扶養年少扶養8
    Private _FuyoNensyo8 As Integer
    Public Property FuyoNensyo8 As Integer
        Get
            Return _FuyoNensyo8
        End Get
        Set(value As Integer)
            _FuyoNensyo8 = value
        End Set
    End Property

    ''扶養年少扶養9
    Private _FuyoNensyo9 As Integer
    Public Property FuyoNensyo9 As Integer
        Get
            Return _FuyoNensyo9
        End Get
        Set(value As Integer)
            _FuyoNensyo9 = value
        End Set
    End Property

    ''扶養年少扶養10
    Private _FuyoNensyo10 As Integer
    Public Property FuyoNensyo10 As Integer
        Get
            Return _FuyoNensyo10
        End Get
        Set(value As Integer)
            _FuyoNensyo10 = value
        End Set
    End Property

    ''扶養老人扶養1
    Private _FuyoRojin1 As Integer
    ''' <summary>
    ''' The FuyoRojin slots follow ENM_FUYOROJINFUYO, with 1 for yes and 2 for no. FuyoNin_Rou is
    ''' not recounted from them.
    ''' </summary>
    Public Property FuyoRojin1 As Integer
        Get
            Return _FuyoRojin1
        End Get
        Set(value As Integer)
            _FuyoRojin1 = value
        End Set
    End Property

    ''扶養老人扶養2
    Private _FuyoRojin2 As Integer
    Public Property FuyoRojin2 As Integer
        Get
            Return _FuyoRojin2
        End Get
        Set(value As Integer)
            _FuyoRojin2 = value
        End Set
    End Property

    ''扶養老人扶養3
    Private _FuyoRojin3 As Integer
    Public Property FuyoRojin3 As Integer
        Get
            Return _FuyoRojin3
        End Get
        Set(value As Integer)
            _FuyoRojin3 = value
        End Set
    End Property

    ''扶養老人扶養4
    Private _FuyoRojin4 As Integer
    Public Property FuyoRojin4 As Integer
        Get
            Return _FuyoRojin4
        End Get
        Set(value As Integer)
            _FuyoRojin4 = value
        End Set
    End Property

    ''扶養老人扶養5
    Private _FuyoRojin5 As Integer
    Public Property FuyoRojin5 As Integer
        Get
            Return _FuyoRojin5
        End Get
        Set(value As Integer)
            _FuyoRojin5 = value
        End Set
    End Property

    ''扶養老人扶養6
    Private _FuyoRojin6 As Integer
    Public Property FuyoRojin6 As Integer
        Get
            Return _FuyoRojin6
        End Get
        Set(value As Integer)
            _FuyoRojin6 = value
        End Set
    End Property

    ''扶養老人扶養7
    Private _FuyoRojin7 As Integer
    Public Property FuyoRojin7 As Integer
        Get
            Return _FuyoRojin7
        End Get
        Set(value As Integer)
            _FuyoRojin7 = value
        End Set
    End Property

    ''扶養老人扶養8
    Private _FuyoRojin8 As Integer
    Public Property FuyoRojin8 As Integer
        Get
            Return _FuyoRojin8
        End Get
        Set(value As Integer)
            _FuyoRojin8 = value
        End Set
    End Property

    ''扶養老人扶養9
    Private _FuyoRojin9 As Integer
    Public Property FuyoRojin9 As Integer
        Get
            Return _FuyoRojin9
        End Get
        Set(value As Integer)
            _FuyoRojin9 = value
        End Set
    End Property

    ''扶養老人扶養10
    Private _FuyoRojin10 As Integer
    Public Property FuyoRojin10 As Integer
        Get
            Return _FuyoRojin10
        End Get
        Set(value As Integer)
            _FuyoRojin10 = value
        End Set
    End Property

    ''扶養普通障害1
    Private _FuyoFutuSyo1 As Integer
    ''' <summary>
    ''' FuyoFutuSyo and FuyoTokuSyo are two separate flag groups. Nothing prevents both from being 1
    ''' for the same slot number.
    ''' </summary>
    Public Property FuyoFutuSyo1 As Integer
        Get
            Return _FuyoFutuSyo1
        End Get
        Set(value As Integer)
            _FuyoFutuSyo1 = value
        End Set
    End Property

    ''扶養普通障害2
    Private _FuyoFutuSyo2 As Integer
    Public Property FuyoFutuSyo2 As Integer
        Get
            Return _FuyoFutuSyo2
        End Get
        Set(value As Integer)
            _FuyoFutuSyo2 = value
        End Set
    End Property

    ''扶養普通障害3
    Private _FuyoFutuSyo3 As Integer
    Public Property FuyoFutuSyo3 As Integer
        Get
            Return _FuyoFutuSyo3
        End Get
        Set(value As Integer)
            _FuyoFutuSyo3 = value
        End Set
    End Property

    ''扶養普通障害4
    Private _FuyoFutuSyo4 As Integer
    Public Property FuyoFutuSyo4 As Integer
        Get
            Return _FuyoFutuSyo4
        End Get
        Set(value As Integer)
            _FuyoFutuSyo4 = value
        End Set
    End Property

    ''扶養普通障害5
    Private _FuyoFutuSyo5 As Integer
    Public Property FuyoFutuSyo5 As Integer
        Get
            Return _FuyoFutuSyo5
        End Get
        Set(value As Integer)
            _FuyoFutuSyo5 = value
        End Set
    End Property

    ''扶養普通障害6
    Private _FuyoFutuSyo6 As Integer
    Public Property FuyoFutuSyo6 As Integer
        Get
            Return _FuyoFutuSyo6
        End Get
        Set(value As Integer)
            _FuyoFutuSyo6 = value
        End Set
    End Property

    ''扶養普通障害7
    Private _FuyoFutuSyo7 As Integer
    Public Property FuyoFutuSyo7 As Integer
        Get
            Return _FuyoFutuSyo7
        End Get
        Set(value As Integer)
            _FuyoFutuSyo7 = value
        End Set
    End Property

    ''扶養普通障害8
    Private _FuyoFutuSyo8 As Integer
    Public Property FuyoFutuSyo8 As Integer
        Get
            Return _FuyoFutuSyo8
        End Get
        Set(value As Integer)
            _FuyoFutuSyo8 = value
        End Set
    End Property

    ''扶養普通障害9
    Private _FuyoFutuSyo9 As Integer
    Public Property FuyoFutuSyo9 As Integer
        Get
            Return _FuyoFutuSyo9
        End Get
        Set(value As Integer)
            _FuyoFutuSyo9 = value
        End Set
    End Property

    ''扶養普通障害10
    Private _FuyoFutuSyo10 As Integer
    Public Property FuyoFutuSyo10 As Integer
        Get
            Return _FuyoFutuSyo10
        End Get
        Set(value As Integer)
            _FuyoFutuSyo10 = value
        End Set
    End Property

    ''扶養特別障害1
    Private _FuyoTokuSyo1 As Integer
    ''' <summary>
    ''' The FuyoTokuSyo slots follow ENM_FUYOTOKUSYO, with 1 for yes and 2 for no. Like every slot
    ''' group, they are stored as plain Integers.
    ''' </summary>
    Public Property FuyoTokuSyo1 As Integer
        Get
            Return _FuyoTokuSyo1
        End Get
        Set(value As Integer)
            _FuyoTokuSyo1 = value
        End Set
    End Property

    ''扶養特別障害2
    Private _FuyoTokuSyo2 As Integer
    Public Property FuyoTokuSyo2 As Integer
        Get
            Return _FuyoTokuSyo2
        End Get
        Set(value As Integer)
            _FuyoTokuSyo2 = value
        End Set
    End Property

    ''扶養特別障害3
    Private _FuyoTokuSyo3 As Integer
    Public Property FuyoTokuSyo3 As Integer
        Get
            Return _FuyoTokuSyo3
        End Get
        Set(value As Integer)
            _FuyoTokuSyo3 = value
        End Set
    End Property

    ''扶養特別障害4
    Private _FuyoTokuSyo4 As Integer
    Public Property FuyoTokuSyo4 As Integer
        Get
            Return _FuyoTokuSyo4
        End Get
        Set(value As Integer)
            _FuyoTokuSyo4 = value
        End Set
    End Property

    ''扶養特別障害5
    Private _FuyoTokuSyo5 As Integer
    Public Property FuyoTokuSyo5 As Integer
        Get
            Return _FuyoTokuSyo5
        End Get
        Set(value As Integer)
            _FuyoTokuSyo5 = value
        End Set
    End Property

    ''扶養特別障害6
    Private _FuyoTokuSyo6 As Integer
    Public Property FuyoTokuSyo6 As Integer
        Get
            Return _FuyoTokuSyo6
        End Get
        Set(value As Integer)
            _FuyoTokuSyo6 = value
        End Set
    End Property

    ''扶養特別障害7
    Private _FuyoTokuSyo7 As Integer
    Public Property FuyoTokuSyo7 As Integer
        Get
            Return _FuyoTokuSyo7
        End Get
        Set(value As Integer)
            _FuyoTokuSyo7 = value
        End Set
    End Property

    ''扶養特別障害8
    Private _FuyoTokuSyo8 As Integer
    Public Property FuyoTokuSyo8 As Integer
        Get
            Return _FuyoTokuSyo8
        End Get
        Set(value As Integer)
            _FuyoTokuSyo8 = value
        End Set
    End Property

    ''扶養特別障害9
    Private _FuyoTokuSyo9 As Integer
    Public Property FuyoTokuSyo9 As Integer
        Get
            Return _FuyoTokuSyo9
        End Get
        Set(value As Integer)
            _FuyoTokuSyo9 = value
        End Set
    End Property

    ''扶養特別障害10
    Private _FuyoTokuSyo10 As Integer
    Public Property FuyoTokuSyo10 As Integer
        Get
            Return _FuyoTokuSyo10
        End Get
        Set(value As Integer)
            _FuyoTokuSyo10 = value
        End Set
    End Property

    ''生年月日1
    Private _BirthDay1 As Integer
    ''' <summary>
    ''' The dependants' birth dates are also Integer and go unchecked. BirthDay1 to 10 belong to the
    ''' dependant slots, while BirthDate belongs to the employee.
    ''' </summary>
    Public Property BirthDay1 As Integer
        Get
            Return _BirthDay1
        End Get
        Set(value As Integer)
            _BirthDay1 = value
        End Set
    End Property

    ''生年月日2
    Private _BirthDay2 As Integer
    Public Property BirthDay2 As Integer
        Get
            Return _BirthDay2
        End Get
        Set(value As Integer)
            _BirthDay2 = value
        End Set
    End Property

    ''生年月日3
    Private _BirthDay3 As Integer
    Public Property BirthDay3 As Integer
        Get
            Return _BirthDay3
        End Get
        Set(value As Integer)
            _BirthDay3 = value
        End Set
    End Property

    ''生年月日4
    Private _BirthDay4 As Integer
    Public Property BirthDay4 As Integer
        Get
            Return _BirthDay4
        End Get
        Set(value As Integer)
            _BirthDay4 = value
        End Set
    End Property

    ''生年月日5
    Private _BirthDay5 As Integer
    Public Property BirthDay5 As Integer
        Get
            Return _BirthDay5
        End Get
        Set(value As Integer)
            _BirthDay5 = value
        End Set
    End Property

    ''生年月日6
    Private _BirthDay6 As Integer
    Public Property BirthDay6 As Integer
        Get
            Return _BirthDay6
        End Get
        Set(value As Integer)
            _BirthDay6 = value
        End Set
    End Property

    ''生年月日7
    Private _BirthDay7 As Integer
    Public Property BirthDay7 As Integer
        Get
            Return _BirthDay7
        End Get
        Set(value As Integer)
            _BirthDay7 = value
        End Set
    End Property

    ''生年月日8
    Private _BirthDay8 As Integer
    Public Property BirthDay8 As Integer
        Get
            Return _BirthDay8
        End Get
        Set(value As Integer)
            _BirthDay8 = value
        End Set
    End Property

    ''生年月日9
    Private _BirthDay9 As Integer
    Public Property BirthDay9 As Integer
        Get
            Return _BirthDay9
        End Get
        Set(value As Integer)
            _BirthDay9 = value
        End Set
    End Property

    ''生年月日10
    Private _BirthDay10 As Integer
    Public Property BirthDay10 As Integer
        Get
            Return _BirthDay10
        End Get
        Set(value As Integer)
            _BirthDay10 = value
        End Set
    End Property

    ''扶養普通障害
    Public Enum ENM_FUYOFUTUSYO
        ''' <summary>
        ''' The dependant enums below all use 1 for yes and 2 for no, the reverse of the
        ''' personal-flag enums above, where 1 means no. The per-slot dependant properties are plain
        ''' Integer, so nothing links a stored value to these enums.
        ''' </summary>
        FuyoFutuSyoYes = 1
        FuyoFutuSyoNo = 2
    End Enum

    ''扶養年少扶養
    Public Enum ENM_FUYONENSYOFUYO
        ''' <summary>
        ''' ENM_FUYONENSYOFUYO keeps the dependant pattern, with 1 for yes and 2 for no.
        ''' </summary>
        FuyoNensyoYes = 1
        FuyoNensyoNo = 2
    End Enum

    ''扶養老人扶養
    Public Enum ENM_FUYOROJINFUYO
        FuyoRojinYes = 1
        FuyoRojinNo = 2
    End Enum

    ''扶養特別障害
    Public Enum ENM_FUYOTOKUSYO
        ''' <summary>
        ''' ENM_FUYOTOKUSYO uses the same 1 = yes, 2 = no numbering, so its values can be compared
        ''' directly with those of ENM_FUYOFUTUSYO.
        ''' </summary>
        FuyoTokuSyoYes = 1
        FuyoTokuSyoNo = 2
    End Enum

    ''扶養特定扶養
    Public Enum ENM_FUYOTOKUTEIFUYO
        FuyoTokuteiYes = 1
        FuyoTokuteiNo = 2
    End Enum

    ''扶養同居有無
    Public Enum ENM_FUYOUDOKYOMUKBN
        FuyoDokyoYes = 1
        ''' <summary>
        ''' The members are spelled FuyoDokyoYes and FuyoDokyuNo, with different vowels, while the
        ''' properties use FuyoDokyuUmu. A search for one spelling misses the others.
        ''' </summary>
        FuyoDokyuNo = 2
    End Enum

    ''扶養有無区分
    Public Enum ENM_FUYOUMUKBN
        ''' <summary>
        ''' Unlike the other dependant enums, this one has four states, not yes/no. It also does not
        ''' follow their 1 = yes pattern.
        ''' </summary>
        FuyoUmuFuyo = 1
        FuyoUmuFuyogai = 2
        FuyoUmuMitorok = 3
        FuyoUmuNensyo = 4
    End Enum

    ''' <summary>
    ''' Every property keeps its type default: Integers and enums 0, Strings Nothing. A new object
    ''' saved without SetValue therefore writes 0 into enum columns, where most enums here name no 0
    ''' member.
    ''' </summary>
    Public Sub New()


    End Sub

    ''' <summary>
    ''' Copies every listed column of p_drw into the matching property, with no validation and no
    ''' cross-field checks. The row's table must contain every column named below. The DataRow
    ''' indexer throws ArgumentException on the first missing one, which leaves earlier properties
    ''' updated and later ones at their previous values.
    ''' </summary>
    Friend Sub SetValue(p_drw As DataRow)

        ' Integer columns go through CkrFunc.CnvCInt with 0 as its second argument, while text
        ' columns further down use ToString. The class adds no handling around either call, so
        ' whatever they return is stored.
        CompCode = CkrFunc.CnvCInt(p_drw("会社コード"), 0)
        SyoriMon = CkrFunc.CnvCInt(p_drw("処理月数"), 0)
        ' SetValue does not reset the object first. It only overwrites each property it reaches,
        ' so reusing one ClsSF200 for several rows leaves the last row's values, unless a missing
        ' column stops it partway.
        ShainCode = CkrFunc.CnvCInt(p_drw("社員コード"), 0)
        ' ToString turns DBNull into an empty string, so a null text column loads as "".
        ' SetValueInDataRow then writes "" back, so a null does not survive a load and save.
        ShainName = p_drw("社員名").ToString
        ShainKana = p_drw("カナ名").ToString
        YakuSyoku = p_drw("役職名").ToString
        Address1 = p_drw("住所1").ToString
        Address2 = p_drw("住所2").ToString
        ' These Integer results go into enum-typed properties through implicit narrowing, which
        ' compiles only with Option Strict Off. No range check is made. A number with no named
        ' member, such as 0 for an enum that starts at 1, is stored as it is and written back
        ' unchanged.
        Seibetu = CkrFunc.CnvCInt(p_drw("性別"), 0)
        NippouKbn = CkrFunc.CnvCInt(p_drw("日報入力処理"), 0)
        ' BuCode and KaCode are read here, after Seibetu and NippouKbn, which differs from the
        ' order the properties are declared in. The read order matters only for which properties
        ' are already updated when a later column is missing.
        BuCode = CkrFunc.CnvCInt(p_drw("部コード"), 0)
        KaCode = CkrFunc.CnvCInt(p_drw("課コード"), 0)
        ' The property name and column name differ here. SyokuCode is loaded from and saved to
        ' 主品名コード, so search by the column name when tracing it.
        SyokuCode = p_drw("主品名コード").ToString
        ' BirthDate is read here next to the employee's other dates. The dependants' BirthDay1 to
        ' 10 are read much later, between the dependant counts and the FuyoUmu_Kbn slots.
        BirthDate = CkrFunc.CnvCInt(p_drw("生年月日"), 0)
        NyushaYmd = CkrFunc.CnvCInt(p_drw("入社年月日"), 0)
        KyuyoKeitai = CkrFunc.CnvCInt(p_drw("給与形態"), 0)
        ShuRou = CkrFunc.CnvCInt(p_drw("就労状況"), 0)
        TisyokuYmd = CkrFunc.CnvCInt(p_drw("退社年月日"), 0)
        SibouSha = CkrFunc.CnvCInt(p_drw("死亡退職"), 0)
        Nencho = CkrFunc.CnvCInt(p_drw("年調処理"), 0)
        ZeiKeisan = CkrFunc.CnvCInt(p_drw("税区分"), 0)
        ' ZeiRituGaku is read through CnvCInt like the other codes. A rate stored with a fraction
        ' therefore reaches the property only as whatever Integer that call produces.
        ZeiRituGaku = CkrFunc.CnvCInt(p_drw("固定税額税率"), 0)
        ' The two insurance numbers are read with ToString, not CnvCInt, so their text is kept as
        ' read rather than turned into a number.
        KenkoHokenNo = p_drw("健康保険No").ToString
        KoseiNenkinNo = p_drw("厚生年金No").ToString
        YukyuKnri = CkrFunc.CnvCInt(p_drw("有給管理有無"), 0)
        ZangyoUmu = CkrFunc.CnvCInt(p_drw("残業計算有無"), 0)
        ' HaifuUmu maps to the column 配賦計算有無, not a column named after its field comment.
        HaifuUmu = CkrFunc.CnvCInt(p_drw("配賦計算有無"), 0)
        HasuYokin = CkrFunc.CnvCInt(p_drw("端数処理有無"), 0)
        ' The salary and bonus employment-insurance classes are read from different columns into
        ' two different enum types. The bonus one, ShoKoyoHoKbn, is read five lines further down.
        KyuKoyoHoKbn = CkrFunc.CnvCInt(p_drw("給与雇用保険区分"), 0)
        SyoyoKenpo = CkrFunc.CnvCInt(p_drw("賞与健康保険徴収"), 0)
        SyoyoNenkin = CkrFunc.CnvCInt(p_drw("賞与厚生年金徴収"), 0)
        SyoyoKaigo = CkrFunc.CnvCInt(p_drw("賞与介護保険区分"), 0)
        SyoyoKikin = CkrFunc.CnvCInt(p_drw("賞与年金基金区分"), 0)
        ShoKoyoHoKbn = CkrFunc.CnvCInt(p_drw("賞与雇用保険区分"), 0)
        KyuSikyu = CkrFunc.CnvCInt(p_drw("給与支給方法"), 0)
        ShoSikyu = CkrFunc.CnvCInt(p_drw("賞与支給方法"), 0)
        ' These three columns have the 振込 prefix that the property names GinkoCode, SitenCode and
        ' KozaKbn lack. 口座番号 and 会社銀行コード do not use that prefix.
        GinkoCode = CkrFunc.CnvCInt(p_drw("振込銀行コード"), 0)
        SitenCode = CkrFunc.CnvCInt(p_drw("振込支店コード"), 0)
        KozaKbn = CkrFunc.CnvCInt(p_drw("振込口座区分"), 0)
        KozaNo = p_drw("口座番号").ToString
        CompGinkoCode = CkrFunc.CnvCInt(p_drw("会社銀行コード"), 0)
        ' ShahoTokyu and KenkoHokenTokyu both load from 健康保険厚生年金等級, so right after SetValue they
        ' always hold the same number.
        ShahoTokyu = CkrFunc.CnvCInt(p_drw("健康保険厚生年金等級"), 0)
        Hiyatoi_Kbn = CkrFunc.CnvCInt(p_drw("日雇健康保険加入"), 0)
        ' Hiyatoi_Kyu is read whatever value Hiyatoi_Kbn was given on the line above. The two are
        ' never checked against each other.
        Hiyatoi_Kyu = CkrFunc.CnvCInt(p_drw("日雇健康保険等級"), 0)
        Miseinen_Kbn = CkrFunc.CnvCInt(p_drw("本人対象未成年者"), 0)
        Shogai_Kbn = CkrFunc.CnvCInt(p_drw("本人対象障害者"), 0)
        Rounensya_Kbn = CkrFunc.CnvCInt(p_drw("本人対象老年者"), 0)
        Kafu_Kbn = CkrFunc.CnvCInt(p_drw("本人対象寡婦夫"), 0)
        KinrouGakusei_Kbn = CkrFunc.CnvCInt(p_drw("本人対象勤労学生"), 0)
        ' This column name lacks the 本人対象 prefix that the other personal flags use. Its enum uses
        ' 0 and 1, not 1 and 2.
        Saigaisya_Kbn = CkrFunc.CnvCInt(p_drw("災害者"), 0)
        ' ChoseiKojo_Kbn has no column of its own; it is kept in 本人対象予備5. Anything that reads or
        ' writes 本人対象予備5 by name reaches this flag, not a spare field.
        ChoseiKojo_Kbn = CkrFunc.CnvCInt(p_drw("本人対象予備5"), 0)
        ' The spare columns are read in order 1 to 4, after 本人対象予備5 has already gone into
        ' ChoseiKojo_Kbn.
        HonninYobi1_Kbn = CkrFunc.CnvCInt(p_drw("本人対象予備1"), 0)
        HonninYobi2_Kbn = CkrFunc.CnvCInt(p_drw("本人対象予備2"), 0)
        HonninYobi3_Kbn = CkrFunc.CnvCInt(p_drw("本人対象予備3"), 0)
        HonninYobi4_Kbn = CkrFunc.CnvCInt(p_drw("本人対象予備4"), 0)
        ' Haigu_Kbn is read as a plain Integer. A stored 6, which ENM_HAIGUSYA does not name,
        ' loads like any other number.
        Haigu_Kbn = CkrFunc.CnvCInt(p_drw("配偶者区分"), 0)
        FuyoNin_Rou = CkrFunc.CnvCInt(p_drw("扶養人数老人"), 0)
        FuyoNin_DouRou = CkrFunc.CnvCInt(p_drw("扶養人数同居老親"), 0)
        FuyoNin_TokuSyo = CkrFunc.CnvCInt(p_drw("扶養人数特別障害"), 0)
        FuyoNin_DouTokuSyo = CkrFunc.CnvCInt(p_drw("扶養人数同居特別障害"), 0)
        FuyoNin_IppanSyo = CkrFunc.CnvCInt(p_drw("扶養人数一般障害"), 0)
        FuyoNin_Tokutei = CkrFunc.CnvCInt(p_drw("扶養人数特定扶養"), 0)
        FuyoNin_Nensyo = CkrFunc.CnvCInt(p_drw("扶養人数年少扶養"), 0)
        ' BirthDay1 to 10 are read here, before the FuyoUmu_Kbn slots. SetValueInDataRow writes
        ' them after the FuyoTokuSyo slots, so the two methods place these columns differently
        ' even though they cover the same set.
        BirthDay1 = CkrFunc.CnvCInt(p_drw("生年月日1"), 0)
        BirthDay2 = CkrFunc.CnvCInt(p_drw("生年月日2"), 0)
        BirthDay3 = CkrFunc.CnvCInt(p_drw("生年月日3"), 0)
        BirthDay4 = CkrFunc.CnvCInt(p_drw("生年月日4"), 0)
        BirthDay5 = CkrFunc.CnvCInt(p_drw("生年月日5"), 0)
        BirthDay6 = CkrFunc.CnvCInt(p_drw("生年月日6"), 0)
        BirthDay7 = CkrFunc.CnvCInt(p_drw("生年月日7"), 0)
        BirthDay8 = CkrFunc.CnvCInt(p_drw("生年月日8"), 0)
        BirthDay9 = CkrFunc.CnvCInt(p_drw("生年月日9"), 0)
        BirthDay10 = CkrFunc.CnvCInt(p_drw("生年月日10"), 0)
        ' Slot columns are read one group at a time, all ten of one kind before the next, rather
        ' than one dependant at a time. A missing column in slot 10 of one group stops loading
        ' before any later group.
        FuyoUmu_Kbn1 = CkrFunc.CnvCInt(p_drw("扶養有無区分1"), 0)
        FuyoUmu_Kbn2 = CkrFunc.CnvCInt(p_drw("扶養有無区分2"), 0)
        FuyoUmu_Kbn3 = CkrFunc.CnvCInt(p_drw("扶養有無区分3"), 0)
        FuyoUmu_Kbn4 = CkrFunc.CnvCInt(p_drw("扶養有無区分4"), 0)
        FuyoUmu_Kbn5 = CkrFunc.CnvCInt(p_drw("扶養有無区分5"), 0)
        FuyoUmu_Kbn6 = CkrFunc.CnvCInt(p_drw("扶養有無区分6"), 0)
        FuyoUmu_Kbn7 = CkrFunc.CnvCInt(p_drw("扶養有無区分7"), 0)
        FuyoUmu_Kbn8 = CkrFunc.CnvCInt(p_drw("扶養有無区分8"), 0)
        FuyoUmu_Kbn9 = CkrFunc.CnvCInt(p_drw("扶養有無区分9"), 0)
        FuyoUmu_Kbn10 = CkrFunc.CnvCInt(p_drw("扶養有無区分10"), 0)
        ' Dependant names are the only slot group read with ToString. Every other slot group goes
        ' through CnvCInt.
        FuyosyaName1 = p_drw("扶養扶養者名1").ToString
        FuyosyaName2 = p_drw("扶養扶養者名2").ToString
        FuyosyaName3 = p_drw("扶養扶養者名3").ToString
        FuyosyaName4 = p_drw("扶養扶養者名4").ToString
        FuyosyaName5 = p_drw("扶養扶養者名5").ToString
        FuyosyaName6 = p_drw("扶養扶養者名6").ToString
        FuyosyaName7 = p_drw("扶養扶養者名7").ToString
        FuyosyaName8 = p_drw("扶養扶養者名8").ToString
        FuyosyaName9 = p_drw("扶養扶養者名9").ToString
        FuyosyaName10 = p_drw("扶養扶養者名10").ToString
        FuyoTudukigara1 = CkrFunc.CnvCInt(p_drw("扶養続柄コード1"), 0)
        FuyoTudukigara2 = CkrFunc.CnvCInt(p_drw("扶養続柄コード2"), 0)
        FuyoTudukigara3 = CkrFunc.CnvCInt(p_drw("扶養続柄コード3"), 0)
        FuyoTudukigara4 = CkrFunc.CnvCInt(p_drw("扶養続柄コード4"), 0)
        FuyoTudukigara5 = CkrFunc.CnvCInt(p_drw("扶養続柄コード5"), 0)
        FuyoTudukigara6 = CkrFunc.CnvCInt(p_drw("扶養続柄コード6"), 0)
        FuyoTudukigara7 = CkrFunc.CnvCInt(p_drw("扶養続柄コード7"), 0)
        FuyoTudukigara8 = CkrFunc.CnvCInt(p_drw("扶養続柄コード8"), 0)
        FuyoTudukigara9 = CkrFunc.CnvCInt(p_drw("扶養続柄コード9"), 0)
        FuyoTudukigara10 = CkrFunc.CnvCInt(p_drw("扶養続柄コード10"), 0)
        FuyoDokyuUmu1 = CkrFunc.CnvCInt(p_drw("扶養同居有無1"), 0)
        FuyoDokyuUmu2 = CkrFunc.CnvCInt(p_drw("扶養同居有無2"), 0)
        FuyoDokyuUmu3 = CkrFunc.CnvCInt(p_drw("扶養同居有無3"), 0)
        FuyoDokyuUmu4 = CkrFunc.CnvCInt(p_drw("扶養同居有無4"), 0)
        FuyoDokyuUmu5 = CkrFunc.CnvCInt(p_drw("扶養同居有無5"), 0)
        FuyoDokyuUmu6 = CkrFunc.CnvCInt(p_drw("扶養同居有無6"), 0)
        FuyoDokyuUmu7 = CkrFunc.CnvCInt(p_drw("扶養同居有無7"), 0)
        FuyoDokyuUmu8 = CkrFunc.CnvCInt(p_drw("扶養同居有無8"), 0)
        FuyoDokyuUmu9 = CkrFunc.CnvCInt(p_drw("扶養同居有無9"), 0)
        FuyoDokyuUmu10 = CkrFunc.CnvCInt(p_drw("扶養同居有無10"), 0)
        FuyoTokutei1 = CkrFunc.CnvCInt(p_drw("扶養特定扶養1"), 0)
        FuyoTokutei2 = CkrFunc.CnvCInt(p_drw("扶養特定扶養2"), 0)
        FuyoTokutei3 = CkrFunc.CnvCInt(p_drw("扶養特定扶養3"), 0)
        FuyoTokutei4 = CkrFunc.CnvCInt(p_drw("扶養特定扶養4"), 0)
        FuyoTokutei5 = CkrFunc.CnvCInt(p_drw("扶養特定扶養5"), 0)
        FuyoTokutei6 = CkrFunc.CnvCInt(p_drw("扶養特定扶養6"), 0)
        FuyoTokutei7 = CkrFunc.CnvCInt(p_drw("扶養特定扶養7"), 0)
        FuyoTokutei8 = CkrFunc.CnvCInt(p_drw("扶養特定扶養8"), 0)
        FuyoTokutei9 = CkrFunc.CnvCInt(p_drw("扶養特定扶養9"), 0)
        FuyoTokutei10 = CkrFunc.CnvCInt(p_drw("扶養特定扶養10"), 0)
        FuyoNensyo1 = CkrFunc.CnvCInt(p_drw("扶養年少扶養1"), 0)
        FuyoNensyo2 = CkrFunc.CnvCInt(p_drw("扶養年少扶養2"), 0)
        FuyoNensyo3 = CkrFunc.CnvCInt(p_drw("扶養年少扶養3"), 0)
        FuyoNensyo4 = CkrFunc.CnvCInt(p_drw("扶養年少扶養4"), 0)
        FuyoNensyo5 = CkrFunc.CnvCInt(p_drw("扶養年少扶養5"), 0)
        FuyoNensyo6 = CkrFunc.CnvCInt(p_drw("扶養年少扶養6"), 0)
        FuyoNensyo7 = CkrFunc.CnvCInt(p_drw("扶養年少扶養7"), 0)
        FuyoNensyo8 = CkrFunc.CnvCInt(p_drw("扶養年少扶養8"), 0)
        FuyoNensyo9 = CkrFunc.CnvCInt(p_drw("扶養年少扶養9"), 0)
        FuyoNensyo10 = CkrFunc.CnvCInt(p_drw("扶養年少扶養10"), 0)
        FuyoRojin1 = CkrFunc.CnvCInt(p_drw("扶養老人扶養1"), 0)
        FuyoRojin2 = CkrFunc.CnvCInt(p_drw("扶養老人扶養2"), 0)
        FuyoRojin3 = CkrFunc.CnvCInt(p_drw("扶養老人扶養3"), 0)
        FuyoRojin4 = CkrFunc.CnvCInt(p_drw("扶養老人扶養4"), 0)
        FuyoRojin5 = CkrFunc.CnvCInt(p_drw("扶養老人扶養5"), 0)
        FuyoRojin6 = CkrFunc.CnvCInt(p_drw("扶養老人扶養6"), 0)
        FuyoRojin7 = CkrFunc.CnvCInt(p_drw("扶養老人扶養7"), 0)
        FuyoRojin8 = CkrFunc.CnvCInt(p_drw("扶養老人扶養8"), 0)
        FuyoRojin9 = CkrFunc.CnvCInt(p_drw("扶養老人扶養9"), 0)
        FuyoRojin10 = CkrFunc.CnvCInt(p_drw("扶養老人扶養10"), 0)
        FuyoFutuSyo1 = CkrFunc.CnvCInt(p_drw("扶養普通障害1"), 0)
        FuyoFutuSyo2 = CkrFunc.CnvCInt(p_drw("扶養普通障害2"), 0)
        FuyoFutuSyo3 = CkrFunc.CnvCInt(p_drw("扶養普通障害3"), 0)
        FuyoFutuSyo4 = CkrFunc.CnvCInt(p_drw("扶養普通障害4"), 0)
        FuyoFutuSyo5 = CkrFunc.CnvCInt(p_drw("扶養普通障害5"), 0)
        FuyoFutuSyo6 = CkrFunc.CnvCInt(p_drw("扶養普通障害6"), 0)
        FuyoFutuSyo7 = CkrFunc.CnvCInt(p_drw("扶養普通障害7"), 0)
        FuyoFutuSyo8 = CkrFunc.CnvCInt(p_drw("扶養普通障害8"), 0)
        FuyoFutuSyo9 = CkrFunc.CnvCInt(p_drw("扶養普通障害9"), 0)
        FuyoFutuSyo10 = CkrFunc.CnvCInt(p_drw("扶養普通障害10"), 0)
        FuyoTokuSyo1 = CkrFunc.CnvCInt(p_drw("扶養特別障害1"), 0)
        FuyoTokuSyo2 = CkrFunc.CnvCInt(p_drw("扶養特別障害2"), 0)
        FuyoTokuSyo3 = CkrFunc.CnvCInt(p_drw("扶養特別障害3"), 0)
        FuyoTokuSyo4 = CkrFunc.CnvCInt(p_drw("扶養特別障害4"), 0)
        FuyoTokuSyo5 = CkrFunc.CnvCInt(p_drw("扶養特別障害5"), 0)
        FuyoTokuSyo6 = CkrFunc.CnvCInt(p_drw("扶養特別障害6"), 0)
        FuyoTokuSyo7 = CkrFunc.CnvCInt(p_drw("扶養特別障害7"), 0)
        FuyoTokuSyo8 = CkrFunc.CnvCInt(p_drw("扶養特別障害8"), 0)
        FuyoTokuSyo9 = CkrFunc.CnvCInt(p_drw("扶養特別障害9"), 0)
        FuyoTokuSyo10 = CkrFunc.CnvCInt(p_drw("扶養特別障害10"), 0)
        GnsnTekiyoJyo = p_drw("源泉摘要上").ToString
        GnsnTekiyoChu = p_drw("源泉摘要中").ToString
        GnsnTekiyoGe = p_drw("源泉摘要下").ToString
        ' The leave-day columns are read in the order carry-over, granted, used, remaining. No
        ' value is computed from the others on the way in.
        ZenNenKuriDay = CkrFunc.CnvCInt(p_drw("前年繰越日数"), 0)
        HonNenGetDay = CkrFunc.CnvCInt(p_drw("本年取得日数"), 0)
        HonNenUseDay = CkrFunc.CnvCInt(p_drw("本年使用日数"), 0)
        GenYukyuZanDay = CkrFunc.CnvCInt(p_drw("現在有給残数"), 0)
        ZenSyokuJyo = p_drw("前職上段").ToString
        ZenSyokuChu = p_drw("前職中段").ToString
        ZenSyokuGe = p_drw("前職下段").ToString
        ' KyojyuStr takes 居住開始 through ToString. If that column holds a date type rather than
        ' text, the string produced depends on the current culture's date format.
        KyojyuStr = p_drw("居住開始").ToString
        ' This is the same column already read into ShahoTokyu above, so the two properties start
        ' out equal.
        KenkoHokenTokyu = CkrFunc.CnvCInt(p_drw("健康保険厚生年金等級"), 0)
        ' SyainSQ is the final read, so an object whose SetValue completed has had every property
        ' on this list overwritten.
        SyainSQ = CkrFunc.CnvCInt(p_drw("社員SQ"), 0)

    End Sub

    ''' <summary>
    ''' Writes every property back into the row it was given, including the key-like codes and
    ''' SyainSQ. A missing column throws partway, after the earlier columns have already changed.
    ''' The parameter is ByRef, but the method never replaces the reference.
    ''' </summary>
    Friend Function SetValueInDataRow(ByRef p_drw As DataRow) As DataRow

        ' The code columns are overwritten too, so any change made to CompCode, SyoriMon or
        ' ShainCode on this object is saved into the row.
        p_drw("会社コード") = CompCode
        p_drw("処理月数") = SyoriMon
        p_drw("社員コード") = ShainCode
        ' A String property that is still Nothing, as on a new object that never went through
        ' SetValue, is assigned into the row as Nothing here. No "" is substituted.
        p_drw("社員名") = ShainName
        p_drw("カナ名") = ShainKana
        p_drw("役職名") = YakuSyoku
        p_drw("住所1") = Address1
        p_drw("住所2") = Address2
        ' The enum properties are assigned to the row as they are held. A 0 left by a new object
        ' is written as that unnamed value rather than skipped.
        p_drw("性別") = Seibetu
        p_drw("日報入力処理") = NippouKbn
        p_drw("部コード") = BuCode
        p_drw("課コード") = KaCode
        p_drw("主品名コード") = SyokuCode
        p_drw("生年月日") = BirthDate
        p_drw("入社年月日") = NyushaYmd
        p_drw("給与形態") = KyuyoKeitai
        p_drw("就労状況") = ShuRou
        p_drw("退社年月日") = TisyokuYmd
        ' SibouSha writes 0 for SibouNo, while the Nencho and ZeiKeisan columns next to it start
        ' their members at 1. The same stored number therefore means different things in
        ' neighbouring columns.
        p_drw("死亡退職") = SibouSha
        p_drw("年調処理") = Nencho
        p_drw("税区分") = ZeiKeisan
        ' ZeiRituGaku is written as the Integer held. The row cannot show whether it was meant as
        ' an amount or a rate except through 税区分, written on the line above.
        p_drw("固定税額税率") = ZeiRituGaku
        p_drw("健康保険No") = KenkoHokenNo
        p_drw("厚生年金No") = KoseiNenkinNo
        p_drw("有給管理有無") = YukyuKnri
        p_drw("残業計算有無") = ZangyoUmu
        p_drw("配賦計算有無") = HaifuUmu
        p_drw("端数処理有無") = HasuYokin
        ' The salary class goes to 給与雇用保険区分 here, and the bonus class goes to 賞与雇用保険区分 five lines
        ' further down. Each takes its own property, so one never overwrites the other.
        p_drw("給与雇用保険区分") = KyuKoyoHoKbn
        p_drw("賞与健康保険徴収") = SyoyoKenpo
        p_drw("賞与厚生年金徴収") = SyoyoNenkin
        p_drw("賞与介護保険区分") = SyoyoKaigo
        p_drw("賞与年金基金区分") = SyoyoKikin
        p_drw("賞与雇用保険区分") = ShoKoyoHoKbn
        p_drw("給与支給方法") = KyuSikyu
        p_drw("賞与支給方法") = ShoSikyu
        p_drw("振込銀行コード") = GinkoCode
        p_drw("振込支店コード") = SitenCode
        p_drw("振込口座区分") = KozaKbn
        p_drw("口座番号") = KozaNo
        p_drw("会社銀行コード") = CompGinkoCode
        ' ShahoTokyu and KenkoHokenTokyu share this one column. The KenkoHokenTokyu write near the
        ' end of the method runs later and decides what the row keeps.
        p_drw("健康保険厚生年金等級") = ShahoTokyu
        ' Hiyatoi_Kbn and Hiyatoi_Kyu are written side by side but independently. A grade is saved
        ' even when the enrolment flag says Hitaisyo.
        p_drw("日雇健康保険加入") = Hiyatoi_Kbn
        p_drw("日雇健康保険等級") = Hiyatoi_Kyu
        p_drw("本人対象未成年者") = Miseinen_Kbn
        p_drw("本人対象障害者") = Shogai_Kbn
        p_drw("本人対象老年者") = Rounensya_Kbn
        p_drw("本人対象寡婦夫") = Kafu_Kbn
        p_drw("本人対象勤労学生") = KinrouGakusei_Kbn
        ' 災害者 receives 0 or 1 from ENM_SAIGAISYA, while the 本人対象 columns around it receive values
        ' starting at 1.
        p_drw("災害者") = Saigaisya_Kbn
        ' This is the same mapping as on load: ChoseiKojo_Kbn goes into 本人対象予備5, next to the four
        ' HonninYobi columns.
        p_drw("本人対象予備5") = ChoseiKojo_Kbn
        p_drw("本人対象予備1") = HonninYobi1_Kbn
        p_drw("本人対象予備2") = HonninYobi2_Kbn
        p_drw("本人対象予備3") = HonninYobi3_Kbn
        p_drw("本人対象予備4") = HonninYobi4_Kbn
        ' Haigu_Kbn is written as an Integer with no enum check. Any number a caller set reaches
        ' 配偶者区分 as it is.
        p_drw("配偶者区分") = Haigu_Kbn
        ' The seven counts are written exactly as held. Editing slot flags on this object without
        ' also updating these counts saves the old counts.
        p_drw("扶養人数老人") = FuyoNin_Rou
        p_drw("扶養人数同居老親") = FuyoNin_DouRou
        p_drw("扶養人数特別障害") = FuyoNin_TokuSyo
        p_drw("扶養人数同居特別障害") = FuyoNin_DouTokuSyo
        p_drw("扶養人数一般障害") = FuyoNin_IppanSyo
        p_drw("扶養人数特定扶養") = FuyoNin_Tokutei
        p_drw("扶養人数年少扶養") = FuyoNin_Nensyo
        ' FuyoUmu_Kbn1 to 10 go back into the matching numbered columns. Slot n always writes to
        ' the column ending in n, so moving a dependant to another slot means moving every group's
        ' value for it.
        p_drw("扶養有無区分1") = FuyoUmu_Kbn1
        p_drw("扶養有無区分2") = FuyoUmu_Kbn2
        p_drw("扶養有無区分3") = FuyoUmu_Kbn3
        p_drw("扶養有無区分4") = FuyoUmu_Kbn4
        p_drw("扶養有無区分5") = FuyoUmu_Kbn5
        p_drw("扶養有無区分6") = FuyoUmu_Kbn6
        p_drw("扶養有無区分7") = FuyoUmu_Kbn7
        p_drw("扶養有無区分8") = FuyoUmu_Kbn8
        p_drw("扶養有無区分9") = FuyoUmu_Kbn9
        p_drw("扶養有無区分10") = FuyoUmu_Kbn10
        ' Names from the slot properties overwrite the name columns even when they hold "" or
        ' Nothing. Saving an object whose slot was cleared therefore clears that column too.
        p_drw("扶養扶養者名1") = FuyosyaName1
        p_drw("扶養扶養者名2") = FuyosyaName2
        p_drw("扶養扶養者名3") = FuyosyaName3
        p_drw("扶養扶養者名4") = FuyosyaName4
        p_drw("扶養扶養者名5") = FuyosyaName5
        p_drw("扶養扶養者名6") = FuyosyaName6
        p_drw("扶養扶養者名7") = FuyosyaName7
        p_drw("扶養扶養者名8") = FuyosyaName8
        p_drw("扶養扶養者名9") = FuyosyaName9
        p_drw("扶養扶養者名10") = FuyosyaName10
        ' Relationship codes are written as the Integers held, with no enum to limit their range.
        p_drw("扶養続柄コード1") = FuyoTudukigara1
        p_drw("扶養続柄コード2") = FuyoTudukigara2
        p_drw("扶養続柄コード3") = FuyoTudukigara3
        p_drw("扶養続柄コード4") = FuyoTudukigara4
        p_drw("扶養続柄コード5") = FuyoTudukigara5
        p_drw("扶養続柄コード6") = FuyoTudukigara6
        p_drw("扶養続柄コード7") = FuyoTudukigara7
        p_drw("扶養続柄コード8") = FuyoTudukigara8
        p_drw("扶養続柄コード9") = FuyoTudukigara9
        p_drw("扶養続柄コード10") = FuyoTudukigara10
        ' The FuyoDokyuUmu slots are written as 1, 2 or whatever other Integer the caller set. The
        ' enum ENM_FUYOUDOKYOMUKBN plays no part in this write.
        p_drw("扶養同居有無1") = FuyoDokyuUmu1
        p_drw("扶養同居有無2") = FuyoDokyuUmu2
        p_drw("扶養同居有無3") = FuyoDokyuUmu3
        p_drw("扶養同居有無4") = FuyoDokyuUmu4
        p_drw("扶養同居有無5") = FuyoDokyuUmu5
        p_drw("扶養同居有無6") = FuyoDokyuUmu6
        p_drw("扶養同居有無7") = FuyoDokyuUmu7
        p_drw("扶養同居有無8") = FuyoDokyuUmu8
        p_drw("扶養同居有無9") = FuyoDokyuUmu9
        p_drw("扶養同居有無10") = FuyoDokyuUmu10
        p_drw("扶養特定扶養1") = FuyoTokutei1
        p_drw("扶養特定扶養2") = FuyoTokutei2
        p_drw("扶養特定扶養3") = FuyoTokutei3
        p_drw("扶養特定扶養4") = FuyoTokutei4
        p_drw("扶養特定扶養5") = FuyoTokutei5
        p_drw("扶養特定扶養6") = FuyoTokutei6
        p_drw("扶養特定扶養7") = FuyoTokutei7
        p_drw("扶養特定扶養8") = FuyoTokutei8
        p_drw("扶養特定扶養9") = FuyoTokutei9
        p_drw("扶養特定扶養10") = FuyoTokutei10
        ' The FuyoNensyo slots are written independently of the FuyoUmu_Kbn slots written above,
        ' so the two groups are saved as they stand even when they disagree.
        p_drw("扶養年少扶養1") = FuyoNensyo1
        p_drw("扶養年少扶養2") = FuyoNensyo2
        p_drw("扶養年少扶養3") = FuyoNensyo3
        p_drw("扶養年少扶養4") = FuyoNensyo4
        p_drw("扶養年少扶養5") = FuyoNensyo5
        p_drw("扶養年少扶養6") = FuyoNensyo6
        p_drw("扶養年少扶養7") = FuyoNensyo7
        p_drw("扶養年少扶養8") = FuyoNensyo8
        p_drw("扶養年少扶養9") = FuyoNensyo9
        p_drw("扶養年少扶養10") = FuyoNensyo10
        p_drw("扶養老人扶養1") = FuyoRojin1
        p_drw("扶養老人扶養2") = FuyoRojin2
        p_drw("扶養老人扶養3") = FuyoRojin3
        p_drw("扶養老人扶養4") = FuyoRojin4
        p_drw("扶養老人扶養5") = FuyoRojin5
        p_drw("扶養老人扶養6") = FuyoRojin6
        p_drw("扶養老人扶養7") = FuyoRojin7
        p_drw("扶養老人扶養8") = FuyoRojin8
        p_drw("扶養老人扶養9") = FuyoRojin9
        p_drw("扶養老人扶養10") = FuyoRojin10
        p_drw("扶養普通障害1") = FuyoFutuSyo1
        p_drw("扶養普通障害2") = FuyoFutuSyo2
        p_drw("扶養普通障害3") = FuyoFutuSyo3
        p_drw("扶養普通障害4") = FuyoFutuSyo4
        p_drw("扶養普通障害5") = FuyoFutuSyo5
        p_drw("扶養普通障害6") = FuyoFutuSyo6
        p_drw("扶養普通障害7") = FuyoFutuSyo7
        p_drw("扶養普通障害8") = FuyoFutuSyo8
        p_drw("扶養普通障害9") = FuyoFutuSyo9
        p_drw("扶養普通障害10") = FuyoFutuSyo10
        ' FuyoTokuSyo is the last slot group written before the dependant birth dates. A missing
        ' FuyoTokuSyo column stops the save before any BirthDay column changes.
        p_drw("扶養特別障害1") = FuyoTokuSyo1
        p_drw("扶養特別障害2") = FuyoTokuSyo2
        p_drw("扶養特別障害3") = FuyoTokuSyo3
        p_drw("扶養特別障害4") = FuyoTokuSyo4
        p_drw("扶養特別障害5") = FuyoTokuSyo5
        p_drw("扶養特別障害6") = FuyoTokuSyo6
        p_drw("扶養特別障害7") = FuyoTokuSyo7
        p_drw("扶養特別障害8") = FuyoTokuSyo8
        p_drw("扶養特別障害9") = FuyoTokuSyo9
        p_drw("扶養特別障害10") = FuyoTokuSyo10
        ' BirthDay1 to 10 are written here, after all the flag groups. In SetValue they are read
        ' before the FuyoUmu_Kbn slots instead.
        p_drw("生年月日1") = BirthDay1
        p_drw("生年月日2") = BirthDay2
        p_drw("生年月日3") = BirthDay3
        p_drw("生年月日4") = BirthDay4
        p_drw("生年月日5") = BirthDay5
        p_drw("生年月日6") = BirthDay6
        p_drw("生年月日7") = BirthDay7
        p_drw("生年月日8") = BirthDay8
        p_drw("生年月日9") = BirthDay9
        p_drw("生年月日10") = BirthDay10
        ' The three GnsnTekiyo lines are written back as held. A ShainName-style "" from a null
        ' column is saved as "", not as a null.
        p_drw("源泉摘要上") = GnsnTekiyoJyo
        p_drw("源泉摘要中") = GnsnTekiyoChu
        p_drw("源泉摘要下") = GnsnTekiyoGe
        ' The leave-day figures are written as four independent values. GenYukyuZanDay is not
        ' recomputed from the other three before it is saved.
        p_drw("前年繰越日数") = ZenNenKuriDay
        p_drw("本年取得日数") = HonNenGetDay
        p_drw("本年使用日数") = HonNenUseDay
        p_drw("現在有給残数") = GenYukyuZanDay
        p_drw("前職上段") = ZenSyokuJyo
        p_drw("前職中段") = ZenSyokuChu
        p_drw("前職下段") = ZenSyokuGe
        ' KyojyuStr is written back as the string held. If 居住開始 is a date column, the text must be
        ' in a form the DataRow can convert, or the assignment throws here.
        p_drw("居住開始") = KyojyuStr
        ' This is the second write to 健康保険厚生年金等級 in this method. ShahoTokyu was written to the
        ' same column further up, so this value replaces it. If ShahoTokyu was changed alone, that
        ' change does not reach the row.
        p_drw("健康保険厚生年金等級") = KenkoHokenTokyu
        ' SyainSQ is the last column written. If 社員SQ is missing, every other column, including
        ' the final write to 健康保険厚生年金等級, has already been changed in the row.
        p_drw("社員SQ") = SyainSQ

        ' Returns the same DataRow object it received, not a copy, so the argument and the result
        ' are one row.
        Return p_drw

    End Function

End Class

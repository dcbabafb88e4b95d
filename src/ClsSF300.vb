' Holds one row's worth of integer values as properties and copies them between those properties
' and a DataRow whose columns carry matching Japanese names. SetValue reads a row into the object,
' and SetValueInDataRow writes the object back into a row, so a caller can load a record, change
' properties and store it again. Both methods handle the same 65 columns by name and pair each
' property with the same column. A column added or renamed must therefore change in the property
' list and in both methods together.
Option Explicit On

Imports System.Data
Imports CKRBASELIBRARY.CkrFunc
Imports COMLIBRARY.Com
Imports COMLIBRARY.ComConst
Imports COMLIBRARY.DBConfig

''' <summary>
'''入力用DKクラス（ＤＢ構造に依存する）
''' </summary>
Public Class ClsSF300
  ''' <summary>
  ''' The first seven properties come from the columns 会社コード through 支給年月日, and both methods handle
  ''' them first, in this same order.
  ''' </summary>
  Public Property CompCode As Integer
  Public Property TaishoNendo As Integer
  Public Property ShainCode As Integer
  Public Property SyoriKbn As Integer
  Public Property SyoriMon As Integer
  Public Property TaishoYm As Integer
  Public Property SikyuYmd As Integer
  Public Property Sikyu1 As Integer
  Public Property Sikyu2 As Integer
  Public Property Sikyu3 As Integer
  Public Property Sikyu4 As Integer
  Public Property Sikyu5 As Integer
  Public Property Sikyu6 As Integer
  Public Property Sikyu7 As Integer
  Public Property Sikyu8 As Integer
  Public Property Sikyu9 As Integer
  Public Property Sikyu10 As Integer
  Public Property Sikyu11 As Integer
  Public Property Sikyu12 As Integer
  Public Property HiKazeiSikyu As Integer
  Public Property KazeiTaisho As Integer
  Public Property Hoken1 As Integer
  Public Property NenkinKikin As Integer
  Public Property KenkoHoken As Integer
  Public Property KoseiNenkin As Integer
  Public Property KoyoHoken As Integer
  Public Property ShotokuZei As Integer
  Public Property JyuminZei As Integer
  Public Property Kojyo1 As Integer
  Public Property Kojyo2 As Integer
  Public Property Kojyo3 As Integer
  Public Property Kojyo4 As Integer
  Public Property Kojyo5 As Integer
  Public Property Kojyo6 As Integer
  Public Property Kojyo7 As Integer
  Public Property Kojyo8 As Integer
  Public Property Kojyo9 As Integer
  Public Property Kojyo10 As Integer
  ''' <summary>
  ''' From RoudouDay through TakyuDay the properties map to day, hour and count columns. They are
  ''' declared Integer like the money columns and pass through the same CnvCInt call in SetValue.
  ''' </summary>
  Public Property RoudouDay As Integer
  Public Property ShugyoDay As Integer
  Public Property KyuShutuDay As Integer
  Public Property RoudouJikan As Integer
  Public Property KekkinDay As Integer
  Public Property HayadeZangyo As Integer
  Public Property SinyaRoudou As Integer
  Public Property KyuRoudouJikan As Integer
  Public Property GimuDay As Integer
  Public Property YukyuDay As Integer
  Public Property ChisoJikan As Integer
  Public Property ChisoKaisu As Integer
  Public Property HankyuKaisu As Integer
  Public Property TakyuDay As Integer
  ''' <summary>
  ''' Sikyu13 to Sikyu20 and Kojyo11 to Kojyo15 sit after the attendance block rather than next to
  ''' Sikyu12 and Kojyo10. Both methods keep that same order, so the three lists line up one to one
  ''' and a missed column is easy to spot.
  ''' </summary>
  Public Property Sikyu13 As Integer
  Public Property Sikyu14 As Integer
  Public Property Sikyu15 As Integer
  Public Property Sikyu16 As Integer
  Public Property Sikyu17 As Integer
  Public Property Sikyu18 As Integer
  Public Property Sikyu19 As Integer
  Public Property Sikyu20 As Integer
  Public Property Kojyo11 As Integer
  Public Property Kojyo12 As Integer
  Public Property Kojyo13 As Integer
  Public Property Kojyo14 As Integer
  Public Property Kojyo15 As Integer

  '****************************************************************
  '　機能：DataRowクラスから値を格納
  '　引数：p_drw:DBとのやりとりで使用されているレコード
  '****************************************************************
  Friend Sub SetValue(p_drw As DataRow)
    ' Each column is read by name through CnvCInt with 0 as its second argument, and the result is
    ' assigned to the matching property. DataRow.Item with a name throws ArgumentException when
    ' the row's table lacks that column. The row must come from a table carrying all 65 columns; a
    ' missing one stops the copy partway, with the earlier properties already overwritten.
    Me.CompCode = CnvCInt(p_drw.Item("会社コード"), 0)
    Me.TaishoNendo = CnvCInt(p_drw.Item("対象年度"), 0)
    Me.ShainCode = CnvCInt(p_drw.Item("社員コード"), 0)
    Me.SyoriKbn = CnvCInt(p_drw.Item("処理区分"), 0)
    Me.SyoriMon = CnvCInt(p_drw.Item("処理月数"), 0)
    Me.TaishoYm = CnvCInt(p_drw.Item("対象年月"), 0)
    Me.SikyuYmd = CnvCInt(p_drw.Item("支給年月日"), 0)
    ' For example, a row whose 支給1 holds 250000 leaves Sikyu1 at 250000, and SetValueInDataRow
    ' later writes that 250000 back to 支給1 unchanged.
    Me.Sikyu1 = CnvCInt(p_drw.Item("支給1"), 0)
    Me.Sikyu2 = CnvCInt(p_drw.Item("支給2"), 0)
    Me.Sikyu3 = CnvCInt(p_drw.Item("支給3"), 0)
    Me.Sikyu4 = CnvCInt(p_drw.Item("支給4"), 0)
    Me.Sikyu5 = CnvCInt(p_drw.Item("支給5"), 0)
    Me.Sikyu6 = CnvCInt(p_drw.Item("支給6"), 0)
    Me.Sikyu7 = CnvCInt(p_drw.Item("支給7"), 0)
    Me.Sikyu8 = CnvCInt(p_drw.Item("支給8"), 0)
    Me.Sikyu9 = CnvCInt(p_drw.Item("支給9"), 0)
    Me.Sikyu10 = CnvCInt(p_drw.Item("支給10"), 0)
    Me.Sikyu11 = CnvCInt(p_drw.Item("支給11"), 0)
    Me.Sikyu12 = CnvCInt(p_drw.Item("支給12"), 0)
    Me.HiKazeiSikyu = CnvCInt(p_drw.Item("非課税支給額"), 0)
    Me.KazeiTaisho = CnvCInt(p_drw.Item("課税対象額"), 0)
    Me.Hoken1 = CnvCInt(p_drw.Item("保険1"), 0)
    Me.NenkinKikin = CnvCInt(p_drw.Item("年金基金"), 0)
    Me.KenkoHoken = CnvCInt(p_drw.Item("健康保険"), 0)
    Me.KoseiNenkin = CnvCInt(p_drw.Item("厚生年金"), 0)
    Me.KoyoHoken = CnvCInt(p_drw.Item("雇用保険"), 0)
    Me.ShotokuZei = CnvCInt(p_drw.Item("所得税"), 0)
    Me.JyuminZei = CnvCInt(p_drw.Item("住民税"), 0)
    Me.Kojyo1 = CnvCInt(p_drw.Item("控除1"), 0)
    Me.Kojyo2 = CnvCInt(p_drw.Item("控除2"), 0)
    Me.Kojyo3 = CnvCInt(p_drw.Item("控除3"), 0)
    Me.Kojyo4 = CnvCInt(p_drw.Item("控除4"), 0)
    Me.Kojyo5 = CnvCInt(p_drw.Item("控除5"), 0)
    Me.Kojyo6 = CnvCInt(p_drw.Item("控除6"), 0)
    Me.Kojyo7 = CnvCInt(p_drw.Item("控除7"), 0)
    Me.Kojyo8 = CnvCInt(p_drw.Item("控除8"), 0)
    Me.Kojyo9 = CnvCInt(p_drw.Item("控除9"), 0)
    Me.Kojyo10 = CnvCInt(p_drw.Item("控除10"), 0)
    Me.RoudouDay = CnvCInt(p_drw.Item("労働日数"), 0)
    Me.ShugyoDay = CnvCInt(p_drw.Item("就業日数"), 0)
    Me.KyuShutuDay = CnvCInt(p_drw.Item("休日出勤日数"), 0)
    Me.RoudouJikan = CnvCInt(p_drw.Item("労働時間"), 0)
    Me.KekkinDay = CnvCInt(p_drw.Item("欠勤日数"), 0)
    Me.HayadeZangyo = CnvCInt(p_drw.Item("早出残業時間"), 0)
    Me.SinyaRoudou = CnvCInt(p_drw.Item("深夜労働時間"), 0)
    Me.KyuRoudouJikan = CnvCInt(p_drw.Item("休日労働時間"), 0)
    Me.GimuDay = CnvCInt(p_drw.Item("義務日数"), 0)
    Me.YukyuDay = CnvCInt(p_drw.Item("有給日数"), 0)
    Me.ChisoJikan = CnvCInt(p_drw.Item("遅刻早退時間"), 0)
    Me.ChisoKaisu = CnvCInt(p_drw.Item("遅刻早退回数"), 0)
    Me.HankyuKaisu = CnvCInt(p_drw.Item("半休回数"), 0)
    Me.TakyuDay = CnvCInt(p_drw.Item("その他休日日数"), 0)
    ' These column names repeat in SetValueInDataRow. A spelling mismatch between the two methods
    ' would read from one column and write to another.
    Me.Sikyu13 = CnvCInt(p_drw.Item("支給13"), 0)
    Me.Sikyu14 = CnvCInt(p_drw.Item("支給14"), 0)
    Me.Sikyu15 = CnvCInt(p_drw.Item("支給15"), 0)
    Me.Sikyu16 = CnvCInt(p_drw.Item("支給16"), 0)
    Me.Sikyu17 = CnvCInt(p_drw.Item("支給17"), 0)
    Me.Sikyu18 = CnvCInt(p_drw.Item("支給18"), 0)
    Me.Sikyu19 = CnvCInt(p_drw.Item("支給19"), 0)
    Me.Sikyu20 = CnvCInt(p_drw.Item("支給20"), 0)
    Me.Kojyo11 = CnvCInt(p_drw.Item("控除11"), 0)
    Me.Kojyo12 = CnvCInt(p_drw.Item("控除12"), 0)
    Me.Kojyo13 = CnvCInt(p_drw.Item("控除13"), 0)
    Me.Kojyo14 = CnvCInt(p_drw.Item("控除14"), 0)
    Me.Kojyo15 = CnvCInt(p_drw.Item("控除15"), 0)
  End Sub

  '****************************************************************
  '　機能：DataRowクラスに値をセット
  '****************************************************************
  Friend Function SetValueInDataRow(ByRef p_drw As DataRow) As DataRow
    ' Writes every property into the column of the same name used by SetValue, overwriting what
    ' the row held. A column absent from the row's table raises ArgumentException after the
    ' earlier columns are already set. A column whose type cannot take the Integer value also
    ' raises an exception.
    p_drw.Item("会社コード") = Me.CompCode
    p_drw.Item("対象年度") = Me.TaishoNendo
    p_drw.Item("社員コード") = Me.ShainCode
    p_drw.Item("処理区分") = Me.SyoriKbn
    p_drw.Item("処理月数") = Me.SyoriMon
    p_drw.Item("対象年月") = Me.TaishoYm
    p_drw.Item("支給年月日") = Me.SikyuYmd
    p_drw.Item("支給1") = Me.Sikyu1
    p_drw.Item("支給2") = Me.Sikyu2
    p_drw.Item("支給3") = Me.Sikyu3
    p_drw.Item("支給4") = Me.Sikyu4
    p_drw.Item("支給5") = Me.Sikyu5
    p_drw.Item("支給6") = Me.Sikyu6
    p_drw.Item("支給7") = Me.Sikyu7
    p_drw.Item("支給8") = Me.Sikyu8
    p_drw.Item("支給9") = Me.Sikyu9
    p_drw.Item("支給10") = Me.Sikyu10
    p_drw.Item("支給11") = Me.Sikyu11
    p_drw.Item("支給12") = Me.Sikyu12
    ' 非課税支給額 and 課税対象額 are written exactly as stored. This method computes nothing, so any
    ' relation between them and the 支給 columns is kept by whoever set the properties.
    p_drw.Item("非課税支給額") = Me.HiKazeiSikyu
    p_drw.Item("課税対象額") = Me.KazeiTaisho
    p_drw.Item("保険1") = Me.Hoken1
    p_drw.Item("年金基金") = Me.NenkinKikin
    p_drw.Item("健康保険") = Me.KenkoHoken
    p_drw.Item("厚生年金") = Me.KoseiNenkin
    p_drw.Item("雇用保険") = Me.KoyoHoken
    p_drw.Item("所得税") = Me.ShotokuZei
    p_drw.Item("住民税") = Me.JyuminZei
    p_drw.Item("控除1") = Me.Kojyo1
    p_drw.Item("控除2") = Me.Kojyo2
    p_drw.Item("控除3") = Me.Kojyo3
    p_drw.Item("控除4") = Me.Kojyo4
    p_drw.Item("控除5") = Me.Kojyo5
    p_drw.Item("控除6") = Me.Kojyo6
    p_drw.Item("控除7") = Me.Kojyo7
    p_drw.Item("控除8") = Me.Kojyo8
    p_drw.Item("控除9") = Me.Kojyo9
    p_drw.Item("控除10") = Me.Kojyo10
    p_drw.Item("労働日数") = Me.RoudouDay
    p_drw.Item("就業日数") = Me.ShugyoDay
    p_drw.Item("休日出勤日数") = Me.KyuShutuDay
    p_drw.Item("労働時間") = Me.RoudouJikan
    p_drw.Item("欠勤日数") = Me.KekkinDay
    p_drw.Item("早出残業時間") = Me.HayadeZangyo
    p_drw.Item("深夜労働時間") = Me.SinyaRoudou
    p_drw.Item("休日労働時間") = Me.KyuRoudouJikan
    p_drw.Item("義務日数") = Me.GimuDay
    p_drw.Item("有給日数") = Me.YukyuDay
    p_drw.Item("遅刻早退時間") = Me.ChisoJikan
    p_drw.Item("遅刻早退回数") = Me.ChisoKaisu
    p_drw.Item("半休回数") = Me.HankyuKaisu
    p_drw.Item("その他休日日数") = Me.TakyuDay
    ' The 支給13 to 控除15 columns are written last, mirroring their position in SetValue.
    p_drw.Item("支給13") = Me.Sikyu13
    p_drw.Item("支給14") = Me.Sikyu14
    p_drw.Item("支給15") = Me.Sikyu15
    p_drw.Item("支給16") = Me.Sikyu16
    p_drw.Item("支給17") = Me.Sikyu17
    p_drw.Item("支給18") = Me.Sikyu18
    p_drw.Item("支給19") = Me.Sikyu19
    p_drw.Item("支給20") = Me.Sikyu20
    p_drw.Item("控除11") = Me.Kojyo11
    p_drw.Item("控除12") = Me.Kojyo12
    p_drw.Item("控除13") = Me.Kojyo13
    p_drw.Item("控除14") = Me.Kojyo14
    p_drw.Item("控除15") = Me.Kojyo15
    ' The return value is the same DataRow object passed in, already modified, so callers may use
    ' either it or their own reference. ByRef changes nothing here because the parameter is never
    ' reassigned.
    Return p_drw
  End Function

End Class

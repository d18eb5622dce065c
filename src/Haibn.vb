''' <summary>
''' One row of HAIBN_M2 as HaibnDao reads and writes it. The company code is not held here; the DAO
''' always takes it from gintIni会社. A row from Find never holds Nothing: null numbers come back as 0
''' and null text as a single space. The audit columns (SETDATE, HENDATE, KOSDATE, KOSTIME, TNMTNO,
''' PGMID) are filled by the DAO, not from this object.
''' </summary>
Public Class Haibn

    ''' <summary>
    ''' ﾒｰｶｰｺｰﾄﾞ
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Maker As Integer

    ''' <summary>
    ''' JANｺｰﾄﾞ
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Jan As Long

    ''' <summary>
    ''' 店舗ｺｰﾄﾞ
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Tenpo As Integer

    ''' <summary>
    ''' ﾃﾞﾊﾟｰﾄﾒﾝﾄｺｰﾄﾞ
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Denp As Integer

    ''' <summary>
    ''' ﾒｰｶｰ品番
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Hinban As String

    ''' <summary>
    ''' 色名
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Color As String

    ''' <summary>
    ''' サイズ名①
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SSize As String

    ''' <summary>
    ''' 色№
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ColoNo As Integer

    ''' <summary>
    ''' サイズNO
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SizeNo As Integer

    ''' <summary>
    ''' 部門
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Bumon As Integer

    ''' <summary>
    ''' 棚番
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Tanaban As Integer

    ''' <summary>
    ''' 売価
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Ukin As Decimal

    ''' <summary>
    ''' 発注数
    ''' </summary>
    ''' <remarks></remarks>
    Public Property HacyuSu As Decimal

    '2019-09-06 仕入数を発注数0の表示時に取得するために追記 -------------------------------------
    ''' <summary>
    ''' 仕入数
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SiireSu As Decimal
    '----------------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' 個数
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Kosu As Decimal

    ''' <summary>
    ''' 確定
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Sumi As Integer

    ''' <summary>
    ''' 更新日時
    ''' </summary>
    ''' <remarks></remarks>
    Public Property KosinDate As Integer

    ''' <summary>
    ''' 更新者
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Kosin As Integer


End Class

' Declares numbered identifiers for fields such as maker, JAN code, store, slip number, color,
' size, quantities and update flags, plus a structure of string settings with one XML entry per
' field and extra file, header and printer entries. Option Strict Off lets implicit narrowing and
' late binding compile here.
Option Strict Off
Option Explicit On
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Values run from 2 through 19 with no gaps, one number per member.
''' </summary>
Public Enum Index
    Maker = 2            ' メーカー
    Jan = 3              ' ＪＡＮコード
    Tenpo = 4            ' 店舗
    HDenp = 5            '伝票番号
    Hinban = 6           '品番
    Color = 7            'カラー
    SSize = 8            'サイズ
    ColoNo = 9           'カラー番号
    SizeNo = 10          'サイズ番号
    Bumon = 11           '部門
    Tana = 12            '棚
    Ukin = 13            '上代
    HacyuSuu = 14        '発注数
    SiireSuu = 15        '仕入数
    Kosu = 16
    Sumi = 17            '済フラグ
    KosinDate = 18       '更新日
    Kosin = 19           '更新フラグ
End Enum

‘print XMLの定義体
Public Structure XmlData
    ''' <summary>
    ''' Every member is a String, so each starts as Nothing until assigned.
    ''' </summary>
    Public Xml名称 As String              'xmlの名称’
    Public Xmlタイトル As String
    Public Xml種別 As String
    Public Xmlヘダー As String
    Public Xmlメーカー As String
    Public Xml商品 As String
    Public Xml店舗 As String
    Public Xml伝票番号 As String
    Public Xml品番 As String
    Public Xmlカラー As String
    Public Xmlサイズ As String
    Public Xmlカラー番号 As String
    Public Xmlサイズ番号 As String
    Public Xml部門 As String
    Public Xml棚番 As String
    Public Xml上代 As String
    Public Xml発注数 As String
    Public Xml仕入数 As String
    Public Xml配分数 As String
    Public Xml済フラグ As String
    Public Xml更新日 As String
    Public Xml更新フラグ As String
    Public Xml読込ファイル As String
    Public Xml正常ファイル As String
    Public Xmlエラーファイル As String
    Public Xml帳票ヘッダーA As String
    Public Xmlプリンター As String         ’プリンター'
End Structure

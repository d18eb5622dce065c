''' <summary>
''' Lookup key for Find. Together with the company code from gintIni会社, it makes up the WHERE clause
''' in HaibnDao.
''' </summary>
Public Class HaibnKey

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

End Class

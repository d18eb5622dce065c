' Tax helpers for this form: FncTAX_Comp takes an amount and a department code, finds the
' department's tax number and, if asked, its tax kind, then hands off to FncTaxSyori. FncTaxSyori
' picks a whole-number rate from the tax table and converts the amount with the shared gobj共通TAX
' object. Both methods write into that one object, so a calculation must finish before another
' starts. Also declared here are a structure of string settings and three delegate types for
' progress and footer-message callbacks.
Imports GrapeCity.ActiveReports
Namespace H1280MTA
Partial Public Class mFrmH1280MTA
    Inherits System.Windows.Forms.Form

#Region "クラス定義 XmlData"
    ''' <summary>
    ''' Every member is a String, so no value is parsed or checked here; any conversion to numbers
    ''' or dates happens wherever the fields are read.
    ''' </summary>
    Public Structure XmlData
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml種別 As String
        Dim Xmlヘダー As String
        Dim Xml店舗 As String
        Dim Xml商品 As String
        Dim Xmlサブ As String
        Dim Xml漢字 As String
        Dim Xmlカナ As String
        Dim Xml規格 As String
        Dim Xml部門 As String
        Dim Xmlメーカー As String
        Dim Xmlクラス As String
        Dim Xmlレポ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml税売上 As String
        Dim Xml税仕入 As String
        Dim Xml委託 As String
        Dim Xmlセット As String
        Dim Xml値引1 As String
        Dim Xml値引2 As String
        Dim Xmlポイント As String
        Dim Xmlミックス As String
        Dim Xml棚番 As String
        Dim Xml担当者 As String
        Dim Xml酒級 As String
        Dim Xml度数 As String
        Dim Xml容量 As String
        Dim Xml入り数 As String
        Dim Xml単位 As String
        Dim Xml定価 As String
        Dim Xml移動平均 As String
        Dim Xml仕入先 As String
        Dim Xml売価込 As String
        Dim Xml売価 As String
        Dim Xml原価込 As String
        Dim Xml原価 As String
        Dim Xml特売価込 As String
        Dim Xml特売価 As String
        Dim Xml特原価込 As String
        Dim Xml特原価 As String
        Dim Xml仕入先1 As String
        Dim Xml売価1込 As String
        Dim Xml売価1 As String
        Dim Xml原価1込 As String
        Dim Xml原価1 As String
        Dim Xml仕入先2 As String
        Dim Xml売価2込 As String
        Dim Xml売価2 As String
        Dim Xml原価2込 As String
        Dim Xml原価2 As String
        Dim Xml顧客単価1 As String
        Dim Xml顧客単価2 As String
        Dim Xml顧客単価3 As String
        Dim Xml最終売上 As String
        Dim Xml最初仕入 As String
        Dim Xml最終仕入 As String
        Dim Xmlカラー番 As String
        Dim Xmlサイズ番 As String
        'add start 20120924
        Dim Xml季節 As String
        Dim Xml原価金額 As String
        Dim Xmlプレス As String
        Dim Xml企画1 As String
        Dim Xml企画2 As String
        Dim Xml企画3 As String
        Dim Xml企画4 As String
        Dim Xml企画5 As String
        Dim Xml企画6 As String
        Dim Xml品番1 As String
        Dim Xml品番2 As String
        Dim Xml在庫数量 As String
        Dim Xml在庫下代 As String
        Dim Xml在庫上代 As String
        Dim Xml自由1 As String
        Dim Xml緊急登録 As String
        Dim Xml決済日付 As String
        Dim Xml顧客売価1 As String
        Dim Xml顧客売価1S As String
        Dim Xml顧客売価2 As String
        Dim Xml顧客売価2S As String
        Dim Xml顧客売価3 As String
        Dim Xml顧客売価3S As String
        Dim Xml顧客売価4 As String
        Dim Xml顧客売価4S As String
        Dim Xml顧客売価5 As String
        Dim Xml顧客売価5S As String
        Dim Xml顧客売価6 As String
        Dim Xml顧客売価6S As String
        Dim Xml顧客売価7 As String
        Dim Xml顧客売価7S As String
        Dim Xml顧客売価8 As String
        Dim Xml顧客売価8S As String
        Dim Xml顧客売価9 As String
        Dim Xml顧客売価9S As String
        Dim Xml顧客売価10 As String
        Dim Xml顧客売価10S As String
        Dim Xml発売日 As String
        Dim Xml締切日 As String
        Dim Xmlメモ As String
        Dim Xml売上値引率 As String
        Dim Xml最小発注数 As String
        Dim Xml最大発注数 As String
        Dim Xml画像ファイル名 As String
        Dim Xml免税区分 As String
        Dim Xml付与ポイント As String
        Dim Xml発注区分 As String
        Dim Xml発注単位 As String
        Dim Xml発注停止 As String
        Dim Xml発注点 As String
        Dim Xml適正在庫 As String
        'add end 20120924
        Dim Xml読込ファイル As String
        Dim Xml正常ファイル As String
        Dim Xmlエラーファイル As String
        Dim Xml帳票ヘッダーA As String
        Dim Xmlプリンター As String
    End Structure
#End Region

#Region "イベント定義"
    Public Delegate Sub ProgressInitializeEventHandler(ByVal Maximum As Integer)
    Public Delegate Sub ProgressChangedEventHandler(ByVal Value As Integer)
    Public Delegate Sub FooterMessageChangedEventHandler(ByVal Message As String, ByVal isAlert As Boolean)
#End Region

#Region "Public関数"
    ''' <summary>
    ''' Resolves the department's tax number and kind, then passes the rest straight to FncTaxSyori
    ''' using the form's mintHasu rounding value.
    ''' </summary>
    Private Function FncTAX_Comp(ByVal decSou As Decimal, ByVal blnTAX As Boolean, ByVal intBUMON As Integer, ByVal inttaxkubn As Integer, ByVal intDATE As Integer, ByVal intKETA As Integer) As Decimal

        Dim decRtnSou As Decimal = 0
        Dim intTax As Integer
        Dim objParam(0) As Object
        ' The digit count is set on the shared tax object before FncTaxSyori sets the other inputs
        ' and runs the calculation.
        gobj共通TAX.mintInKeta = intKETA
        objParam(0) = intBUMON
        Dim tmpRow1 As DataRow = gdtbBumon.Rows.Find(objParam)
        ' An unknown department falls back to tax number 1 and kind 0, so the calculation still
        ' runs with table row 1's rate.
        If tmpRow1 Is Nothing Then
            intTax = 1
            inttaxkubn = 0
        Else
            intTax = tmpRow1.Item("TAXNO")
            ' Kind 9 means the department's URITAX column decides the kind; for example, 9 with
            ' URITAX 2 passes 2, and FncTaxSyori then returns the amount unchanged.
            If inttaxkubn = 9 Then
                inttaxkubn = tmpRow1.Item("URITAX")
            End If
        End If

        ' The two branches differ only in the Boolean passed, so the result is the same as passing
        ' blnTAX directly.
        If blnTAX = True Then
            decRtnSou = FncTaxSyori(intDATE, intTax, inttaxkubn, mintHasu, True, decSou)
        Else
            decRtnSou = FncTaxSyori(intDATE, intTax, inttaxkubn, mintHasu, False, decSou)
        End If

        Return decRtnSou

    End Function

    ''' <summary>
    ''' Returns the amount unchanged when the tax kind is 2; for any other kind it looks up a rate
    ''' and converts the amount with gobj共通TAX.
    ''' </summary>
    Private Function FncTaxSyori(ByVal intDate As Integer, ByVal intTaxNo As Integer, ByVal intTaxKubn As Integer, ByVal intHasu As Integer, ByVal blnIN As Boolean, ByVal decSouData As Decimal) As Decimal
        Dim decRet As Decimal
        decRet = decSouData
        Dim intRitu As Decimal
        Dim objParam(0) As Object

        If intTaxKubn <> 2 Then
            objParam(0) = intTaxNo
            Dim tmpRow As DataRow = gdtbTax.Rows.Find(objParam)
            ' A missing tax number falls back to row 1. If row 1 is also missing, intRitu stays 0
            ' and the conversion still runs with rate 0.
            If tmpRow Is Nothing Then
                objParam(0) = 1
                tmpRow = gdtbTax.Rows.Find(objParam)
                If tmpRow Is Nothing Then
                Else

                    ' ZDATE is the switch-over point: 0 or later than intDate selects RITU1,
                    ' otherwise RITU2. For example, ZDATE 500 with intDate 499 gives RITU1, and
                    ' intDate 500 gives RITU2. Both sides of Or are always evaluated.
                    If CInt(tmpRow.Item("ZDATE")) = 0 Or CInt(tmpRow.Item("ZDATE")) > intDate Then
                        intRitu = CInt(tmpRow.Item("RITU1"))
                    Else
                        intRitu = CInt(tmpRow.Item("RITU2"))
                    End If
                End If
            Else
                If CInt(tmpRow.Item("ZDATE")) = 0 Or CInt(tmpRow.Item("ZDATE")) > intDate Then
                    intRitu = CInt(tmpRow.Item("RITU1"))
                Else
                    intRitu = CInt(tmpRow.Item("RITU2"))
                End If
            End If
            ' With blnIN True the amount goes into mdecTAXOutData, subTAXIN runs, and the result
            ' is read from mdecTAXInData; with False the two fields swap roles and subTAXOut runs.
            If blnIN Then
                With gobj共通TAX
                    .mdecTAXOutData = decSouData
                    .mintInType = intHasu
                    .mintTAX = CInt(intRitu)
                    .subTAXIN()
                End With
                decRet = gobj共通TAX.mdecTAXInData
            Else
                With gobj共通TAX
                    .mdecTAXInData = decSouData
                    .mintInType = intHasu
                    .mintTAX = CInt(intRitu)
                    .subTAXOut()
                End With
                decRet = gobj共通TAX.mdecTAXOutData
            End If
        End If
        ' When the kind is 2 this is still the input amount, because decRet was set to it at the
        ' start.
        Return decRet
    End Function

#End Region

End Class
End Namespace

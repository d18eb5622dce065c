' Imports an order CSV, checks each field against a column-definition table, fills gaps from the
' product, department and supplier masters, and writes the valid rows in slips. The definitions
' come from an XML file deserialized into XmlData. subXml_to_項目Data splits each comma-joined entry
' into a gudt項目Data slot, and FncCSV_Data_処理 and FncCSV_Data_Set look those slots up by index. The
' expected order is subXml_画面定義_Read, then FncCSV読込処理, which fills gudtHACYU from index 1 and
' counts good and bad rows. After that come Fnc実行処理, which buffers rows in gudtM and flushes one
' slip at a time, and CSV書出, which lists the rejected rows. Shared state lives in module-level
' globals such as gudtHACYU, gudtM, gudtKEY and the three master caches. Progress and status text
' reach the screen only through the events.
Imports System.Xml.Serialization
Imports System.Text
Imports System.IO
Imports System.Data.Common
Imports Oracle.DataAccess.Client

Imports H0291HO.ModH0291HO_Main
Namespace H0291MT
Partial Public Class mFrmH0291MT
#Region "        サブ変数　定義         "

    ' サブ変数　定義

    ' プロジェクター
    Public Event ProgressInitialize(ByVal Maximum As Integer)   ''プロジェクター初期化(最大値)
    ''' <summary>
    ''' Both loops raise this with the 1-based row index, so a handler can compare it against the
    ''' Maximum sent to ProgressInitialize just before.
    ''' </summary>
    Public Event ProgressChanged(ByVal Value As Integer)        ''プロジェクター(値)
    ''' <summary>
    ''' isAlert is True only for the failure message at the end of Fnc実行処理; every other raise in
    ''' this class passes False.
    ''' </summary>
    Public Event FooterMessageChanged(ByVal Message As String, ByVal isAlert As Boolean)
    ' ''フッター（メッセージ）

    Public mXml画面定義 As XmlData
    ''' <summary>
    ''' A relative path; subXml_画面定義_Read prefixes either the system directory or the application
    ''' path to it.
    ''' </summary>
    Public mstr画面定義_File As String = "\INI\H0291HO_発注CSV取込.xml"
    ''' <summary>
    ''' Set by subXml_画面定義_Read, and also the target that subXML_NoFile writes its defaults to when
    ''' no file exists there.
    ''' </summary>
    Public mstrXml画面定義_File As String
    ''' <summary>
    ''' The XML file is both read and written with this encoding, so a file saved in another
    ''' encoding may not deserialize correctly.
    ''' </summary>
    Public Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")   'デフォルトを指定 
    ''' <summary>
    ''' Shared by the Deserialize call in subXml_画面定義_Read and the Serialize call in subXML_NoFile.
    ''' </summary>
    Public serializer As New XmlSerializer(GetType(XmlData))

#End Region
#Region "    サブ処理　定義    "
#Region "        　確認      "
    ''' <summary>
    ''' Opens the edit form in read-only mode and disposes it once the modal dialog returns; no
    ''' definition values are passed in from here, so what it shows comes from the form's own
    ''' loading.
    ''' </summary>
    Public Sub sub確認()

        Dim mFrmH0291MT_変更 As New FrmH0291MT_変更

        mFrmH0291MT_変更.gblnRead_only = True
        mFrmH0291MT_変更.ShowDialog()
        mFrmH0291MT_変更.Dispose()

    End Sub

#End Region
#Region "        　変更      "
    ''' <summary>
    ''' Copies the current definition strings field by field into the edit form's own XmlData, shows
    ''' it editable, and returns the form's gblnSetFlag, read after the modal dialog closes and
    ''' before Dispose.
    ''' </summary>
    Public Function sub変更() As Boolean

        Dim mFrmH0291MT_変更 As New FrmH0291MT_変更

        ' ''Xml変数情報に対応する変数に再設定
        '区分１ 項目定義
        mFrmH0291MT_変更.mXml画面定義.Xml名称 = mXml画面定義.Xml名称

        mFrmH0291MT_変更.mXml画面定義.Xmlタイトル = mXml画面定義.Xmlタイトル
        mFrmH0291MT_変更.mXml画面定義.Xml種別 = mXml画面定義.Xml種別

        mFrmH0291MT_変更.mXml画面定義.Xmlヘダー = mXml画面定義.Xmlヘダー
        mFrmH0291MT_変更.mXml画面定義.Xml発注日付 = mXml画面定義.Xml発注日付
        mFrmH0291MT_変更.mXml画面定義.Xml店舗 = mXml画面定義.Xml店舗
        mFrmH0291MT_変更.mXml画面定義.Xml区分 = mXml画面定義.Xml区分
        mFrmH0291MT_変更.mXml画面定義.Xml仕入先 = mXml画面定義.Xml仕入先
        mFrmH0291MT_変更.mXml画面定義.Xml伝票番号 = mXml画面定義.Xml伝票番号
        mFrmH0291MT_変更.mXml画面定義.Xml行番号 = mXml画面定義.Xml行番号
        mFrmH0291MT_変更.mXml画面定義.Xml納入予定日 = mXml画面定義.Xml納入予定日
        mFrmH0291MT_変更.mXml画面定義.Xml担当者 = mXml画面定義.Xml担当者
        mFrmH0291MT_変更.mXml画面定義.Xml委託 = mXml画面定義.Xml委託
        mFrmH0291MT_変更.mXml画面定義.Xmlメーカー = mXml画面定義.Xmlメーカー
        mFrmH0291MT_変更.mXml画面定義.Xml部門 = mXml画面定義.Xml部門
        mFrmH0291MT_変更.mXml画面定義.Xml商品 = mXml画面定義.Xml商品
        mFrmH0291MT_変更.mXml画面定義.Xml特売 = mXml画面定義.Xml特売
        mFrmH0291MT_変更.mXml画面定義.Xml発注区分 = mXml画面定義.Xml発注区分
        mFrmH0291MT_変更.mXml画面定義.Xml発注方法 = mXml画面定義.Xml発注方法
        mFrmH0291MT_変更.mXml画面定義.Xml税区分 = mXml画面定義.Xml税区分
        mFrmH0291MT_変更.mXml画面定義.Xml数量 = mXml画面定義.Xml数量
        mFrmH0291MT_変更.mXml画面定義.Xml入り数 = mXml画面定義.Xml入り数
        mFrmH0291MT_変更.mXml画面定義.Xml売価 = mXml画面定義.Xml売価
        mFrmH0291MT_変更.mXml画面定義.Xml売価S = mXml画面定義.Xml売価S
        mFrmH0291MT_変更.mXml画面定義.Xml原価 = mXml画面定義.Xml原価
        mFrmH0291MT_変更.mXml画面定義.Xml原価S = mXml画面定義.Xml原価S

        mFrmH0291MT_変更.mXml画面定義.Xml備考1 = mXml画面定義.Xml備考1
        mFrmH0291MT_変更.mXml画面定義.Xml備考2 = mXml画面定義.Xml備考2
        mFrmH0291MT_変更.mXml画面定義.Xml製品仕上 = mXml画面定義.Xml製品仕上
        mFrmH0291MT_変更.mXml画面定義.Xml品番 = mXml画面定義.Xml品番
        mFrmH0291MT_変更.mXml画面定義.Xmlカラー = mXml画面定義.Xmlカラー
        mFrmH0291MT_変更.mXml画面定義.Xmlサイズ = mXml画面定義.Xmlサイズ
        mFrmH0291MT_変更.mXml画面定義.Xml季節 = mXml画面定義.Xml季節
        mFrmH0291MT_変更.mXml画面定義.Xmlカラー名称 = mXml画面定義.Xmlカラー名称
        mFrmH0291MT_変更.mXml画面定義.Xmlサイズ名称 = mXml画面定義.Xmlサイズ名称
        mFrmH0291MT_変更.mXml画面定義.Xml読込ファイル = mXml画面定義.Xml読込ファイル
        mFrmH0291MT_変更.mXml画面定義.Xml正常ファイル = mXml画面定義.Xml正常ファイル
        mFrmH0291MT_変更.mXml画面定義.Xmlエラーファイル = mXml画面定義.Xmlエラーファイル
        mFrmH0291MT_変更.mXml画面定義.Xml帳票ヘッダーA = mXml画面定義.Xml帳票ヘッダーA

        mFrmH0291MT_変更.mXml画面定義.Xmlプリンター = mXml画面定義.Xmlプリンター

        ' False lets the user change the copied values; sub確認 passes True for the same form.
        mFrmH0291MT_変更.gblnRead_only = False
        mFrmH0291MT_変更.ShowDialog()

        ' gblnSetFlag is whatever the form left after ShowDialog returned, so it reports the
        ' outcome of this dialog session.
        sub変更 = mFrmH0291MT_変更.gblnSetFlag
        mFrmH0291MT_変更.Dispose()

    End Function
#End Region
#Region "        　ＣＳＶ書出処理      "
    ''' <summary>
    ''' Builds the error report as a list of lines: a title line, one header line, then one line per
    ''' rejected row. The order is fixed by the two calls below.
    ''' </summary>
    Public Function CSV書出() As List(Of String)

        Dim rtn_CVS As New List(Of String)

        Call fncCSV_Write_Head(rtn_CVS)
        Call fncCSV_Write_Item(rtn_CVS)

        Return rtn_CVS

    End Function
    ''' <summary>
    ''' Strips both full-width and half-width spaces from gHeaderTitle and appends the program id in
    ''' parentheses. For example, a title of "発注 ＣＳＶ" with id P gives "発注ＣＳＶ(P)".
    ''' </summary>
    Private Function fncCSV_Write_Head(ByVal csvs As IList(Of String)) As Boolean
        Dim strCode As String = ""

        ' The vbCrLf becomes part of this list element itself, so the title entry carries its own
        ' line break, unlike the later entries.
        strCode = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        ''タイトル出力
        csvs.Add(strCode)

        ''帳票ヘッダータイトル書込
        Call fncCSV_Write_Title(csvs)

    End Function

    ''' <summary>
    ''' Joins header names 1 to 9 from entry 0, each followed by a comma, so the line ends with a
    ''' trailing comma. Names 10 to 30 are loaded but not written here. The count of nine matches
    ''' the nine values fncCSV_Write_Item writes per row.
    ''' </summary>
    Private Function fncCSV_Write_Title(ByVal csvs As IList(Of String)) As Boolean

        Dim strWork As String = ""


        With gudt帳票ヘッダー項目Data(0)
            strWork = strWork & .mstrHeaderNm1 & ","
            strWork = strWork & .mstrHeaderNm2 & ","
            strWork = strWork & .mstrHeaderNm3 & ","
            strWork = strWork & .mstrHeaderNm4 & ","
            strWork = strWork & .mstrHeaderNm5 & ","
            strWork = strWork & .mstrHeaderNm6 & ","
            strWork = strWork & .mstrHeaderNm7 & ","
            strWork = strWork & .mstrHeaderNm8 & ","
            strWork = strWork & .mstrHeaderNm9 & ","

        End With

        csvs.Add(strWork)
    End Function

    ''' <summary>
    ''' Writes one CSV line per row whose error flag is nonzero, holding the file name, the line
    ''' within that file, the key fields, the JAN and the accumulated error text.
    ''' </summary>
    Private Function fncCSV_Write_Item(ByVal csvs As IList(Of String)) As Boolean

        Dim intI As Integer = 0

        Dim strCODE As String = ""

        fncCSV_Write_Item = True

        ' Rows sit at their 1-based line index, so index 0 is skipped. The upper bound is the size
        ' passed to ReDim, and slots past the last line read keep mintERR 0, so they are never
        ' written.
        For intI = 1 To gudtHACYU.Length - 1
            strCODE = ""

            With gudtHACYU(intI)
                If .mintERR <> 0 Then

                    strCODE = strCODE & .mstrFileName & ","
                    strCODE = strCODE & .mintLinePerFile.ToString & ","
                    ' Format with "#0" prints the integer without separators, and 0 still prints
                    ' as "0".
                    strCODE = strCODE & Format(.mintSDATE, "#0") & ","
                    strCODE = strCODE & Format(.mintTENPO, "#0") & ","
                    strCODE = strCODE & Format(.mintSIIRE, "#0") & ","
                    strCODE = strCODE & Format(.mintDENP, "#0") & ","
                    strCODE = strCODE & Format(.mintGYO, "#0") & ","
                    strCODE = strCODE & Format(.mlngJAN, "#0") & ","
                    ' mstrErr holds each message with a leading comma, so errors spread into extra
                    ' columns. For example, two messages A and B give "...,JAN,,A,B,", with an
                    ' empty column before A.
                    strCODE = strCODE & .mstrErr & ","

                    csvs.Add(strCODE)
                End If
            End With
        Next
        Return True
    End Function

#End Region
#Region "        　ファイル読込      "
    ''' <summary>
    ''' ファイル読込
    ''' </summary>
    ''' <param name="File_st">読込ｽﾄﾘｰﾑ</param>
    ''' <param name="size">サイズ</param>
    ''' <returns></returns>
    Public Function FncCSV読込処理(ByVal File_st As StreamReader, ByVal size As Integer) As Boolean
        ' Always stays True; per-row outcomes go only into each row's error flag and into
        ' gintOK_Co and gintNG_Co.
        Dim bolRetun As Boolean = True

        Dim strData As String
        Dim intLine As Integer = 0

        ' Error code 90 and the master checks in FncCSV_Data_Set store gintERRType. Setting it to
        ' 9 makes those rows fall outside the mintERR < 9 test in Fnc実行処理.
        gintERRType = 9
        gintOK_Co = 0
        gintNG_Co = 0
        intLine = 0

        RaiseEvent FooterMessageChanged("発注読込処理を開始しました。", False)
        RaiseEvent ProgressInitialize(size)

        ReDim gudtHACYU(size)   'デフォルトのデータ数にてメモリ容量を設定する。
        ' Peek returns -1 only at end of stream, so a final line without a line break is still
        ' read.
        Do While File_st.Peek <> -1
            strData = File_st.ReadLine
            intLine = intLine + 1

            Call FncCSV_Data_処理(strData, intLine)

            RaiseEvent ProgressChanged(intLine)
        Loop

        ' Fnc実行処理 uses this count as its loop bound, so it must be set before execution runs.
        gintCSV_File_Co = intLine

        RaiseEvent FooterMessageChanged("発注読込処理を終了しました。", False)

        FncCSV読込処理 = bolRetun
    End Function
    ''' <summary>
    ''' Parses one CSV line into gudtHACYU(intLine). The first two columns are a file name and a
    ''' line number, and the rest is data whose column count must equal gintMax_HACYUcolam. Each
    ''' data column is routed to every flagged definition slot whose column number matches it. Only
    ''' when no error was recorded are the master lookups and the price fill run, and the matching
    ''' counter is incremented.
    ''' </summary>
    Private Function FncCSV_Data_処理(ByVal strData As String, ByVal intLine As Integer) As Boolean
        Dim bolRetun As Boolean = True
        Dim strDataAryH() As String '読み込みデータを配列にする
        Dim intI As Integer
        Dim intXML As Integer

        Dim strDataAry As List(Of String)

        ' A plain comma split, so a quoted value that contains a comma shifts the columns and
        ' fails the count check. Quotes are removed per value only later.
        strDataAry = Split(strData, ",").ToList

        gudtHACYU(intLine).mstrFileName = strDataAry(0)
        ' The second column is converted implicitly to Integer, so each line needs at least two
        ' columns and a numeric second column.
        gudtHACYU(intLine).mintLinePerFile = strDataAry(1)
        gudtHACYU(intLine).mstrData = strData
        ' Drops the file-name and line-number columns so that index 0 of strDataAryH is data
        ' column 1.
        strDataAryH = strDataAry.GetRange(2, (strDataAry.Count - 2)).ToArray ''読み込みデータを配列にする（データー部）

        ' With the built-in defaults the highest flagged column is 9, so a valid line has exactly
        ' 11 comma-separated parts. Both fewer and more parts are rejected.
        If strDataAryH.Length <> gintMax_HACYUcolam Then   '項目数が一致しない場合
            ' Code 92 forces the error flag to 9, and code 91 appends the count message to
            ' mstrErr.
            Call FncCSV_Data_Set(intLine, 92, "9")
            Call FncCSV_Data_Set(intLine, 91, FormatErrorMessage(strDataAryH.Length))
            bolRetun = False
            ' Jumps past the field checks, but the row still reaches Err_Render so it is counted
            ' as bad.
            GoTo Err_Render
        End If

        ' Sets the fixed supplier before the columns are read; a supplier column mapped to slot 5
        ' overwrites it.
        gudtHACYU(intLine).mintSIIRE = gintKoteiSiire

        ' Column-major order matters: fields are stored in CSV column order. Later checks depend
        ' on earlier ones, for example the JAN master check needs the store code already set.
        For intI = 0 To gintMax_HACYUcolam - 1
            ' Only slots 2 to 150 can take CSV data. The file entries at 201 to 203 therefore
            ' never map to columns, whatever their flag.
            For intXML = 2 To 150
                ' A column can feed more than one slot if several definitions share the same
                ' column number; slots with flag 0 are never read from the file.
                If gudt項目Data(intXML).intFlag = 1 AndAlso gudt項目Data(intXML).intColam = intI + 1 Then
                    ' Surrounding quotes and spaces are removed before checking. For example, a
                    ' value of " "12" " becomes 12.
                    If Not FncCSV_Data_Check_Main(intLine, intXML, strDataAryH(intI).Replace("""", "").Trim()) Then
                        bolRetun = False
                        Exit For
                    End If
                End If
            Next

            If Not bolRetun Then Exit For
        Next


' Reached both by falling through after the column loop and by the GoTo on a column-count
' mismatch.
Err_Render:

        ' Order matters here. The product lookup fills fields that were not read, including
        ' supplier and tax class. The department lookup then resolves tax class 9. The supplier
        ' lookup uses the possibly product-supplied supplier. The price fill reads the product
        ' record that subSyohn_Data_GET has just loaded.
        If gudtHACYU(intLine).mintERR = 0 Then   'エラー無し
            Call subSyohn_Data_GET(intLine)
            If gudtHACYU(intLine).mintTAXKUBN = 9 Then
                Call subBUMON_Data_GET(intLine)
            End If
            Call subSIIRE_Data_GET(intLine) ''取得した仕入先から使用する値を取得
            Call subDKINUKIN_SYORI(intLine)
            gintOK_Co = gintOK_Co + 1
        Else
            gintNG_Co = gintNG_Co + 1
        End If

        FncCSV_Data_処理 = bolRetun
    End Function

    ''' <summary>
    ''' Applies the definition's null, numeric, zero and byte rules to one value in that order. Only
    ''' a value that passes all of them is stored through FncCSV_Data_Set. The first rule that fails
    ''' records its message and skips the rest.
    ''' </summary>
    Private Function FncCSV_Data_Check_Main(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean
        Dim bolRetun As Boolean = True


        Dim strName As String
        Dim intNumeric As Integer
        Dim intZero As Integer
        Dim intByte As Integer
        Dim intNull As Integer

        strName = gudt項目Data(intXml).strName.Trim

        intNumeric = gudt項目Data(intXml).intNumeric
        intZero = gudt項目Data(intXml).intZero
        intByte = gudt項目Data(intXml).intByte
        intNull = gudt項目Data(intXml).intNull

        ' In Visual Basic an empty string compares equal to Nothing, so an empty value after
        ' trimming takes this branch.
        If strData = Nothing Then
            ' When empty values are allowed (intNull 0), the substitute " " or "0" is not passed
            ' to FncCSV_Data_Set, so the field keeps its current value.
            If intNull = 0 Then
                If intNumeric = 0 Then
                    strData = " "
                Else
                    strData = "0"
                End If
            Else
                '   ERRシンボル設定

                Call FncCSV_Data_Set(intLine, 90, "1")
                ' Code 90 sets the row's error flag to gintERRType and code 91 appends the
                ' message. Both are needed because FncCSV_Data_Set handles them as separate cases.
                Call FncCSV_Data_Set(intLine, 91, NullErrorMessage(strName))
            End If
        Else
            ''数値(Numeric)チェック
            If FncNumeric_check(strData, intNumeric) Then   'OK
                ''ゼロ(Zero)チェック
                If FncZero_check(strData, intZero, intNumeric) Then   'OK
                    ''バイト(Byte)チェック
                    If FncByte_check(strData, intByte, intNumeric) Then   'OK
                        ' Passes the slot index itself, so FncCSV_Data_Set chooses the target
                        ' field and any master check from it.
                        Call FncCSV_Data_Set(intLine, intXml, strData)
                    Else    '   ERRバイト設定
                        Call FncCSV_Data_Set(intLine, 90, "1")
                        Call FncCSV_Data_Set(intLine, 91, ByteErrorMessage(strName))
                    End If
                Else    '   ERRシンボル設定
                    Call FncCSV_Data_Set(intLine, 90, "1")
                    Call FncCSV_Data_Set(intLine, 91, ZeroErrorMessage(strName))
                End If
            Else    '   ERRシンボル設定
                Call FncCSV_Data_Set(intLine, 90, "1")
                Call FncCSV_Data_Set(intLine, 91, NumericErrorMessage(strName))
            End If
        End If

        FncCSV_Data_Check_Main = bolRetun
    End Function
    ''' <summary>
    ''' 数値チェック
    ''' </summary>
    ''' <param name="strData">読み込みデータ</param>
    ''' <param name="intNumeric">数値チェックフラグ　１：する　０：しない</param>
    ''' <returns></returns>
    Private Function FncNumeric_check(ByVal strData As String, ByVal intNumeric As Integer) As Boolean
        ' Returns True whenever the numeric flag is not 1. IsNumeric also accepts signs and
        ' decimals, so a value like -1.5 passes here.
        Dim bolRet As Boolean = True

        '数値チェックする？
        If intNumeric = 1 Then
            '数値なのか？
            If Not IsNumeric(strData) Then
                bolRet = False
            End If
        End If

        FncNumeric_check = bolRet
    End Function
    ''' <summary>
    ''' ゼロチェック
    ''' </summary>
    ''' <param name="strData">読み込みデータ</param>
    ''' <param name="intZero">０許可　１：Ｎｏ　０：ＯＫ</param>
    ''' <param name="intNumeric">数値チェックフラグ　１：する　０：しない</param>
    ''' <returns></returns>
    Private Function FncZero_check(ByVal strData As String, ByVal intZero As Integer, ByVal intNumeric As Integer) As Boolean
        ' Only numeric fields are tested. CLng rounds to the nearest even integer, so both "0.4"
        ' and "0.5" count as zero and are rejected when intZero is 1.
        Dim bolRet As Boolean = True

        '数値＆０許可なし＆００００なのか？
        If intNumeric = 1 Then
            If intZero = 1 Then
                If CLng(strData) = 0 Then
                    bolRet = False
                End If
            End If
        End If

        FncZero_check = bolRet
    End Function

    ''' <summary>
    ''' バイトチェック
    ''' </summary>
    ''' <param name="strData">読み込みデータ</param>
    ''' <param name="intByte">最大バイト</param>
    ''' <returns></returns>
    Private Function FncByte_check(ByVal strData As String, ByVal intByte As Integer, ByVal intnumeric As Integer) As Boolean
        ' For text fields intByte is a Shift_JIS byte limit, where full-width characters count
        ' two, so a limit of 10 allows five of them. For numeric fields it is a digit count.
        Dim bolRet As Boolean = True
        Dim lngCODE As Long
        Dim lngLen As Long

        If intNumeric = 0 Then
            lngLen = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strData)  '

            ''文字列長は許可最大バイト数を超えていないか？
            If lngLen > intByte Then
                bolRet = False
            End If
        Else
            ' 10 ^ intByte is a Double. For example, intByte 8 gives a limit of 99999999, while
            ' any intByte above 18 exceeds the Long range when converted.
            lngCODE = (10 ^ intByte) - 1
            ' Compares the rounded value, so negative numbers always pass this upper limit.
            If CLng(strData) > lngCODE Then     ''INTはオーバーエラーになる
                bolRet = False
            End If
        End If

        FncByte_check = bolRet
    End Function

    ''' <summary>
    ''' Stores a validated string into the gudtHACYU(intLine) field chosen by the slot number,
    ''' converting it implicitly to the field's type. Several slots also validate the stored value,
    ''' either against a master when the definition's check flag is 1 or against fixed code lists.
    ''' Each failure sets the row's error flag and appends a comma-prefixed message. Slot numbers
    ''' with no Case, such as 37, are ignored.
    ''' </summary>
    Private Function FncCSV_Data_Set(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean

        Dim bolRetun As Boolean = True
        Dim strItemName As String
        Dim intCheck As Integer

        strItemName = ""
        intCheck = 0

        ' Numbers 90 to 92 are control codes with no definition entry, so the name and check flag
        ' stay empty and 0 for them.
        If intXml < 90 Then
            strItemName = gudt項目Data(intXml).strName.Trim
            intCheck = gudt項目Data(intXml).intCheck
        End If

        With gudtHACYU(intLine)
            Select Case intXml

                ' Order date. When valid, it also fills the delivery dates in slots 8 and 38 if
                ' those slots are not read from the file.
                Case 2
                    .mintSDATE = strData.Trim
                    If intCheck = 1 Then  '必須
                        If Not FncDate_Check(.mintSDATE) Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strItemName)
                        Else
                            If gudt項目Data(8).intFlag = 0 Then
                                .mintNDATE = .mintSDATE
                            End If
                            If gudt項目Data(38).intFlag = 0 Then
                                .mintNDATE1 = .mintSDATE
                            End If
                        End If
                    End If
                ' Store code. It is checked against the store master only when the definition's
                ' check flag is 1.
                Case 3
                    .mintTENPO = strData.Trim
                    If intCheck = 1 Then  '必須
                        If Not FncTenpo_Check(.mintTENPO) Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItemName, .mintTENPO)
                        End If
                    End If
                ' Division code. Only 1 and 2 are accepted, whatever the check flag says.
                Case 4
                    .mintKUBN = strData.Trim
                    If (.mintKUBN = 1 Or .mintKUBN = 2) Then
                    Else
                        .mintERR = 9
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItemName, .mintKUBN)
                    End If


                ' Supplier. This overwrites the fixed supplier that FncCSV_Data_処理 set before the
                ' columns were read.
                Case 5
                    .mintSIIRE = strData.Trim
                    If intCheck = 1 Then  '必須
                        If Not FncSiire_Check(.mintSIIRE) Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItemName, .mintSIIRE)
                        End If
                    End If


                ' Slip and line numbers are stored without checks. They take part in the slip key
                ' used in Fnc実行処理, and line number 999 is the forced flush marker there.
                Case 6
                    .mintDENP = strData.Trim

                Case 7                          ' 番号        
                    .mintGYO = strData.Trim
                ' When slot 38 is not read from the file, it receives mintSDATE here as well as in
                ' the order-date case.
                Case 8
                    .mintNDATE = strData.Trim
                    If intCheck = 1 Then  '必須
                        If Not FncDate_Check(.mintNDATE) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strItemName)
                        Else
                            If gudt項目Data(38).intFlag = 0 Then
                                .mintNDATE1 = .mintSDATE
                            End If
                        End If
                    End If

                ' Staff code. It is checked against the staff master only when the check flag is
                ' 1.
                Case 9
                    .mlngTANTO = strData.Trim
                    If intCheck = 1 Then  '必須
                        If Not FncTanto_Check(.mlngTANTO) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItemName, .mlngTANTO)
                        End If
                    End If

                ' Only 0 and 1 are accepted.
                Case 10
                    .mintITAK = strData.Trim
                    If .mintITAK = 0 Or .mintITAK = 1 Then
                    Else
                        .mintERR = gintERRType
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItemName, .mintITAK)
                    End If

                ' Maker code, checked against its master when the check flag is 1.
                Case 11
                    .mintMaker = strData.Trim
                    If intCheck = 1 Then  '必須
                        If Not FncMaker_Check(.mintMaker) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItemName, .mintMaker)
                        End If
                    End If

                ' Department code, checked against its master when the check flag is 1.
                Case 12
                    .mintBUMON = strData.Trim
                    If intCheck = 1 Then  '必須
                        If Not FncBumon_Check(.mintBUMON) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItemName, .mintBUMON)
                        End If
                    End If

                ' A JAN of 0 or less skips every check. Otherwise gobjJan's check runs first. The
                ' master check then looks up the pair of store and JAN, so the store column must
                ' come earlier in the CSV; the defaults put the store in column 2 and the product
                ' in column 6.
                Case 13
                    .mlngJAN = strData.Trim
                    If .mlngJAN > 0 Then
                        gobjJan.mlngInJAN = .mlngJAN
                        If Not gobjJan.fncＪＡＮ_Chk Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItemName, .mlngJAN)
                        Else
                            If intCheck = 1 Then  '必須
                                If Not CheckSyohnMf(.mintTENPO, .mlngJAN) Then
                                    .mintERR = gintERRType
                                    .mstrErr = .mstrErr & "," & MasterErrorMessage(strItemName, .mlngJAN)
                                End If
                            End If
                        End If
                    End If
                ' Only 0 and 1 are accepted.
                Case 14
                    .mintTOKUBAI = strData.Trim
                    If .mintTOKUBAI = 0 Or .mintTOKUBAI = 1 Then
                    Else
                        .mintERR = gintERRType
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItemName, .mintTOKUBAI)
                    End If

                ' Stored as given, with no list of allowed values.
                Case 15
                    .mintHAKUBN = strData.Trim


                ' Only 0, 1 and 2 are accepted.
                Case 16
                    .mintHAHOU = strData.Trim
                    If .mintHAHOU = 0 Or .mintHAHOU = 1 Or .mintHAHOU = 2 Then
                    Else
                        .mintERR = gintERRType
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItemName, .mintHAHOU)
                    End If


                ' 9 is accepted here and later replaced by the department's tax class in
                ' FncCSV_Data_処理.
                Case 17
                    .mintTAXKUBN = strData.Trim
                    If .mintTAXKUBN = 0 Or .mintTAXKUBN = 1 Or .mintTAXKUBN = 2 Or .mintTAXKUBN = 9 Then
                    Else
                        .mintERR = gintERRType
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItemName, .mintTAXKUBN)
                    End If

                ' Quantity and price fields are stored by implicit conversion, with no further
                ' checks in this method.
                Case 18 'As Decimal
                    .mdecKOSU = strData.Trim

                Case 19 'As Integer
                    .mintIRISUU = strData.Trim

                Case 20 '  As Decimal
                    .mdecUKIN = strData.Trim

                Case 21 'As Decimal
                    .mdecUKINS = strData.Trim

                Case 22  'As Decimal
                    .mdecDKIN = strData.Trim

                Case 23 'As Decimal
                    .mdecDKINS = strData.Trim

                Case 28 'As String
                    .mstrMEMO1 = strData.Trim
                Case 29 'As String
                    .mstrMEMO2 = strData.Trim

                ' Second delivery date, validated only when the check flag is 1.
                Case 38 'As Integer
                    .mintNDATE1 = strData.Trim
                    If intCheck = 1 Then  '必須
                        If Not FncDate_Check(.mintNDATE1) Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strItemName)
                        End If
                    End If

                Case 39 'As String
                    .mstrHINBAN = strData.Trim
                ' Color number, checked with code 8. When valid, the color name is looked up with
                ' the same code. The name can be replaced later by slot 55 or by the product fill.
                Case 40 'As Integer

                    .mintCOLONO = strData.Trim
                    If intCheck = 1 Then  '必須
                        If Not FncSName_Check(8, .mintCOLONO) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItemName, .mintCOLONO)
                        Else
                            .mstrCOLOR = GetNM_MySname(8, .mintCOLONO)
                        End If

                    End If

                ' Size number, validated and named with code 6 in the same way as the color
                ' number.
                Case 41 'As Integer

                    .mintSIZENO = strData.Trim
                    If intCheck = 1 Then  '必須
                        If Not FncSName_Check(6, .mintSIZENO) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItemName, .mintSIZENO)
                        Else
                            .mstrSSIZE = GetNM_MySname(6, .mintSIZENO)
                        End If
                    End If
                ' Season number, validated with code 3 only, without setting a name.
                Case 42 'As Integer

                    .mintKISETU = strData.Trim
                    If intCheck = 1 Then  '必須
                        If Not FncSName_Check(3, .mintKISETU) Then  'コードのチェック
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItemName, .mintKISETU)
                        End If
                    End If


                ' Color and size names are taken as given and replace any name set by the number
                ' cases above.
                Case 55 'As String
                    .mstrCOLOR = strData.Trim

                Case 56 ' As String
                    .mstrSSIZE = strData.Trim

                ' Tag number. A value above 0 makes subHACYU_Set fill the tag fields.
                Case 57          'タグ印字【分類】
                    .mintTagNo = Trim(strData) ''タグ印字【分類】

                ' Uses gintERRType, which FncCSV読込処理 sets to 9.
                Case 90            'エラーフラグ　再設定
                    .mintERR = gintERRType

                ' Messages build up with a leading comma, which is why fncCSV_Write_Item's output
                ' gets one empty column before the first message.
                Case 91        'エラー内容
                    .mstrErr = .mstrErr & "," & strData

                ' Column-count errors always use 9, independent of gintERRType.
                Case 92        'ライン範囲エラー
                    .mintERR = 9

            End Select

        End With

        FncCSV_Data_Set = bolRetun

    End Function


    ''' <summary>
    ''' Completes the two price pairs: selling price in slots 20 and 21, cost in slots 22 and 23.
    ''' Each field not read from the file first takes the product master value. If exactly one field
    ''' of a pair was read, the other is then recomputed from it with FncTAX_Comp. With the
    ''' defaults, slots 20 and 22 are read and slots 21 and 23 are derived from them.
    ''' </summary>
    Private Sub subDKINUKIN_SYORI(ByVal intline As Integer)
        Dim decDKIN As Decimal
        Dim decDKINS As Decimal
        Dim decUKIN As Decimal
        Dim decUKINS As Decimal

        Dim intUKINFlag As Integer
        Dim intUKINSFlag As Integer
        Dim intDKINFlag As Integer
        Dim intDKINSFlag As Integer

        intUKINFlag = gudt項目Data(20).intFlag
        intUKINSFlag = gudt項目Data(21).intFlag
        intDKINFlag = gudt項目Data(22).intFlag
        intDKINSFlag = gudt項目Data(23).intFlag

        ''売上を差し替え
        With gobjSyohn.mudtSYOHN(0)
            ' Reads the record that subSyohn_Data_GET just loaded for this row. If that lookup
            ' failed, these are whatever it left in gobjSyohn.
            decDKIN = .mdecDKIN
            decDKINS = .mdecDKINS
            decUKIN = .mdecUKIN
            decUKINS = .mdecUKINS
        End With

        ''売上、仕入が取得できていない場合、商品マスターの値を使用する。
        With gudtHACYU(intline)
            If intUKINFlag = 0 Then
                .mdecUKIN = decUKIN
            End If

            If intUKINSFlag = 0 Then
                .mdecUKINS = decUKINS
            End If

            ''売上、仕入が取得できていない且つ税抜き、税込片方が取得できている場合、税を計算する。
            If intUKINFlag = 0 AndAlso intUKINSFlag = 1 Then
                ' The flag argument is False when deriving the plain field from the S field and
                ' True for the reverse. Because it runs after the master copy, a derived value
                ' always wins.
                .mdecUKIN = FncTAX_Comp(.mdecUKINS, False, .mintBUMON, .mintTAXKUBN, .mintSDATE)
            End If
            If intUKINSFlag = 0 AndAlso intUKINFlag = 1 Then
                .mdecUKINS = FncTAX_Comp(.mdecUKIN, True, .mintBUMON, .mintTAXKUBN, .mintSDATE)
            End If
            ''売上、仕入が取得できていない場合、商品マスターの値を使用する。
            If intDKINFlag = 0 Then
                .mdecDKIN = decDKIN
            End If

            If intDKINSFlag = 0 Then
                .mdecDKINS = decDKINS
            End If

            ''売上、仕入が取得できていない且つ税抜き、税込片方が取得できている場合、税を計算する。
            If intDKINFlag = 0 AndAlso intDKINSFlag = 1 Then
                .mdecDKIN = FncTAX_Comp(.mdecDKINS, False, .mintBUMON, .mintTAXKUBN, .mintSDATE)
            End If
            If intDKINSFlag = 0 AndAlso intDKINFlag = 1 Then
                .mdecDKINS = FncTAX_Comp(.mdecDKIN, True, .mintBUMON, .mintTAXKUBN, .mintSDATE)
            End If

        End With
    End Sub


#End Region
#Region "        　Ｘｍｌ読込      "
    ''↓↓20091020↓↓
    Public Sub subXml_画面定義_Read()
        ' Chooses the definition file path, deserializes it and converts it into slots. If no file
        ' exists at the chosen path, the built-in defaults are written there first and then
        ' converted, so the next start finds the file.
        Dim fs As StreamReader

        With gobjCommDB
            ' With system type 1 the system directory is tried first, falling back to the
            ' application path. Any other type uses only the application path.
            If .gintSYS_TYPE = 1 Then  'コンソールサーバー
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File
                If Not File.Exists(mstrXml画面定義_File) Then
                    mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
                End If
            Else   'サブサーバー：各端末からのアクセスでは、アプリのカレントから（サブサーバーに作成)
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        End With

        If File.Exists(mstrXml画面定義_File) Then
            fs = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                '        ''Xmlから画面定義情報取得
                mXml画面定義 = CType(serializer.Deserialize(fs), XmlData)
                ' Closed before conversion so the file is not held open. If the conversion throws,
                ' the Catch calls Close again, which is harmless on a StreamReader.
                fs.Close()

                Call subXml_to_項目Data()

            Catch ex As Exception
                ' Covers both deserialization errors and conversion errors, such as an entry with
                ' too few fields. The message text comes from message 90/90 if it can be fetched.
                If gobjCommDB.FncGET_MSG(90, 90) Then  'ERRメッセージ取得
                    MsgBox(gobjCommDB.mstrMsg_1)
                End If

                fs.Close()
                ' Closes this form when the definitions cannot be loaded, since the import cannot
                ' work without them.
                Me.Close()

            End Try
        Else  ''Xmlファイル更終了
            '↓↓20100128↓↓
            Call subXML_NoFile()
            ' The defaults go through the same conversion as a loaded file, so both paths produce
            ' identical slot data.
            Call subXml_to_項目Data()
        End If

    End Sub
    ''↑↑20091020↑↑

#End Region
#Region "        　Ｘｍｌ初期データ      "
    ''↓↓20100128↓↓
    Private Sub subXML_NoFile()

        ' Each entry has nine comma-separated fields, read by position in sub各項目定義変換処理: text,
        ' name, flag, column, check, numeric, zero, bytes, null. The trailing comma adds an unused
        ' tenth element. This entry's name field becomes gstrH0291MTTitle.
        mXml画面定義.Xml名称 = "Dummy" & "," & "         発注明細ＣＳＶ取込" & "," & "Flag" & "," & _
                                                                            "col" & "," & _
                                                                            "Check" & "," & _
                                                                            "Num" & "," & _
                                                                            "Zero" & "," & _
                                                                            "Byte" & "," & "NULL" & ","

        ' The name becomes gHeaderTitle, used by the report title line. The entry also fills slot
        ' 0, but flag 0 keeps it out of the column count.
        mXml画面定義.Xmlタイトル = "Dummy" & "," & "     発注ＣＳＶ取込処理" & "," & "0000" & "," & _
                                                                        "014" & "," & _
                                                                        "00000" & "," & _
                                                                        "000" & "," & _
                                                                        "0000" & "," & _
                                                                        "0000" & "," & "0" & ","

        ' Field 2 becomes gint1LineFlag and the name becomes gstr種別.
        mXml画面定義.Xml種別 = "Dummy" & "," & "                 発注データ" & "," & "0000" & "," & _
                                                                        "000" & "," & _
                                                                        "00000" & "," & _
                                                                        "000" & "," & _
                                                                        "0000" & "," & _
                                                                        "0000" & "," & "0" & ","

        ' Only field 2 is used, as gint2LineFlag.
        mXml画面定義.Xmlヘダー = "Dummy" & "," & "                         " & "," & "0001" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0000" & "," & "0" & ","

        ' Read from CSV column 1, checked as a date, numeric, zero rejected, at most 8 digits, and
        ' an empty value is an error.
        mXml画面定義.Xml発注日付 = "Dummy" & "," & "               発注日付" & "," & "0001" & "," & _
                                                                        "001" & "," & _
                                                                        "00001" & "," & _
                                                                        "001" & "," & _
                                                                        "0001" & "," & _
                                                                        "0008" & "," & "1" & ","

        ' CSV column 2. The master check is on, and the limit of 5 digits allows at most 99999.
        mXml画面定義.Xml店舗 = "Dummy" & "," & "              　　　　 店舗" & "," & "0001" & "," & _
                                                                       "002" & "," & _
                                                                       "00001" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0005" & "," & "1" & ","


        ' CSV column 3 with one digit. Although its check flag is 0, the division case still
        ' allows only 1 or 2.
        mXml画面定義.Xml区分 = "Dummy" & "," & "              　   仕入区分" & "," & "0001" & "," & _
                                                                       "003" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0001" & "," & "0" & ","


        ' CSV column 4 with a master check and up to 6 digits.
        mXml画面定義.Xml仕入先 = "Dummy" & "," & "                   仕入先" & "," & "0001" & "," & _
                                                                       "004" & "," & _
                                                                       "00001" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0006" & "," & "1" & ","


        ' CSV column 5 with up to 8 digits; no master check is defined for slip numbers.
        mXml画面定義.Xml伝票番号 = "Dummy" & "," & "               伝票番号" & "," & "0001" & "," & _
                                                                       "005" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0008" & "," & "1" & ","


        ' Flag 0, so line numbers are never read by default and stay 0. Slips then split only on
        ' key changes, never on the 999 marker.
        mXml画面定義.Xml行番号 = "Dummy" & "," & "              　　 行番号" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0003" & "," & "1" & ","


        ' Not read by default, so the order-date case fills it.
        mXml画面定義.Xml納入予定日 = "Dummy" & "," & "        　 納入予定日" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00001" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0008" & "," & "1" & ","


        ' Not read by default, so the product fill supplies it.
        mXml画面定義.Xml担当者 = "Dummy" & "," & "              　　 担当者" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0013" & "," & "1" & ","


        mXml画面定義.Xml委託 = "Dummy" & "," & "              　　　　 委託" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0000" & "," & _
                                                                       "0001" & "," & "0" & ","


        mXml画面定義.Xmlメーカー = "Dummy" & "," & "               メーカー" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0000" & "," & _
                                                                       "0009" & "," & "1" & ","


        mXml画面定義.Xml部門 = "Dummy" & "," & "              　　　　 部門" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00001" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0004" & "," & "1" & ","


        ' CSV column 6 as a numeric JAN of up to 13 digits, with the store-and-JAN master check on
        ' and zero allowed.
        mXml画面定義.Xml商品 = "Dummy" & "," & "              　　　　 商品" & "," & "0001" & "," & _
                                                                        "006" & "," & _
                                                                        "00001" & "," & _
                                                                        "001" & "," & _
                                                                        "0000" & "," & _
                                                                        "0013" & "," & "0" & ","


        mXml画面定義.Xml特売 = "Dummy" & "," & "              　　　　 特売" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0000" & "," & _
                                                                       "0001" & "," & "0" & ","


        mXml画面定義.Xml発注区分 = "Dummy" & "," & "               発注区分" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0000" & "," & _
                                                                       "0001" & "," & "0" & ","


        mXml画面定義.Xml発注方法 = "Dummy" & "," & "        　　　 発注方法" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0000" & "," & _
                                                                       "0001" & "," & "0" & ","


        ' Flag 0, so the tax class comes from the product and, when that is 9, from the
        ' department.
        mXml画面定義.Xml税区分 = "Dummy" & "," & "          　　　　 税区分" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0010" & "," & "0" & ","


        ' CSV column 7 with up to 10 digits. Zero is rejected and an empty value is an error.
        mXml画面定義.Xml数量 = "Dummy" & "," & "              　　　　 数量" & "," & "0001" & "," & _
                                                                       "007" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0010" & "," & "1" & ","


        mXml画面定義.Xml入り数 = "Dummy" & "," & "              　　 入り数" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0000" & "," & _
                                                                       "0004" & "," & "0" & ","


        ' CSV column 9, read from the file. The tax-included selling price is then derived from it
        ' in subDKINUKIN_SYORI.
        mXml画面定義.Xml売価 = "Dummy" & "," & "              　　 売価税抜" & "," & "0001" & "," & _
                                                                       "009" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0000" & "," & _
                                                                       "0010" & "," & "0" & ","


        mXml画面定義.Xml売価S = "Dummy" & "," & "              　  売価税込" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0000" & "," & _
                                                                       "0010" & "," & "0" & ","


        ' CSV column 8, so cost comes before the selling price in the file.
        mXml画面定義.Xml原価 = "Dummy" & "," & "              　　 原価税抜" & "," & "0001" & "," & _
                                                                       "008" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0000" & "," & _
                                                                       "0010" & "," & "0" & ","


        mXml画面定義.Xml原価S = "Dummy" & "," & "              　  原価税込" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "001" & "," & _
                                                                       "0000" & "," & _
                                                                       "0010" & "," & "0" & ","


        ' Text field limited to 50 Shift_JIS bytes.
        mXml画面定義.Xml備考1 = "Dummy" & "," & "            　       備考1" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0050" & "," & "0" & ","


        mXml画面定義.Xml備考2 = "Dummy" & "," & "            　       備考2" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0050" & "," & "0" & ","

        ' Loaded into slot 37, which FncCSV_Data_Set has no case for.
        mXml画面定義.Xml製品仕上 = "Dummy" & "," & "            　 製品仕上" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00001" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0008" & "," & "1" & ","

        mXml画面定義.Xml品番 = "Dummy" & "," & "              　　　　 品番" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0015" & "," & "0" & ","

        ' Flag 0 by default. When enabled with check flag 1, the number is validated with code 8.
        mXml画面定義.Xmlカラー = "Dummy" & "," & "              　　 カラー" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00001" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0004" & "," & "1" & ","

        mXml画面定義.Xmlサイズ = "Dummy" & "," & "               　　サイズ" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00001" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0004" & "," & "1" & ","

        mXml画面定義.Xml季節 = "Dummy" & "," & "              　　　　 季節" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00001" & "," & _
                                                                       "001" & "," & _
                                                                       "0001" & "," & _
                                                                       "0004" & "," & "1" & ","

        mXml画面定義.Xmlカラー名称 = "Dummy" & "," & "           カラー名称" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0010" & "," & "0" & ","

        mXml画面定義.Xmlサイズ名称 = "Dummy" & "," & "           サイズ名称" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0010" & "," & "0" & ","

        mXml画面定義.Xmlタグ番号 = "Dummy" & "," & "               タグ番号" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0010" & "," & "0" & ","

        ' The name field becomes gstrReadFile. The extra zero field past the ninth is ignored.
        mXml画面定義.Xml読込ファイル = "Dummy" & "," & "HACYU" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0000" & ","

        ' Field 0 is a folder and field 1 a base name, combined into gstrOKFile with the run date
        ' added. Its nonzero flag has no effect because slots above 150 are never matched to
        ' columns.
        mXml画面定義.Xml正常ファイル = "c:\Mate\READ_OK_FILE" & "," & "OK_発注File" & "," & "0030" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0000" & ","


        ' Same layout as the OK file, but the resulting name has no date, so each run reuses it.
        mXml画面定義.Xmlエラーファイル = "c:\Mate\READ_NG_FILE" & "," & "NG_発注File" & "," & "0000" & "," & _
                                                                       "000" & "," & _
                                                                       "00000" & "," & _
                                                                       "000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0000" & "," & _
                                                                       "0000" & ","

        ' Field 0 is skipped and fields 1 to 30 become header names 1 to 30. The empty strings pad
        ' the entry so that index 30 exists; the nine labels match the columns of the error
        ' report.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy" & "," & _
                                            "ファイル名" & "," & _
                                            "ライン" & "," & _
                                            "発注日" & "," & _
                                            "店舗" & "," & _
                                            "発注先" & "," & _
                                            "伝票番号" & "," & _
                                            "行" & "," & _
                                            "商品" & "," & _
                                            "エラー内容 (Nu)=NULL(N)=Numeric(Z)=Zero(B)=Byte(??)=MFCheck" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & "," & _
                                            "" & ","

        ' An empty printer name is passed through unchanged to gstrPrinterNm.
        mXml画面定義.Xmlプリンター = ""

        ''Xmlファイル作成
        Dim fs As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        '        ''シリアライズ
        serializer.Serialize(fs, mXml画面定義)
        ' Writes the defaults to the path chosen in subXml_画面定義_Read, so later starts take the
        ' deserialize path instead.
        fs.Close()


    End Sub
    ''↑↑20100128↑↑
#End Region
#Region "        　Ｘｍｌから項目Dataへの変換処理      "
    ''' <summary>
    ''' Splits every definition entry and loads it into the gudt項目Data slot that FncCSV_Data_Set
    ''' switches on, recomputing the highest flagged column along the way. It also sets the title
    ''' globals, the three file names and the report header names. Every entry must split into
    ''' enough fields, or an index or conversion exception is raised.
    ''' </summary>
    Public Sub subXml_to_項目Data()

        Dim strAry() As String

        ''↓↓20091015↓↓
        gudt項目Data(0).intColam = 14

        ''Ｘml変数情報に対応する変数に再設定
        '区分１ 項目定義
        strAry = Split(mXml画面定義.Xml名称, ",")
        ' Field 1 is the display name, trimmed because the defaults pad names with leading spaces.
        gstrH0291MTTitle = strAry(1).Trim

        strAry = Split(mXml画面定義.Xmlタイトル, ",")
        gHeaderTitle = strAry(1).Trim
        ''帳票ヘッダー有り
        strAry = Split(mXml画面定義.Xml種別, ",")
        ' CInt fails on a non-numeric field, so these flags must be plain digits.
        gint1LineFlag = CInt(strAry(2))
        gstr種別 = strAry(1).Trim
        strAry = Split(mXml画面定義.Xmlヘダー, ",")
        gint2LineFlag = CInt(strAry(2))
        ''Ｘml変数情報に対応する変数に再設定
        '   新規項目定義
        strAry = Split(mXml画面定義.Xmlタイトル, ",")
        ' Overwrites the column value 14 assigned above with field 3 of the title entry, which is
        ' also 14 in the defaults.
        Call sub各項目定義変換処理(strAry, 0)

        ' Reset after slot 0, so only the data slots that follow set the expected column count.
        gintMax_HACYUcolam = 0

        strAry = Split(mXml画面定義.Xml発注日付, ",")
        Call sub各項目定義変換処理(strAry, 2)

        strAry = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strAry, 3)

        strAry = Split(mXml画面定義.Xml区分, ",")
        Call sub各項目定義変換処理(strAry, 4)

        strAry = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strAry, 5)

        strAry = Split(mXml画面定義.Xml伝票番号, ",")
        Call sub各項目定義変換処理(strAry, 6)

        strAry = Split(mXml画面定義.Xml行番号, ",")
        Call sub各項目定義変換処理(strAry, 7)

        strAry = Split(mXml画面定義.Xml納入予定日, ",")
        Call sub各項目定義変換処理(strAry, 8)

        strAry = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strAry, 9)

        strAry = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strAry, 10)

        strAry = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strAry, 11)

        strAry = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strAry, 12)

        strAry = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strAry, 13)

        strAry = Split(mXml画面定義.Xml特売, ",")
        Call sub各項目定義変換処理(strAry, 14)

        strAry = Split(mXml画面定義.Xml発注区分, ",")
        Call sub各項目定義変換処理(strAry, 15)

        strAry = Split(mXml画面定義.Xml発注方法, ",")
        Call sub各項目定義変換処理(strAry, 16)

        strAry = Split(mXml画面定義.Xml税区分, ",")
        Call sub各項目定義変換処理(strAry, 17)

        strAry = Split(mXml画面定義.Xml数量, ",")
        Call sub各項目定義変換処理(strAry, 18)

        strAry = Split(mXml画面定義.Xml入り数, ",")
        Call sub各項目定義変換処理(strAry, 19)

        strAry = Split(mXml画面定義.Xml売価, ",")
        Call sub各項目定義変換処理(strAry, 20)

        strAry = Split(mXml画面定義.Xml売価S, ",")
        Call sub各項目定義変換処理(strAry, 21)

        strAry = Split(mXml画面定義.Xml原価, ",")
        Call sub各項目定義変換処理(strAry, 22)

        strAry = Split(mXml画面定義.Xml原価S, ",")
        Call sub各項目定義変換処理(strAry, 23)

        strAry = Split(mXml画面定義.Xml備考1, ",")
        Call sub各項目定義変換処理(strAry, 28)

        strAry = Split(mXml画面定義.Xml備考2, ",")
        Call sub各項目定義変換処理(strAry, 29)

        strAry = Split(mXml画面定義.Xml製品仕上, ",")
        Call sub各項目定義変換処理(strAry, 37)

        strAry = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strAry, 39)

        strAry = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strAry, 40)

        strAry = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strAry, 41)


        strAry = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strAry, 42)

        strAry = Split(mXml画面定義.Xmlカラー名称, ",")
        Call sub各項目定義変換処理(strAry, 55)

        strAry = Split(mXml画面定義.Xmlサイズ名称, ",")
        Call sub各項目定義変換処理(strAry, 56)

        strAry = Split(mXml画面定義.Xmlタグ番号, ",")
        Call sub各項目定義変換処理(strAry, 57)

        strAry = Split(mXml画面定義.Xml読込ファイル, ",")
        ' File entries go to slots 201 to 203 so that the column scan, which stops at 150, never
        ' treats them as data.
        Call sub各項目定義変換処理(strAry, 201)

        strAry = Split(mXml画面定義.Xml正常ファイル, ",")
        Call sub各項目定義変換処理(strAry, 202)

        strAry = Split(mXml画面定義.Xmlエラーファイル, ",")
        Call sub各項目定義変換処理(strAry, 203)

        gstrReadFile = gudt項目Data(201).strName
        ' For example, folder F and base name OK_発注File give F\OK_発注File_yyyyMMdd.csv, dated by
        ' today's date.
        gstrOKFile = gudt項目Data(202).strDummy & "\" & gudt項目Data(202).strName & "_" & Format(Now(), "yyyyMMdd") & ".csv"    'ＯＫファイル
        ' No date is added, so each run reuses the same error file name.
        gstrNGFile = gudt項目Data(203).strDummy & "\" & gudt項目Data(203).strName & ".csv"    'エラーファイル

        'Ｘml変数情報に対応する変数に再設定
        '区分１ 項目定義
        ' 帳票ヘッダー項目定義 タイトル
        strAry = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strAry, 0)

        ' Taken as the raw string; no splitting applies to the printer entry.
        gstrPrinterNm = mXml画面定義.Xmlプリンター



    End Sub

    ''' <summary>
    ''' Fills one slot from fields 0 to 8. Fewer than nine fields or a non-numeric number field
    ''' raises an exception. When the flag is above 0, the column raises gintMax_HACYUcolam: for
    ''' example, the selling-price entry with column 9 lifts a running maximum of 8 to 9.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目Data(intI)
            .strDummy = strData(0)
            .strName = strData(1)
            .intFlag = CInt(strData(2))
            .intColam = CInt(strData(3))
            .intCheck = CInt(strData(4))
            .intNumeric = CInt(strData(5))
            .intZero = CInt(strData(6))
            .intByte = CInt(strData(7))
            .intNull = CInt(strData(8))
            If .intFlag > 0 Then
                If .intColam > gintMax_HACYUcolam Then
                    gintMax_HACYUcolam = .intColam
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Maps array elements 0 to 4 onto command entries 1 to 5. Elements past index 4 are ignored,
    ''' and a shorter array fills only the leading entries.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer = 0

        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrCommand = strData(0)
                Case 1
                    gudtCommandData(2).mstrCommand = strData(1)
                Case 2
                    gudtCommandData(3).mstrCommand = strData(2)
                Case 3
                    gudtCommandData(4).mstrCommand = strData(3)
                Case 4
                    gudtCommandData(5).mstrCommand = strData(4)

            End Select
        Next
    End Sub
    ''' <summary>
    ''' Index 0 is skipped and indexes 1 to 30 are read, so the split array needs at least 31
    ''' elements.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' ''帳票ヘッダー項目変換処理
        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With
    End Sub

    ''' <summary>
    ''' Fills the row's mintTYOUAI from the supplier master when slot 54 is not read. Records are
    ''' cached by supplier code. A database lookup runs only on a cache miss, and only found records
    ''' are cached, so a missing code is retried for every row.
    ''' </summary>
    Private Sub subSIIRE_Data_GET(ByVal intline As Integer)

        Dim intCD1 As Integer
        intCD1 = gudtHACYU(intline).mintSIIRE
        '仕入先マスター
        With gobjSiire
            .sub_Clear_All()

            .mudtSIIRE(0).mintKAISYA = gintIni会社
            .mudtSIIRE(0).mintCD = intCD1
            If siireCache.ContainsKey(intCD1) Then
                ' A hit replaces the company and code just set with the cached record, which was
                ' stored under the same code.
                .mudtSIIRE(0) = siireCache(intCD1)
                If gudt項目Data(54).intFlag = 0 Then
                    gudtHACYU(intline).mintTYOUAI = .mudtSIIRE(0).mintCYOUAI
                End If

            ElseIf .fnc仕入先_get Then
                siireCache.Add(intCD1, .mudtSIIRE(0))
                If gudt項目Data(54).intFlag = 0 Then
                    gudtHACYU(intline).mintTYOUAI = .mudtSIIRE(0).mintCYOUAI
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Called only when the tax class is still 9. It copies the department's mintSIRTAX into the
    ''' row either way, and caches found departments by code in the same way as the supplier lookup.
    ''' </summary>
    Private Sub subBUMON_Data_GET(ByVal intline As Integer)

        Dim intCD1 As Integer
        intCD1 = gudtHACYU(intline).mintBUMON
        With gobjBumon
            .sub部門_Clear_All()
            .mudtBUMON(0).mintKAISYA = gintIni会社
            .mudtBUMON(0).mintCD = intCD1
            If bumonCache.ContainsKey(intCD1) Then
                .mudtBUMON(0) = bumonCache(intCD1)
                If gudtHACYU(intline).mintTAXKUBN = 9 Then
                    gudtHACYU(intline).mintTAXKUBN = .mudtBUMON(0).mintSIRTAX
                Else
                    gudtHACYU(intline).mintTAXKUBN = .mudtBUMON(0).mintSIRTAX
                End If

            ElseIf .fnc部門_get Then
                bumonCache.Add(intCD1, .mudtBUMON(0))
                If gudtHACYU(intline).mintTAXKUBN = 9 Then
                    gudtHACYU(intline).mintTAXKUBN = .mudtBUMON(0).mintSIRTAX
                Else
                    gudtHACYU(intline).mintTAXKUBN = .mudtBUMON(0).mintSIRTAX
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Looks up the product by store and JAN, trying the cache first, then the store-specific
    ''' record, then the store-0 record. Whichever is found is cached under the original store-JAN
    ''' key, so later rows of that store reuse a store-0 fallback. If both queries fail, nothing is
    ''' filled.
    ''' </summary>
    Private Sub subSyohn_Data_GET(ByVal intLine As Integer)
        Dim intTenpo As Integer
        Dim lngJan As Long


        intTenpo = gudtHACYU(intLine).mintTENPO
        lngJan = gudtHACYU(intLine).mlngJAN
        Dim key As String


        With gobjSyohn
            .sub商品_Clear_All()
            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = intTenpo
            .mudtSYOHN(0).mlngCD = lngJan

            ' For example, store 3 with JAN 123 gives the key "3-123".
            key = String.Format("{0}-{1}", intTenpo, lngJan)
            If syohnCache.ContainsKey(key) Then
                .mudtSYOHN(0) = syohnCache(key)
                subSyohn_Data_Set(intLine)
            ElseIf Not .fnc商品_get Then
                ' Retries with store 0 when the store-specific record is missing.
                .mudtSYOHN(0).mintTENPO = 0
                If Not .fnc商品_get Then
                    Exit Sub
                Else
                    syohnCache.Add(key, .mudtSYOHN(0))
                    subSyohn_Data_Set(intLine)
                End If
            Else
                syohnCache.Add(key, .mudtSYOHN(0))
                subSyohn_Data_Set(intLine)
            End If
        End With

    End Sub

    ''' <summary>
    ''' For each slot not read from the file (flag 0), copies the value from the product record just
    ''' loaded. Name and list price are always copied because subHACYU_Set needs them for tags.
    ''' </summary>
    Private Sub subSyohn_Data_Set(ByVal intline As Integer)

        With gudtHACYU(intline)

            If gudt項目Data(5).intFlag = 0 Then
                .mintSIIRE = gobjSyohn.mudtSYOHN(0).mintSIIRE
            End If

            If gudt項目Data(9).intFlag = 0 Then
                .mlngTANTO = gobjSyohn.mudtSYOHN(0).mlngTANTO
            End If

            If gudt項目Data(11).intFlag = 0 Then
                .mintMaker = gobjSyohn.mudtSYOHN(0).mintMAKER
            End If

            If gudt項目Data(12).intFlag = 0 Then
                .mintBUMON = gobjSyohn.mudtSYOHN(0).mintBUMON
            End If

            If gudt項目Data(10).intFlag = 0 Then
                .mintITAK = gobjSyohn.mudtSYOHN(0).mintITAK
            End If

            If gudt項目Data(39).intFlag = 0 Then
                .mstrHINBAN = gobjSyohn.mudtSYOHN(0).mstrHINBAN
            End If

            If gudt項目Data(40).intFlag = 0 Then
                .mintCOLONO = gobjSyohn.mudtSYOHN(0).mintCOLONO
            End If
            If gudt項目Data(41).intFlag = 0 Then
                .mintSIZENO = gobjSyohn.mudtSYOHN(0).mintSIZENO
            End If
            If gudt項目Data(42).intFlag = 0 Then
                .mintKISETU = gobjSyohn.mudtSYOHN(0).mintKISETU
            End If

            If gudt項目Data(55).intFlag = 0 Then
                ' gblnColorNameType chooses between the product's stored color name and a code-8
                ' lookup of the product's own color number, not the row's.
                If gblnColorNameType Then
                    .mstrCOLOR = gobjSyohn.mudtSYOHN(0).mstrCOLOR
                Else
                    .mstrCOLOR = GetNM_MySname(8, gobjSyohn.mudtSYOHN(0).mintCOLONO)
                End If
            End If
            If gudt項目Data(56).intFlag = 0 Then
                ' The same choice for size, using code 6.
                If gblnSizeNameType Then
                    .mstrSSIZE = gobjSyohn.mudtSYOHN(0).mstrSSIZE
                Else
                    .mstrSSIZE = GetNM_MySname(6, gobjSyohn.mudtSYOHN(0).mintSIZENO)
                End If
            End If

            ' A product tax class of 9 is resolved afterwards by subBUMON_Data_GET in
            ' FncCSV_Data_処理.
            If gudt項目Data(17).intFlag = 0 Then
                .mintTAXKUBN = gobjSyohn.mudtSYOHN(0).mintSIRTAX
            End If

            .mstrNM = gobjSyohn.mudtSYOHN(0).mstrNM

            .mdecTEIKA = gobjSyohn.mudtSYOHN(0).mdecTEIKA

        End With
    End Sub

    ''' <summary>
    ''' Fetches the department's tax number, using 1 when the department is not found, and then
    ''' delegates to FncTaxSyori. The two branches differ only in the direction flag passed down.
    ''' mintInKeta is set on the shared tax object before each calculation.
    ''' </summary>
    Private Function FncTAX_Comp(ByVal decSou As Decimal, ByVal blnTAX As Boolean, ByVal intBUMON As Integer, ByVal intTAXKUBN As Integer, ByVal intDATE As Integer) As Decimal
        Dim decData As Decimal = Nothing
        Dim intTAXNO As Integer
        gobj共通TAX.mintInKeta = 2

        With gobjBumon
            .sub部門_Clear_All()

            .mudtBUMON(0).mintKAISYA = gintIni会社
            .mudtBUMON(0).mintCD = intBUMON

            If .fnc部門_get Then
                intTAXNO = .mudtBUMON(0).mintTAXNO

                If intTAXKUBN = 9 Then
                    intTAXKUBN = .mudtBUMON(0).mintSIRTAX  ''消費税区分
                End If
            Else
                intTAXNO = 1
            End If
        End With

        If blnTAX Then '内税方式
            ' Passes 1 as the tax class argument, so the calculation branch in FncTaxSyori is
            ' taken, with mintHasu as the rounding type.
            decData = FncTaxSyori(intDATE, intTAXNO, 1, mintHasu, True, decSou)
        Else
            decData = FncTaxSyori(intDATE, intTAXNO, 1, mintHasu, False, decSou)
        End If


        FncTAX_Comp = decData

    End Function

    ''' <summary>
    ''' Returns the source amount unchanged when the tax class is 2 or the tax master record is not
    ''' found. Otherwise it picks a rate by date and converts through the shared tax object.
    ''' </summary>
    Private Function FncTaxSyori(ByVal intDate As Integer, ByVal intTaxNo As Integer, ByVal intTaxKubn As Integer, ByVal intHasu As Integer, _
                                 ByVal blnIN As Boolean, ByVal decSouData As Decimal) As Decimal

        FncTaxSyori = decSouData
        Dim decTAX As Decimal
        If intTaxKubn <> 2 Then
            With gobjTaxMF
                .mintKAISYA = gintIni会社
                .mintCD = intTaxNo
                If .fncTAXMF_Check Then
                    ' mintZDATE is a switch date: if it is D, dates before D use RITU1 and dates
                    ' on or after D use RITU2. A zero mintZDATE always uses RITU1.
                    If .mintZDATE = 0 Or .mintZDATE > intDate Then
                        decTAX = .mdecRITU1
                    Else
                        decTAX = .mdecRITU2
                    End If

                    If blnIN Then   '内税方式
                        With gobj共通TAX
                            .mdecTAXOutData = decSouData
                            .mintInType = intHasu
                            .mintTAX = decTAX
                            .subTAXIN()
                        End With
                        ' The result is read from the field opposite to the one that was filled,
                        ' so the input and output fields must not be swapped.
                        FncTaxSyori = gobj共通TAX.mdecTAXInData
                    Else    '外税方式
                        With gobj共通TAX
                            .mdecTAXInData = decSouData
                            .mintInType = intHasu
                            .mintTAX = decTAX
                            .subTAXOut()
                        End With
                        FncTaxSyori = gobj共通TAX.mdecTAXOutData
                    End If

                End If
            End With
        End If
    End Function

#End Region

    ''' <summary>
    ''' Writes every row whose error flag is below 9 as slip lines, grouped by slip key. Each row
    ''' that is buffered successfully gets a processing date and time stamp. The first failed flush
    ''' stops the loop, and the buffer is flushed once more after the loop.
    ''' </summary>
    Public Function Fnc実行処理() As Boolean
        Dim intI As Integer
        Dim intCount As Integer

        Fnc実行処理 = True

        intCount = gintCSV_File_Co

        ' gintWrite_Co counts rows attempted and gintTouroku_Co counts rows actually buffered in
        ' subHACYU_Set.
        gintWrite_Co = 0
        gintTouroku_Co = 0

        RaiseEvent FooterMessageChanged("発注実行処理開始しました。", False)
        RaiseEvent ProgressInitialize(intCount)


        ' The company, staff, program id and terminal are shared by every slip written in this
        ' run.
        With gobjHACY
            .mintKaisya = gintIni会社
            .mlngTANTO = glngIni担当者
            .mstrPGMID = gstrPGMID
            .mintTNMTNO = gintIni端末
        End With

        ' Starts with an empty buffer and zero key so the first flush carries only rows from this
        ' run.
        Call SubData_New()

        For intI = 1 To intCount
            ' Rejected rows carry 9 from gintERRType, so only rows with flag 0 are written.
            If gudtHACYU(intI).mintERR < 9 Then
                gintWrite_Co = gintWrite_Co + 1
                If FncWrite_Item_main(intI) Then
                    ' Format returns a string, converted implicitly to the row's integer date and
                    ' time fields.
                    gudtHACYU(intI).mintSyoriDate = Format(Now, "yyyyMMdd")
                    gudtHACYU(intI).mintSyoriTime = Format(Now, "HHmmss")

                Else
                    Fnc実行処理 = False
                    ' And in Visual Basic evaluates both operands, so the write after the loop
                    ' still runs. It sends the row that FncWrite_Item_main buffered after the
                    ' failed flush.
                    Exit For
                End If
            End If

            RaiseEvent ProgressChanged(intI)
        Next

        ' The last slip is still buffered when the loop ends, so one more write is needed. A
        ' failure of that write or of an earlier flush makes the return value False.
        Fnc実行処理 = Fnc実行処理 And FncHACYU_Write()  '発注登録
        ' Resets the buffer and key so a later run starts clean.
        Call SubData_New()

        If Fnc実行処理 Then
            RaiseEvent FooterMessageChanged("発注実行処理を終了しました。", False)

        Else
            RaiseEvent FooterMessageChanged("発注実行処理中にエラーが発生しました。", True)
        End If

    End Function

    ''' <summary>
    ''' Flushes the buffered slip and starts a new one when the row's line number is 999 or when any
    ''' of date, store, division, supplier or slip differs from the previous row. Otherwise it
    ''' appends the row. For example, key sequence A, A, B buffers two A lines and flushes them when
    ''' B arrives. The result is the flush outcome.
    ''' </summary>
    Private Function FncWrite_Item_main(ByVal intLine As Integer) As Boolean
        Dim bolRetun As Boolean = True

        With gudtHACYU(intLine)
            ' The key fields are stored in globals so SubHACYU_Syori can remember them for the
            ' next comparison.
            gintGYO = .mintGYO
            gintData_SDATE = .mintSDATE
            gintData_TENPO = .mintTENPO
            gintData_KUBN = .mintKUBN
            gintData_SIIRE = .mintSIIRE
            gintData_DENP = .mintDENP

            ' A 999 row always starts a new slip, even when its key equals the previous row's.
            If .mintGYO = 999 Then
                bolRetun = FncHACYU_Write()  '発注登録
                Call SubData_New()
                Call SubHACYU_Syori(intLine)

            Else
                ' Row 1 has no predecessor, so it is appended without comparison.
                If intLine > 1 Then
                    If Not gintData_SDATE = gintBack_SDATE Or _
                       Not gintData_TENPO = gintBack_TENPO Or _
                       Not gintData_KUBN = gintBack_KUBN Or _
                       Not gintData_SIIRE = gintBack_SIIRE Or _
                       Not gintData_DENP = gintBack_DENP Then
                        bolRetun = FncHACYU_Write()  '発注登録
                        Call SubData_New()
                        Call SubHACYU_Syori(intLine)
                    Else
                        Call SubHACYU_Syori(intLine)
                    End If
                Else
                    Call SubHACYU_Syori(intLine)
                End If
            End If

            FncWrite_Item_main = bolRetun
        End With
    End Function

    ''' <summary>
    ''' Increments the line counter before storing, so a slip's first line lands at gudtM(1) and
    ''' index 0 stays empty. Both FncHACYU_Write and UpdateSyohnSetHkosu rely on this.
    ''' </summary>
    Private Sub SubHACYU_Syori(ByVal intLine As Integer)
        gintWriteLine = gintWriteLine + 1
        Call subHACYU_Set(intLine)

        ' Records this row's key for the next comparison in FncWrite_Item_main.
        gintBack_SDATE = gintData_SDATE
        gintBack_TENPO = gintData_TENPO
        gintBack_KUBN = gintData_KUBN
        gintBack_SIIRE = gintData_SIIRE
        gintBack_DENP = gintData_DENP
    End Sub

    ''' <summary>
    ''' ReDim to -1 gives a zero-length array, as a new array rather than clearing the old one, so
    ''' an array already handed to gobjHACY stays intact.
    ''' </summary>
    Private Sub SubData_New()
        gintWriteLine = 0
        ReDim gudtM(-1)
        gudtKEY.intKAISYA = gintIni会社
        gudtKEY.intS_DATE = 0
        gudtKEY.intTENPO = 0
        gudtKEY.intKUBN = 0
        gudtKEY.intSIIRE = 0
        gudtKEY.intDENP = 0

    End Sub
    Private Sub subHACYU_Set(ByVal intLine As Integer)

        ' Grows the buffer by exactly one element per row. For example, after the first row
        ' gintWriteLine is 1 and gudtM has two elements.
        ReDim Preserve gudtM(gintWriteLine)
        With gudtHACYU(intLine)

            gudtM(gintWriteLine).intGYO = .mintGYO
            ' Both the line field and the line-number field receive the row's mintGYO.
            gudtM(gintWriteLine).intLine = .mintGYO
            gudtM(gintWriteLine).intNDATE = .mintNDATE  '発注日
            ' The staff comes from glngIni担当者, the same value placed on gobjHACY in Fnc実行処理.
            gudtM(gintWriteLine).lngTANTO = glngIni担当者

            gudtM(gintWriteLine).intMAKER = .mintMaker
            gudtM(gintWriteLine).intBUMON = .mintBUMON
            gudtM(gintWriteLine).lngJAN = .mlngJAN
            gudtM(gintWriteLine).intTOKUBAI = .mintTOKUBAI
            gudtM(gintWriteLine).intHAKUBN = .mintHAKUBN
            gudtM(gintWriteLine).intHAHOU = .mintHAHOU
            gudtM(gintWriteLine).intITAK = .mintITAK
            gudtM(gintWriteLine).intTAXKUBN = .mintTAXKUBN
            gudtM(gintWriteLine).decKOSU = .mdecKOSU
            gudtM(gintWriteLine).intIRISUU = .mintIRISUU
            gudtM(gintWriteLine).decDKIN = .mdecDKIN
            gudtM(gintWriteLine).decDKINS = .mdecDKINS
            gudtM(gintWriteLine).decUKIN = .mdecUKIN
            gudtM(gintWriteLine).decUKINS = .mdecUKINS

            gudtM(gintWriteLine).strMEMO1 = .mstrMEMO1
            gudtM(gintWriteLine).strMEMO2 = .mstrMEMO2
            gudtM(gintWriteLine).intNDATE1 = .mintNDATE1
            gudtM(gintWriteLine).strHINBAN = .mstrHINBAN

            gudtM(gintWriteLine).intCOLONO = .mintCOLONO
            gudtM(gintWriteLine).intSIZENO = .mintSIZENO
            gudtM(gintWriteLine).intKISETU = .mintKISETU
            gudtM(gintWriteLine).strCOLONAME = .mstrCOLOR
            gudtM(gintWriteLine).strSIZENAME = .mstrSSIZE

            ' The key is overwritten on every row. Rows in one buffer share their key because a
            ' change triggers a flush first.
            gudtKEY.intKAISYA = gintIni会社
            gudtKEY.intS_DATE = .mintSDATE
            gudtKEY.intTENPO = .mintTENPO
            gudtKEY.intKUBN = .mintKUBN
            gudtKEY.intSIIRE = .mintSIIRE
            gudtKEY.intDENP = .mintDENP
            ' Replaces the names assigned just above with versions cut to 10 bytes by
            ' fncTrimByteSize, so the stored names never exceed that size.
            gudtM(gintWriteLine).strCOLONAME = fncTrimByteSize(.mstrCOLOR, 10)
            gudtM(gintWriteLine).strSIZENAME = fncTrimByteSize(.mstrSSIZE, 10)
            ' Tag fields are filled only for a positive tag number, with flag 2 and the names
            ' resolved from the department, season and maker tables.
            If .mintTagNo > 0 Then
                gudtM(gintWriteLine).intTAG_Flag = 2 'タグ発行フラグ
                gudtM(gintWriteLine).intLABELNO = .mintTagNo          'タグ背印字【番号】
                gudtM(gintWriteLine).strBumonNm = GetNM_MyTable(gdtbBumon, .mintBUMON) ''タグ印字【分類】
                gudtM(gintWriteLine).strKISETUNM = GetNM_MySname(3, .mintKISETU)
                gudtM(gintWriteLine).strHINKUBNNM = GetNM_MyTable(gdtbMaker, .mintMaker)
                gudtM(gintWriteLine).decTAGKOSU = .mdecKOSU             'タグ数
                ' The product name is cut to 30 bytes for tag printing.
                gudtM(gintWriteLine).strNAME = fncTrimByteSize(.mstrNM, 30) ''タグ印字【商品名称】
                gudtM(gintWriteLine).decTAGTEIKA = .mdecTEIKA ''定価

            End If

            gintTouroku_Co = gintTouroku_Co + 1
        End With
    End Sub

    ''' <summary>
    ''' Hands the buffered lines and slip key to gobjHACY.FncHACYU_Overwrite and returns its result.
    ''' </summary>
    Private Function FncHACYU_Write() As Boolean
        Dim bolRetun As Boolean = True
        Dim intII As Integer
        Dim strMessage As String = ""

        ' Because index 0 is empty, Length - 1 equals the number of real lines; for example, three
        ' lines give four elements and a maximum of 3.
        intII = gudtM.Length - 1

        ReDim gobjHACY.mudtM(gudtM.Length)
        ' Arrays are reference types, so mudtM then refers to the same array as gudtM instead of
        ' the one just allocated.
        gobjHACY.mudtM = gudtM
        gobjHACY.mintM_udt_Max = intII
        gobjHACY.mudtKey = gudtKEY
        bolRetun = gobjHACY.FncHACYU_Overwrite

        ' The "0000/00/00" format inserts slashes into the digits, so 12345678 becomes 1234/56/78.
        strMessage = "処理日:" & Format(gudtKEY.intS_DATE, "0000/00/00") & ","
        strMessage = strMessage & "店舗:" & Format(gudtKEY.intTENPO, "#0") & ","
        strMessage = strMessage & "区分:" & Format(gudtKEY.intKUBN, "#0") & ","
        strMessage = strMessage & "発注先:" & Format(gudtKEY.intSIIRE, "#0") & ","
        strMessage = strMessage & "伝票番号:" & Format(gudtKEY.intDENP, "#0") & ","

        FncHACYU_Write = bolRetun

    End Function

    ''' <summary>
    ''' 商品マスタの発注後数量を更新
    ''' </summary>
    ''' <returns></returns>
    '''
    Private Function UpdateSyohnSetHkosu() As Boolean
        ' Adds each buffered line's quantity to HKOSU of the product row matching the slip's store
        ' and the line's JAN. It sends one array-bound UPDATE with one parameter set per line. On
        ' a database error it logs the statement with its parameters and returns False.
        Dim isFirst As Boolean = True

        ' パラメータの宣言
        Dim lngJanList As List(Of Long)
        Dim intTenpoList As List(Of Integer)
        Dim intDateList As List(Of Integer)
        Dim dciHkosuList As List(Of Decimal)

        Dim strSqlStr As String

        ' Iterates the same element type that gudtM holds.
        Dim data_m_key As clsHACY.ClsHACY.Data_M

        ' パラメータ実態
        dciHkosuList = New List(Of Decimal)
        intDateList = New List(Of Integer)
        intTenpoList = New List(Of Integer)
        lngJanList = New List(Of Long)

        '' キー情報の設定
        For Each data_m_key In gudtM

            ' Skips the empty element at index 0 that SubHACYU_Syori leaves in every buffer.
            If isFirst Then
                isFirst = False
            Else
                dciHkosuList.Add(data_m_key.decKOSU)
                intDateList.Add(gudtKEY.intS_DATE)
                intTenpoList.Add(gudtKEY.intTENPO)
                lngJanList.Add(data_m_key.lngJAN)
            End If
        Next data_m_key

        '' クエリの設定
        strSqlStr = ""
        strSqlStr = "UPDATE SYOHN SET"
        ' sysdate is the database server's clock, not the client's.
        strSqlStr &= "   HENDATE = TO_NUMBER(TO_CHAR(sysdate, 'YYYYMMDD'))"
        strSqlStr &= " , KOSDATE = TO_NUMBER(TO_CHAR(sysdate, 'YYYYMMDD'))"
        strSqlStr &= " , KOSTIME = TO_NUMBER(TO_CHAR(sysdate, 'HH24MISS'))"
        ' Terminal and company are concatenated into the text as numbers; the per-line values are
        ' bound.
        strSqlStr = strSqlStr & " , TNMTNO = " & gintIni端末
        strSqlStr = strSqlStr & " , PGMID  = :p5"
        strSqlStr &= " , HKOSU  = HKOSU + :p1"
        strSqlStr &= " , HCDATE = :p2 "
        strSqlStr = strSqlStr & "WHERE KAISYA = " & gintIni会社
        strSqlStr &= "  AND TENPO  = :p3"
        strSqlStr &= "  AND CD  = :p4"

        Using cmd As OracleCommand = gobjCommDB.mcnnMate.CreateCommand()
            '' パラメータを設定
            cmd.CommandText = strSqlStr
            ' Binding by name matches :p1 to :p5 regardless of the order in which the parameters
            ' are added.
            cmd.BindByName = True
            ' Array binding runs the statement once per element, so every parameter array must
            ' have exactly this length.
            cmd.ArrayBindCount = dciHkosuList.Count

            Call AddParameter(cmd, "p1", dciHkosuList.ToArray(), OracleDbType.Decimal)
            Call AddParameter(cmd, "p2", intDateList.ToArray(), OracleDbType.Int32)
            Call AddParameter(cmd, "p3", intTenpoList.ToArray(), OracleDbType.Int32)
            Call AddParameter(cmd, "p4", lngJanList.ToArray(), OracleDbType.Int64)
            ' The program id is repeated into an array because array binding needs an array for
            ' every parameter, even a constant one.
            Call AddParameter(cmd, "p5", Enumerable.Repeat(gstrPGMID, dciHkosuList.Count).ToArray(), OracleDbType.Varchar2)

            '' ｸｴﾘ実行
            Try
                cmd.ExecuteNonQuery()

            Catch ex As DbException
                ' The logged parameter values are arrays, so they print as their type names rather
                ' than their contents.
                Call LogErrorSql(ex, cmd)
                Return False
            End Try

        End Using

        Return True

    End Function

    ''' <summary>
    ''' Creates an input parameter with the given Oracle type, adds it to the command and returns
    ''' the added parameter. The value may be an array when array binding is used.
    ''' </summary>
    Private Function AddParameter(command As OracleCommand, name As String, value As Object, type As OracleDbType) As OracleParameter
        Dim parameter = command.CreateParameter()
        parameter.ParameterName = name
        parameter.Direction = ParameterDirection.Input
        parameter.OracleDbType = type
        parameter.Value = value
        Return command.Parameters.Add(parameter)
    End Function
    ''' <summary>
    ''' Logs the text as "statement; (name=value,...,)", with a comma after every parameter, through
    ''' gobjCommDB.psbログ出力.
    ''' </summary>
    Private Sub LogErrorSql(ex As DbException, command As IDbCommand)
        Dim sb As New System.Text.StringBuilder
        sb.AppendFormat("{0}; (", command.CommandText)

        For Each parameter As IDataParameter In command.Parameters
            sb.AppendFormat("{0}={1},", parameter.ParameterName, parameter.Value)
        Next
        sb.Append(")")

        Call gobjCommDB.psbログ出力(sb.ToString)
    End Sub

    ''' <summary>
    ''' XmlSerializer maps each public field to an element of the same name. Renaming a field makes
    ''' existing files load it as Nothing, and the later split then has too few fields, so the Try
    ''' in subXml_画面定義_Read reports an error.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml種別 As String
        Public Xmlヘダー As String
        Public Xml発注日付 As String
        Public Xml店舗 As String
        Public Xml区分 As String
        Public Xml仕入先 As String
        Public Xml伝票番号 As String
        Public Xml行番号 As String
        Public Xml納入予定日 As String
        Public Xml担当者 As String
        Public Xml委託 As String
        Public Xmlメーカー As String
        Public Xml部門 As String
        Public Xml商品 As String
        Public Xml特売 As String
        Public Xml発注区分 As String
        Public Xml発注方法 As String
        Public Xml税区分 As String
        Public Xml数量 As String
        Public Xml入り数 As String
        Public Xml売価 As String
        Public Xml売価S As String
        Public Xml原価 As String
        Public Xml原価S As String
        Public Xml備考1 As String
        Public Xml備考2 As String
        Public Xml製品仕上 As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xmlカラー名称 As String
        Public Xmlサイズ名称 As String
        Public Xmlタグ番号 As String
        Public Xml読込ファイル As String
        Public Xml正常ファイル As String
        Public Xmlエラーファイル As String
        Public Xml帳票ヘッダーA As String
        Public Xmlプリンター As String
    End Structure
#End Region
End Class
End Namespace

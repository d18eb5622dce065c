' Sets up the data behind a product CSV import form: one routine blanks a product line held in
' gudtSYOHN, another fills that line's tax and point-multiplier fields from the department table,
' and the rest load the screen definition XML that lays out the import. subXml_画面定義_Read chooses
' the definition file path, reads it through the shared serializer in Shift_JIS and hands the
' result to subXml_to_項目Data. When no file exists, subXML_NoFile first fills mXml画面定義 with a
' built-in default layout and saves it to that same path. Both line routines index gudtSYOHN by
' line, and SubSYOHN_TAXPBAISU_Set reads mintBUMON, so that field must already be filled for the
' line.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text

Namespace H1280MTA
Partial Public Class mFrmH1280MTA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the record at intLine in gudtSYOHN to a blank state so the line can be filled again.
    ''' intLine must lie within the array's bounds, or the indexer throws. Numeric fields become 0
    ''' and strings become "", except OPEN1 and the error text, which become a single space. The
    ''' target flag becomes False.
    ''' </summary>
    Private Sub SubGobjSyohn_New(ByVal intLine As Integer)

        ' Because the With block works on the indexed element, each assignment below lands in
        ' gudtSYOHN(intLine) itself rather than in a local copy.
        With gudtSYOHN(intLine)
            .mintKAISYA = 0                 'KAISYA              
            .mintTENPO = 0                  'TENPO               
            .mlngCD = 0&                    'CODE                
            .mlngSCD = 0&                   'SCODE               
            .mstrNM = ""                    'NAME                
            .mstrKANA = ""                  'KANA                
            .mstrKIKAKU = ""                'KIKAKU              
            .mintBUMON = 0                  'BUMONNO             
            .mintMAKER = 0                  'MAKERNO             
            .mintCLASS = 0                  'CLASS               
            .mintREPOT = 0                  'REPOTNO             
            .mstrHINBAN = ""                'HINBAN              
            .mstrCOLOR = ""                 'COLOR               
            .mstrSSIZE = ""                 'SSIZE               
            .mintURITAX = 0                 'URITAX              
            .mintSIRTAX = 0                 'SIRTAX              
            .mintITAK = 0                   'ITAKU               
            .mintSETKUB = 0                 'SETKUB              
            .mintNKUBN1 = 0                 'NEBIKIKBN1               
            .mintNKUBN2 = 0                 'NEBIKIKBN2               
            .mintPBAISU = 0                 'PBAISU              
            .mintMIX = 0                    'MIX                 
            .mintTANABAN = 0                'TANABAN             
            .mlngTANTO = 0                  'TANTO               
            .mintSYUKYU = 0                 'SYUKYU              
            .mdecDOSUU = 0                  'DOSUU               
            .mdecYOURYOU = 0                'YOURYOU             
            .mdecIRISUU = 0                 'IRISUU              
            .mintTANI = 0                   'TANI                
            .mdecTEIKA = 0                  'TEIKA               
            .mdecIDKIN = 0                  'IDKIN               
            .mintSIIRE = 0                  'SIIRE               
            .mdecUKINS = 0                  'UKINS               
            .mdecUKIN = 0                   'UKIN                
            .mdecDKINS = 0                  'DKINS               
            .mdecDKIN = 0                   'DKIN                
            .mdecTUKINS = 0                 'TUKINS              
            .mdecTUKIN = 0                  'TUKIN               
            .mdecTDKINS = 0                 'TDKINS              
            .mdecTDKIN = 0                  'TDKIN               
            .mintSIIRE1 = 0                 'SIIRE1              
            .mdecUKINS1 = 0                 'UKINS1              
            .mdecUKIN1 = 0                  'UKIN1               
            .mdecDKINS1 = 0                 'DKINS1              
            .mdecDKIN1 = 0                  'DKIN1               
            .mintSIIRE2 = 0                 'SIIRE2              
            .mdecUKINS2 = 0                 'UKINS2              
            .mdecUKIN2 = 0                  'UKIN2               
            .mdecDKINS2 = 0                 'DKINS2              
            .mdecDKIN2 = 0                  'DKIN2               
            .mdecKUKIN1 = 0                 'KUKIN1              
            .mdecKUKIN2 = 0                 'KUKIN2              
            .mdecKUKIN3 = 0                 'KUKIN3              
            .mintUDATE = 0                  'UDATE               
            .mintSETDATE = 0                'SETDATE             
            .mintHENDATE = 0                'HENDATE             
            .mintDELDATE = 0                'DELDATE             
            .mintKOSDATE = 0                'KOSDATE             
            .mintKOSTIME = 0                'KOSTIME             
            .mintTNMTNO = 0                 'TNMTNO              
            .mstrPGMID = ""                 'PGMID            
            .mintSSDATE = 0                 'SSDATE              
            .mintESDATE = 0                 'ESDATE              
            .mintCOLONO = 0                 'COLONO              
            .mintSIZENO = 0                 'SIZENO              
            .mintKISETU = 0                 'KISETU              
            .mintGENKA = 0                  'GENKA               
            .mintPRES = 0                   'PRES                
            .mintKIKAKCD1 = 0               'KIKAKU1             
            .mintKIKAKCD2 = 0               'KIKAKU2             
            .mintKIKAKCD3 = 0               'KIKAKU3             
            .mintKIKAKCD4 = 0               'KIKAKU4             
            .mintKIKAKCD5 = 0               'KIKAKU5             
            .mintKIKAKCD6 = 0               'KIKAKU6             
            .mintHINKUBN1 = 0               'HINKUBN1            
            .mintHINKUBN2 = 0               'HINKUBN2            
            .mdecZKOSU = 0                  'ZKOSU               
            .mdecZDKEI = 0                  'ZDKEI               
            .mdecZUKEI = 0                  'ZUKEI               
            ' OPEN1 gets one space rather than an empty string, as mstrErr does below. Code that
            ' compares these fields with "" without trimming will see them as non-empty.
            .mstrOPEN1 = " "                'OPEN1               
            .mintKINKYU = 0                 'KINKYU              
            .mintKDATE = 0                  'KDATE               
            .mdecHUkin1 = 0                 'HUKIN1              
            .mdecHUkin1S = 0                'HUKIN1S             
            .mdecHUkin2 = 0                 'HUKIN2              
            .mdecHUkin2S = 0                'HUKIN2S             
            .mdecHUkin3 = 0                 'HUKIN3              
            .mdecHUkin3S = 0                'HUKIN3S             
            .mdecHUkin4 = 0                 'HUKIN4              
            .mdecHUkin4S = 0                'HUKIN4S             
            .mdecHUkin5 = 0                 'HUKIN5              
            .mdecHUkin5S = 0                'HUKIN5S             
            .mdecHUkin6 = 0                 'HUKIN6              
            .mdecHUkin6S = 0                'HUKIN6S             
            .mdecHUkin7 = 0                 'HUKIN7              
            .mdecHUkin7S = 0                'HUKIN7S             
            .mdecHUkin8 = 0                 'HUKIN8              
            .mdecHUkin8S = 0                'HUKIN8S             
            .mdecHUkin9 = 0                 'HUKIN9              
            .mdecHUkin9S = 0                'HUKIN9S             
            .mdecHUkin10 = 0                'HUKIN10             
            .mdecHUkin10S = 0               'HUKIN10S            
            .mintHTDATE = 0                 'HTDATE              
            .mintSMDATE = 0                 'SMDATE              
            .mstrMEMO = ""                  'MEMO                
            .mintNBRITU = 0                 'NBRITU              
            .mintHMINSUU = 0                'HMINSUU             
            .mintHMAXSUU = 0                'HMAXSUU             
            .mstrGAZOU = ""                 'GAZOU               
            .mintHATEN = 0                  'HATEN               
            .mdecTZAIKO = 0                 'TZAIKO              
            .mintMenKubn = 0                'MenKubn             
            .mintFPOINT = 0                 'FPOINT              
            .mintHKUBN = 0                  'HKUBN               
            .mdecHALOT = 0                  'HALOT               
            .mintHATDATE = 0                'HATDATE             
            .mintHinban_Flag = 0            'FLAG                
            ' The target flag has no column comment and is not one of the stored columns above; it
            ' is cleared together with the error state.
            .mblnTaisyou = False
            ' A freshly cleared line carries no error: the error row marker is zero and the error
            ' text is a single space.
            .mintERR = 0                    'チェックエラー行   
            .mstrErr = " "                  'エラー

            ' The trailing assignments clear per-line working values. HATEN and TZAIKO were
            ' already zeroed above, so repeating them changes nothing.
            .mintHinban_N = 0               '商品名称必須入力
            .mintColor_N = 0                'カラー必須入力
            .mintHKosu = 0                  '販売個数
            .mintHCDate = 0                 '発注確定日
            .mintBHDate = 0                 '売上発売日
            .mintHATEN = 0                  '発注種別
            .mdecTZAIKO = 0                 '当日在庫数

        End With

    End Sub

    ''' <summary>
    ''' Overwrites the line's sales tax, purchase tax and point multiplier with values from its
    ''' department row, but only where the global switches allow it. Example: mintBUMON=12,
    ''' gintBUMON_TAX=1, gintURITAX=1 and gintSIRTAX=99 take URITAX from department 12's row and
    ''' leave SIRTAX as it was.
    ''' </summary>
    Private Sub SubSYOHN_TAXPBAISU_Set(ByVal intLine As Integer)

        Dim intBUMON As Integer
        Dim objRow() As Object
        Dim drwBumon As DataRow

        With gudtSYOHN(intLine)

            '部門の取得
            intBUMON = .mintBUMON

            ' A department of 0 means none was given. The routine returns at once and leaves all
            ' three fields with whatever values they already hold.
            If intBUMON = 0 Then Exit Sub

            ' Find takes the key as an object array, so a single element requires gdtbBumon's
            ' primary key to be exactly one column. DataRowCollection.Find throws if the table has
            ' no primary key at all.
            ReDim objRow(0)
            objRow(0) = intBUMON
            drwBumon = gdtbBumon.Rows.Find(objRow)

            ' An unknown department makes Find return Nothing. The line then keeps its current
            ' values and no error is raised.
            If drwBumon Is Nothing = False Then

                ' Any gintBUMON_TAX value other than 1 skips both tax fields. Inside, a global tax
                ' setting of 99 skips just that one field.
                If gintBUMON_TAX = 1 Then                   '部門税取得の場合
                    ' CInt throws on a DBNull column value, so the URITAX and SIRTAX columns must
                    ' hold numbers for every department row.
                    If gintURITAX <> 99 Then .mintURITAX = CInt(drwBumon.Item("URITAX"))      '部門売上税区分
                    If gintSIRTAX <> 99 Then .mintSIRTAX = CInt(drwBumon.Item("SIRTAX"))      '部門仕入税区分
                End If

                ' The point multiplier follows the same rule: the department switch must be 1 and
                ' gintPBAISU must not be 99.
                If gintBUMON_PBAISU = 1 Then                '部門ポイント倍数取得の場合
                    If gintPBAISU <> 99 Then .mintPBAISU = CInt(drwBumon.Item("PBAISU"))      '部門ポイント倍数
                End If

            End If

        End With

    End Sub

     ''' <summary>
     ''' Chooses the definition file, then either reads it or creates a default one, and finally
     ''' maps the result into the item data through subXml_to_項目Data. If reading fails, the user
     ''' gets a message and the form closes.
     ''' </summary>
     Public Sub subXml_画面定義_Read()
        Dim grb As StreamReader

        ' When gintSYS_TYPE is 1, a fixed-name definition in the CSV read folder is preferred; the
        ' application path is used only when that file is missing.
        If gobjCommDB.gintSYS_TYPE = 1 Then
            mstrXml画面定義_File = gstrIniCSV_READ_PATH & "\H0291HO_商品CSV取込.Xml"
            If File.Exists(mstrXml画面定義_File) = False Then
                ' No separator is added here, unlike the CSV folder path above, so gstrAPL_PATH
                ' and mstr画面定義_File must already join into a valid path.
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File        '// 画面定義Xmlフアイル名（ファイル名称未設定の場合）
            End If
        Else
            mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File        '// 画面定義Xmlフアイル名（ファイル名称未設定の場合）
        End If

        ' mstrXml画面定義_File now holds the final path. For gintSYS_TYPE 1 with no CSV-folder file,
        ' any default created below is written to the application path, not the CSV folder.
        If File.Exists(mstrXml画面定義_File) = True Then
            '// 読込
            grb = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' Malformed XML makes Deserialize throw, and a root of another type makes CType
                ' throw. Both land in the Catch.
                mXml画面定義 = CType(serializer.Deserialize(grb), XmlData)
                grb.Close()
                ' Runs only after the reader is closed. An exception thrown inside it is also
                ' caught below, which closes the form.
                subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    ' The message box appears only when FncGET_MSG(90, 90) returns True, and it
                    ' shows whatever text that call left in mstrMsg_1.
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                ' On a failure after the first Close, this second Close is harmless, because a
                ' StreamReader can be closed repeatedly.
                grb.Close()
                ' The form is closed rather than left running on a partial definition. Code after
                ' this routine returns should not assume mXml画面定義 was loaded.
                Me.Close()
            End Try
        Else
            ' The defaults are saved first and then passed through the same subXml_to_項目Data, so
            ' both branches end in the same in-memory state.
            subXML_NoFile()         '//すべての項目の初期設定ファイルを定義する(XML)
            subXml_to_項目Data()
        End If
    End Sub

    ''' <summary>
    ''' Assigns a built-in default to each definition property set here and saves the whole object
    ''' as XML at mstrXml画面定義_File, replacing any existing file. Each item is one comma-separated
    ''' string. The name string labels the positions after the caption as Flag, col, Check, Num,
    ''' Zero and Byte. For example, the product row reads Flag 0001, col 001, Check 00001, Num 001,
    ''' Zero 0001, Byte 0014.
    ''' </summary>
    Private Sub subXML_NoFile()

        ' The name and title strings use the same comma layout as the item rows. The name string
        ' carries the column labels instead of numbers.
        mXml画面定義.Xml名称 = "Dummy,   商品ＣＳＶ取込オリジナル,Flag,col,Check,Num,Zero,Byte,,"
        mXml画面定義.Xmlタイトル = "Dummy,   商品ＣＳＶ取込  処理,0001,014,00000,000,0000,0000,,"

        ' The kind and header rows use col 000, as do the three stock rows further down.
        mXml画面定義.Xml種別 = "Dummy,                           ,0000,000,00000,000,0000,0000,,"
        mXml画面定義.Xmlヘダー = "Dummy,                     商品,0001,000,00000,000,0000,0000,,"
        mXml画面定義.Xml店舗 = "Dummy,                       店舗,0000,000,00001,001,0001,0005,,"
        mXml画面定義.Xml商品 = "Dummy,                       商品,0001,001,00001,001,0001,0014,,"
        mXml画面定義.Xmlサブ = "Dummy,                   サブ商品,0001,002,00000,001,0000,0014,,"
        mXml画面定義.Xml漢字 = "Dummy,                 商品名漢字,0001,003,00000,000,0000,0050,,"  '時点処理を考慮して商品名称は15-50Byte Default=50Byte(2005.3.4)
        mXml画面定義.Xmlカナ = "Dummy,                 商品名カナ,0001,004,00000,000,0000,0032,,"
        mXml画面定義.Xml規格 = "Dummy,                 商品名規格,0001,005,00000,000,0000,0016,,"
        mXml画面定義.Xml部門 = "Dummy,                       部門,0001,007,00001,001,0001,0004,,"
        mXml画面定義.Xmlメーカー = "Dummy,               メーカー,0001,008,00001,001,0000,0009,,"
        mXml画面定義.Xmlクラス = "Dummy,                   クラス,0001,006,00001,001,0000,0004,,"
        mXml画面定義.Xmlレポ = "Dummy,                   レポート,0001,023,00000,001,0000,0004,,"
        mXml画面定義.Xml品番 = "Dummy,                       品番,0001,049,00001,000,0000,0015,,"
        mXml画面定義.Xmlカラー = "Dummy,                 カラー名,0001,050,00000,000,0000,0010,,"
        mXml画面定義.Xmlサイズ = "Dummy,                 ザイズ名,0001,051,00000,000,0000,0010,,"
        mXml画面定義.Xml税売上 = "Dummy,                 税(売上),0001,011,00000,001,0000,0001,,"
        mXml画面定義.Xml税仕入 = "Dummy,                 税(仕入),0001,012,00000,001,0000,0001,,"
        mXml画面定義.Xml委託 = "Dummy,                   委託区分,0001,013,00000,001,0000,0001,,"
        mXml画面定義.Xmlセット = "Dummy,                 セット物,0001,014,00000,001,0000,0001,,"
        mXml画面定義.Xml値引1 = "Dummy,                    値引１,0001,057,00000,001,0000,0001,,"
        mXml画面定義.Xml値引2 = "Dummy,                    値引２,0001,058,00000,001,0000,0001,,"

        mXml画面定義.Xmlポイント = "Dummy,           ポイント倍数,0001,059,00000,001,0000,0002,,"
        mXml画面定義.Xmlミックス = "Dummy,           ミックマッチ,0001,015,00000,001,0000,0003,,"
        mXml画面定義.Xml棚番 = "Dummy,                     棚番号,0001,016,00000,001,0000,0008,,"
        mXml画面定義.Xml担当者 = "Dummy,                   担当者,0001,022,00001,001,0000,0005,,"
        mXml画面定義.Xml酒級 = "Dummy,                       酒級,0001,017,00001,001,0000,0002,,"
        mXml画面定義.Xml度数 = "Dummy,                       度数,0001,018,00001,001,0000,0002,,"
        mXml画面定義.Xml容量 = "Dummy,                       容量,0001,019,00000,001,0000,0008,,"
        mXml画面定義.Xml入り数 = "Dummy,                   入り数,0001,020,00000,001,0000,0011,,"
        mXml画面定義.Xml単位 = "Dummy,                       単位,0001,021,00000,001,0000,0002,,"
        mXml画面定義.Xml定価 = "Dummy,                       定価,0001,009,00000,001,0000,0011,,"
        mXml画面定義.Xml移動平均 = "Dummy,           移動平均原価,0001,010,00000,001,0000,0011,,"
        mXml画面定義.Xml仕入先 = "Dummy,                   仕入先,0001,024,00000,001,0000,0006,,"

        mXml画面定義.Xml売価込 = "Dummy,               売価(税込),0001,027,00000,001,0000,0011,,"
        mXml画面定義.Xml売価 = "Dummy,                 売価(税抜),0001,028,00000,001,0000,0011,,"
        mXml画面定義.Xml原価込 = "Dummy,               原価(税込),0001,029,00000,001,0000,0011,,"
        mXml画面定義.Xml原価 = "Dummy,                 原価(税抜),0001,030,00000,001,0000,0011,,"
        mXml画面定義.Xml特売価込 = "Dummy,         特売売価(税込),0001,031,00000,001,0000,0011,,"
        mXml画面定義.Xml特売価 = "Dummy,           特売売価(税抜),0001,032,00000,001,0000,0011,,"
        mXml画面定義.Xml特原価込 = "Dummy,         特売原価(税込),0001,033,00000,001,0000,0011,,"
        mXml画面定義.Xml特原価 = "Dummy,           特売原価(税抜),0001,034,00000,001,0000,0011,,"

        mXml画面定義.Xml仕入先1 = "Dummy,                 仕入先1,0001,035,00000,001,0000,0006,,"
        mXml画面定義.Xml売価1込 = "Dummy,             売価1(税込),0001,038,00000,001,0000,0011,,"
        mXml画面定義.Xml売価1 = "Dummy,               売価1(税抜),0001,039,00000,001,0000,0011,,"
        mXml画面定義.Xml原価1込 = "Dummy,             原価1(税込),0001,040,00000,001,0000,0011,,"
        mXml画面定義.Xml原価1 = "Dummy,               原価1(税抜),0001,041,00000,001,0000,0011,,"

        mXml画面定義.Xml仕入先2 = "Dummy,                 仕入先2,0001,042,00000,001,0000,0006,,"
        mXml画面定義.Xml売価2込 = "Dummy,             売価2(税込),0001,045,00000,001,0000,0011,,"
        mXml画面定義.Xml売価2 = "Dummy,               売価2(税抜),0001,046,00000,001,0000,0011,,"
        mXml画面定義.Xml原価2込 = "Dummy,             原価2(税込),0001,047,00000,001,0000,0011,,"
        mXml画面定義.Xml原価2 = "Dummy,               原価2(税抜),0001,048,00000,001,0000,0011,,"

        mXml画面定義.Xml顧客単価1 = "Dummy,             顧客単価1,0001,066,00000,001,0000,0011,,"
        mXml画面定義.Xml顧客単価2 = "Dummy,             顧客単価2,0001,067,00000,001,0000,0011,,"
        mXml画面定義.Xml顧客単価3 = "Dummy,  　         顧客単価3,0001,068,00000,001,0000,0011,,"
        mXml画面定義.Xml最終売上 = "Dummy,               最終売上,0001,071,00000,001,0000,0008,,"
        mXml画面定義.Xml最初仕入 = "Dummy,               最初仕入,0001,072,00000,001,0000,0008,,"
        mXml画面定義.Xml最終仕入 = "Dummy,               最終仕入,0001,073,00000,001,0000,0008,,"

        mXml画面定義.Xmlカラー番 = "Dummy,               カラー番,0001,052,00001,001,0000,0004,,"
        mXml画面定義.Xmlサイズ番 = "Dummy,               サイズ番,0001,053,00001,001,0000,0004,,"
        mXml画面定義.Xml季節 = "Dummy,                       季節,0001,054,00001,001,0000,0002,,"
        mXml画面定義.Xml原価金額 = "Dummy,               原価金額,0001,055,00000,001,0000,0009,,"
        mXml画面定義.Xmlプレス = "Dummy,                   プレス,0001,056,00000,001,0000,0009,,"
        mXml画面定義.Xml企画1 = "Dummy,                     企画1,0001,060,00001,001,0000,0003,,"
        mXml画面定義.Xml企画2 = "Dummy,                     企画2,0001,061,00001,001,0000,0003,,"
        mXml画面定義.Xml企画3 = "Dummy,                     企画3,0001,062,00001,001,0000,0003,,"
        mXml画面定義.Xml企画4 = "Dummy,                     企画4,0001,063,00001,001,0000,0003,,"
        mXml画面定義.Xml企画5 = "Dummy,                     企画5,0001,064,00001,001,0000,0003,,"
        mXml画面定義.Xml企画6 = "Dummy,                     企画6,0001,065,00001,001,0000,0003,,"
        mXml画面定義.Xml品番1 = "Dummy,                     品番1,0001,069,00001,001,0000,0003,,"
        mXml画面定義.Xml品番2 = "Dummy,                     品番2,0001,070,00001,001,0000,0003,,"

        mXml画面定義.Xml在庫数量 = "Dummy,               在庫数量,0001,000,00000,001,0000,0011,,"
        mXml画面定義.Xml在庫下代 = "Dummy,               在庫下代,0001,000,00000,001,0000,0011,,"
        mXml画面定義.Xml在庫上代 = "Dummy,               在庫上代,0001,000,00000,001,0000,0011,,"
        mXml画面定義.Xml自由1 = "Dummy,                     自由1,0001,074,00000,000,0000,0010,,"

        mXml画面定義.Xml緊急登録 = "Dummy,               緊急登録,0001,075,00000,001,0000,0001,,"
        ' From this row through the closing-date row the Flag field is 0000, unlike the 0001 of
        ' most earlier item rows.
        mXml画面定義.Xml決済日付 = "Dummy,               決済日付,0000,076,00000,001,0000,0008,,"

        '//TSV Ver2 Ver.2.06
        mXml画面定義.Xml顧客売価1 = "Dummy,      顧客売価1(抜き),0000,077,00000,001,0000,0008,,"
        ' Rows ending in S hold the tax-included price and the unsuffixed rows the tax-excluded
        ' price. They use consecutive col numbers 077 to 096 in excluded/included pairs.
        mXml画面定義.Xml顧客売価1S = "Dummy,     顧客売価1(込み),0000,078,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価2 = "Dummy,      顧客売価2(抜き),0000,079,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価2S = "Dummy,     顧客売価2(込み),0000,080,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価3 = "Dummy,      顧客売価3(抜き),0000,081,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価3S = "Dummy,     顧客売価3(込み),0000,082,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価4 = "Dummy,      顧客売価4(抜き),0000,083,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価4S = "Dummy,     顧客売価4(込み),0000,084,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価5 = "Dummy,      顧客売価5(抜き),0000,085,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価5S = "Dummy,     顧客売価5(込み),0000,086,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価6 = "Dummy,      顧客売価6(抜き),0000,087,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価6S = "Dummy,     顧客売価6(込み),0000,088,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価7 = "Dummy,      顧客売価7(抜き),0000,089,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価7S = "Dummy,     顧客売価7(込み),0000,090,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価8 = "Dummy,      顧客売価8(抜き),0000,091,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価8S = "Dummy,     顧客売価8(込み),0000,092,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価9 = "Dummy,      顧客売価9(抜き),0000,093,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価9S = "Dummy,     顧客売価9(込み),0000,094,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価10 = "Dummy,    顧客売価10(抜き),0000,095,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価10S = "Dummy,   顧客売価10(込み),0000,096,00000,001,0000,0008,,"
        mXml画面定義.Xml発売日 = "Dummy,      　           発売日,0000,097,00000,001,0000,0008,,"
        mXml画面定義.Xml締切日 = "Dummy,               　　締切日,0000,098,00000,001,0000,0008,,"

        'Ver2.6
        mXml画面定義.Xmlメモ = "Dummy,                       メモ,0001,099,00000,000,0000,0050,,"
        ' These rows go back to Flag 0001 and continue the col numbering from 099.
        mXml画面定義.Xml売上値引率 = "Dummy,          売上値引率,0001,100,00000,001,0000,0003,,"
        mXml画面定義.Xml最小発注数 = "Dummy,          最小発注数,0001,101,00000,001,0000,0006,,"
        mXml画面定義.Xml最大発注数 = "Dummy,          最大発注数,0001,102,00000,001,0000,0006,,"
        mXml画面定義.Xml画像ファイル名 = "Dummy,   画像ファイル名,0001,103,00000,000,0000,0030,,"

        '//TSV Ver3
        mXml画面定義.Xml免税区分 = "Dummy,   免税区分,0001,104,00001,001,0001,0001,"
        ' Order class skips col 106 and follows point grant at 105. Each remaining order row takes
        ' the next number up to 111.
        mXml画面定義.Xml付与ポイント = "Dummy,      付与ポイント,0001,105,00000,001,0000,0003,,"
        mXml画面定義.Xml発注区分 = "Dummy,              発注区分,0001,107,00000,001,0000,0001,,"
        mXml画面定義.Xml発注単位 = "Dummy,            発注単位数,0001,108,00000,001,0000,0008,,"
        mXml画面定義.Xml発注停止 = "Dummy,            発注停止日,0001,109,00001,001,0000,0008,,"
        mXml画面定義.Xml発注点 = "Dummy,                   発注点,0001,110,00000,001,0000,0006,,"
        mXml画面定義.Xml適正在庫 = "Dummy,               適正在庫,0001,111,00000,001,0000,0008,,"

        ' In these three file rows the leading fields hold a folder and a file name rather than
        ' Dummy and a caption. They are therefore not column definitions like the rows above.
        mXml画面定義.Xml読込ファイル = "Dummy,SYOHN,0000,000,00000,000,0000,0000,0000,"
        mXml画面定義.Xml正常ファイル = "c:\Mate\READ_OK_FILE,OK_商品File,0030,000,00000,000,0000,0000,0000,"
        mXml画面定義.Xmlエラーファイル = "c:\Mate\READ_NG_FILE,NG_商品File,0000,000,00000,000,0000,0000,0000,"

        ' Built by concatenating several literals into one comma-separated string. The run of
        ' trailing commas pads it with empty columns.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,ファイル名," &
                                                "ライン,店舗,部門,商品,商品名称,エラー内容 " &
                                                "(No)=NULL(N)=Numeric(Z)=Zero(B)=Byte" &
                                                "(C)=MFCheck,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' An empty printer entry is stored, so the default file names no printer.
        mXml画面定義.Xmlプリンター = ""

        '// 書込
        Dim swr As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' The same serializer instance deserializes the file in subXml_画面定義_Read, so this file can
        ' be read back on the next start. Because the writer was opened with append False, the
        ' file is recreated rather than added to.
        serializer.Serialize(swr, mXml画面定義)
        '// 閉じる
        swr.Close()
    End Sub

End Class
End Namespace

' Fills the item-definition table gudt項目Data and several form-wide globals from the
' screen-definition strings held in mXml画面定義, each of which is a comma-separated record. The name,
' title, kind and header records are split first to set the screen title, header title, kind text
' and two line flags. Every item record is then split and passed with a fixed slot number to
' sub各項目定義変換処理, the single routine that turns the fields into the contents of that slot. Optional
' records fall back to the subXml…_SET routines or to built-in default records when missing, and
' the read, OK and NG file paths are built from the slots filled last.
Namespace H1280MTA
Partial Public Class mFrmH1280MTA
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' サブルーチン
    ''' XML TO 項目DATA
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub subXml_to_項目Data()

        'XML COLUMN数
        gudt項目Data(0).intColam = 14

        ' One array is reused for every record. Each Split replaces it, so every index below
        ' refers to the record split most recently.
        Dim Xmls() As String

        '共通取得
        Xmls = Split(mXml画面定義.Xml名称, ",")
        ' Field 1 of each record is the text value, trimmed of padding. A record with no comma
        ' splits into a single element, and reading Xmls(1) then raises IndexOutOfRangeException,
        ' so each of these records needs at least two fields.
        gstrH1280MTATitle = Trim(Xmls(1))

        'ヘッダー対応
        Xmls = Split(mXml画面定義.Xmlタイトル, ",")
        ' The title record is split here only to take the header text. It is split again further
        ' down so that it can be converted into slot 0.
        gHeaderTitle = Trim(Xmls(1))

        Xmls = Split(mXml画面定義.Xml種別, ",")
        ' Field 2 is taken without Trim, unlike the text in field 1, so the raw text is assigned
        ' as it stands. The kind record therefore needs at least three fields.
        gint1LineFlag = Xmls(2)
        gstr種別 = Trim(Xmls(1))

        Xmls = Split(mXml画面定義.Xmlヘダー, ",")
        ' Only the line flag is taken from the header record. It is never converted into a slot.
        gint2LineFlag = Xmls(2)

        Xmls = Split(mXml画面定義.Xmlタイトル, ",")
        ' Slot 0 holds the title row. No record is converted into slot 1, so the item slots start
        ' at 2.
        Call sub各項目定義変換処理(Xmls, 0)

        ' The reset falls after slot 0 is converted and before any item slot is converted. Moving
        ' it would change which conversions run against a zero starting value.
        gintMax_colam = 0

        Xmls = Split(mXml画面定義.Xml店舗, ",")                         '店舗
        ' From here on the slot number passed is the item's fixed position in gudt項目Data. Anything
        ' that reads the table by index depends on these numbers staying unchanged.
        Call sub各項目定義変換処理(Xmls, 2)

        Xmls = Split(mXml画面定義.Xml商品, ",")                         '商品
        Call sub各項目定義変換処理(Xmls, 3)

        Xmls = Split(mXml画面定義.Xmlサブ, ",")                         'サブ
        Call sub各項目定義変換処理(Xmls, 4)

        Xmls = Split(mXml画面定義.Xml漢字, ",")                         '漢字
        Call sub各項目定義変換処理(Xmls, 5)

        Xmls = Split(mXml画面定義.Xmlカナ, ",")                         'カナ
        Call sub各項目定義変換処理(Xmls, 6)

        Xmls = Split(mXml画面定義.Xml規格, ",")                         '規格
        Call sub各項目定義変換処理(Xmls, 7)

        Xmls = Split(mXml画面定義.Xml部門, ",")                         '部門
        Call sub各項目定義変換処理(Xmls, 8)

        Xmls = Split(mXml画面定義.Xmlメーカー, ",")                     'メーカー
        Call sub各項目定義変換処理(Xmls, 9)

        Xmls = Split(mXml画面定義.Xmlクラス, ",")                       'クラス
        Call sub各項目定義変換処理(Xmls, 10)

        Xmls = Split(mXml画面定義.Xmlレポ, ",")                         'レポ
        Call sub各項目定義変換処理(Xmls, 11)

        Xmls = Split(mXml画面定義.Xml品番, ",")                         '品番
        Call sub各項目定義変換処理(Xmls, 12)

        Xmls = Split(mXml画面定義.Xmlカラー, ",")                       'カラー
        Call sub各項目定義変換処理(Xmls, 13)

        Xmls = Split(mXml画面定義.Xmlサイズ, ",")                       'サイズ
        Call sub各項目定義変換処理(Xmls, 14)

        Xmls = Split(mXml画面定義.Xml税売上, ",")                       '税売上
        Call sub各項目定義変換処理(Xmls, 15)

        Xmls = Split(mXml画面定義.Xml税仕入, ",")                       '税仕入
        Call sub各項目定義変換処理(Xmls, 16)

        Xmls = Split(mXml画面定義.Xml委託, ",")                         '委託
        Call sub各項目定義変換処理(Xmls, 17)

        Xmls = Split(mXml画面定義.Xmlセット, ",")                       'セット
        Call sub各項目定義変換処理(Xmls, 18)

        Xmls = Split(mXml画面定義.Xml値引1, ",")                        '値引１％
        Call sub各項目定義変換処理(Xmls, 19)

        Xmls = Split(mXml画面定義.Xml値引2, ",")                        '値引２％
        Call sub各項目定義変換処理(Xmls, 20)

        Xmls = Split(mXml画面定義.Xmlポイント, ",")                     'ポイント
        Call sub各項目定義変換処理(Xmls, 21)

        Xmls = Split(mXml画面定義.Xmlミックス, ",")                     'ミックス
        Call sub各項目定義変換処理(Xmls, 22)

        Xmls = Split(mXml画面定義.Xml棚番, ",")                         '棚番
        Call sub各項目定義変換処理(Xmls, 23)

        Xmls = Split(mXml画面定義.Xml担当者, ",")                       '担当者
        Call sub各項目定義変換処理(Xmls, 24)

        Xmls = Split(mXml画面定義.Xml酒級, ",")                         '酒級
        Call sub各項目定義変換処理(Xmls, 25)

        Xmls = Split(mXml画面定義.Xml度数, ",")                         '度数
        Call sub各項目定義変換処理(Xmls, 26)

        Xmls = Split(mXml画面定義.Xml容量, ",")                         '容量
        Call sub各項目定義変換処理(Xmls, 27)

        Xmls = Split(mXml画面定義.Xml入り数, ",")                       '入り数
        Call sub各項目定義変換処理(Xmls, 28)

        Xmls = Split(mXml画面定義.Xml単位, ",")                         '単位
        Call sub各項目定義変換処理(Xmls, 29)

        Xmls = Split(mXml画面定義.Xml定価, ",")                         '定価
        Call sub各項目定義変換処理(Xmls, 30)

        Xmls = Split(mXml画面定義.Xml移動平均, ",")                     '移動平均
        Call sub各項目定義変換処理(Xmls, 31)

        Xmls = Split(mXml画面定義.Xml仕入先, ",")                       '仕入先
        Call sub各項目定義変換処理(Xmls, 32)

        Xmls = Split(mXml画面定義.Xml売価込, ",")                       '売価込
        Call sub各項目定義変換処理(Xmls, 33)

        Xmls = Split(mXml画面定義.Xml売価, ",")                         '売価
        Call sub各項目定義変換処理(Xmls, 34)

        Xmls = Split(mXml画面定義.Xml原価込, ",")                       '原価込
        Call sub各項目定義変換処理(Xmls, 35)

        Xmls = Split(mXml画面定義.Xml原価, ",")                         '原価
        Call sub各項目定義変換処理(Xmls, 36)

        Xmls = Split(mXml画面定義.Xml特売価込, ",")                     '特売価込
        Call sub各項目定義変換処理(Xmls, 37)

        Xmls = Split(mXml画面定義.Xml特売価, ",")                       '特売価
        Call sub各項目定義変換処理(Xmls, 38)

        Xmls = Split(mXml画面定義.Xml特原価込, ",")                     '特原価込
        Call sub各項目定義変換処理(Xmls, 39)

        Xmls = Split(mXml画面定義.Xml特原価, ",")                       '特原価
        Call sub各項目定義変換処理(Xmls, 40)

        Xmls = Split(mXml画面定義.Xml仕入先1, ",")                      '仕入先1
        Call sub各項目定義変換処理(Xmls, 41)

        Xmls = Split(mXml画面定義.Xml売価1込, ",")                      '売価１込
        Call sub各項目定義変換処理(Xmls, 42)

        Xmls = Split(mXml画面定義.Xml売価1, ",")                        '売価１
        Call sub各項目定義変換処理(Xmls, 43)

        Xmls = Split(mXml画面定義.Xml原価1込, ",")                      '原価１込
        Call sub各項目定義変換処理(Xmls, 44)

        Xmls = Split(mXml画面定義.Xml原価1, ",")                        '原価１
        Call sub各項目定義変換処理(Xmls, 45)

        Xmls = Split(mXml画面定義.Xml仕入先2, ",")                      '仕入先2
        Call sub各項目定義変換処理(Xmls, 46)

        Xmls = Split(mXml画面定義.Xml売価2込, ",")                      '売価２込
        Call sub各項目定義変換処理(Xmls, 47)

        Xmls = Split(mXml画面定義.Xml売価2, ",")                        '売価２
        Call sub各項目定義変換処理(Xmls, 48)

        Xmls = Split(mXml画面定義.Xml原価2込, ",")                      '原価２込
        Call sub各項目定義変換処理(Xmls, 49)

        Xmls = Split(mXml画面定義.Xml原価2, ",")                        '原価２
        Call sub各項目定義変換処理(Xmls, 50)

        ' Slots 51 to 53 hold the three customer unit prices. They are separate from the customer
        ' selling prices placed at 76 to 95 further down.
        Xmls = Split(mXml画面定義.Xml顧客単価1, ",")                    '顧客単価 省略単価1
        Call sub各項目定義変換処理(Xmls, 51)

        Xmls = Split(mXml画面定義.Xml顧客単価2, ",")                    '顧客単価 省略単価2
        Call sub各項目定義変換処理(Xmls, 52)

        Xmls = Split(mXml画面定義.Xml顧客単価3, ",")                    '顧客単価 省略単価3
        Call sub各項目定義変換処理(Xmls, 53)

        Xmls = Split(mXml画面定義.Xml最終売上, ",")                     '最終売上日
        Call sub各項目定義変換処理(Xmls, 54)

        Xmls = Split(mXml画面定義.Xml最初仕入, ",")                     '初回入荷日
        Call sub各項目定義変換処理(Xmls, 55)

        Xmls = Split(mXml画面定義.Xml最終仕入, ",")                     '最終入荷日
        Call sub各項目定義変換処理(Xmls, 56)

        Xmls = Split(mXml画面定義.Xmlカラー番, ",")                     'カラー番
        Call sub各項目定義変換処理(Xmls, 57)

        Xmls = Split(mXml画面定義.Xmlサイズ番, ",")                     'サイズ番
        Call sub各項目定義変換処理(Xmls, 58)

        Xmls = Split(mXml画面定義.Xml季節, ",")                         '季節
        Call sub各項目定義変換処理(Xmls, 59)

        Xmls = Split(mXml画面定義.Xml原価金額, ",")                     '原価金額
        Call sub各項目定義変換処理(Xmls, 60)

        Xmls = Split(mXml画面定義.Xmlプレス, ",")                       'プレス
        Call sub各項目定義変換処理(Xmls, 61)

        Xmls = Split(mXml画面定義.Xml企画1, ",")                        '企画１
        Call sub各項目定義変換処理(Xmls, 62)

        Xmls = Split(mXml画面定義.Xml企画2, ",")                        '企画２
        Call sub各項目定義変換処理(Xmls, 63)

        Xmls = Split(mXml画面定義.Xml企画3, ",")                        '企画３
        Call sub各項目定義変換処理(Xmls, 64)

        Xmls = Split(mXml画面定義.Xml企画4, ",")                        '企画４
        Call sub各項目定義変換処理(Xmls, 65)

        Xmls = Split(mXml画面定義.Xml企画5, ",")                        '企画５
        Call sub各項目定義変換処理(Xmls, 66)

        Xmls = Split(mXml画面定義.Xml企画6, ",")                        '企画６
        Call sub各項目定義変換処理(Xmls, 67)

        Xmls = Split(mXml画面定義.Xml品番1, ",")                      '品番1
        Call sub各項目定義変換処理(Xmls, 68)

        Xmls = Split(mXml画面定義.Xml品番2, ",")                      '品番2
        Call sub各項目定義変換処理(Xmls, 69)

        Xmls = Split(mXml画面定義.Xml在庫数量, ",")                      '在庫数量
        Call sub各項目定義変換処理(Xmls, 70)

        Xmls = Split(mXml画面定義.Xml在庫下代, ",")                      '在庫下代
        Call sub各項目定義変換処理(Xmls, 71)

        Xmls = Split(mXml画面定義.Xml在庫上代, ",")                      '在庫上代
        Call sub各項目定義変換処理(Xmls, 72)

        Xmls = Split(mXml画面定義.Xml自由1, ",")                        '自由１
        Call sub各項目定義変換処理(Xmls, 73)

        Xmls = Split(mXml画面定義.Xml緊急登録, ",")                     '緊急登録
        Call sub各項目定義変換処理(Xmls, 74)

        ' In VB a String compared with Nothing is also True for an empty string, so an absent or
        ' blank settlement-date record both take this branch. In that case subXml75_To_97_SET is
        ' called, and none of slots 75 to 97 is converted from records here.
        If mXml画面定義.Xml決済日付 = Nothing Then
            subXml75_To_97_SET()
        Else

            Xmls = Split(mXml画面定義.Xml決済日付, ",")                     '決済日付
            Call sub各項目定義変換処理(Xmls, 75)

            ' Inside this branch each optional record is checked on its own. A missing record
            ' leaves its slot untouched by this method, with no default applied.
            If mXml画面定義.Xml顧客売価1 = Nothing Then
            Else
                ' Customer selling prices interleave with their S variants: price N goes to slot
                ' 76 + 2×(N−1) and its S record to the next slot. For example, price 3 goes to 80
                ' and 3S to 81, and price 10 goes to 94 and 10S to 95.
                Xmls = Split(mXml画面定義.Xml顧客売価1, ",")                    '顧客売価1
                Call sub各項目定義変換処理(Xmls, 76)
            End If

            If mXml画面定義.Xml顧客売価2 = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価2, ",")                    '顧客売価2
                Call sub各項目定義変換処理(Xmls, 78)
            End If

            If mXml画面定義.Xml顧客売価3 = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価3, ",")                    '顧客売価3
                Call sub各項目定義変換処理(Xmls, 80)
            End If

            If mXml画面定義.Xml顧客売価4 = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価4, ",")                    '顧客売価4
                Call sub各項目定義変換処理(Xmls, 82)
            End If

            If mXml画面定義.Xml顧客売価5 = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価5, ",")                    '顧客売価5
                Call sub各項目定義変換処理(Xmls, 84)
            End If

            If mXml画面定義.Xml顧客売価6 = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価6, ",")                    '顧客売価6
                Call sub各項目定義変換処理(Xmls, 86)
            End If

            If mXml画面定義.Xml顧客売価7 = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価7, ",")                    '顧客売価7
                Call sub各項目定義変換処理(Xmls, 88)
            End If

            If mXml画面定義.Xml顧客売価8 = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価8, ",")                    '顧客売価8
                Call sub各項目定義変換処理(Xmls, 90)
            End If

            If mXml画面定義.Xml顧客売価9 = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価9, ",")                    '顧客売価9
                Call sub各項目定義変換処理(Xmls, 92)
            End If

            If mXml画面定義.Xml顧客売価10 = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価10, ",")                    '顧客売価10
                Call sub各項目定義変換処理(Xmls, 94)
            End If

            ' The S records are converted after all ten plain prices. Because each goes to a
            ' different slot, this order does not change the result.
            If mXml画面定義.Xml顧客売価1S = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価1S, ",")                    '顧客売価1S
                Call sub各項目定義変換処理(Xmls, 77)
            End If

            If mXml画面定義.Xml顧客売価2S = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価2S, ",")                    '顧客売価2S
                Call sub各項目定義変換処理(Xmls, 79)
            End If

            If mXml画面定義.Xml顧客売価3S = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価3S, ",")                    '顧客売価3S
                Call sub各項目定義変換処理(Xmls, 81)
            End If

            If mXml画面定義.Xml顧客売価4S = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価4S, ",")                    '顧客売価4S
                Call sub各項目定義変換処理(Xmls, 83)
            End If

            If mXml画面定義.Xml顧客売価5S = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価5S, ",")                    '顧客売価5S
                Call sub各項目定義変換処理(Xmls, 85)
            End If

            If mXml画面定義.Xml顧客売価6S = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価6S, ",")                    '顧客売価6S
                Call sub各項目定義変換処理(Xmls, 87)
            End If

            If mXml画面定義.Xml顧客売価7S = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価7S, ",")                    '顧客売価7S
                Call sub各項目定義変換処理(Xmls, 89)
            End If

            If mXml画面定義.Xml顧客売価8S = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価8S, ",")                    '顧客売価8S
                Call sub各項目定義変換処理(Xmls, 91)
            End If

            If mXml画面定義.Xml顧客売価9S = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価9S, ",")                    '顧客売価9S
                Call sub各項目定義変換処理(Xmls, 93)
            End If

            If mXml画面定義.Xml顧客売価10S = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml顧客売価10S, ",")                    '顧客売価10S
                Call sub各項目定義変換処理(Xmls, 95)
            End If

            ' Release date and closing date take slots 96 and 97, the last two of the range that
            ' the fallback call above stands in for.
            If mXml画面定義.Xml発売日 = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml発売日, ",")                    '発売日
                Call sub各項目定義変換処理(Xmls, 96)
            End If

            If mXml画面定義.Xml締切日 = Nothing Then
            Else
                Xmls = Split(mXml画面定義.Xml締切日, ",")                    '締切日
                Call sub各項目定義変換処理(Xmls, 97)
            End If

        End If

        ' A missing memo record is handled by its own fallback routine instead of being left
        ' unconverted.
        If mXml画面定義.Xmlメモ = Nothing Then
            subXml98_SET()

        Else
            Xmls = Split(mXml画面定義.Xmlメモ, ",")                    'メモ
            Call sub各項目定義変換処理(Xmls, 98)
        End If

        ' Only the sales-discount-rate record decides whether subXml99_To_101_SET is called. The
        ' minimum and maximum order-quantity records are checked below whichever arm runs, so a
        ' present value for either is converted after that fallback call.
        If mXml画面定義.Xml売上値引率 = Nothing Then
            subXml99_To_101_SET()

        Else
            Xmls = Split(mXml画面定義.Xml売上値引率, ",")                    '売上値引率
            Call sub各項目定義変換処理(Xmls, 99)

        End If

        ' Slots 100 and 101 are converted only when their records are present. No default is
        ' supplied here.
        If mXml画面定義.Xml最小発注数 = Nothing Then
        Else
            Xmls = Split(mXml画面定義.Xml最小発注数, ",")                    '最小発注数
            Call sub各項目定義変換処理(Xmls, 100)
        End If

        If mXml画面定義.Xml最大発注数 = Nothing Then
        Else
            Xmls = Split(mXml画面定義.Xml最大発注数, ",")                    '最大発注数
            Call sub各項目定義変換処理(Xmls, 101)
        End If

        ' A missing image-file-name record is handled by a separate fallback routine for slot 102
        ' alone.
        If mXml画面定義.Xml画像ファイル名 = Nothing Then
            subXml102_To_102_SET()
        Else
            Xmls = Split(mXml画面定義.Xml画像ファイル名, ",")                    '画像ファイル名
            Call sub各項目定義変換処理(Xmls, 102)
        End If

        ' From here on a missing record is replaced by an inline default record, so slots 103, 104
        ' and 106 to 110 are always converted.
        If mXml画面定義.Xml免税区分 = Nothing Then
            Dim XmlD As String
            ' The default has the same layout as a real record, with ten fields including two
            ' trailing empty ones. The label's leading spaces are kept because no Trim is applied
            ' before conversion.
            XmlD = "Dummy,          　　　免税区分,0000,103,00000,001,0000,0001,,"
            Xmls = Split(XmlD, ",")
            Call sub各項目定義変換処理(Xmls, 103)
        Else
            Xmls = Split(mXml画面定義.Xml免税区分, ",")                    '免税区分
            Call sub各項目定義変換処理(Xmls, 103)
        End If

        If mXml画面定義.Xml付与ポイント = Nothing Then
            Dim XmlD As String
            ' Slot 105 is skipped: this default goes to 104 and the next record to 106. This
            ' method never converts slot 105.
            XmlD = "Dummy,      付与ポイント,0000,105,00000,001,0000,0003,,"
            Xmls = Split(XmlD, ",")
            Call sub各項目定義変換処理(Xmls, 104)
        Else
            Xmls = Split(mXml画面定義.Xml付与ポイント, ",")                    '付与ポイント
            Call sub各項目定義変換処理(Xmls, 104)
        End If

        If mXml画面定義.Xml発注区分 = Nothing Then
            Dim XmlD As String
            ' The same pattern repeats for the order-related slots 106 to 110. In each case a real
            ' record, when present, fully replaces the default passed to the same slot.
            XmlD = "Dummy,                  発注区分,0001,107,00000,001,0000,0001,,"
            Xmls = Split(XmlD, ",")
            Call sub各項目定義変換処理(Xmls, 106)
        Else
            Xmls = Split(mXml画面定義.Xml発注区分, ",")                    '発注区分
            Call sub各項目定義変換処理(Xmls, 106)
        End If

        If mXml画面定義.Xml発注単位 = Nothing Then
            Dim XmlD As String
            XmlD = "Dummy,                  発注単位,0001,108,00000,001,0000,0006,,"
            Xmls = Split(XmlD, ",")
            Call sub各項目定義変換処理(Xmls, 107)
        Else
            Xmls = Split(mXml画面定義.Xml発注単位, ",")                    '発注単位
            Call sub各項目定義変換処理(Xmls, 107)
        End If

        If mXml画面定義.Xml発注停止 = Nothing Then
            Dim XmlD As String
            XmlD = "Dummy,                  発注停止,0001,109,00000,001,0000,0008,,"
            Xmls = Split(XmlD, ",")
            Call sub各項目定義変換処理(Xmls, 108)
        Else
            Xmls = Split(mXml画面定義.Xml発注停止, ",")                    '発注停止
            Call sub各項目定義変換処理(Xmls, 108)
        End If

        If mXml画面定義.Xml発注点 = Nothing Then
            Dim XmlD As String
            XmlD = "Dummy,                  発注点,0001,110,00000,001,0000,0006,,"
            Xmls = Split(XmlD, ",")
            Call sub各項目定義変換処理(Xmls, 109)
        Else
            Xmls = Split(mXml画面定義.Xml発注点, ",")                    '発注点
            Call sub各項目定義変換処理(Xmls, 109)
        End If

        If mXml画面定義.Xml適正在庫 = Nothing Then
            Dim XmlD As String
            XmlD = "Dummy,                適正在庫,0001,111,00000,001,0000,0008,,"
            Xmls = Split(XmlD, ",")
            Call sub各項目定義変換処理(Xmls, 110)
        Else
            Xmls = Split(mXml画面定義.Xml適正在庫, ",")                    '適正在庫
            Call sub各項目定義変換処理(Xmls, 110)
        End If

        ' The file-definition records use slots 201 to 203, far past the item slots. They are not
        ' guarded against Nothing, so a missing record reaches sub各項目定義変換処理 as a single empty
        ' field.
        Xmls = Split(mXml画面定義.Xml読込ファイル, ",")                 '読込ファイル
        Call sub各項目定義変換処理(Xmls, 201)

        Xmls = Split(mXml画面定義.Xml正常ファイル, ",")                 '正常ファイル
        Call sub各項目定義変換処理(Xmls, 202)

        Xmls = Split(mXml画面定義.Xmlエラーファイル, ",")               'エラーファイル
        Call sub各項目定義変換処理(Xmls, 203)

        ' These path assignments read strName and strDummy from slots 201 to 203. The three
        ' conversions above must therefore stay ahead of them.
        gstrReadFile = gudt項目Data(201).strName

        ' The OK path is folder (strDummy), a backslash, the name, an underscore, today's date as
        ' eight digits and .csv. With folder out and name ok this gives out\ok_ followed by the
        ' yyyyMMdd digits of Now, plus .csv, so each day gets its own file.
        gstrOKFile = gudt項目Data(202).strDummy & "\" & gudt項目Data(202).strName & "_" & Format(Now, "yyyyMMdd") & ".csv"

        ' The NG path has no date part, so every run uses the same file name.
        gstrNGFile = gudt項目Data(203).strDummy & "\" & gudt項目Data(203).strName & ".csv"

        '帳票
        Xmls = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' The report header record goes through its own converter with index 0, which is kept
        ' apart from slot 0 of the item table.
        Call sub帳票ヘッダー項目定義変換処理(Xmls, 0)

        'プリンター対応
        gstrPrinterNm = mXml画面定義.Xmlプリンター

    End Sub

End Class
End Namespace

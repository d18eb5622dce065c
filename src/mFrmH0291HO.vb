' Imports product, order and distribution CSV files; the first two go through the subform objects,
' the third through this form's own methods. A read gathers the files matching a configured
' prefix, tags each line with its file name and line number, and a loader checks the rows into an
' array, counting OK and NG. A run writes the valid rows, logs them to OK and NG files and moves
' the read files beside the OK log. Steps share globals and the Readed*FileList fields, so a run
' relies on the read before it. Progress and footer messages go to the UI thread captured at load.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Oracle.DataAccess.Client
Imports System.Xml.Serialization

''' <summary>
''' Started by Main. Load prepares the connection and settings, Shown builds the screen, and from
''' then on every action comes through CntFP_cntFkey_Down. All three kinds are searched in this
''' form's gstrReadDirectory, while each kind brings its own file prefix and header-line flags.
''' </summary>
Public Class mFrmH0291HO
    '''<summary>検索対象ファイル</summary>
    Private Const GetFilesFormat As String = "{0}*.CSV"
    '''<summary>検索条件</summary>
    Private Const RegexFormat As String = "\d{14}.CSV"

    'サブフォーム
    Public mH1280MTA As H0291HO.H1280MTA.mFrmH1280MTA = New H0291HO.H1280MTA.mFrmH1280MTA()
    ''' <summary>
    ''' Both subform objects are created with the form and live as long as it does. Their progress
    ''' events are wired to this form's handlers in Load, and the key handler passes their read and
    ''' run methods to MateMessageBox. This form then reads their module globals (counts, NG file
    ''' path, file prefix) directly.
    ''' </summary>
    Public mH0291MT As H0291HO.H0291MT.mFrmH0291MT = New H0291HO.H0291MT.mFrmH0291MT()

    '''<summary>処理開始イベント</summary>
    Public Event ProgressInitialize(ByVal Maximum As Integer)

    '''<summary>進捗率の変化を通知するイベント</summary>
    Public Event ProgressChanged(ByVal Value As Integer)

    '''<summary>終了イベント</summary>
    Public Event FooterMessageChanged(ByVal Message As String, ByVal isAlert As Boolean)

    '''<summary>商品CSV読込済ファイル一覧</summary>
    Private ReadedSyohnFileList As List(Of String)
    '''<summary>発注CSV読込済ファイル一覧</summary>
    Private ReadedHacyuFileList As List(Of String)
    '''<summary>配分CSV読込済ファイル一覧</summary>
    Private ReadedHaibnFileList As List(Of String)

    '''<summary>UIスレッド参照用コンテキスト</summary>
    Private context As SynchronizationContext

    Private mblnDBOpen As Boolean
    Private mstrCommand As String 'ｺﾏﾝﾄﾞﾗｲﾝ対応

    ''' <summary>
    ''' These four are used by FncSQL_Read_Exec_Table. mcnnMate starts as a new, closed connection,
    ''' so Load normally replaces it with the connection gobjCommDB opened.
    ''' </summary>
    Public mcnnMate As New OracleConnection
    Public mtrnOracle As OracleTransaction
    Public mcmdMate As New OracleCommand
    Public mdrdMate As OracleDataReader
    ''' <summary>
    ''' Wanted enable state for each function-key slot, indexed 1 to 24 like the CntFP arrays; slot
    ''' 0 is left unused. A change here takes effect only when subFkey_Function copies the array to
    ''' CntFP.
    ''' </summary>
    Private Fkey(24) As Boolean
    ''' <summary>
    ''' subHome_Key_Down sets this True before it opens the master search, so a subTANTO_Get reached
    ''' meanwhile skips its lookup. subTANTO_Get always resets it to False when it ends.
    ''' </summary>
    Private mblnChk_Cancel As Boolean '確認画面で中止を選択されたか
    ''' <summary>
    ''' Set True at the start of each 担当者 check and back to False only by subTANTO_OK.
    ''' </summary>
    Private mblnERR_On As Boolean
    Private mblnFButton_On As Boolean
    Private mlbl処理区分 As New System.Windows.Forms.Label
    Private mintBumon As Integer

    'Xml_Data
    Public mXml画面定義 As XmlData = New XmlData
    ''' <summary>
    ''' Relative path of the distribution screen definition. subXml_画面定義_Read puts the system
    ''' directory or the application folder in front of it.
    ''' </summary>
    Public mstr画面定義_File As String = "\INI\H0291HO_配分CSV取込.xml"
    Public mstrXml画面定義_File As String
    ''' <summary>
    ''' The definition file is both written and read with this encoding, so a file created by
    ''' subXML_NoFile reads back the same way.
    ''' </summary>
    Public Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Public serializer As New XmlSerializer(GetType(XmlData))

    Public Sub New()
        InitializeComponent()
        ' The key handler is attached with AddHandler here rather than with Handles, so it is live
        ' from construction, before Load runs.
        AddHandler CntFP.cntFkey_Down, AddressOf CntFP_cntFkey_Down
    End Sub

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread. Application.Run blocks
    ''' until the form closes.
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main()
        Application.Run(New mFrmH0291HO())
    End Sub

    ''' <summary>
    ''' Order matters here. context must be captured on the UI thread before any progress handler
    ''' runs, the connection must exist before the master objects and lookups use it, and the event
    ''' wiring comes last. A failed common start or connection ends the process at once with End, so
    ''' FormClosed does not run.
    ''' </summary>
    Private Sub mFrmH0291HO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'コントロールフラグ初期設定
        context = SynchronizationContext.Current

        gstrVER = "Ver " & Me.ProductVersion

        Me.ControlBox = False
        Me.Text = " "
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH
        If gobjCommDB.pfc共通開始() = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If
        ' When this form's connection is closed, the shared connection from gobjCommDB is used,
        ' and mblnDBOpen marks it for closing in FormClosed. Otherwise this form's connection is
        ' handed to gobjCommDB and left open on exit.
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If
        ' Every master object and the store-selection form share this one connection, so all
        ' lookups during a read run on it. Fnc実行処理 also begins its transaction on this same
        ' connection.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjTaxMF.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohnpr.mcnnMate = gobjCommDB.mcnnMate
        gobjLastSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn_H.mcnnMate = gobjCommDB.mcnnMate
        gFrm店舗選択.mcnnMate = gobjCommDB.mcnnMate
        gobjHACY.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn配列.mcnnMate = gobjCommDB.mcnnMate

        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjHinban.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSyohnpr.mobjcommDB = gobjCommDB
        gobjLastSiire.mobjcommDB = gobjCommDB
        gobjSyohn_H.mobjcommDB = gobjCommDB
        gobjTaxMF.mobjcommDB = gobjCommDB
        gFrm店舗選択.gobjcommDB = gobjCommDB
        gobjHACY.mobjcommDB = gobjCommDB
        gobjSyohn配列.mobjcommDB = gobjCommDB

        ' pfcGetSysdate must run first, because the two globals below copy what it leaves in
        ' mintSYSDATE and mintSYSDATE_Time.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time
        '初期値取得
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' Copies the initial-settings values held by gobjCommDB into globals. FormClosed writes
        ' the 担当者, its level and the two last-used CSV paths back into the same settings object.
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni最終仕入Set = gobjCommDB.Xml初期設定.Xml最終仕入Set
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage
        ' mintHasu is later passed to FncTaxSyori as intHasu, and it stays 0 when the system row
        ' is not found. gintHADENGYO comes from the same row, with 0 replaced by 100: a stored 0
        ' becomes 100 and a stored 50 stays 50. When the row is missing it keeps whatever value it
        ' had.
        mintHasu = 0
        With gobjSystm
            .subシステム_Clear_All()
            .mudtSYSTM(0).mintKAISYA = gintIni会社
            If .fncシステム_get = True Then
                mintHasu = .mudtSYSTM(0).mintHASU
                gintHADENGYO = .mudtSYSTM(0).mintHADENGYO
                If gintHADENGYO = 0 Then
                    gintHADENGYO = 100
                End If

            End If
        End With

        ' Each その他名 block below follows one pattern. It resets the global to 0, keys the lookup by
        ' company, MAIN 999 and a SUB number, and copies VALUE1 (and VALUE2 where used) only when
        ' fncその他名_get succeeds. A missing row therefore leaves the setting at 0.
        gintInI商品変更履歴 = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 32
            If .fncその他名_get = True Then
                gintInI商品変更履歴 = CInt(.mudtSNAME(0).mdecVALUE1)

            End If
        End With

        gintJAN_Head = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 83
            .mudtSNAME(0).mlngSUB = 48
            If .fncその他名_get = True Then
                gintJAN_Head = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        gintAutoTaxInOut_In = 0
        gintAutoTaxInOut_Up = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 227
            If .fncその他名_get = True Then
                gintAutoTaxInOut_In = CInt(.mudtSNAME(0).mdecVALUE1)
                gintAutoTaxInOut_Up = CInt(.mudtSNAME(0).mdecVALUE2)
            End If
        End With

        gintUpCommaSyori = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 228
            If .fncその他名_get = True Then
                gintUpCommaSyori = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        gintHinban_Syori = 0
        gintHinban_Update = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 275
            If .fncその他名_get = True Then
                gintHinban_Syori = CInt(.mudtSNAME(0).mdecVALUE1)
                gintHinban_Update = CInt(.mudtSNAME(0).mdecVALUE2)
            End If
        End With

        gintBUMON_TAX = 0
        gintBUMON_PBAISU = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 284
            If .fncその他名_get = True Then
                gintBUMON_TAX = CInt(.mudtSNAME(0).mdecVALUE1)
                gintBUMON_PBAISU = CInt(.mudtSNAME(0).mdecVALUE2)
            End If
        End With

        ' One stored value feeds both gobjSyohn.mintSyohnTenpoLock and gint店舗固定, so the two always
        ' start equal.
        gint店舗固定 = 0
        gobjSyohn.mintSyohnTenpoLock = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get = True Then
                gobjSyohn.mintSyohnTenpoLock = CInt(.mudtSNAME(0).mdecVALUE1)
                gint店舗固定 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With


        ' The flag turns True only when the lookup reports success and VALUE1 is 1. When True,
        ' subSyohn_Data_Set takes the product's own color text instead of the name-master name for
        ' the color number.
        gblnColorNameType = False
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 49
            If .fncその他名_get And CInt(.mudtSNAME(0).mdecVALUE1) = 1 Then
                gblnColorNameType = True
            End If
        End With

        ' Sizes follow the same rule. True makes subSyohn_Data_Set copy the product's size text
        ' instead of looking up the name by size number.
        gblnSizeNameType = False
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 50
            If .fncその他名_get And CInt(.mudtSNAME(0).mdecVALUE1) = 1 Then
                gblnSizeNameType = True
            End If
        End With

        gintSwitchMakerSiire = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 330
            If .fncその他名_get = True Then
                gintSwitchMakerSiire = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        ' サブフォームイベントの登録
        AddHandler mH1280MTA.ProgressInitialize, New H1280MTA.mFrmH1280MTA.ProgressInitializeEventHandler(AddressOf ProgressInitializeHandler)
        ' The two subforms and this form all feed the same three handlers, so the progress bar and
        ' footer always show whichever read or run is active. Each handler posts to context, so
        ' the events may be raised from a worker thread.
        AddHandler mH1280MTA.ProgressChanged, New H1280MTA.mFrmH1280MTA.ProgressChangedEventHandler(AddressOf ProgressChangedHandler)
        AddHandler mH1280MTA.FooterMessageChanged, New H1280MTA.mFrmH1280MTA.FooterMessageChangedEventHandler(AddressOf FooterMessageChangedHandler)

        AddHandler mH0291MT.ProgressInitialize, New H0291MT.mFrmH0291MT.ProgressInitializeEventHandler(AddressOf ProgressInitializeHandler)
        AddHandler mH0291MT.ProgressChanged, New H0291MT.mFrmH0291MT.ProgressChangedEventHandler(AddressOf ProgressChangedHandler)
        AddHandler mH0291MT.FooterMessageChanged, New H0291MT.mFrmH0291MT.FooterMessageChangedEventHandler(AddressOf FooterMessageChangedHandler)

        ' This form subscribes to its own events, which FncCSV読込処理 and Fnc実行処理 raise for the
        ' distribution data.
        AddHandler ProgressInitialize, New ProgressInitializeEventHandler(AddressOf ProgressInitializeHandler)
        AddHandler ProgressChanged, New ProgressChangedEventHandler(AddressOf ProgressChangedHandler)
        AddHandler FooterMessageChanged, New FooterMessageChangedEventHandler(AddressOf FooterMessageChangedHandler)

    End Sub
    ''' <summary>
    ''' Runs after Load, because it needs the shared master objects and settings. It must read all
    ''' three screen definitions before sub画面初期化, whose panels show each kind's file prefix, NG path
    ''' and header flags. It ends by requiring a valid 担当者 and building the lookup DataTables.
    ''' </summary>
    Private Sub FrmH0291HO_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim intI As Integer
        '品番キャッシュを取得済み初期化
        For intI = 0 To 80
            ' Marks product cache entries 0 to 80 of gobjSyohn as not yet loaded.
            gobjSyohn.mbln有効(intI) = False
        Next intI

        'ｺﾏﾝﾄﾞﾗｲﾝ情報の取得
        mstrCommand = Command()

        'Xml_Data
        Call subXml_画面定義_Read()

        ' The subforms' definitions set their own module globals (file prefix, header flags, NG
        ' path), which sub画面初期化, ReadSyohnCsv and ReadHacyuCsv use. This form's own call just
        ' above sets gstrReadDirectory, which all three read methods search.
        mH1280MTA.subXml_画面定義_Read()
        mH0291MT.subXml_画面定義_Read()


        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()


        ' Header slots 0 to 8 hold the title, program ID, version and label/value pairs for store,
        ' terminal and 担当者. subTANTO_Get later reads slot 8 back as the 担当者 code, and slot 9 holds
        ' that person's name or an error text.
        CntHP.mcntHP_NAME(0) = "商品発注配分ＣＳＶ取込処理"
        CntHP.mcntHP_NAME(1) = gstrPGMID
        CntHP.mcntHP_NAME(2) = gstrVER
        CntHP.mcntHP_NAME(3) = "店舗番号:"
        CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
        CntHP.mcntHP_NAME(5) = "端末番号:"
        CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
        CntHP.mcntHP_NAME(7) = "担当者:"
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        CntHP.mcntHP_Disp()

        ' Each key slot takes an enable flag, a key label, a button text and two colours. Slots 1
        ' to 12 form the plain row and 13 to 24 the row shown while Shift is held.
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(1) = True
        CntFP.mcntFPstrL_NAME(1) = "F1"
        CntFP.mcntFPstrB_NAME(1) = "終了"
        CntFP.mcntFPcolBColor(1) = Color.LightCoral
        CntFP.mcntFPcolFColor(1) = Color.Black

        CntFP.mcntFPintF_FUNC(3) = True
        CntFP.mcntFPstrL_NAME(3) = "F3"
        CntFP.mcntFPstrB_NAME(3) = "中止"
        CntFP.mcntFPcolBColor(3) = Color.LightPink
        CntFP.mcntFPcolFColor(3) = Color.Red

        CntFP.mcntFPintF_FUNC(5) = True
        CntFP.mcntFPstrL_NAME(5) = "F5"
        CntFP.mcntFPstrB_NAME(5) = "ｴﾗｰ表示"
        CntFP.mcntFPcolBColor(5) = gcolBフリー
        CntFP.mcntFPcolFColor(5) = gcolFフリー

        CntFP.mcntFPintF_FUNC(6) = True
        CntFP.mcntFPstrL_NAME(6) = "F6"
        CntFP.mcntFPstrB_NAME(6) = "ｴﾗｰ印字"
        CntFP.mcntFPcolBColor(6) = gcolB新規
        CntFP.mcntFPcolFColor(6) = gcolF新規

        CntFP.mcntFPintF_FUNC(7) = True
        CntFP.mcntFPstrL_NAME(7) = "F7"
        CntFP.mcntFPstrB_NAME(7) = "ｴﾗｰＰＤＦ"
        CntFP.mcntFPcolBColor(7) = gcolB変更
        CntFP.mcntFPcolFColor(7) = gcolF変更

        CntFP.mcntFPintF_FUNC(8) = True
        CntFP.mcntFPstrL_NAME(8) = "F8"
        CntFP.mcntFPstrB_NAME(8) = "ｴﾗｰＣＳＶ"
        CntFP.mcntFPcolBColor(8) = gcolB削除
        CntFP.mcntFPcolFColor(8) = gcolF削除

        CntFP.mcntFPintF_FUNC(9) = True
        CntFP.mcntFPstrL_NAME(9) = "F9"
        CntFP.mcntFPstrB_NAME(9) = "商品読込"
        CntFP.mcntFPcolBColor(9) = gcolB印字
        CntFP.mcntFPcolFColor(9) = gcolF印字

        CntFP.mcntFPintF_FUNC(10) = True
        CntFP.mcntFPstrL_NAME(10) = "F10"
        CntFP.mcntFPstrB_NAME(10) = "商品実行"
        CntFP.mcntFPcolBColor(10) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(10) = Color.DarkGreen

        CntFP.mcntFPintF_FUNC(11) = True
        CntFP.mcntFPstrL_NAME(11) = "F11"
        CntFP.mcntFPstrB_NAME(11) = "発配読込"
        CntFP.mcntFPcolBColor(11) = gcolB印字
        CntFP.mcntFPcolFColor(11) = gcolF印字

        CntFP.mcntFPintF_FUNC(12) = True
        CntFP.mcntFPstrL_NAME(12) = "F12"
        CntFP.mcntFPstrB_NAME(12) = "発配実行"
        CntFP.mcntFPcolBColor(12) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(12) = Color.DarkGreen

        CntFP.mcntFPintF_FUNC(13) = True
        CntFP.mcntFPstrL_NAME(13) = "F1 "
        CntFP.mcntFPstrB_NAME(13) = "担当者"
        CntFP.mcntFPcolBColor(13) = Color.LightGray
        CntFP.mcntFPcolFColor(13) = Color.Black

        CntFP.mcntFPintF_FUNC(17) = True
        CntFP.mcntFPstrL_NAME(17) = "F5 "
        CntFP.mcntFPstrB_NAME(17) = "設定"
        CntFP.mcntFPcolBColor(17) = Color.LightGray
        CntFP.mcntFPcolFColor(17) = Color.Black

        CntFP.mcntFPintF_FUNC(21) = True
        CntFP.mcntFPstrL_NAME(21) = "F9 "
        CntFP.mcntFPstrB_NAME(21) = "商品定義"
        CntFP.mcntFPcolBColor(21) = Color.LightPink
        CntFP.mcntFPcolFColor(21) = Color.Red

        CntFP.mcntFPintF_FUNC(22) = True
        CntFP.mcntFPstrL_NAME(22) = "F10 "
        CntFP.mcntFPstrB_NAME(22) = "発注定義"
        CntFP.mcntFPcolBColor(22) = Color.LightPink
        CntFP.mcntFPcolFColor(22) = Color.Red

        CntFP.mcntFPintF_FUNC(23) = True
        CntFP.mcntFPstrL_NAME(23) = "F11 "
        CntFP.mcntFPstrB_NAME(23) = "配分定義"
        CntFP.mcntFPcolBColor(23) = Color.LightPink
        CntFP.mcntFPcolFColor(23) = Color.Red

        CntFP.mcntFPintF_FUNC(24) = False
        CntFP.mcntFPstrL_NAME(24) = "F12"
        CntFP.mcntFPstrB_NAME(24) = "検索"
        CntFP.mcntFPcolBColor(24) = Color.LightGray
        CntFP.mcntFPcolFColor(24) = Color.Black

        ' Copies the enable flags just set into Fkey. sub画面初期化 runs right after and overwrites
        ' every key it names, so that method decides the real starting state.
        For intI = 1 To 24
            Fkey(intI) = CntFP.mcntFPintF_FUNC(intI)
        Next intI

        CntFP.cntsubFP_Disp(1)

        sub画面初期化()


        '前回ファイル削除
        SubOK_FIle_Delete()

        mblnChk_Cancel = False

        ' At startup the 担当者 is checked without a password, and a failed lookup opens the master
        ' search. The loop repeats only while the header code is not positive, so a code of 0
        ' keeps the user in the search until a 担当者 is chosen.
        Call subTANTO_Get(False)
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        Do Until CLng(CntHP.mcntHP_NAME(8)) > 0
            Call subTANTO_Get(False)
        Loop
        CntHP.mcntHP_Disp()

        ' The lookup tables are filled only after a 担当者 is set. Most are filled by the master
        ' objects and BUMON and TAXMF by direct SQL, while the two product tables get their schema
        ' only.
        SubDataTable_set()  'データテーブル作成

    End Sub
    ''' <summary>
    ''' Pushes Fkey into CntFP and redraws the plain key row (display mode 1). Every path that
    ''' changes Fkey ends by calling this.
    ''' </summary>
    Private Sub subFkey_Function()
        Dim intI As Integer
        For intI = 1 To 24
            CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
        Next intI
        CntFP.cntsubFP_Disp(1)
    End Sub
    ''' <summary>
    ''' Shift shows the Shift key row (mode 2). F1 to F24 are passed on as slots 1 to 24; for
    ''' example, F3 gives F3 − F1 + 1 = 3.
    ''' </summary>
    Private Sub FrmH0291HO_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        ElseIf e.KeyCode = Keys.Home Then
        End If

    End Sub
    ''' <summary>
    ''' Releasing Shift brings back the plain row, and every key-up is marked handled.
    ''' </summary>
    Private Sub FrmH0291HO_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
        e.Handled = True
    End Sub
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse

    End Sub
    ''' <summary>
    ''' Fキー処理。intI is the slot of the pressed key, 1 to 24 (13 to 24 with Shift).
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal intI As Integer)
        ' Each case maps a key slot constant to one action. Read and run actions go through
        ' MateMessageBox.Show; afterwards the panels are filled from the module counters and Fkey
        ' is recomputed.
        Try
            Select Case intI
                Case C_終了
                    Me.Close()
                Case C_中止
                    ' 読込件数を戻す: エラー出力と F5-F8 は中止の後に読んだものだけに従う
                    H1280MTA.ModH1280MTA_Main.gintCSV_File_Co = 0 : H1280MTA.ModH1280MTA_Main.gintOK_Co = 0 : H1280MTA.ModH1280MTA_Main.gintNG_Co = 0
                    H0291MT.ModH0291MT_Main.gintCSV_File_Co = 0 : H0291MT.ModH0291MT_Main.gintOK_Co = 0 : H0291MT.ModH0291MT_Main.gintNG_Co = 0
                    gintCSV_File_Co = 0 : gintOK_Co = 0 : gintNG_Co = 0
                    sub画面初期化()
                ' mFrmRptPrint reads gintPrintType: 1 here for the error display, 2 for printing,
                ' and 3 for PDF once subPDFFile_Out has confirmed a path.
                Case C_表示
                    gintPrintType = 1
                    Dim frmRptPrint As New mFrmRptPrint
                    frmRptPrint.ShowDialog()
                Case C_印字
                    gintPrintType = 2
                    Dim frmRptPrint As New mFrmRptPrint
                    frmRptPrint.ShowDialog()
                Case C_ＰＤＦ
                    ' The report opens only for status 0 from the save step. Every other status
                    ' has already shown its own message in the footer.
                    If subPDFFile_Out() = 0 Then
                        gintPrintType = 3
                        Dim frmRptPrint As New mFrmRptPrint
                        frmRptPrint.ShowDialog()
                    End If
                Case C_ＣＳＶ
                    subＣＳＶ書出処理()
                Case C_商品読込
                    ' The OK and NG counts come from the product module. 処理 and 登録 are zeroed
                    ' because nothing has been written yet.
                    MateMessageBox.Show(AddressOf ReadSyohnCsv)
                    SyohnResultPanel.OkCount = H1280MTA.ModH1280MTA_Main.gintOK_Co
                    SyohnResultPanel.NgCount = H1280MTA.ModH1280MTA_Main.gintNG_Co
                    SyohnResultPanel.SyoriCount = 0
                    SyohnResultPanel.TourokuCount = 0
                    ' SwitchPrintButton and the lines below only change Fkey; the call to
                    ' subFkey_Function makes the changes visible.
                    SwitchPrintButton()
                    ' Run is allowed once any line was read, NG lines included. 中止 is enabled with
                    ' it so the read can be discarded.
                    Fkey(C_商品実行) = H1280MTA.ModH1280MTA_Main.gintCSV_File_Co > 0
                    If Fkey(C_商品実行) Then Fkey(C_中止) = True
                    subFkey_Function()
                Case C_商品実行
                    ' 処理 is the rows without errors, 登録 the rows the run stamped as written to the
                    ' product master. gintTouroku_ICo/_UCo are not used: the order step (items 106 to
                    ' 110) sets both back to 0. The NG note shows once the NG log exists.
                    If MateMessageBox.Show(AddressOf mH1280MTA.sub実行処理) Then
                        ' The product files are logged and moved only when the run reports
                        ' success; on failure they stay in the read folder.
                        Fnc実行後処理_SYOHN(ReadedSyohnFileList)
                        SyohnResultPanel.SyoriCount = H1280MTA.ModH1280MTA_Main.gintYukouMax
                        SyohnResultPanel.TourokuCount = H1280MTA.ModH1280MTA_Main.gudtSYOHN.Count(Function(udt) udt.mintSyoriDate <> 0)
                        SyohnResultPanel.NgFilePath = H1280MTA.ModH1280MTA_Main.gstrNGFile
                    End If
                    ' Run is disabled after every attempt, successful or not, so running again
                    ' needs a new read with F9.
                    Fkey(C_商品実行) = False
                    subFkey_Function()
                Case C_発配読込
                    ' Order and distribution files are read one after the other. If the first read
                    ' ends in the catch below, the distribution read does not happen.
                    MateMessageBox.Show(AddressOf ReadHacyuCsv)
                    MateMessageBox.Show(AddressOf ReadHaibnCsv)
                    HacyuResultPanel.OkCount = H0291MT.ModH0291MT_Main.gintOK_Co
                    HacyuResultPanel.NgCount = H0291MT.ModH0291MT_Main.gintNG_Co
                    HaibnResultPanel.OkCount = gintOK_Co
                    HaibnResultPanel.NgCount = gintNG_Co
                    HacyuResultPanel.SyoriCount = 0
                    HacyuResultPanel.TourokuCount = 0
                    HaibnResultPanel.SyoriCount = 0
                    HaibnResultPanel.TourokuCount = 0
                    SwitchPrintButton()
                    ' Either kind having read lines enables run. For example, 0 order lines and 5
                    ' distribution lines give 0 + 5 > 0.
                    Fkey(C_発配実行) = H0291MT.ModH0291MT_Main.gintCSV_File_Co + gintCSV_File_Co > 0
                    If Fkey(C_発配実行) Then Fkey(C_中止) = True
                    subFkey_Function()
                Case C_発配実行
                    ' 発注と配分はそれぞれ別に書き込む。失敗した種類はログもファイル移動もしない:
                    ' 配分は全行ロールバック済み、発注は失敗した伝票から後が書けていないため、ファイルを
                    ' 残して読み直し・再実行できるようにする(発注伝票は上書きなので二重にならない)。
                    Dim blnHACYU As Boolean = MateMessageBox.Show(AddressOf mH0291MT.Fnc実行処理)
                    ' Both runs start before any post-processing, so a failed order run does not
                    ' stop the distribution run.
                    Dim blnHAIBN As Boolean = MateMessageBox.Show(AddressOf Fnc実行処理)
                    If blnHACYU Then
                        Fnc実行後処理_HACYU(ReadedHacyuFileList)
                    End If
                    If blnHAIBN Then
                        Fnc実行後処理_HAIBN(ReadedHaibnFileList)
                    End If
                    ' The panels are refreshed after both runs, whatever their result.
                    HacyuResultPanel.SyoriCount = H0291MT.ModH0291MT_Main.gintWrite_Co
                    HacyuResultPanel.TourokuCount = H0291MT.ModH0291MT_Main.gintTouroku_Co
                    HacyuResultPanel.NgFilePath = H0291MT.ModH0291MT_Main.gstrNGFile
                    HaibnResultPanel.SyoriCount = gintWrite_Co
                    HaibnResultPanel.TourokuCount = gintTouroku_Co
                    HaibnResultPanel.NgFilePath = gstrNGFile
                    ' As with F10, F12 is disabled after each attempt.
                    Fkey(C_発配実行) = False
                    subFkey_Function()
                Case C_担当, C_検索
                    ' Tag 0 makes subHome_Key_Down use gudt項目Data(0).intColam, which
                    ' subXml_to_項目Data sets from the タイトル definition (14 by default). The search
                    ' therefore takes its 担当者 branch (Case 14).
                    subHome_Key_Down(0)
                Case C_商品定義
                    ' A definition change takes effect only after the definition is read again and
                    ' the screen reset. sub画面初期化 also turns the run keys off, so data read before
                    ' the change must be read again.
                    If mH1280MTA.sub変更() Then
                        mH1280MTA.subXml_画面定義_Read()
                        sub画面初期化()
                    End If
                Case C_発注定義
                    If mH0291MT.sub変更() Then
                        mH0291MT.subXml_画面定義_Read()
                        sub画面初期化()
                    End If
                Case C_配分定義
                    ' The distribution definition is edited and read through this form's own sub変更
                    ' and subXml_画面定義_Read.
                    If sub変更() Then
                        subXml_画面定義_Read()
                        sub画面初期化()
                    End If
            End Select
        Catch ex As AggregateException
            ' A read or run in MateMessageBox failed: it is shown and logged, and the key goes no
            ' further, so the panels and keys keep what they showed before it.
            FooterMessageChangedHandler(ex.InnerException.Message, True)
        End Try
    End Sub
    Private Sub ProgressInitializeHandler(Maximum As Integer)
        ' Post queues the update on the UI thread and returns at once. Pbar(0) holds the maximum,
        ' Pbar(1) the current value, and display mode 6 redraws the bar.
        context.Post(New SendOrPostCallback(
        Sub()
            CntFP.mcntFPintPbar(0) = Maximum
            CntFP.mcntFPintPbar(1) = 0
            CntFP.cntsubFP_Disp(6)
        End Sub), Nothing)
    End Sub

    Private Sub ProgressChangedHandler(Value As Integer)
        context.Post(New SendOrPostCallback(
        Sub()
            CntFP.mcntFPintPbar(1) = Value
            CntFP.cntsubFP_Disp(6)
        End Sub), Nothing)
    End Sub

    Private Sub FooterMessageChangedHandler(Message As String, isAlert As Boolean)
        context.Post(New SendOrPostCallback(
        Sub()
            ' An alert opens a message box on the UI thread before the text is logged and shown.
            ' Every message, alert or not, is written through psbログ出力 and put in the footer
            ' (display mode 5).
            If isAlert Then
                MsgBox(Message)
            End If

            gobjCommDB.psbログ出力(Message)

            CntFP.mcntFPstrMsg = Message
            CntFP.cntsubFP_Disp(5)
        End Sub), Nothing)
    End Sub

    Private Sub SwitchPrintButton()
        ' Error output (F5 to F8) needs NG rows from at least one kind, so the three NG counts are
        ' summed. For example, 0 product, 2 order and 0 distribution give 2, which enables all
        ' four keys.
        Dim ng_co As Integer = (H1280MTA.ModH1280MTA_Main.gintNG_Co + H0291MT.ModH0291MT_Main.gintNG_Co + gintNG_Co)
        Dim enable As Boolean = ng_co > 0
        Fkey(C_表示) = enable
        Fkey(C_印字) = enable
        Fkey(C_ＰＤＦ) = enable
        Fkey(C_ＣＳＶ) = enable
    End Sub

    Function sub変更() As Boolean
        ' 変更画面へ遷移
        Dim frmsub変更 As New FrmH0291HO_変更

        ' The edit form receives this form's definition object and is opened editable.
        frmsub変更.mXml画面定義 = mXml画面定義
        frmsub変更.gblnRead_only = False
        frmsub変更.ShowDialog()

        ' gblnSetFlag is read before Dispose, and it tells the caller whether to read the
        ' definition again.
        sub変更 = frmsub変更.gblnSetFlag
        frmsub変更.Dispose()
    End Function

    ''' <summary>
    ''' ReadHacyuCsv and ReadHaibnCsv below have the same shape. Fnc実行後処理_SYOHN later moves exactly
    ''' the files kept in ReadedSyohnFileList, so files added to the folder after the read are
    ''' neither imported nor moved.
    ''' </summary>
    Private Sub ReadSyohnCsv()
        'CSVファイル取得
        Dim files = New List(Of String)(Directory.GetFiles(gstrReadDirectory, String.Format(GetFilesFormat, H1280MTA.ModH1280MTA_Main.gstrReadFile)))
        ' Narrows the wildcard match to names holding the prefix followed by 14 digits and CSV,
        ' ignoring case. For example, prefix ABC keeps ABC12345678901234.csv and drops ABC_x.csv.
        files = files.FindAll(Function(f) Regex.IsMatch(Path.GetFileName(f), H1280MTA.ModH1280MTA_Main.gstrReadFile + RegexFormat, RegexOptions.IgnoreCase))
        ' The full paths share directory and prefix, so names that differ only in their 14 digits
        ' are sorted in ascending digit order.
        files.Sort(Function(x, y) x.CompareTo(y))
        ReadedSyohnFileList = files

        ' Every kept line is written as "file name,line number,original text" into one memory
        ' stream. The loader thus sees a single stream and can still report each row's origin.
        Using ms As New MemoryStream()
            Using sw As New StreamWriter(ms, Encoding.Default)
                Dim size As Integer = 0
                For Each file As String In files
                    Using reader As New StreamReader(file, Encoding.Default)
                        Dim line As Integer = 0
                        If H1280MTA.ModH1280MTA_Main.gint1LineFlag > 0 Then
                            line -= 1
                        End If
                        If H1280MTA.ModH1280MTA_Main.gint2LineFlag > 0 Then
                            line -= 1
                        End If
                        While reader.Peek() <> -1
                            Dim str1 As String = reader.ReadLine()
                            line += 1
                            If line > 0 Then
                                ' size counts only the lines written, and the loader uses it to
                                ' size its array.
                                size += 1
                                sw.WriteLine("{0},{1},{2}", Path.GetFileName(file), line, str1)
                            End If
                        End While
                    End Using
                Next
                sw.Flush()
                ' Rewinds the stream so the reader below starts at the first written line. It
                ' reads back with the same Encoding.Default used for writing.
                ms.Position = 0

                ' The count is posted rather than set directly, because this method updates
                ' controls only through context.
                context.Post(New SendOrPostCallback(
                Sub()
                    SyohnResultPanel.ReadCount = size
                End Sub), Nothing)

                Using r As New StreamReader(ms, Encoding.Default)
                    ' The product loader gets the stream and the line count. It fills the product
                    ' module's row array and the counters that the F9 case reads back.
                    mH1280MTA.FncCSV読込処理(r, size)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Same steps as ReadSyohnCsv, with the prefix and header flags from the order module. The file
    ''' list is kept for Fnc実行後処理_HACYU.
    ''' </summary>
    Private Sub ReadHacyuCsv()
        'CSVファイル取得
        Dim files = New List(Of String)(Directory.GetFiles(gstrReadDirectory, String.Format(GetFilesFormat, H0291MT.ModH0291MT_Main.gstrReadFile)))
        files = files.FindAll(Function(f) Regex.IsMatch(Path.GetFileName(f), H0291MT.ModH0291MT_Main.gstrReadFile + RegexFormat, RegexOptions.IgnoreCase))
        files.Sort(Function(x, y) x.CompareTo(y))
        ReadedHacyuFileList = files

        Using ms As New MemoryStream()
            Using sw As New StreamWriter(ms, Encoding.Default)
                Dim size As Integer = 0
                For Each file As String In files
                    Using reader As New StreamReader(file, Encoding.Default)
                        Dim line As Integer = 0
                        If H0291MT.ModH0291MT_Main.gint1LineFlag > 0 Then
                            line -= 1
                        End If
                        If H0291MT.ModH0291MT_Main.gint2LineFlag > 0 Then
                            line -= 1
                        End If
                        While reader.Peek() <> -1
                            Dim str1 As String = reader.ReadLine()
                            line += 1
                            If line > 0 Then
                                size += 1
                                sw.WriteLine("{0},{1},{2}", Path.GetFileName(file), line, str1)
                            End If
                        End While
                    End Using
                Next
                sw.Flush()
                ms.Position = 0

                context.Post(New SendOrPostCallback(
                Sub()
                    HacyuResultPanel.ReadCount = size
                End Sub), Nothing)

                Using r As New StreamReader(ms, Encoding.Default)
                    mH0291MT.FncCSV読込処理(r, size)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Same steps as ReadSyohnCsv, using this form's gstrReadFile, gint1LineFlag and gint2LineFlag
    ''' from subXml_to_項目Data. The stream goes to FncCSV読込処理 below.
    ''' </summary>
    Private Sub ReadHaibnCsv()
        'CSVファイル取得
        Dim files = New List(Of String)(Directory.GetFiles(gstrReadDirectory, String.Format(GetFilesFormat, gstrReadFile)))
        files = files.FindAll(Function(f) Regex.IsMatch(Path.GetFileName(f), gstrReadFile + RegexFormat, RegexOptions.IgnoreCase))
        files.Sort(Function(x, y) x.CompareTo(y))
        ReadedHaibnFileList = files

        Using ms As New MemoryStream()
            Using sw As New StreamWriter(ms, Encoding.Default)
                Dim size As Integer = 0
                For Each file As String In files
                    Using reader As New StreamReader(file, Encoding.Default)
                        Dim line As Integer = 0
                        If gint1LineFlag > 0 Then
                            line -= 1
                        End If
                        If gint2LineFlag > 0 Then
                            line -= 1
                        End If
                        While reader.Peek() <> -1
                            Dim str1 As String = reader.ReadLine()
                            line += 1
                            If line > 0 Then
                                size += 1
                                sw.WriteLine("{0},{1},{2}", Path.GetFileName(file), line, str1)
                            End If
                        End While
                    End Using
                Next
                sw.Flush()
                ms.Position = 0

                context.Post(New SendOrPostCallback(
                Sub()
                    HaibnResultPanel.ReadCount = size
                End Sub), Nothing)

                Using r As New StreamReader(ms, Encoding.Default)
                    Call FncCSV読込処理(r, size)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Opens the master search for the master number held in gudt項目Data(intTag).intColam, with both
    ''' filter conditions off. Only master 14 (担当者) is acted on. The chosen code goes into header
    ''' slot 8 formatted "0000", so 12 becomes "0012", and is then checked again with its password.
    ''' </summary>
    Private Sub subHome_Key_Down(ByVal intTag As Integer)
        Dim intMaster As Integer
        Dim frmMaster As frmMASTER_GET.mfrmMASTER_GET
        intMaster = gudt項目Data(intTag).intColam
        frmMaster = New frmMASTER_GET.mfrmMASTER_GET
        With frmMaster
            .mobjCmn = gobjCommDB
            .mcnnMate = gobjCommDB.mcnnMate

            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0
            .mintInMaster = intMaster               'マスターセット
            .mintInKaisya = gintIni会社

            ' Set before the dialog opens, so a subTANTO_Get reached while it is open does no
            ' lookup.
            mblnChk_Cancel = True
            If .mblnInCond1_Flag = True Then
                .Height = 500
                If .mblnInCond2_Flag = True Then
                    .Height = 525
                End If
            End If

            .ShowDialog()
            If .mblnOutFlag = True Then
                '戻り値取得
                Select Case .mintInMaster
                    Case 14
                        '担当者入力
                        CntHP.mcntHP_NAME(8) = Format(.mlngOutCD, "0000")
                        mblnChk_Cancel = False
                        ' subTANTO_Get(True) asks for the password when the 担当者 has one. A wrong
                        ' password calls this method again, so the search and password prompts
                        ' repeat until a valid choice is made or the search is cancelled.
                        subTANTO_Get(True)
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        subFkey_Function()
                    Case 25
                End Select
            ElseIf intTag = 0 Then
                ' With no selection and tag 0, the keys are just redisplayed.
                subFkey_Function()
            End If
        End With
        frmMaster = Nothing
    End Sub

    ''' <summary>
    ''' Checks the code in header slot 8 against the 担当者 master. With blnCheck False, as at startup,
    ''' a registered code is accepted without a password. With True, the password is asked when
    ''' mintPassWord is not 0 and compared with the entry from gobjPassWord. A wrong password or an
    ''' unregistered code reopens the master search, and nothing is checked while mblnChk_Cancel is
    ''' True.
    ''' </summary>
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)
        'どこにでもここに飛んでくる可能性がある
        Dim lngTANTO As Long
        Dim blnOK As Boolean
        mblnERR_On = True
        If mblnChk_Cancel = False Then


            ' CLng of the header text needs slot 8 to hold a number when this runs.
            lngTANTO = CLng(CntHP.mcntHP_NAME(8))
            With gobjTanto
                .mintKAISYA = gintIni会社
                .mlngCD = lngTANTO
                blnOK = .fncTANTO_Check
            End With


            If blnOK = True Then
                If blnCheck = False Then
                    subTANTO_OK(lngTANTO)
                Else
                    If gobjTanto.mintPassWord = 0 Then
                        subTANTO_OK(lngTANTO)
                    Else
                        gobjPassWord.ShowDialog()
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            subTANTO_OK(lngTANTO)
                        Else
                            MsgBox("パスワードが違います。担当者入力できません")
                            mblnERR_On = True
                            subHome_Key_Down(0)
                        End If
                    End If
                End If
            Else
                ' The name slot shows this text while the search is open again.
                CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                subHome_Key_Down(0)
            End If
        End If
        ' On every path the header is redrawn and the cancel flag cleared.
        CntHP.mcntHP_Disp()
        mblnChk_Cancel = False
    End Sub
    ''' <summary>
    ''' Stores the accepted 担当者. Slot 8 is reformatted to five digits (12 becomes "00012"), slot 9
    ''' gets the name, and the code and level go to the globals that FormClosed saves.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)

        CntHP.mcntHP_NAME(8) = Format(lngTANTO, "00000")
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel


        mblnERR_On = False
    End Sub

    ''' <summary>
    ''' Writes the current 担当者, its level and the last-used read and write CSV paths into the
    ''' settings object before psb共通終了 is called. The connection is closed only when mblnDBOpen is
    ''' set, and then the shared objects are released.
    ''' </summary>
    Private Sub mFrmH0291HO_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast = gstrIniCSV_READ_PATHLast

        gobjCommDB.psb共通終了()
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If
        '共通DBからの受け取りは最後にする
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjSystm = Nothing
        gobjMaker = Nothing
        gobjClass = Nothing
        gobjHinban = Nothing
        gobjSname = Nothing
        gobjSyohn = Nothing
        gobjTaxMF = Nothing
        gobjPassWord = Nothing
        gobjJan = Nothing
        gFrm店舗選択 = Nothing
        gobjHACY = Nothing


    End Sub

    ''' <summary>
    ''' Writes the NG rows of all three kinds into one CSV chosen through gobjCommDB's save step. It
    ''' starts in the last-used write path when gintIniCSV_WRITE_Last is 1, otherwise in the
    ''' configured one. The default name is the header title without spaces, plus _ and the program
    ''' ID. Only status 0 writes; the other statuses just show their messages.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        'Shift-JIS
        Dim intJyotai As Integer

        Dim files As List(Of String)
        'ファイル書出
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        CntFP.cntsubFP_Disp(5)

        ' Both full-width and half-width spaces are removed from gHeaderTitle for the title and
        ' the file name.
        gobjCommDB.mstrCSV_Write_Title = (Replace(Replace(gHeaderTitle, "　", ""), " ", "")) & "ＣＳＶ書出し"
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = (Replace(Replace(gHeaderTitle, "　", ""), " ", "")) & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()
        intJyotai = gobjCommDB.mintCSV_Write_Status


        Select Case intJyotai
            Case 0
                ' Each kind with NG rows adds its lines followed by an empty string, which the
                ' join turns into a blank line between blocks. For example, NG rows only in the
                ' order and distribution data give the order block, a blank line, the distribution
                ' block and a final blank line.
                files = New List(Of String)

                If H1280MTA.ModH1280MTA_Main.gintNG_Co > 0 Then
                    files.AddRange(mH1280MTA.CSV書出())
                    files.Add(String.Empty)
                End If

                If H0291MT.ModH0291MT_Main.gintNG_Co > 0 Then
                    files.AddRange(mH0291MT.CSV書出())
                    files.Add(String.Empty)
                End If

                If gintNG_Co > 0 Then
                    files.AddRange(CSV書出())
                    files.Add(String.Empty)
                End If

                'CSVファイル出力
                If Not FncCSV_Write(String.Join(Environment.NewLine, files)) Then
                    ' On failure FncCSV_Write has already shown its message, so the success
                    ' message and the last-path update are skipped.
                    Exit Sub
                End If

                With gobjCommDB
                    If .FncGET_MSG(27, 27) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
                ' The path is remembered only after a successful write, and it is saved at close.
                gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
        End Select
    End Sub

    ''' <summary>
    ''' Builds the distribution block: the heading and column titles, then one line for each NG row.
    ''' </summary>
    Public Function CSV書出() As List(Of String)
        Dim csvs As List(Of String) = New List(Of String)

        fncCSV_Write_Head(csvs)
        fncCSV_Write_Item(csvs)

        Return csvs
    End Function

    Private Function fncCSV_Write_Head(ByVal csvs As IList(Of String)) As Boolean
        ' The heading already ends in vbCrLf, so after the NewLine join an empty line follows it.
        Dim strData As String = (Replace(Replace(gHeaderTitle, "　", ""), " ", "")) & "(" & gstrPGMID & ")" & vbCrLf
        csvs.Add(strData)
        fncCSV_Write_Title(csvs)
    End Function

    ''' <summary>
    ''' Column titles 1 to 7 of 帳票ヘッダーA, each followed by a comma. With the default definition they
    ''' are ファイル名, ライン, 仕入先, 商品, 店舗, 伝票番号 and the error-legend text, matching the seven fields that
    ''' fncCSV_Write_Item writes.
    ''' </summary>
    Private Function fncCSV_Write_Title(ByVal csvs As IList(Of String)) As Boolean
        Dim strData As String
        strData = ""
        With gudt帳票ヘッダー項目Data(0)
            strData = strData & .mstrHeaderNm1 & ","
            strData = strData & .mstrHeaderNm2 & ","
            strData = strData & .mstrHeaderNm3 & ","
            strData = strData & .mstrHeaderNm4 & ","
            strData = strData & .mstrHeaderNm5 & ","
            strData = strData & .mstrHeaderNm6 & ","
            strData = strData & .mstrHeaderNm7 & ","
        End With
        csvs.Add(strData)
    End Function

    ''' <summary>
    ''' Walks rows 1 to Length − 1, because FncCSV読込処理 stores rows from index 1 and ReDim (size)
    ''' makes size + 1 elements; 5 lines give indexes 0 to 5 and rows 1 to 5. Only rows whose
    ''' mintERR is not 0 are written, as file name, line, maker, JAN, store, slip and error text.
    ''' </summary>
    Private Function fncCSV_Write_Item(ByVal csvs As IList(Of String)) As Boolean
        Dim intI As Integer
        Dim strDest As String
        With gudtHAIBN
            For intI = 1 To gudtHAIBN.Length - 1
                strDest = ""
                With gudtHAIBN(intI)
                    If .mintERR <> 0 Then
                        strDest = strDest & .mstrFileName & ","
                        strDest = strDest & .mintLinePerFile.ToString & ","
                        strDest = strDest & Format(.mintMaker, "#0") & ","
                        strDest = strDest & Format(.mlngJAN, "#0") & ","
                        strDest = strDest & Format(.mintTENPO, "#0") & ","
                        strDest = strDest & Format(.mintDENP, "#0") & ","
                        strDest = strDest & .mstrErr & ","
                        csvs.Add(strDest)
                    End If
                End With
            Next intI

        End With
        Return True
    End Function

    ''' <summary>
    ''' When pfcCSV_Write_Item fails, shows message 20 and returns False so the caller stops.
    ''' </summary>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean
        FncCSV_Write = True
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) = False Then
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            FncCSV_Write = False
        End If
    End Function

    ''' <summary>
    ''' Loads the tagged stream into gudtHAIBN. gintERRType is set to 9 first, and every failed
    ''' check stores it as mintERR. Fnc実行処理 writes only rows with mintERR below 9, so any flagged
    ''' row is left out. ReDim discards earlier rows and puts stream line n at index n.
    ''' gintCSV_File_Co ends as the count of all lines read, NG included.
    ''' </summary>
    Function FncCSV読込処理(ByVal File_st As StreamReader, ByVal size As Integer) As Boolean
        FncCSV読込処理 = True

        Dim strData As String
        Dim cntCSV_line As Integer
        gintERRType = 9
        gintOK_Co = 0
        gintNG_Co = 0
        cntCSV_line = 0

        RaiseEvent FooterMessageChanged("配分読込処理を開始しました。", False)
        RaiseEvent ProgressInitialize(size)

        ReDim gudtHAIBN(size)

        While File_st.Peek() <> -1
            strData = File_st.ReadLine()
            cntCSV_line = cntCSV_line + 1
            Call FncCSV_Data_処理(strData, cntCSV_line)
            RaiseEvent ProgressChanged(cntCSV_line)
        End While

        gintCSV_File_Co = cntCSV_line
        RaiseEvent FooterMessageChanged("配分読込処理を終了しました。", False)
    End Function

    ''' <summary>
    ''' Checks one tagged line into gudtHAIBN(intLine) and counts it as OK or NG.
    ''' </summary>
    Private Function FncCSV_Data_処理(ByVal strData As String, ByVal intLine As Integer) As Boolean
        Dim intI As Integer
        Dim intJ As Integer

        FncCSV_Data_処理 = True

        ' Fields 0 and 1 are the file name and per-file line number added by ReadHaibnCsv; the
        ' line number is converted implicitly under Option Strict Off. mstrData keeps the whole
        ' tagged line for the OK and NG logs.
        Dim csv = New List(Of String)(Split(strData, ","))

        gudtHAIBN(intLine).mstrFileName = csv(0)
        gudtHAIBN(intLine).mintLinePerFile = csv(1)
        gudtHAIBN(intLine).mstrData = strData

        Dim strSyori As String()
        ' strSyori holds only the original CSV fields, so definition column 1 is strSyori(0).
        strSyori = csv.GetRange(2, csv.Count - 2).ToArray

        ' A line with fewer fields than the highest enabled column number is marked NG (codes 92
        ' and 91), and none of its fields is stored. With the default definition the highest
        ' column is 11, so a line with 10 fields is rejected.
        If strSyori.Length < gintMax_HAIBNcolam Then
            Call FncCSV_Data_Set(intLine, 92, "9")
            Call FncCSV_Data_Set(intLine, 91, FormatErrorMessage(strSyori.Length))
            FncCSV_Data_処理 = False
        Else
            ' For each CSV field, items 2 to 150 are scanned for enabled items mapped to that
            ' column (intColam = intI + 1). By default メーカー is column 1 and takes strSyori(0), and
            ' 商品 is column 2 and takes strSyori(1). Quotes are removed and the value trimmed
            ' before the check, and failures are recorded on the row through FncCSV_Data_Set codes
            ' 90 and 91.
            For intI = 0 To gintMax_HAIBNcolam - 1
                intJ = 2   'メーカー項目からセット
                Do Until intJ > 150
                    If gudt項目Data(intJ).intFlag = 1 Then
                        If gudt項目Data(intJ).intColam = intI + 1 Then
                            If FncCSV_Data_Check_Main(intLine, intJ, strSyori(intI).Replace("""", "").Trim) = False Then
                                FncCSV_Data_処理 = False
                                Exit Do
                            End If
                        End If
                    End If
                    intJ = intJ + 1
                Loop
                If FncCSV_Data_処理 = False Then
                    Exit For
                End If
            Next intI
        End If

        ' The JAN check runs after all fields, because it needs both the JAN and the store. It is
        ' skipped when the JAN is 0 or was not stored. Otherwise fncＪＡＮ_Chk must pass, and when
        ' item 3's intCheck is 1 the product master must also hold that store and JAN.
        With gudtHAIBN(intLine)
            Dim strJAN As String
            Dim intJAN_S As Integer
            strJAN = gudt項目Data(3).strName.Trim
            intJAN_S = gudt項目Data(3).intCheck
            If .mlngJAN > 0 Then
                gobjJan.mlngInJAN = .mlngJAN
                If Not gobjJan.fncＪＡＮ_Chk Then
                    .mintERR = gintERRType
                    .mstrErr = .mstrErr & "," & InvalidErrorMessage(strJAN, .mlngJAN)
                Else
                    If intJAN_S = 1 Then
                        If Not CheckSyohnMf(.mintTENPO, .mlngJAN) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strJAN, .mlngJAN)
                        End If
                    End If
                End If
            End If
        End With

        ' Only clean rows get product master values, and OK plus NG always equals the number of
        ' lines loaded.
        If gudtHAIBN(intLine).mintERR = 0 Then
            Call subSyohn_Data_GET(intLine)
            gintOK_Co = gintOK_Co + 1
        Else
            gintNG_Co = gintNG_Co + 1
        End If

    End Function

    ''' <summary>
    ''' Checks one field in the order empty, numeric, zero, size. The first failure sets codes 90
    ''' and 91 on the row, and only a value that passes every check is stored through
    ''' FncCSV_Data_Set. For the default 店舗 item (numeric, zero not allowed, 5 digits), "0" fails
    ''' the zero check and "123456" exceeds 99999.
    ''' </summary>
    Private Function FncCSV_Data_Check_Main(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean
        Dim strITEM As String
        Dim intNumeric As Integer
        Dim intZero As Integer
        Dim intByte As Integer
        Dim intNull As Integer

        FncCSV_Data_Check_Main = True
        strITEM = gudt項目Data(intXml).strName.Trim
        intNumeric = gudt項目Data(intXml).intNumeric
        intZero = gudt項目Data(intXml).intZero
        intByte = gudt項目Data(intXml).intByte
        intNull = gudt項目Data(intXml).intNull
        ' In Visual Basic, comparing a String with = Nothing is also true for an empty string, so
        ' an empty field takes this branch. It is an error only when the item's intNull is not 0.
        If strData = Nothing Then
            If intNull = 0 Then
                If intNumeric = 0 Then
                    strData = " "
                Else
                    strData = "0"
                End If
            Else
                Call FncCSV_Data_Set(intLine, 90, "1")
                Call FncCSV_Data_Set(intLine, 91, NullErrorMessage(strITEM))
            End If
        ElseIf FncNumeric_check(strData, intNumeric) = True Then
            If FncZero_check(strData, intZero, intNumeric) = True Then
                If FncByte_check(strData, intByte, intNumeric) = True Then
                    Call FncCSV_Data_Set(intLine, intXml, strData)
                Else
                    Call FncCSV_Data_Set(intLine, 90, "1")
                    Call FncCSV_Data_Set(intLine, 91, ByteErrorMessage(strITEM))
                End If
            Else
                Call FncCSV_Data_Set(intLine, 90, "1")
                Call FncCSV_Data_Set(intLine, 91, ZeroErrorMessage(strITEM))
            End If
        Else
            Call FncCSV_Data_Set(intLine, 90, "1")
            Call FncCSV_Data_Set(intLine, 91, NumericErrorMessage(strITEM))
        End If

    End Function

    ''' <summary>
    ''' Only numeric items (intNumeric 1) are tested. IsNumeric also accepts forms such as "1.5" or
    ''' " 12 ", which CLng and CInt convert later.
    ''' </summary>
    Private Function FncNumeric_check(ByVal strData As String, ByVal intNumeric As Integer) As Boolean
        FncNumeric_check = True
        If intNumeric = 1 Then
            If Not IsNumeric(strData) Then
                FncNumeric_check = False
            End If
        End If
    End Function
    ''' <summary>
    ''' Applies only to numeric items with intZero 1. CLng rounds first, so "0.4" counts as zero and
    ''' fails.
    ''' </summary>
    Private Function FncZero_check(ByVal strData As String, ByVal intZero As Integer, ByVal intNumeric As Integer) As Boolean
        FncZero_check = True
        If intNumeric = 1 Then
            If intZero = 1 Then
                If CLng(strData) = 0 Then
                    FncZero_check = False
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Text items are limited by their Shift_JIS byte count, where a full-width character takes two
    ''' bytes; "カラー" is 6 bytes and fits a limit of 10. Numeric items are limited to intByte digits
    ''' through 10 ^ intByte − 1, so 4 gives 9999.
    ''' </summary>
    Private Function FncByte_check(ByVal strData As String, ByVal intByte As Integer, ByVal intnumeric As Integer) As Boolean
        Dim intWK_Byte As Integer
        Dim lngValue As Long

        FncByte_check = True

        If intnumeric = 0 Then
            intWK_Byte = Encoding.GetEncoding("Shift_JIS").GetByteCount(strData)
            If intWK_Byte > intByte Then
                FncByte_check = False
            End If
        Else
            lngValue = (10 ^ intByte) - 1
            If CLng(strData) > lngValue Then
                FncByte_check = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Stores one checked value into gudtHAIBN(intLine) by item number, running the item's master
    ''' check when its intCheck is 1. Numbers 90 to 92 are not items: 90 marks the row with
    ''' gintERRType, 91 appends a message, and 92 marks it with 9, which equals gintERRType during a
    ''' load.
    ''' </summary>
    Private Function FncCSV_Data_Set(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean
        Dim strITEM As String
        Dim intChk As Integer

        FncCSV_Data_Set = True

        strITEM = ""
        intChk = 0

        ' Only real items have a name and a check flag; for 90 to 92 both stay empty.
        If intXml < 90 Then
            strITEM = gudt項目Data(intXml).strName.Trim
            intChk = gudt項目Data(intXml).intCheck
        End If

        With gudtHAIBN(intLine)
            Select Case intXml
                Case 2      'メーカー
                    ' A failing master check marks the row NG, but the value is still stored.
                    .mintMaker = CInt(strData.Trim)
                    If intChk = 1 Then
                        If Not FncMakerSiireCheck(.mintMaker) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strITEM, .mintMaker)
                        End If
                    End If
                Case 3      '商品
                    .mlngJAN = CLng(strData.Trim)
                Case 4      '店舗
                    .mintTENPO = CInt(strData.Trim)
                    If intChk = 1 Then
                        If Not FncTenpo_Check(.mintTENPO) Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strITEM, .mintTENPO)
                        End If
                    End If
                Case 5      '伝票番号
                    .mintDENP = CInt(strData.Trim)
                Case 6      '品番
                    .mstrHINBAN = strData.Trim
                Case 7      'カラー
                    .mstrCOLOR = strData.Trim
                Case 8      'サイズ
                    .mstrSSIZE = strData.Trim
                Case 9      'カラー番号
                    .mintCOLONO = CInt(strData.Trim)
                    If intChk = 1 Then

                        ' A valid color number replaces mstrCOLOR with its name from
                        ' GetNM_MySname. Columns are processed in column order, so a カラー text
                        ' column placed after カラー番号 would overwrite that name again; by default
                        ' カラー is disabled. Size numbers below work the same way.
                        If Not FncSName_Check(8, .mintCOLONO) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strITEM, .mintCOLONO)
                        Else
                            .mstrCOLOR = GetNM_MySname(8, .mintCOLONO)
                        End If
                    End If
                Case 10     'サイズ番号
                    .mintSIZENO = CInt(strData.Trim)
                    If intChk = 1 Then

                        If Not FncSName_Check(6, .mintSIZENO) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strITEM, .mintSIZENO)
                        Else
                            .mstrSSIZE = GetNM_MySname(6, .mintSIZENO)
                        End If
                    End If
                Case 11     '部門
                    .mintBUMON = CInt(strData.Trim)
                    If intChk = 1 Then

                        If Not FncBumon_Check(.mintBUMON) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strITEM, .mintBUMON)
                        End If
                    End If
                Case 12     '棚番
                    .mintTANABAN = CInt(Trim(strData))
                Case 13     '上代
                    .mdecUKIN = CDec(strData.Trim)
                Case 14     '発注数
                    .mdecHacyuSuu = CDec(strData.Trim)
                Case 15     '仕入数
                    .mdecSiireSuu = CDec(strData.Trim)
                Case 16     '配分数
                    .mdecKOSU = CDec(strData.Trim)
                Case 17     '済フラグ
                    .mintSUMI = CInt(strData.Trim)
                Case 18     '更新日
                    ' The date check applies only when 更新日's intCheck is 1, and by default that
                    ' item is disabled.
                    .mintKOSINDATE = CInt(strData.Trim)
                    If intChk = 1 Then
                        If Not FncDate_Check(.mintKOSINDATE) Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strITEM)
                        End If
                    End If
                Case 19     '更新フラグ
                    .mintKOSIN = CInt(strData.Trim)
                Case 90
                    .mintERR = gintERRType
                Case 91
                    ' Each message is appended as "," & text, so mstrErr starts with a comma. The
                    ' NG log strips every comma from it.
                    .mstrErr = .mstrErr & "," & strData
                Case 92
                    .mintERR = 9
            End Select
        End With

    End Function

    ''' <summary>
    ''' With gintSYS_TYPE 1 the file is looked for in the system directory first and then in the
    ''' application folder; otherwise only the application folder is used. A missing file is created
    ''' from defaults at the last path tried. A read or conversion error, including a malformed
    ''' field in subXml_to_項目Data, shows message 90 and closes the form.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        'Stream_Read
        With gobjCommDB
            If .gintSYS_TYPE = 1 Then
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File


                If File.Exists(mstrXml画面定義_File) = False Then
                    mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
                End If
            Else
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        End With
        If File.Exists(mstrXml画面定義_File) = True Then
            Dim sr_r As New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                mXml画面定義 = serializer.Deserialize(sr_r)
                sr_r.Close()
                Call subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                sr_r.Close()
                Me.Close()
            End Try
        Else
            Call subXML_NoFile()
            Call subXml_to_項目Data()
        End If
    End Sub

    ''' <summary>
    ''' Default distribution definition, written to the path chosen by subXml_画面定義_Read. Item fields
    ''' are dummy, name, Flag, column, Check, Num, Zero, Byte and NULL, in the order sub各項目定義変換処理
    ''' reads them. For example, メーカー is enabled in column 1, master-checked, numeric, zero not
    ''' allowed, up to 9 digits, and must not be empty. For the three file entries, field 0 is the
    ''' folder and field 1 the name; the read prefix is HAIBN.
    ''' </summary>
    Private Sub subXML_NoFile()
        'DOWNLOAD_CSV
        mXml画面定義.Xml名称 = "Dummy,                配分ＣＳＶ取込,Flag,col,Check,Num,Zero,Byte,NULL,"
        mXml画面定義.Xmlタイトル = "Dummy,        配分ＣＳＶ取込処理,0000,014,00000,000,0000,0000,0,"
        mXml画面定義.Xml種別 = "Dummy,                              ,0000,000,00000,000,0000,0000,0,"
        mXml画面定義.Xmlヘダー = "Dummy,                            ,0001,000,00000,000,0000,0000,0,"
        mXml画面定義.Xmlメーカー = "Dummy,                  メーカー,0001,001,00001,001,0001,0009,1,"
        mXml画面定義.Xml商品 = "Dummy,                 　　　　 商品,0001,002,00001,001,0001,0013,1,"
        mXml画面定義.Xml店舗 = "Dummy,              　　　　    店舗,0001,003,00001,001,0001,0005,1,"
        mXml画面定義.Xml伝票番号 = "Dummy,                  伝票番号,0001,004,00000,001,0001,0008,1,"
        mXml画面定義.Xml品番 = "Dummy,                 　　　　 品番,0001,005,00000,000,0000,0015,0,"
        mXml画面定義.Xmlカラー = "Dummy,                      カラー,0000,000,00000,000,0000,0010,0,"
        mXml画面定義.Xmlサイズ = "Dummy,                      サイズ,0000,000,00000,000,0000,0010,0,"
        mXml画面定義.Xmlカラー番号 = "Dummy,              カラー番号,0001,006,00001,001,0001,0004,1,"
        mXml画面定義.Xmlサイズ番号 = "Dummy,              サイズ番号,0001,007,00001,001,0001,0004,1,"
        mXml画面定義.Xml部門 = "Dummy,                 　　　　 部門,0001,008,00001,001,0001,0004,1,"
        mXml画面定義.Xml棚番 = "Dummy,                 　　　　 棚番,0000,000,00000,001,0000,0008,0,"
        mXml画面定義.Xml上代 = "Dummy,                 　　     上代,0000,000,00000,001,0000,0010,0,"
        mXml画面定義.Xml発注数 = "Dummy,                 　　 発注数,0001,010,00000,001,0001,0010,0,"
        mXml画面定義.Xml仕入数 = "Dummy,                 　　 仕入数,0001,011,00000,001,0001,0010,0,"
        mXml画面定義.Xml配分数 = "Dummy,                 　　 配分数,0001,009,00000,001,0001,0010,0,"
        mXml画面定義.Xml済フラグ = "Dummy,                  済フラグ,0000,000,00000,001,0001,0001,0,"
        mXml画面定義.Xml更新日 = "Dummy,                      更新日,0000,000,00001,001,0001,0008,1,"
        mXml画面定義.Xml更新フラグ = "Dummy,              更新フラグ,0000,000,00000,001,0001,0001,0,"
        mXml画面定義.Xml読込ファイル = "c:\Mate\READ_FILE,HAIBN,0000,000,00000,000,0000,0000,0000,"
        mXml画面定義.Xml正常ファイル = "c:\Mate\READ_OK_FILE,OK_配分File,0030,000,00000,000,0000,0000,0000,"
        mXml画面定義.Xmlエラーファイル = "c:\Mate\READ_NG_FILE,NG_配分File,0000,000,00000,000,0000,0000,0000,"
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,ファイル名,ライン,仕入先,商品,店舗,伝票番号,エラー内容 (Nu)=NULL(N)=Numeric(Z)=Zero(B)=Byte(??)=MFCheck,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xmlプリンター = ""

        'Stream_Write
        Dim sw As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' The defaults are saved, so the next start reads them from the file.
        serializer.Serialize(sw, mXml画面定義)
        sw.Close()
    End Sub

    ''' <summary>
    ''' Turns the definition strings into gudt項目Data and the distribution globals. gint1LineFlag
    ''' comes from 種別 field 2 and gint2LineFlag from ヘダー field 2; the defaults 0 and 1 make
    ''' ReadHaibnCsv skip one line per file. Item 0 is then overwritten from タイトル, so the intColam
    ''' used by subHome_Key_Down becomes that entry's column field (014, also 14 by default).
    ''' </summary>
    Public Sub subXml_to_項目Data()
        Dim strData() As String
        gudt項目Data(0).intColam = 14

        strData = Split(mXml画面定義.Xml名称, ",")
        ' Names in field 1 are trimmed, because the defaults pad them with spaces.
        gstrH0291HOTitle = strData(1).Trim
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        gHeaderTitle = strData(1).Trim
        strData = Split(mXml画面定義.Xml種別, ",")
        gint1LineFlag = strData(2)
        gstr種別 = strData(1).Trim
        strData = Split(mXml画面定義.Xmlヘダー, ",")
        gint2LineFlag = strData(2)
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strData, 0)

        ' Reset after item 0, so only the items below decide the highest column. By default the
        ' enabled columns run from 1 to 11.
        gintMax_HAIBNcolam = 0
        '2キー
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, 3)
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, 4)
        strData = Split(mXml画面定義.Xml伝票番号, ",")
        Call sub各項目定義変換処理(strData, 5)
        strData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strData, 6)
        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, 7)
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, 8)
        strData = Split(mXml画面定義.Xmlカラー番号, ",")
        Call sub各項目定義変換処理(strData, 9)
        strData = Split(mXml画面定義.Xmlサイズ番号, ",")
        Call sub各項目定義変換処理(strData, 10)
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, 11)
        strData = Split(mXml画面定義.Xml棚番, ",")
        Call sub各項目定義変換処理(strData, 12)
        strData = Split(mXml画面定義.Xml上代, ",")
        Call sub各項目定義変換処理(strData, 13)
        strData = Split(mXml画面定義.Xml発注数, ",")
        Call sub各項目定義変換処理(strData, 14)
        strData = Split(mXml画面定義.Xml仕入数, ",")
        Call sub各項目定義変換処理(strData, 15)
        strData = Split(mXml画面定義.Xml配分数, ",")
        Call sub各項目定義変換処理(strData, 16)
        strData = Split(mXml画面定義.Xml済フラグ, ",")
        Call sub各項目定義変換処理(strData, 17)
        strData = Split(mXml画面定義.Xml更新日, ",")
        Call sub各項目定義変換処理(strData, 18)
        strData = Split(mXml画面定義.Xml更新フラグ, ",")
        Call sub各項目定義変換処理(strData, 19)

        '標準
        strData = Split(mXml画面定義.Xml読込ファイル, ",")
        ' Items 201 to 203 hold the read, OK and NG file entries.
        Call sub各項目定義変換処理(strData, 201)
        strData = Split(mXml画面定義.Xml正常ファイル, ",")
        Call sub各項目定義変換処理(strData, 202)
        strData = Split(mXml画面定義.Xmlエラーファイル, ",")
        Call sub各項目定義変換処理(strData, 203)

        ' All three read methods search gstrReadDirectory, and txtRead_File shows it.
        gstrReadDirectory = gudt項目Data(201).strDummy
        gstrReadFile = gudt項目Data(201).strName

        ' The OK log name carries the date from the moment the definition is loaded, in the form
        ' name_yyyyMMdd.csv; the NG log name has no date part. Fnc実行後処理_HAIBN moves the read files
        ' into the OK log's folder.
        gstrOKFile = gudt項目Data(202).strDummy & "\" & gudt項目Data(202).strName & "_" & Format(Now(), "yyyyMMdd") & ".csv"
        gstrNGFile = gudt項目Data(203).strDummy & "\" & gudt項目Data(203).strName & ".csv"

        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 0)

        gstrPrinterNm = mXml画面定義.Xmlプリンター

    End Sub

    ''' <summary>
    ''' Fields 0 to 8 of a definition entry fill the item. The numeric fields rely on Option Strict
    ''' Off conversion, so a non-numeric value or fewer than nine fields throws. An enabled item
    ''' raises gintMax_HAIBNcolam to its column when that column is higher.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目Data(intI)
            .strDummy = strData(0)                                  'ダミー
            .strName = strData(1)                                   '項目名
            .intFlag = strData(2)                                   'Flag
            .intColam = strData(3)                                  'Col
            .intCheck = strData(4)                                  'Check
            .intNumeric = strData(5)                                'Num
            .intZero = strData(6)                                   'Zero
            .intByte = strData(7)                                   'Byte
            .intNull = strData(8)                                   'Null
            If .intFlag > 0 Then
                If .intColam > gintMax_HAIBNcolam Then
                    gintMax_HAIBNcolam = .intColam
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Copies the first five fields into gudtCommandData(1) to (5). Further fields are ignored, and
    ''' a shorter array fills fewer entries.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer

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
    ''' Needs at least 31 fields. Field 0 is skipped, and fields 1 to 30 become header names 1 to
    ''' 30.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        'ダミー:データ
        '項目名:タイトル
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
    ''' Builds the shared DataTables. Each gets its key columns before loading, so its rows are
    ''' indexed by them.
    ''' </summary>
    Private Sub SubDataTable_set()

        '店舗設定
        Call SubDataTable_Tenpo()
        '部門設定
        Call SubDataTable_bumon()
        'メイカー設定
        Call SubDataTable_maker()
        'クラス設定
        Call SubDataTable_Class()
        '仕入先
        Call SubDataTable_Siire()
        '品番マスター
        Call SubDataTable_Hinban()
        '担当者マスター
        Call SubDataTable_Tanto()
        '色サイズマスター
        Call SubDataTable_Sname()
        '消費税
        Call SubDataTable_Tax()
        '商品マスター
        Call SubDataTable_Syohn()
        '商品補助
        Call SubDataTable_SyohnH()
    End Sub
    ''' <summary>
    ''' Only the key column is defined here; gobjTenpo fills the table for the company.
    ''' </summary>
    Private Sub SubDataTable_Tenpo()
        Dim dcTENPOpk(0) As DataColumn
        dcTENPOpk(0) = gdtbTenpo.Columns.Add("CD", GetType(System.Int32))
        gdtbTenpo.PrimaryKey = dcTENPOpk
        With gobjTenpo
            .mintKAISYA = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbTenpo)
        End With

    End Sub
    ''' <summary>
    ''' NVL turns nulls into 0 or a space, so every column loads as its declared type. The company
    ''' number goes into the SQL as an integer.
    ''' </summary>
    Private Sub SubDataTable_bumon()
        Dim strSQL As String
        Dim dcPK(0) As DataColumn

        dcPK(0) = gdtbBumon.Columns.Add("CD", GetType(System.Int32))
        gdtbBumon.PrimaryKey = dcPK
        gdtbBumon.Columns.Add("NM", GetType(System.String))
        gdtbBumon.Columns.Add("URITAX", GetType(System.Int32))
        gdtbBumon.Columns.Add("SIRTAX", GetType(System.Int32))
        gdtbBumon.Columns.Add("PBAISU", GetType(System.Int32))
        gdtbBumon.Columns.Add("TAXNO", GetType(System.Int32))


        strSQL = ""
        strSQL = strSQL & " SELECT "
        strSQL = strSQL & "  NVL(CD    ,0)  AS CD "
        strSQL = strSQL & " ,NVL(NM, ' ') AS NM "
        strSQL = strSQL & " ,NVL(URITAX,0)  AS URITAX "
        strSQL = strSQL & " ,NVL(SIRTAX,0)  AS SIRTAX "
        strSQL = strSQL & " ,NVL(PBAISU,0)  AS PBAISU "
        strSQL = strSQL & " ,NVL(TAXNO ,0)  AS TAXNO "
        strSQL = strSQL & " FROM BUMON "
        strSQL = strSQL & " WHERE KAISYA = " & gintIni会社

        Call FncSQL_Read_Exec_Table(strSQL, gdtbBumon)

    End Sub
    Private Sub SubDataTable_maker()
        Dim dcPK(0) As DataColumn
        'メイカー設定
        dcPK(0) = gdtbMaker.Columns.Add("CD", GetType(System.Int32))
        gdtbMaker.PrimaryKey = dcPK
        With gobjMaker
            .mintKaisya = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbMaker)
        End With
    End Sub
    Private Sub SubDataTable_Class()
        Dim dcPK(0) As DataColumn
        'クラス設定
        dcPK(0) = gdtbClass.Columns.Add("CD", GetType(System.Int32))
        gdtbClass.PrimaryKey = dcPK
        With gobjClass
            .mintKaisya = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbClass)
        End With
    End Sub
    Private Sub SubDataTable_Siire()
        Dim dcPK(0) As DataColumn

        dcPK(0) = gdtbSiire.Columns.Add("CD", GetType(System.Int32))
        gdtbSiire.PrimaryKey = dcPK

        With gobjSiire
            .mintKAISYA = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbSiire)
        End With

    End Sub
    ''' <summary>
    ''' Maker and part number together form the key.
    ''' </summary>
    Private Sub SubDataTable_Hinban()

        Dim dcPK(1) As DataColumn

        dcPK(0) = gdtbHinban.Columns.Add("MAKER", GetType(System.Int32))
        dcPK(1) = gdtbHinban.Columns.Add("HINBAN", GetType(System.String))
        gdtbHinban.PrimaryKey = dcPK

        With gobjHinban
            .mintKAISYA = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbHinban)
        End With
    End Sub
    Private Sub SubDataTable_Tanto()
        Dim dcPK(0) As DataColumn
        '担当者設定
        dcPK(0) = gdtbTanto.Columns.Add("CD", GetType(System.Int64))
        gdtbTanto.PrimaryKey = dcPK
        With gobjTanto
            .mintKAISYA = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbTanto)
        End With
    End Sub

    ''' <summary>
    ''' Name entries are keyed by their Main and Sub numbers together.
    ''' </summary>
    Private Sub SubDataTable_Sname()
        Dim dcPK(1) As DataColumn
        '色サイズ設定
        dcPK(0) = gdtbSname.Columns.Add("Main", GetType(System.Int32))
        dcPK(1) = gdtbSname.Columns.Add("Sub", GetType(System.Int32))
        gdtbSname.PrimaryKey = dcPK

        With gobjSname
            .mintKaisya = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbSname)
        End With
    End Sub
    Private Sub SubDataTable_Tax()
        Dim strSQL As String
        Dim dcPK(0) As DataColumn


        dcPK(0) = gdtbTax.Columns.Add("CD", GetType(System.Int32))
        gdtbTax.PrimaryKey = dcPK
        gdtbTax.Columns.Add("RITU1", GetType(System.Int32))
        gdtbTax.Columns.Add("ZDATE", GetType(System.Int32))
        gdtbTax.Columns.Add("RITU2", GetType(System.Int32))

        strSQL = ""
        strSQL = strSQL & " SELECT "
        strSQL = strSQL & "  NVL(CD    ,0)  AS CD "
        strSQL = strSQL & " ,NVL(RITU1 ,0)  AS RITU1 "
        strSQL = strSQL & " ,NVL(ZDATE ,0)  AS ZDATE "
        strSQL = strSQL & " ,NVL(RITU2 ,0)  AS RITU2 "
        strSQL = strSQL & " FROM TAXMF "
        strSQL = strSQL & " WHERE KAISYA = " & gintIni会社

        Call FncSQL_Read_Exec_Table(strSQL, gdtbTax)

    End Sub

    ''' <summary>
    ''' Clear, then Load with OverwriteChanges. Because the key columns are defined first, rows with
    ''' the same key overwrite one another instead of being duplicated. On failure the SQL and the
    ''' exception are logged and False is returned.
    ''' </summary>
    Private Function FncSQL_Read_Exec_Table(ByVal strSQL As String, ByRef dtbTable As DataTable) As Boolean
        FncSQL_Read_Exec_Table = True

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            mdrdMate = mcmdMate.ExecuteReader
            dtbTable.Clear()
            dtbTable.Load(mdrdMate, LoadOption.OverwriteChanges)

            FncSQL_Read_Exec_Table = True

        Catch ex As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, ex)
            FncSQL_Read_Exec_Table = False
        End Try

        ' The reader is closed on both paths, success or error.
        If mdrdMate IsNot Nothing Then mdrdMate.Close()

    End Function

    ''' <summary>
    ''' Defines the schema only. Store and JAN form the key, and the value columns default to 0, so
    ''' rows added later without them read 0 rather than DBNull.
    ''' </summary>
    Private Sub SubDataTable_Syohn()
        Dim dcPK(1) As DataColumn
        'TENPO
        dcPK(0) = gdtbSyohn.Columns.Add("TENPO", GetType(System.Int32))
        dcPK(1) = gdtbSyohn.Columns.Add("CD", GetType(System.Int64))

        gdtbSyohn.PrimaryKey = dcPK

        gdtbSyohn.Columns.Add("BUMON", GetType(System.Int32))
        gdtbSyohn.Columns("BUMON").DefaultValue = 0
        gdtbSyohn.Columns.Add("SIIRE", GetType(System.Int32))
        gdtbSyohn.Columns("SIIRE").DefaultValue = 0
        gdtbSyohn.Columns.Add("URITAX", GetType(System.Int32))
        gdtbSyohn.Columns("URITAX").DefaultValue = 0
        gdtbSyohn.Columns.Add("DKIN", GetType(System.Decimal))
        gdtbSyohn.Columns("DKIN").DefaultValue = 0
        gdtbSyohn.Columns.Add("DKINS", GetType(System.Decimal))
        gdtbSyohn.Columns("DKINS").DefaultValue = 0
        gdtbSyohn.Columns.Add("UKIN", GetType(System.Decimal))
        gdtbSyohn.Columns("UKIN").DefaultValue = 0
        gdtbSyohn.Columns.Add("UKINS", GetType(System.Decimal))
        gdtbSyohn.Columns("UKINS").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Defines the schema only, with the same store and JAN key as gdtbSyohn.
    ''' </summary>
    Private Sub SubDataTable_SyohnH()
        Dim dcPK(1) As DataColumn
        'TENPO
        dcPK(0) = gdtbSyohnH.Columns.Add("TENPO", GetType(System.Int32))
        dcPK(1) = gdtbSyohnH.Columns.Add("CD", GetType(System.Int64))
        gdtbSyohnH.PrimaryKey = dcPK

    End Sub

    ''' <summary>
    ''' Reads the product for the row's store and JAN, cached under "store-JAN"; store 3 with JAN
    ''' 1234 gives "3-1234". The store's own row is tried first, then store 0. Whichever is found is
    ''' cached under the original key, so later rows with the same pair skip both queries. When
    ''' neither exists nothing is cached or set, and each such row queries again.
    ''' </summary>
    Private Sub subSyohn_Data_GET(ByVal intLine As Integer)
        '商品
        Dim intTEN As Integer
        Dim lngJAN As Long
        Dim key As String
        intTEN = gudtHAIBN(intLine).mintTENPO
        lngJAN = gudtHAIBN(intLine).mlngJAN

        With gobjSyohn
            .sub商品_Clear_All()
            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = intTEN
            .mudtSYOHN(0).mlngCD = lngJAN
            key = String.Format("{0}-{1}", intTEN, lngJAN)
            If syohnCache.ContainsKey(key) Then
                .mudtSYOHN(0) = syohnCache(key)
                Call subSyohn_Data_Set(intLine)
            Else
                If Not .fnc商品_get() Then
                    .mudtSYOHN(0).mintTENPO = 0
                    If .fnc商品_get() Then
                        syohnCache.Add(key, .mudtSYOHN(0))
                        '値セット
                        Call subSyohn_Data_Set(intLine)
                    End If
                Else
                    syohnCache.Add(key, .mudtSYOHN(0))
                    '値セット
                    Call subSyohn_Data_Set(intLine)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills only the fields whose definition is disabled (intFlag 0), so values taken from the CSV
    ''' are never replaced. With the default definition, maker, department and color number come
    ''' from the CSV, while color and size names, shelf and price are filled here.
    ''' </summary>
    Private Sub subSyohn_Data_Set(ByVal intline As Integer)
        With gudtHAIBN(intline)
            '2キー


            If gudt項目Data(2).intFlag = 0 Then
                .mintMaker = gobjSyohn.mudtSYOHN(0).mintMAKER
            End If

            If gudt項目Data(11).intFlag = 0 Then
                .mintBUMON = gobjSyohn.mudtSYOHN(0).mintBUMON
            End If
            If gudt項目Data(6).intFlag = 0 Then
                .mstrHINBAN = gobjSyohn.mudtSYOHN(0).mstrHINBAN
            End If
            If gudt項目Data(9).intFlag = 0 Then
                .mintCOLONO = gobjSyohn.mudtSYOHN(0).mintCOLONO
            End If
            If gudt項目Data(10).intFlag = 0 Then
                .mintSIZENO = gobjSyohn.mudtSYOHN(0).mintSIZENO
            End If
            If gudt項目Data(7).intFlag = 0 Then
                ' When gblnColorNameType is True, the name comes from the product's own text.
                ' Otherwise it is looked up by the product master's color number, not by the
                ' number read from the CSV.
                If gblnColorNameType = True Then
                    .mstrCOLOR = gobjSyohn.mudtSYOHN(0).mstrCOLOR
                Else
                    .mstrCOLOR = GetNM_MySname(8, gobjSyohn.mudtSYOHN(0).mintCOLONO)
                End If
            End If
            If gudt項目Data(8).intFlag = 0 Then
                If gblnSizeNameType = True Then
                    .mstrSSIZE = gobjSyohn.mudtSYOHN(0).mstrSSIZE
                Else
                    .mstrSSIZE = GetNM_MySname(6, gobjSyohn.mudtSYOHN(0).mintSIZENO)
                End If
            End If
            If gudt項目Data(12).intFlag = 0 Then
                .mintTANABAN = gobjSyohn.mudtSYOHN(0).mintTANABAN
            End If

            If gudt項目Data(13).intFlag = 0 Then
                .mdecUKIN = gobjSyohn.mudtSYOHN(0).mdecUKIN
            End If

        End With

    End Sub
    ''' <summary>
    ''' Takes the tax number from the department, or 1 when the department is not found. It then
    ''' calls FncTaxSyori with tax kind 1 and mintHasu from Load, and blnTAX chooses between its two
    ''' paths.
    ''' </summary>
    Private Function FncTAX_Comp(ByVal decSou As Decimal, ByVal blnTAX As Boolean, ByVal intBUMON As Integer, ByVal intTAXKUBN As Integer, ByVal intDATE As Integer) As Decimal

        Dim decTAXData As Decimal = 0
        gobj共通TAX.mintInKeta = 2
        Dim intTAXNO As Integer
        With gobjBumon
            .sub部門_Clear_All()
            .mudtBUMON(0).mintKAISYA = gintIni会社
            .mudtBUMON(0).mintCD = intBUMON

            If .fnc部門_get = True Then

                intTAXNO = .mudtBUMON(0).mintTAXNO
                If intTAXKUBN = 9 Then
                    intTAXKUBN = .mudtBUMON(0).mintSIRTAX
                End If
            Else
                intTAXNO = 1
            End If
        End With

        '1:消費税　2：非課税
        If blnTAX = True Then
            decTAXData = FncTaxSyori(intDATE, intTAXNO, 1, mintHasu, True, decSou)
        Else
            decTAXData = FncTaxSyori(intDATE, intTAXNO, 1, mintHasu, False, decSou)
        End If

        Return decTAXData
    End Function
    ''' <summary>
    ''' Returns decSouData unchanged when intTaxKubn is 2 or no tax master row is found. The rate is
    ''' RITU1 while ZDATE is 0 or later than intDate, and RITU2 otherwise, so ZDATE is the first
    ''' date of the second rate. With blnIN True the amount goes in as mdecTAXOutData and the result
    ''' is mdecTAXInData after subTAXIN; False does the reverse with subTAXOut.
    ''' </summary>
    Private Function FncTaxSyori(ByVal intDate As Integer, ByVal intTaxNo As Integer, ByVal intTaxKubn As Integer, ByVal intHasu As Integer, _
                                 ByVal blnIN As Boolean, ByVal decSouData As Decimal) As Decimal

        FncTaxSyori = decSouData
        Dim decRitu As Decimal
        If intTaxKubn <> 2 Then
            With gobjTaxMF
                .mintKAISYA = gintIni会社
                .mintCD = intTaxNo
                If .fncTAXMF_Check = True Then
                    If .mintZDATE = 0 Or .mintZDATE > intDate Then
                        decRitu = .mdecRITU1
                    Else
                        decRitu = .mdecRITU2
                    End If
                    '返却値セット
                    '内税計算
                    If blnIN = True Then
                        With gobj共通TAX
                            .mdecTAXOutData = decSouData    '消費税出力
                            .mintInType = intHasu
                            .mintTAX = decRitu
                            Call .subTAXIN()
                        End With
                        FncTaxSyori = gobj共通TAX.mdecTAXInData
                        '外税計算
                    Else
                        With gobj共通TAX
                            .mdecTAXInData = decSouData     '消費税出力
                            .mintInType = intHasu
                            .mintTAX = decRitu
                            Call .subTAXOut()
                        End With
                        FncTaxSyori = gobj共通TAX.mdecTAXOutData
                    End If
                End If
            End With
        End If
    End Function
    ''' <summary>
    ''' Writes every product row after index 0 to the OK or NG log, then moves each read file into
    ''' the OK log's folder. An OK line is 正常, the processing date and time as eight digits (time
    ''' 93005 gives 00093005), and the tagged line. An NG line is エラー, the error text without
    ''' commas, and the tagged line. A same-named file already in that folder is deleted first,
    ''' since File.Move does not overwrite.
    ''' </summary>
    Private Sub Fnc実行後処理_SYOHN(ByVal files As List(Of String))
        Dim isFirst As Boolean = True
        Dim strWrite As String
        For Each udt In H1280MTA.ModH1280MTA_Main.gudtSYOHN

            If isFirst Then
                isFirst = False
                Continue For
            End If

            If udt.mintERR = 0 Then
                gobjCommDB.mstrCSV_Write_File_Name = H1280MTA.ModH1280MTA_Main.gstrOKFile
                strWrite = "正常," & Format(udt.mintSyoriDate, "00000000") & "," & Format(udt.mintSyoriTime, "00000000") & "," & udt.mstrData
                gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWrite)
            Else
                gobjCommDB.mstrCSV_Write_File_Name = H1280MTA.ModH1280MTA_Main.gstrNGFile
                strWrite = "エラー," & Replace(udt.mstrErr, ",", "") & "," & udt.mstrData
                gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWrite)
            End If
        Next

        For Each file In files
            Dim directory = IO.Path.GetDirectoryName(H1280MTA.ModH1280MTA_Main.gstrOKFile)
            Dim filename = IO.Path.GetFileName(file)
            Dim copyTo = Path.Combine(directory, filename)

            IO.File.Delete(copyTo)
            IO.File.Move(file, copyTo)

        Next
    End Sub

    ''' <summary>
    ''' Logs and moves the order rows and files the same way, using the order module's OK and NG
    ''' paths.
    ''' </summary>
    Private Sub Fnc実行後処理_HACYU(ByVal files As List(Of String))
        Dim isFirst As Boolean = True
        Dim strWrite As String
        For Each udt In H0291MT.ModH0291MT_Main.gudtHACYU

            If isFirst Then
                isFirst = False
                Continue For
            End If

            If udt.mintERR = 0 Then
                gobjCommDB.mstrCSV_Write_File_Name = H0291MT.ModH0291MT_Main.gstrOKFile
                strWrite = "正常," & Format(udt.mintSyoriDate, "00000000") & "," & Format(udt.mintSyoriTime, "00000000") & "," & udt.mstrData
                gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWrite)
            Else
                gobjCommDB.mstrCSV_Write_File_Name = H0291MT.ModH0291MT_Main.gstrNGFile
                strWrite = "エラー," & Replace(udt.mstrErr, ",", "") & "," & udt.mstrData
                gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWrite)
            End If
        Next

        For Each file In files
            Dim directory = IO.Path.GetDirectoryName(H0291MT.ModH0291MT_Main.gstrOKFile)
            Dim filename = IO.Path.GetFileName(file)
            Dim copyTo = Path.Combine(directory, filename)

            IO.File.Delete(copyTo)
            IO.File.Move(file, copyTo)

        Next
    End Sub
    ''' <summary>
    ''' Logs and moves the distribution rows the same way. Rows written by Fnc実行処理 have mintERR 0
    ''' and carry their processing date and time, while rows left out carry error 9 and go to the NG
    ''' log.
    ''' </summary>
    Private Sub Fnc実行後処理_HAIBN(ByVal files As List(Of String))
        Dim isFirst As Boolean = True
        Dim strWrite As String
        For Each hb In gudtHAIBN

            If isFirst Then
                isFirst = False
                Continue For
            End If

            If hb.mintERR = 0 Then
                gobjCommDB.mstrCSV_Write_File_Name = gstrOKFile
                strWrite = "正常," & Format(hb.mintSyoriDate, "00000000") & "," & Format(hb.mintSyoriTime, "00000000") & "," & hb.mstrData
                gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWrite)
            Else
                gobjCommDB.mstrCSV_Write_File_Name = gstrNGFile
                strWrite = "エラー," & Replace(hb.mstrErr, ",", "") & "," & hb.mstrData
                gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWrite)
            End If
        Next

        For Each file In files
            Dim directory = IO.Path.GetDirectoryName(gstrOKFile)
            Dim filename = IO.Path.GetFileName(file)
            Dim copyTo = Path.Combine(directory, filename)

            IO.File.Delete(copyTo)
            IO.File.Move(file, copyTo)

        Next
    End Sub
    ''' <summary>
    ''' Writes every row with mintERR below 9 in one transaction on the shared connection. Each row
    ''' is looked up by maker, JAN, store and slip number: an absent row is inserted, and an
    ''' existing one is updated from the enabled columns. Any exception is logged, the whole
    ''' transaction is rolled back and False is returned, which keeps the caller from logging and
    ''' moving the files.
    ''' </summary>
    Private Function Fnc実行処理() As Boolean

        Fnc実行処理 = True

        ' cnt is the line count from the last read, so rows 1 to cnt of gudtHAIBN are visited.
        Dim cnt As Integer = gintCSV_File_Co
        Dim work_trn As IDbTransaction
        Dim intI As Integer

        gintWrite_Co = 0
        gintTouroku_Co = 0

        RaiseEvent FooterMessageChanged("配分実行処理開始しました。", False)

        RaiseEvent ProgressInitialize(cnt)

        work_trn = gobjCommDB.mcnnMate.BeginTransaction

        Try
            Dim dao As HaibnDao = New HaibnDao(work_trn)

            '配分データ更新
            For intI = 1 To cnt
                ' Checked rows carry 9 from gintERRType, so only clean rows pass this test.
                ' Progress still advances for skipped rows.
                If gudtHAIBN(intI).mintERR < 9 Then
                    gintWrite_Co = gintWrite_Co + 1
                    Dim key As New HaibnKey
                    key.Maker = gudtHAIBN(intI).mintMaker
                    key.Jan = gudtHAIBN(intI).mlngJAN
                    key.Tenpo = gudtHAIBN(intI).mintTENPO
                    key.Denp = gudtHAIBN(intI).mintDENP
                    Dim rowHaibn As Haibn = dao.Find(key)
                    If (rowHaibn Is Nothing) Then
                        'Insert
                        InsertTo(dao, gudtHAIBN(intI))
                    Else
                        'Update
                        UpdateFrom(dao, rowHaibn, gudtHAIBN(intI))
                        dao.Update(rowHaibn)
                    End If
                    gintTouroku_Co = gintTouroku_Co + 1
                    ' The OK log prints this stamp. Assigning the formatted text to integer fields
                    ' relies on Option Strict Off conversion.
                    gudtHAIBN(intI).mintSyoriDate = Format(Now(), "yyyyMMdd")
                    gudtHAIBN(intI).mintSyoriTime = Format(Now(), "HHmmss")
                End If
                RaiseEvent ProgressChanged(intI)
            Next intI
            ' Commit happens only after the last row, so a failure leaves no partial write.
            work_trn.Commit()
        Catch ex As Exception
            gobjCommDB.psbログ出力(String.Format("Exception:{0}", ex.Message))
            work_trn.Rollback()
            Fnc実行処理 = False
        End Try

        If Fnc実行処理 = True Then
            RaiseEvent FooterMessageChanged("配分実行処理を終了しました。", False)
        Else
            RaiseEvent FooterMessageChanged("配分実行処理中にエラーが発生しました。", True)
        End If

    End Function

    ''' <summary>
    ''' Builds a new row from every field, whatever the definition flags say. Fields the CSV did not
    ''' carry hold what subSyohn_Data_Set copied from the product master, or 0. Color and size texts
    ''' go through fncTrimByteSize with 10.
    ''' </summary>
    Private Sub InsertTo(dao As HaibnDao, ByVal haibnData As ModH0291HO_Main.Data)

        Dim newHaibn As New Haibn

        newHaibn.Maker = haibnData.mintMaker
        newHaibn.Jan = haibnData.mlngJAN
        newHaibn.Tenpo = haibnData.mintTENPO
        newHaibn.Denp = haibnData.mintDENP
        newHaibn.Hinban = haibnData.mstrHINBAN
        newHaibn.Color = fncTrimByteSize(haibnData.mstrCOLOR, 10)
        newHaibn.SSize = fncTrimByteSize(haibnData.mstrSSIZE, 10)
        newHaibn.ColoNo = haibnData.mintCOLONO
        newHaibn.SizeNo = haibnData.mintSIZENO
        newHaibn.Bumon = haibnData.mintBUMON
        newHaibn.Tanaban = haibnData.mintTANABAN
        newHaibn.Ukin = haibnData.mdecUKIN
        newHaibn.HacyuSu = haibnData.mdecHacyuSuu
        newHaibn.SiireSu = haibnData.mdecSiireSuu
        newHaibn.Kosu = haibnData.mdecKOSU
        newHaibn.Sumi = haibnData.mintSUMI
        newHaibn.KosinDate = haibnData.mintKOSINDATE
        newHaibn.Kosin = haibnData.mintKOSIN

        dao.Insert(newHaibn)

    End Sub

    ''' <summary>
    ''' Overwrites only the columns whose definition is enabled and keeps the stored values for the
    ''' rest. An enabled color or size number also rewrites the name, because FncCSV_Data_Set can
    ''' replace the name from that number. With the defaults, ColoNo and Color are both updated
    ''' although the カラー text column is disabled.
    ''' </summary>
    Private Sub UpdateFrom(dao As HaibnDao, rowHaibn As Haibn, ByVal haibnData As ModH0291HO_Main.Data)

        If (gudt項目Data(2).intFlag = 1) Then
            rowHaibn.Maker = haibnData.mintMaker
        End If
        If (gudt項目Data(3).intFlag = 1) Then
            rowHaibn.Jan = haibnData.mlngJAN
        End If
        If (gudt項目Data(4).intFlag = 1) Then
            rowHaibn.Tenpo = haibnData.mintTENPO
        End If
        If (gudt項目Data(5).intFlag = 1) Then
            rowHaibn.Denp = haibnData.mintDENP
        End If
        If (gudt項目Data(6).intFlag = 1) Then
            rowHaibn.Hinban = haibnData.mstrHINBAN
        End If
        If (gudt項目Data(7).intFlag = 1) Then
            rowHaibn.Color = fncTrimByteSize(haibnData.mstrCOLOR, 10)
        End If
        If (gudt項目Data(8).intFlag = 1) Then
            rowHaibn.SSize = fncTrimByteSize(haibnData.mstrSSIZE, 10)
        End If
        If (gudt項目Data(9).intFlag = 1) Then
            rowHaibn.ColoNo = haibnData.mintCOLONO
            rowHaibn.Color = fncTrimByteSize(haibnData.mstrCOLOR, 10)
        End If
        If (gudt項目Data(10).intFlag = 1) Then
            rowHaibn.SizeNo = haibnData.mintSIZENO
            rowHaibn.SSize = fncTrimByteSize(haibnData.mstrSSIZE, 10)
        End If
        If (gudt項目Data(11).intFlag = 1) Then
            rowHaibn.Bumon = haibnData.mintBUMON
        End If
        If (gudt項目Data(12).intFlag = 1) Then
            rowHaibn.Tanaban = haibnData.mintTANABAN
        End If
        If (gudt項目Data(13).intFlag = 1) Then
            rowHaibn.Ukin = haibnData.mdecUKIN
        End If
        If (gudt項目Data(14).intFlag = 1) Then
            rowHaibn.HacyuSu = haibnData.mdecHacyuSuu
        End If
        If (gudt項目Data(15).intFlag = 1) Then
            rowHaibn.SiireSu = haibnData.mdecSiireSuu
        End If
        If (gudt項目Data(16).intFlag = 1) Then
            rowHaibn.Kosu = haibnData.mdecKOSU
        End If
        If (gudt項目Data(17).intFlag = 1) Then
            rowHaibn.Sumi = haibnData.mintSUMI
        End If
        If (gudt項目Data(18).intFlag = 1) Then
            rowHaibn.KosinDate = haibnData.mintKOSINDATE
        End If
        If (gudt項目Data(19).intFlag = 1) Then
            rowHaibn.Kosin = haibnData.mintKOSIN
        End If

        dao.Update(rowHaibn)

    End Sub

    ''' <summary>
    ''' Returns the screen to its starting state. Each panel is cleared and set to its kind's
    ''' prefix, NG path and header flags. Only 終了, the two reads and the Shift-row keys stay on, and
    ''' the footer message and bar are cleared. Used at start, on 中止 and after a definition change.
    ''' </summary>
    Sub sub画面初期化()
        txtRead_File.Text = gstrReadDirectory
        SyohnResultPanel.ClearText()
        HacyuResultPanel.ClearText()
        HaibnResultPanel.ClearText()
        With SyohnResultPanel
            .FileName = H1280MTA.ModH1280MTA_Main.gstrReadFile
            .NgFilePath = H1280MTA.ModH1280MTA_Main.gstrNGFile
            .HasType = H1280MTA.ModH1280MTA_Main.gint1LineFlag
            .TypeText = H1280MTA.ModH1280MTA_Main.gstr種別
            .HasHeader = H1280MTA.ModH1280MTA_Main.gint2LineFlag
        End With
        With HacyuResultPanel
            .FileName = H0291MT.ModH0291MT_Main.gstrReadFile
            .NgFilePath = H0291MT.ModH0291MT_Main.gstrNGFile
            .HasType = H0291MT.ModH0291MT_Main.gint1LineFlag
            .TypeText = H0291MT.ModH0291MT_Main.gstr種別
            .HasHeader = H0291MT.ModH0291MT_Main.gint2LineFlag
        End With
        With HaibnResultPanel
            .FileName = gstrReadFile
            .NgFilePath = gstrNGFile
            .HasType = gint1LineFlag
            .TypeText = gstr種別
            .HasHeader = gint2LineFlag
        End With
        Fkey(C_終了) = True      'F1:'終了
        Fkey(C_中止) = False 'F3:中止
        Fkey(C_表示) = False 'F5:エラー表示
        Fkey(C_印字) = False 'F6:エラー印字
        Fkey(C_ＰＤＦ) = False 'F7:エラーPDF
        Fkey(C_ＣＳＶ) = False 'F8:エラーCSV
        Fkey(C_商品読込) = True ' F9:商品読込
        Fkey(C_商品実行) = False ' F10:商品実行
        Fkey(C_発配読込) = True ' F11:発配読込
        Fkey(C_発配実行) = False ' F12:発配実行
        Fkey(C_担当) = True ' S,F1:'担当者
        Fkey(C_設定) = True ' S,F5:設定
        Fkey(C_商品定義) = True 'S,F9:商品定義
        Fkey(C_発注定義) = True 'S,F10:発注定義
        Fkey(C_配分定義) = True 'S,F11:配分定義
        Fkey(C_検索) = True 'S,F12:検索
        Call subFkey_Function()

        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        CntFP.mcntFPintPbar(0) = 0
        CntFP.mcntFPintPbar(1) = 0
        CntFP.cntsubFP_Disp(6)
    End Sub

    ''' <summary>
    ''' Works like the CSV output, but starts in the configured PDF folder and uses a PDF filter. It
    ''' returns the save status, and the caller opens the report only for 0. Each status shows its
    ''' own message: 29, 21, 22, or 20 for any other.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer

        gobjCommDB.mstrCSV_Write_Title = (Replace(Replace(gHeaderTitle, "　", ""), " ", "")) & "ＰＤＦ書出し"

        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH

        gobjCommDB.mstrCSV_Write_Name = (Replace(Replace(gHeaderTitle, "　", ""), " ", "")) & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        gobjCommDB.pfcCSV_Write_Main()

        Dim intJyotai As Integer = gobjCommDB.mintCSV_Write_Status
        Select Case intJyotai
            Case 0

                'PDFファイル書出
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)

            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
        End Select

        Return intJyotai

    End Function

End Class

Option Strict Off
Option Explicit On

Namespace H0291MT
    '発注CSV取込(H0291MT)の共通宣言
    Module ModH0291MT_Main
        ''' <summary>
        ''' Layout items by item number: 0 is the title entry, 2 to 57 the data columns, and 201 to
        ''' 203 the read, OK and error file settings. subXml_to_項目Data fills them.
        ''' </summary>
        Public gudt項目Data(210) As 項目Data
        ''' <summary>
        ''' One entry per CSV line, ReDim'd to the size given to FncCSV読込処理. Index 0 is unused, so
        ''' line n is entry n, and a nonzero mintERR marks a rejected line.
        ''' </summary>
        Public gudtHACYU() As Data
        Public gintNG_Co As Integer
        Public gstrReadFile As String
        Public gint1LineFlag As Integer
        Public gint2LineFlag As Integer
        Public gstr種別 As String
        Public gstrOKFile As String
        Public gstrNGFile As String
        Public gstrH0291MTTitle As String
        ''' <summary>
        ''' The slip being built. subHACYU_Set appends lines from index 1 while index 0 stays empty,
        ''' and gudtKEY holds the slip key passed with them to FncHACYU_Write.
        ''' </summary>
        Public gudtM() As clsHACY.ClsHACY.Data_M
        Public gudtKEY As clsHACY.ClsHACY.Data_Key
        Public gintWriteLine As Integer
        Public gintGYO As Integer
        ''' <summary>
        ''' The key of the line being written. FncWrite_Item_main compares it with gintBack_*, the
        ''' last line placed in a slip, and flushes the slip when any of the five differ.
        ''' </summary>
        Public gintData_SDATE As Integer
        Public gintData_TENPO As Integer
        Public gintData_KUBN As Integer
        Public gintData_SIIRE As Integer
        Public gintData_DENP As Integer
        Public gintBack_SDATE As Integer
        Public gintBack_TENPO As Integer
        Public gintBack_KUBN As Integer
        Public gintBack_SIIRE As Integer
        Public gintBack_DENP As Integer

        '画面間で別々に持つ処理状態
        Public gHeaderTitle As String
        Public gstrPrinterNm As String
        Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
        ''' <summary>
        ''' The highest column number among enabled items; the data part of each line must have
        ''' exactly this many fields.
        ''' </summary>
        Public gintMax_HACYUcolam As Integer
        Public gintCSV_File_Co As Integer
        Public gintOK_Co As Integer
        ''' <summary>
        ''' The value stored in mintERR when a check fails. It is 9 while reading, and Fnc実行処理
        ''' writes only lines below 9.
        ''' </summary>
        Public gintERRType As Integer
        Public gintWrite_Co As Integer
        Public gintTouroku_Co As Integer
        Public gudtCommandData(5) As Command項目

        ''' <summary>
        ''' intFlag 1 enables the item and intColam is its 1-based data column. intNull 1 rejects
        ''' empty and intZero 1 rejects zero. intByte is a Shift_JIS byte limit, or a digit count
        ''' for numeric items.
        ''' </summary>
        Public Structure 項目Data
            Dim intByte As Integer
            Dim intCheck As Integer
            Dim intColam As Integer
            Dim intFlag As Integer
            Dim intNull As Integer
            Dim intNumeric As Integer
            Dim intZero As Integer
            Dim strDummy As String
            Dim strName As String
        End Structure

        Public Structure Data
            Dim mdecDKIN As Decimal
            Dim mdecDKINS As Decimal
            Dim mdecKOSU As Decimal
            Dim mdecTEIKA As Decimal
            Dim mdecUKIN As Decimal
            Dim mdecUKINS As Decimal
            Dim mintBUMON As Integer
            Dim mintCOLONO As Integer
            Dim mintDENP As Integer
            Dim mintERR As Integer
            Dim mintGYO As Integer
            Dim mintHAHOU As Integer
            Dim mintHAKUBN As Integer
            Dim mintIRISUU As Integer
            Dim mintITAK As Integer
            Dim mintKISETU As Integer
            Dim mintKUBN As Integer
            Dim mintLinePerFile As Integer
            Dim mintMaker As Integer
            Dim mintNDATE As Integer
            Dim mintNDATE1 As Integer
            Dim mintSDATE As Integer
            Dim mintSIIRE As Integer
            Dim mintSIZENO As Integer
            Dim mintSyoriDate As Integer
            Dim mintSyoriTime As Integer
            Dim mintTagNo As Integer
            Dim mintTAXKUBN As Integer
            Dim mintTENPO As Integer
            Dim mintTOKUBAI As Integer
            Dim mintTYOUAI As Integer
            Dim mlngJAN As Long
            Dim mlngTANTO As Long
            Dim mstrCOLOR As String
            Dim mstrData As String
            Dim mstrErr As String
            Dim mstrFileName As String
            Dim mstrHINBAN As String
            Dim mstrMEMO1 As String
            Dim mstrMEMO2 As String
            Dim mstrNM As String
            Dim mstrSSIZE As String
        End Structure
    End Module
End Namespace

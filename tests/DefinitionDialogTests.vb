' The definition dialogs of S-F9 / S-F10 / S-F11: the user edits a line, 登録 saves it and the
' form's own subXml_画面定義_Read reads it back. The main form is built as Main builds it and its
' window is created without Load (Load needs the settings and the database), so the dialogs find
' it in Application.OpenForms as they do in the running program.
Public Class DefinitionDialogTests
    Implements IDisposable

    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath(), "H0291HO_def_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly mstrReadDir As String = Path.Combine(mstrDir, "READ")
    Private ReadOnly mFrm As mFrmH0291HO
    Private mErr As Exception

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(mstrDir, "INI"))
        gstrAPL_PATH = mstrDir
        gobjCommDB.gintSYS_TYPE = 0
        mFrm = New 主画面()
        mFrm.Show()
        ' Mono lists a form in OpenForms once its window is activated.
        Dim dtmEnd = Now.AddSeconds(10)
        Do Until Application.OpenForms.Cast(Of Form)().Contains(mFrm) OrElse Now > dtmEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.Contains(mFrm, Application.OpenForms.Cast(Of Form)())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mFrm.Dispose()
        Directory.Delete(mstrDir, True)
    End Sub

    ''' <summary>The main form without its Load and Shown, which need the settings and the database.</summary>
    Private Class 主画面
        Inherits mFrmH0291HO
        Protected Overrides Sub OnLoad(e As EventArgs)
        End Sub
        Protected Overrides Sub OnShown(e As EventArgs)
        End Sub
    End Class

    ''' <summary>Runs act on the definition dialog as soon as it is shown; a failure closes it.</summary>
    Private Sub sub画面操作(act As Action(Of Form))
        Dim tmr As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler tmr.Tick,
            Sub()
                Dim dlg = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Controls.OfType(Of DataGridView)().Any())
                If dlg Is Nothing Then Return
                tmr.Stop()
                Try
                    act(dlg)
                Catch ex As Exception
                    mErr = ex
                    dlg.Close()
                End Try
            End Sub
        tmr.Start()
    End Sub

    Private Shared Function fnc行(dlg As Form, strName As String) As DataGridViewRow
        Return dlg.Controls.OfType(Of DataGridView)().First().Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value) = strName)
    End Function

    Private Shared Function fncボタン(dlg As Form, strText As String) As Button
        Return dlg.Controls.OfType(Of Panel)().First().Controls.OfType(Of Button)().First(Function(b) b.Text = strText)
    End Function

    ''' <summary>As a user: types a new folder in front of the 読込ファイル line and presses strButton.</summary>
    Private Sub sub読込フォルダ入力(strButton As String)
        sub画面操作(
            Sub(dlg)
                Dim grd = dlg.Controls.OfType(Of DataGridView)().First()
                Dim row = fnc行(dlg, "読込ファイル")
                Dim strOld As String = row.Cells(1).Value
                grd.CurrentCell = row.Cells(1)
                grd.BeginEdit(True)
                grd.EditingControl.Text = mstrReadDir & Mid(strOld, InStr(strOld, ","))
                fncボタン(dlg, strButton).PerformClick()
            End Sub)
    End Sub

    Private Sub sub配分定義_Read()
        GetType(mFrmH0291HO).GetMethod("subXml_画面定義_Read", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(mFrm, Nothing)
    End Sub

    <Fact>
    Public Sub 配分定義_登録した読込フォルダを主画面が読み直す()
        sub配分定義_Read()
        Dim strTitle = mFrm.mXml画面定義.Xmlタイトル

        sub読込フォルダ入力("登録")
        Assert.True(mFrm.sub変更())
        Assert.Null(mErr)
        sub配分定義_Read()

        Assert.Equal(mstrReadDir, gstrReadDirectory)
        Assert.Equal("HAIBN", gstrReadFile)
        Assert.Equal(strTitle, mFrm.mXml画面定義.Xmlタイトル)
    End Sub

    <Fact>
    Public Sub 商品定義_登録した読込フォルダを商品画面が読み直す()
        mFrm.mH1280MTA.subXml_画面定義_Read()
        Dim strHeader = mFrm.mH1280MTA.mXml画面定義.Xml帳票ヘッダーA

        sub読込フォルダ入力("登録")
        Assert.True(mFrm.mH1280MTA.sub変更())
        Assert.Null(mErr)
        mFrm.mH1280MTA.subXml_画面定義_Read()

        Assert.Equal(mstrReadDir, H1280MTA.ModH1280MTA_Main.gudt項目Data(201).strDummy)
        Assert.Equal("SYOHN", H1280MTA.ModH1280MTA_Main.gstrReadFile)
        Assert.Equal(strHeader, mFrm.mH1280MTA.mXml画面定義.Xml帳票ヘッダーA)
    End Sub

    ' sub変更 of the order form hands over every line but Xmlタグ番号; 登録 keeps the file's one.
    <Fact>
    Public Sub 発注定義_登録してもタグ番号の行を失わない()
        mFrm.mH0291MT.subXml_画面定義_Read()
        Dim strTag = mFrm.mH0291MT.mXml画面定義.Xmlタグ番号

        sub読込フォルダ入力("登録")
        Assert.True(mFrm.mH0291MT.sub変更())
        Assert.Null(mErr)
        mFrm.mH0291MT.subXml_画面定義_Read()

        Assert.Equal(mstrReadDir, H0291MT.ModH0291MT_Main.gudt項目Data(201).strDummy)
        Assert.False(String.IsNullOrEmpty(strTag))
        Assert.Equal(strTag, mFrm.mH0291MT.mXml画面定義.Xmlタグ番号)
    End Sub

    <Fact>
    Public Sub 中止_定義ファイルを変えずFalseを返す()
        mFrm.mH0291MT.subXml_画面定義_Read()
        Dim bytBefore = File.ReadAllBytes(mFrm.mH0291MT.mstrXml画面定義_File)

        sub読込フォルダ入力("中止")
        Assert.False(mFrm.mH0291MT.sub変更())
        Assert.Null(mErr)

        Assert.Equal(bytBefore, File.ReadAllBytes(mFrm.mH0291MT.mstrXml画面定義_File))
    End Sub

    ' sub確認 hands over no definition: the dialog shows the file's lines and cannot save.
    <Fact>
    Public Sub 確認_ファイルの定義を読取専用で表示する()
        mFrm.mH1280MTA.subXml_画面定義_Read()
        Dim blnReadOnly As Boolean, bln登録 As Boolean, strLine As String = Nothing
        sub画面操作(
            Sub(dlg)
                blnReadOnly = dlg.Controls.OfType(Of DataGridView)().First().ReadOnly
                bln登録 = fncボタン(dlg, "登録").Enabled
                strLine = fnc行(dlg, "読込ファイル").Cells(1).Value
                fncボタン(dlg, "中止").PerformClick()
            End Sub)

        mFrm.mH1280MTA.sub確認()

        Assert.Null(mErr)
        Assert.True(blnReadOnly)
        Assert.False(bln登録)
        Assert.Equal(mFrm.mH1280MTA.mXml画面定義.Xml読込ファイル, strLine)
    End Sub
End Class

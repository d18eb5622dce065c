''' <summary>
''' 定義変更画面　共通処理
''' The three definition dialogs (FrmH0291HO_変更, H1280MTA.FrmH1280MTA_変更, H0291MT.FrmH0291MT_変更)
''' show one row per field of their XmlData, the field name and its comma separated value, and
''' write the edited structure to the definition file that their form reads.
''' </summary>
Module ModXml画面定義_変更

    Private mShift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' The running main form. It holds the sub-forms mH1280MTA and mH0291MT; each form sets its
    ''' own mstrXml画面定義_File in subXml_画面定義_Read.
    ''' </summary>
    Public Function fnc主画面() As mFrmH0291HO
        Return Application.OpenForms.OfType(Of mFrmH0291HO)().First()
    End Function

    ''' <summary>
    ''' Lays out frm: a grid of the fields of objXml and the buttons 登録 and 中止 (中止 closes
    ''' with no change). A field the caller left Nothing (sub確認 hands over none, the order form's
    ''' sub変更 all but Xmlタグ番号) shows the value strFile holds, so 登録 keeps it. Each row's Tag
    ''' holds its field.
    ''' </summary>
    Public Function fnc画面作成(ByVal frm As Form, ByVal strTitle As String, ByVal objXml As ValueType, ByVal strFile As String,
                               ByVal blnRead_only As Boolean, ByVal sub登録 As Action) As DataGridView
        Dim objFile As Object = Nothing
        Dim grd As New DataGridView
        Dim pnl As New Panel
        Dim btn登録 As New Button
        Dim btn中止 As New Button

        If System.IO.File.Exists(strFile) Then
            Dim sr As New System.IO.StreamReader(strFile, mShift_JIS)
            objFile = New System.Xml.Serialization.XmlSerializer(objXml.GetType()).Deserialize(sr)
            sr.Close()
        End If

        frm.Text = strTitle
        frm.Size = New Size(900, 650)
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.MinimizeBox = False
        frm.MaximizeBox = False

        grd.Dock = DockStyle.Fill
        grd.Font = New Font("ＭＳ ゴシック", 11.0!)
        grd.AllowUserToAddRows = False
        grd.AllowUserToDeleteRows = False
        grd.RowHeadersVisible = False
        grd.ReadOnly = blnRead_only
        grd.Columns.Add("項目", "項目")
        grd.Columns.Add("値", "値")
        grd.Columns(0).Width = 180
        grd.Columns(0).ReadOnly = True
        grd.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        For Each fld As System.Reflection.FieldInfo In objXml.GetType().GetFields()
            Dim strValue As String = fld.GetValue(objXml)
            If strValue Is Nothing AndAlso objFile IsNot Nothing Then
                strValue = fld.GetValue(objFile)
            End If
            grd.Rows(grd.Rows.Add(Mid(fld.Name, 4), strValue)).Tag = fld
        Next

        pnl.Dock = DockStyle.Bottom
        pnl.Height = 48
        btn登録.Text = "登録"
        btn登録.SetBounds(8, 8, 120, 32)
        btn登録.Enabled = Not blnRead_only
        AddHandler btn登録.Click, Sub() sub登録()
        btn中止.Text = "中止"
        btn中止.SetBounds(136, 8, 120, 32)
        btn中止.DialogResult = DialogResult.Cancel
        pnl.Controls.Add(btn登録)
        pnl.Controls.Add(btn中止)
        frm.CancelButton = btn中止

        frm.Controls.Add(grd)
        frm.Controls.Add(pnl)
        Return grd
    End Function

    ''' <summary>
    ''' Sets every field of objXml from its row and writes it to strFile with XmlSerializer in
    ''' Shift_JIS, as the forms' subXML_NoFile do. Returns the edited structure. objXml is typed
    ''' ValueType, not Object: Visual Basic copies a boxed structure passed on as Object, so SetValue
    ''' would change a copy.
    ''' </summary>
    Public Function fnc定義登録(ByVal grd As DataGridView, ByVal objXml As ValueType, ByVal strFile As String) As ValueType
        grd.EndEdit()
        For Each row As DataGridViewRow In grd.Rows
            CType(row.Tag, System.Reflection.FieldInfo).SetValue(objXml, Convert.ToString(row.Cells(1).Value))
        Next

        Dim sw As New System.IO.StreamWriter(strFile, False, mShift_JIS)
        Dim serializer As New System.Xml.Serialization.XmlSerializer(objXml.GetType())
        serializer.Serialize(sw, objXml)
        sw.Close()
        Return objXml
    End Function

End Module

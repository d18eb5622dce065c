' Stand-in for the maker's shared library frmMASTER_GET (not available outside the maker): members its callers use.

Namespace frmMASTER_GET

    ''' <summary>
    ''' マスター検索画面。mintInMaster 14 = 担当者 (TANTO、会社 mintInKaisya)。
    ''' 選択 (ダブルクリック・Enter) で mblnOutFlag = True, mlngOutCD = コード。Esc・閉じるは mblnOutFlag = False。
    ''' mblnInCond1/2_Flag が True ならコードを From～To に絞る。
    ''' </summary>
    Public Class mfrmMASTER_GET
        Inherits Form
        Public mobjCmn As mclsCommDB
        Public mcnnMate As OracleConnection
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        Public mintInMaster As Integer
        Public mintInKaisya As Integer
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long

        Private lvwList As New ListView
        Private lblCond1 As New Label
        Private lblCond2 As New Label
        Private lblGuide As New Label

        Public Sub New()
            Me.Font = New Font("MS UI Gothic", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            Me.ClientSize = New Size(440, 440)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.Text = "マスター検索"
            With lvwList
                .Dock = DockStyle.Fill
                .View = View.Details
                .FullRowSelect = True
                .MultiSelect = False
                .HideSelection = False
                .GridLines = True
                .Columns.Add("コード", 100)
                .Columns.Add("名称", 300)
            End With
            AddHandler lvwList.DoubleClick, AddressOf lvwList_DoubleClick
            lblGuide.Dock = DockStyle.Bottom
            lblGuide.Height = 25
            lblGuide.TextAlign = ContentAlignment.MiddleLeft
            lblGuide.Text = "Enter・ダブルクリック:選択　Esc:取消"
            lblCond1.Dock = DockStyle.Bottom
            lblCond1.Height = 25
            lblCond2.Dock = DockStyle.Bottom
            lblCond2.Height = 25
            Me.Controls.Add(lvwList)
            Me.Controls.Add(lblCond1)
            Me.Controls.Add(lblCond2)
            Me.Controls.Add(lblGuide)
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            mblnOutFlag = False
            lblCond1.Visible = mblnInCond1_Flag
            lblCond1.Text = mstrInCond1_Name & " : " & mlngInCond1_From & " ～ " & mlngInCond1_To
            lblCond2.Visible = mblnInCond2_Flag
            lblCond2.Text = mstrInCond2_Name & " : " & mlngInCond2_From & " ～ " & mlngInCond2_To
            Select Case mintInMaster
                Case 14
                    Me.Text = "担当者検索"
                    subList_Set("SELECT CD, NM FROM TANTO WHERE KAISYA = :KAISYA")
            End Select
            If lvwList.Items.Count > 0 Then
                lvwList.Items(0).Selected = True
                lvwList.Items(0).Focused = True
            End If
            Me.ActiveControl = lvwList
        End Sub

        ''' <summary>strSQL (コード, 名称 の2列、:KAISYA で会社を受ける) にコード範囲と並びを付けて一覧に入れる。</summary>
        Private Sub subList_Set(ByVal strSQL As String)
            Using cmd As OracleCommand = mcnnMate.CreateCommand()
                subSQL_Parameter(cmd, "KAISYA", mintInKaisya)
                If mblnInCond1_Flag = True Then
                    strSQL &= " AND CD BETWEEN :FROM1 AND :TO1"
                    subSQL_Parameter(cmd, "FROM1", mlngInCond1_From)
                    subSQL_Parameter(cmd, "TO1", mlngInCond1_To)
                End If
                If mblnInCond2_Flag = True Then
                    strSQL &= " AND CD BETWEEN :FROM2 AND :TO2"
                    subSQL_Parameter(cmd, "FROM2", mlngInCond2_From)
                    subSQL_Parameter(cmd, "TO2", mlngInCond2_To)
                End If
                cmd.CommandText = strSQL & " ORDER BY CD"
                Using rdr As OracleDataReader = cmd.ExecuteReader()
                    While rdr.Read()
                        Dim itm As New ListViewItem(CStr(rdr(0)))
                        itm.SubItems.Add(If(IsDBNull(rdr(1)), "", CStr(rdr(1))))
                        itm.Tag = CLng(rdr(0))
                        lvwList.Items.Add(itm)
                    End While
                End Using
            End Using
        End Sub


        Private Sub subSelect()
            If lvwList.SelectedItems.Count = 0 Then Exit Sub
            mlngOutCD = CLng(lvwList.SelectedItems(0).Tag)
            mblnOutFlag = True
            Me.DialogResult = DialogResult.OK
        End Sub

        Private Sub lvwList_DoubleClick(sender As Object, e As EventArgs)
            subSelect()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Enter
                    subSelect()
                    Return True
                Case Keys.Escape
                    mblnOutFlag = False
                    Me.DialogResult = DialogResult.Cancel
                    Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class

End Namespace

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mFrmH0291HO
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.lblMemo1 = New System.Windows.Forms.Label()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.lbl処理区分 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRead_File = New System.Windows.Forms.TextBox()
        Me.HaibnResultPanel = New ResultPanel()
        Me.HacyuResultPanel = New ResultPanel()
        Me.SyohnResultPanel = New ResultPanel()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 0
        Me.CntFP.TabStop = False
        '
        'lblMemo1
        '
        Me.lblMemo1.BackColor = System.Drawing.Color.Transparent
        Me.lblMemo1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMemo1.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo1.Location = New System.Drawing.Point(8, 592)
        Me.lblMemo1.Name = "lblMemo1"
        Me.lblMemo1.Size = New System.Drawing.Size(996, 24)
        Me.lblMemo1.TabIndex = 0
        Me.lblMemo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, -4)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'lbl処理区分
        '
        Me.lbl処理区分.BackColor = System.Drawing.Color.LightGreen
        Me.lbl処理区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl処理区分.Location = New System.Drawing.Point(4, 60)
        Me.lbl処理区分.Name = "lbl処理区分"
        Me.lbl処理区分.Size = New System.Drawing.Size(256, 32)
        Me.lbl処理区分.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(28, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 28)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "取込フォルダ :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRead_File
        '
        Me.txtRead_File.AcceptsTab = True
        Me.txtRead_File.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRead_File.Location = New System.Drawing.Point(28, 132)
        Me.txtRead_File.Name = "txtRead_File"
        Me.txtRead_File.ReadOnly = True
        Me.txtRead_File.Size = New System.Drawing.Size(960, 26)
        Me.txtRead_File.TabIndex = 28
        '
        'HaibnResultPanel
        '
        Me.HaibnResultPanel.FileName = "HAIBN"
        Me.HaibnResultPanel.Location = New System.Drawing.Point(122, 414)
        Me.HaibnResultPanel.Name = "HaibnResultPanel"
        Me.HaibnResultPanel.Size = New System.Drawing.Size(768, 105)
        Me.HaibnResultPanel.TabIndex = 46
        '
        'HacyuResultPanel
        '
        Me.HacyuResultPanel.FileName = "HACYU"
        Me.HacyuResultPanel.Location = New System.Drawing.Point(122, 303)
        Me.HacyuResultPanel.Name = "HacyuResultPanel"
        Me.HacyuResultPanel.Size = New System.Drawing.Size(768, 105)
        Me.HacyuResultPanel.TabIndex = 45
        '
        'SyohnResultPanel
        '
        Me.SyohnResultPanel.FileName = "SYOHN"
        Me.SyohnResultPanel.Location = New System.Drawing.Point(122, 193)
        Me.SyohnResultPanel.Name = "SyohnResultPanel"
        Me.SyohnResultPanel.Size = New System.Drawing.Size(768, 105)
        Me.SyohnResultPanel.TabIndex = 44
        '
        'mFrmH0291HO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.HaibnResultPanel)
        Me.Controls.Add(Me.HacyuResultPanel)
        Me.Controls.Add(Me.SyohnResultPanel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRead_File)
        Me.Controls.Add(Me.lbl処理区分)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.lblMemo1)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.Name = "mFrmH0291HO"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "H0291HO商品CSV取込"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents lblMemo1 As System.Windows.Forms.Label
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lbl処理区分 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRead_File As System.Windows.Forms.TextBox
    Friend WithEvents SyohnResultPanel As ResultPanel
    Friend WithEvents HacyuResultPanel As ResultPanel
    Friend WithEvents HaibnResultPanel As ResultPanel
End Class

' Stand-in for the maker's shared library cntFkeyPanel (not available outside the maker): members its callers use.

Namespace cntFkeyPanel

    ''' <summary>
    ''' ファンクションキーパネル。上段にメッセージ行と進捗バー、下段に12個のボタン。
    ''' ボタンには段1 (スロット1～12) か段2 (Shift中、スロット13～24) を表示する。
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits UserControl
        Public Event cntFkey_Mouse(e As Boolean, intI As Integer)
        Public Event cntFkey_Down(intI As Integer)
        Public mcntFPintF_FUNC(24) As Boolean        'スロット毎の使用可否
        Public mcntFPstrL_NAME(24) As String         'キー名 (F1…)
        Public mcntFPstrB_NAME(24) As String         'ボタン名
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPintPbar(1) As Integer           '(0):最大値 (1):現在値
        Public mcntFPstrMsg As String

        Private Const C_MSG_HEIGHT As Integer = 22   'メッセージ行の高さ
        Private mbtnF(11) As Button
        Private mlblMsg As New Label
        Private mpbrBar As New ProgressBar
        Private mintDan As Integer = 1               '表示中の段 1:通常 2:Shift

        ''' <summary>フォーカスを取らないボタン (クリック後のEnterで再実行しない)。</summary>
        Private Class FkeyButton
            Inherits Button
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
            End Sub
        End Class

        Public Sub New()
            Dim intI As Integer
            Me.SuspendLayout()
            Me.Font = New Font("MS UI Gothic", 10.5!, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
            mlblMsg.BorderStyle = BorderStyle.Fixed3D
            mlblMsg.BackColor = Color.White
            mlblMsg.ForeColor = Color.Blue
            mlblMsg.TextAlign = ContentAlignment.MiddleLeft
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mpbrBar)
            For intI = 0 To 11
                mbtnF(intI) = New FkeyButton
                mbtnF(intI).TabStop = False
                mbtnF(intI).Tag = intI + 1
                mbtnF(intI).UseVisualStyleBackColor = False
                AddHandler mbtnF(intI).Click, AddressOf btnF_Click
                AddHandler mbtnF(intI).MouseEnter, AddressOf btnF_MouseEnter
                AddHandler mbtnF(intI).MouseLeave, AddressOf btnF_MouseLeave
                Me.Controls.Add(mbtnF(intI))
            Next intI
            Me.ResumeLayout()
            mcntFP_Init()
        End Sub

        ''' <summary>全スロット・メッセージ・進捗バーをクリアして段1を表示する。</summary>
        Public Sub mcntFP_Init()
            Dim intI As Integer
            For intI = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = SystemColors.ControlText
            Next intI
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            mcntFPstrMsg = ""
            cntsubFP_Disp(1)
            cntsubFP_Disp(5)
            cntsubFP_Disp(6)
        End Sub

        ''' <summary>1:段1(F1～F12) 2:段2(Shift) 5:メッセージ 6:進捗バー を表示する。</summary>
        Public Sub cntsubFP_Disp(intMode As Integer)
            Dim intI As Integer
            Dim intSlot As Integer
            Select Case intMode
                Case 1, 2
                    mintDan = intMode
                    For intI = 0 To 11
                        intSlot = (mintDan - 1) * 12 + intI + 1
                        With mbtnF(intI)
                            .Text = mcntFPstrL_NAME(intSlot) & vbCrLf & mcntFPstrB_NAME(intSlot)
                            .Enabled = mcntFPintF_FUNC(intSlot)
                            If .Enabled Then
                                .BackColor = mcntFPcolBColor(intSlot)
                                .ForeColor = mcntFPcolFColor(intSlot)
                            Else
                                .BackColor = SystemColors.Control
                                .ForeColor = SystemColors.GrayText
                            End If
                        End With
                    Next intI
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpbrBar.Maximum = mcntFPintPbar(0)
                    mpbrBar.Value = Math.Min(mcntFPintPbar(1), mpbrBar.Maximum)
            End Select
        End Sub

        ''' <summary>
        ''' フォームのKeyDownから (intKey = F1:1 … F24:24)。段2表示中のF1～F12はスロット13～24。
        ''' 使用可のスロットならcntFkey_Downを発生する。
        ''' </summary>
        Public Sub cntFkey_Down_Chk(intKey As Integer)
            Dim intSlot As Integer = intKey
            If mintDan = 2 AndAlso intKey <= 12 Then
                intSlot = intKey + 12
            End If
            If mcntFPintF_FUNC(intSlot) = True Then
                RaiseEvent cntFkey_Down(intSlot)
                ' Under Mono the form does not get the keyboard back by itself after a handler's dialog.
                FindForm()?.Focus()
            End If
        End Sub

        Private Function fncSlot(sender As Object) As Integer
            Return (mintDan - 1) * 12 + CInt(DirectCast(sender, Button).Tag)
        End Function

        Private Sub btnF_Click(sender As Object, e As EventArgs)
            Dim intSlot As Integer = fncSlot(sender)
            If mcntFPintF_FUNC(intSlot) = True Then
                RaiseEvent cntFkey_Down(intSlot)
            End If
        End Sub

        Private Sub btnF_MouseEnter(sender As Object, e As EventArgs)
            RaiseEvent cntFkey_Mouse(True, fncSlot(sender))
        End Sub

        Private Sub btnF_MouseLeave(sender As Object, e As EventArgs)
            RaiseEvent cntFkey_Mouse(False, fncSlot(sender))
        End Sub

        ''' <summary>ボタンは4個ずつ3組、パネルの幅と高さに合わせて並べる。</summary>
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If mlblMsg Is Nothing Then Exit Sub 'New の前 (基底クラスの初期化中)
            Const C_MARGIN As Integer = 4
            Const C_GAP As Integer = 2
            Const C_GROUP As Integer = 10
            Dim intI As Integer
            Dim intW As Integer = (Me.ClientSize.Width - C_MARGIN * 2 - C_GAP * 9 - C_GROUP * 2) \ 12
            Dim intTop As Integer = C_MSG_HEIGHT + 4
            Dim intH As Integer = Me.ClientSize.Height - intTop - 6
            Dim intBarW As Integer = Me.ClientSize.Width \ 4
            mlblMsg.SetBounds(C_MARGIN, 2, Me.ClientSize.Width - intBarW - C_MARGIN * 3, C_MSG_HEIGHT)
            mpbrBar.SetBounds(Me.ClientSize.Width - intBarW - C_MARGIN, 2, intBarW, C_MSG_HEIGHT)
            For intI = 0 To 11
                mbtnF(intI).SetBounds(C_MARGIN + intI * (intW + C_GAP) + (intI \ 4) * (C_GROUP - C_GAP), intTop, intW, intH)
            Next intI
        End Sub
    End Class

End Namespace

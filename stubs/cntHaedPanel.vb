' Stand-in for the maker's shared library cntHaedPanel (not available outside the maker): members its callers use.

Namespace cntHaedPanel

    ''' <summary>
    ''' 画面ヘッダー。mcntHP_NAME(0～9) = タイトル, プログラムID, バージョン, "店舗番号:", 店舗,
    ''' "端末番号:", 端末, "担当者:", 担当者コード, 担当者名 をラベルに表示する。
    ''' 左下 (フォームの処理区分ラベルの位置) は空けておく。
    ''' </summary>
    Public Class cntHeadPanel
        Inherits UserControl
        Public mcntHP_NAME(9) As String

        Private mlblHP(9) As Label

        Public Sub New()
            Dim intI As Integer
            ' 位置 (X, Y, 幅, 高さ): 上段にID・バージョン・タイトル、下段に店舗・端末・担当者
            Dim rctPos() As Rectangle = {
                New Rectangle(260, 10, 492, 36),
                New Rectangle(8, 10, 160, 20),
                New Rectangle(8, 34, 160, 20),
                New Rectangle(270, 66, 92, 24),
                New Rectangle(362, 66, 64, 24),
                New Rectangle(436, 66, 92, 24),
                New Rectangle(528, 66, 48, 24),
                New Rectangle(586, 66, 74, 24),
                New Rectangle(660, 66, 72, 24),
                New Rectangle(736, 66, 268, 24)}
            Me.SuspendLayout()
            For intI = 0 To 9
                mlblHP(intI) = New Label
                With mlblHP(intI)
                    .Bounds = rctPos(intI)
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Font = New Font("MS UI Gothic", 12.0!, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
                    Select Case intI
                        Case 0
                            .Font = New Font("MS UI Gothic", 20.25!, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
                            .ForeColor = Color.Navy
                            .TextAlign = ContentAlignment.MiddleCenter
                        Case 1, 2
                            .Font = New Font("MS UI Gothic", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                        Case 3, 5, 7
                            .TextAlign = ContentAlignment.MiddleRight
                        Case Else
                            .BackColor = Color.White
                            .BorderStyle = BorderStyle.Fixed3D
                    End Select
                End With
                Me.Controls.Add(mlblHP(intI))
            Next intI
            Me.ResumeLayout()
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            Dim intI As Integer
            For intI = 0 To 9
                mcntHP_NAME(intI) = ""
            Next intI
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            Dim intI As Integer
            For intI = 0 To 9
                mlblHP(intI).Text = mcntHP_NAME(intI)
            Next intI
        End Sub
    End Class

End Namespace

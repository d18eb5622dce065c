' Shows the outcome of a file-processing run. Callers push a file name, counts, header and type
' flags and an error-file path through setters, and each setter writes straight into a label. The
' type label depends on two stored fields that SetTypeText combines, so HasType and TypeText may
' be set in either order. ClearText blanks every label before a new run.
Imports System.IO

''' <summary>処理結果表示コントロール</summary>
Public Class ResultPanel

    ''' <summary>
    ''' Formats counts with group separators and no decimals, so 1234567 shows as 1,234,567 in a
    ''' culture that groups by comma, and 0 shows as 0.
    ''' </summary>
    Private Const format As String = "#,0"

    ''' <summary>
    ''' Kept so the type label can be rebuilt whenever either HasType or TypeText changes.
    ''' </summary>
    Private _hasType As Integer
    Private _typeText As String

    Public Property FileName() As String
        Get
            Return Me.lblFileName.Text
        End Get
        Set(ByVal value As String)
            Me.lblFileName.Text = value
        End Set
    End Property

    Public WriteOnly Property ReadCount() As Integer
        Set(ByVal value As Integer)
            Me.lblRead_Co.Text = value.ToString(format)
        End Set
    End Property

    Public WriteOnly Property OkCount() As Integer
        Set(ByVal value As Integer)
            Me.lblOK_Co.Text = value.ToString(format)
        End Set
    End Property

    Public WriteOnly Property NgCount() As Integer
        Set(ByVal value As Integer)
            Me.lblNG_Co.Text = value.ToString(format)
        End Set
    End Property


    Public WriteOnly Property SyoriCount() As Integer
        Set(ByVal value As Integer)
            Me.lblSyori_Co.Text = value.ToString(format)
        End Set
    End Property

    Public WriteOnly Property TourokuCount() As Integer
        Set(ByVal value As Integer)
            Me.lblTouroku_Co.Text = value.ToString(format)
        End Set
    End Property

    Public WriteOnly Property NgFilePath() As String
        Set(ByVal value As String)
            ' Only whether the path exists is checked; the file is not read, and an empty or
            ' Nothing path counts as absent, so the message is cleared.
            If File.Exists(value) Then
                Me.lblERR_Memo.Text = "エラーデーターがあります。確認してください。"
            Else
                Me.lblERR_Memo.Text = String.Empty
            End If
        End Set
    End Property

    Public WriteOnly Property HasType As Integer
        Set(ByVal value As Integer)
            _hasType = value
            SetTypeText()
        End Set
    End Property

    Public WriteOnly Property TypeText As String
        Set(ByVal value As String)
            _typeText = value
            SetTypeText()
        End Set
    End Property


    Public WriteOnly Property HasHeader As Integer
        Set(ByVal value As Integer)

            ' Only exactly 1 means a header is present; 0 or any other value reports that there is
            ' none.
            If value = 1 Then
                Me.lblヘッド.Text = "ヘダーの行があります。"
            Else
                Me.lblヘッド.Text = "ヘダーの行はありません。"
            End If

        End Set
    End Property


    ''' <summary>すべてのテキストをクリアする</summary>
    Public Sub ClearText()
        ' ClearText leaves _hasType and _typeText unchanged, so the next HasType or TypeText set
        ' rebuilds the type label from the stored values.
        lblFileName.Text = String.Empty
        lblERR_Memo.Text = String.Empty
        lblRead_Co.Text = String.Empty

        lbl種別.Text = String.Empty
        lblヘッド.Text = String.Empty

        lblOK_Co.Text = String.Empty
        lblNG_Co.Text = String.Empty
        lblSyori_Co.Text = String.Empty
        lblTouroku_Co.Text = String.Empty
    End Sub

    Private Sub SetTypeText()
        ' A TypeText set while _hasType is not 1 is stored but not shown until HasType becomes 1.
        If _hasType = 1 Then
            If String.IsNullOrEmpty(_typeText) Then
                Me.lbl種別.Text = "ファイル種別の行があります。"
            Else
                Me.lbl種別.Text = "ファイル種別の行があります。種別は : " & _typeText & " :です。 "
            End If
        Else
            Me.lbl種別.Text = "種別の行はありません。"
        End If
    End Sub

End Class

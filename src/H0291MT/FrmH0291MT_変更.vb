Namespace H0291MT
    ''' <summary>
    ''' 発注CSV定義の変更画面。
    ''' One row per field of mXml画面定義. 登録 writes the definition to the order sub-form's
    ''' mstrXml画面定義_File and sets gblnSetFlag; 中止 closes with no change.
    ''' </summary>
    Public Class FrmH0291MT_変更
        Inherits System.Windows.Forms.Form

        Public mXml画面定義 As mFrmH0291MT.XmlData
        Public gblnRead_only As Boolean
        Public gblnSetFlag As Boolean

        Private mstrXml画面定義_File As String
        Private mgrd定義 As DataGridView

        Private Sub FrmH0291MT_変更_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            mstrXml画面定義_File = fnc主画面().mH0291MT.mstrXml画面定義_File
            mgrd定義 = fnc画面作成(Me, "発注ＣＳＶ取込　定義変更", mXml画面定義, mstrXml画面定義_File, gblnRead_only, AddressOf sub登録)
        End Sub

        Private Sub sub登録()
            mXml画面定義 = fnc定義登録(mgrd定義, mXml画面定義, mstrXml画面定義_File)
            gblnSetFlag = True
            Me.Close()
        End Sub
    End Class
End Namespace

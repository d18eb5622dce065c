' Stand-in for the maker's shared library clsSIIRE (not available outside the maker): members its callers use.

Namespace clsSIIRE

    Public Class mclsSIIRE
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKAISYA As Integer
        Public mudtSIIRE(0) As mclsSIIRE.Data

        '---------------------------------------------------------------------
        '機能      : 仕入先データ初期化
        '---------------------------------------------------------------------
        Public Sub sub_Clear_All()
            ReDim mudtSIIRE(0)
        End Sub

        '---------------------------------------------------------------------
        '機能      : 仕入先取得
        '引数      : なし(mudtSIIRE(0)の会社,CDがキー)
        '返り値    : True = 該当あり、False = 該当なし
        '---------------------------------------------------------------------
        Public Function fnc仕入先_get() As Boolean
            Dim cmd As OracleCommand = mcnnMate.CreateCommand()
            cmd.CommandText = "SELECT NVL(CYOUAI, 0) AS CYOUAI FROM SIIRE WHERE KAISYA = :KAISYA AND CD = :CD"
            cmd.Parameters.Add(New OracleParameter With {.ParameterName = "KAISYA", .Value = mudtSIIRE(0).mintKAISYA})
            cmd.Parameters.Add(New OracleParameter With {.ParameterName = "CD", .Value = mudtSIIRE(0).mintCD})
            Using rdr As OracleDataReader = cmd.ExecuteReader()
                If Not rdr.Read() Then Return False
                mudtSIIRE(0).mintCYOUAI = rdr("CYOUAI")
            End Using
            Return True
        End Function

        '---------------------------------------------------------------------
        '機能      : 仕入先一覧をDataTableへ読込
        '引数      : dtb = 呼出側がキー列(CD)を作ったDataTable
        '返り値    : True = 正常
        '---------------------------------------------------------------------
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Dim cmd As OracleCommand = mcnnMate.CreateCommand()
            cmd.CommandText = "SELECT CD FROM SIIRE WHERE KAISYA = :KAISYA ORDER BY CD"
            cmd.Parameters.Add(New OracleParameter With {.ParameterName = "KAISYA", .Value = mintKAISYA})
            Using rdr As OracleDataReader = cmd.ExecuteReader()
                dtb.Clear()
                dtb.Load(rdr, LoadOption.OverwriteChanges)
            End Using
            Return True
        End Function

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mintCYOUAI As Integer
        End Structure
    End Class

End Namespace

' Reads, inserts and updates rows of the HAIBN_M2 table, mapping each row to a Haibn object and
' identifying it by a HaibnKey. Every command runs on the shared connection gobjCommDB.mcnnMate,
' joined to the transaction given to the constructor. Each statement is also filtered or filled by
' company code gintIni会社, so rows are always scoped to the configured company. All methods bind
' values by name through AddParameter, and on a DbException they log the SQL and its parameter
' values through LogErrorSql before rethrowing.
Imports System.Data
Imports System.Data.Common
Imports System.Text

Public Class HaibnDao

    ''' <summary>
    ''' Shared connection owned elsewhere; this class never opens, closes or disposes it.
    ''' </summary>
    Private connection As IDbConnection
    ''' <summary>
    ''' Nothing when the constructor got no transaction, in which case each command runs without
    ''' one.
    ''' </summary>
    Private transaction As IDbTransaction

    ''' <summary>
    ''' Pass the caller's transaction so Insert and Update commit or roll back together with the
    ''' caller's other work.
    ''' </summary>
    Sub New(Optional ByVal tran As IDbTransaction = Nothing)
        connection = gobjCommDB.mcnnMate
        transaction = tran
    End Sub

    ''' <summary>
    ''' Returns Nothing when no row matches the company and the four key columns; if several rows
    ''' match, only the first read is mapped.
    ''' </summary>
    Public Function Find(key As HaibnKey) As Haibn

        Dim query As String = String.Empty
        query &= " SELECT "
        ' NVL turns NULL into 0 or a single space, so the reader never yields DBNull, which could
        ' not be converted into the Integer, Long, Decimal and String properties below.
        query &= "   NVL(MAKER, 0) AS MAKER "
        query &= "   , NVL(JAN, 0) AS JAN "
        query &= "   , NVL(TENPO, 0) AS TENPO "
        query &= "   , NVL(HDENP, 0) AS HDENP "
        query &= "   , NVL(HINBAN, ' ') AS HINBAN "
        query &= "   , NVL(COLOR, ' ') AS COLOR "
        query &= "   , NVL(SSIZE, ' ') AS SSIZE "
        query &= "   , NVL(COLONO, 0) AS COLONO "
        query &= "   , NVL(SIZENO, 0) AS SIZENO "
        query &= "   , NVL(BUMON, 0) AS BUMON "
        query &= "   , NVL(TANA, 0) AS TANA "
        query &= "   , NVL(UKIN, 0) AS UKIN "
        query &= "   , NVL(HACYUSUU, 0) AS HACYUSUU "
        query &= "   , NVL(SIIRESUU, 0) AS SIIRESUU "
        query &= "   , NVL(KOSU, 0) AS KOSU "
        query &= "   , NVL(SUMI, 0) AS SUMI "
        query &= "   , NVL(KOSINDATE, 0) AS KOSINDATE "
        query &= "   , NVL(KOSIN, 0) AS KOSIN  "
        query &= " FROM "
        query &= "   HAIBN_M2  "
        query &= " WHERE "
        query &= "   KAISYA = :KAISYA  "
        query &= "   AND MAKER = :MAKER  "
        query &= "   AND JAN = :JAN  "
        query &= "   AND TENPO = :TENPO  "
        query &= "   AND HDENP = :HDENP  "

        Dim result As Haibn = Nothing
        Using command As IDbCommand = connection.CreateCommand()
            command.CommandText = query
            command.Transaction = transaction

            ' Names are bound without the colon that the query uses as its placeholder prefix.
            AddParameter(command, "KAISYA", gintIni会社)
            AddParameter(command, "MAKER", key.Maker)
            AddParameter(command, "JAN", key.Jan)
            AddParameter(command, "TENPO", key.Tenpo)
            AddParameter(command, "HDENP", key.Denp)

            Try
                Using reader As IDataReader = command.ExecuteReader()
                    If reader.Read() Then
                        result = New Haibn()
                        ' Each reader value is an Object converted implicitly to the property's
                        ' type, so a numeric column holding a value too large for Integer fails
                        ' here.
                        result.Maker = reader("MAKER")
                        result.Jan = reader("JAN")
                        result.Tenpo = reader("TENPO")
                        result.Denp = reader("HDENP")
                        result.Hinban = reader("HINBAN")
                        result.Color = reader("COLOR")
                        result.SSize = reader("SSIZE")
                        result.ColoNo = reader("COLONO")
                        result.SizeNo = reader("SIZENO")
                        result.Bumon = reader("BUMON")
                        result.Tanaban = reader("TANA")
                        result.Ukin = reader("UKIN")
                        result.HacyuSu = reader("HACYUSUU")
                        '2019-09-06 仕入数を発注数0の表示時に取得するために追記 --------------------------------------
                        result.SiireSu = reader("SIIRESUU")
                        '------------------------------------------------------------------------------------------------------------
                        result.Kosu = reader("KOSU")
                        result.Sumi = reader("SUMI")
                        result.KosinDate = reader("KOSINDATE")
                        result.Kosin = reader("KOSIN")
                    End If
                End Using
            Catch ex As DbException
                LogErrorSql(ex, command)
                Throw ex
            End Try
        End Using

        ' Nothing here means no matching row, so callers choose between Insert and Update by
        ' checking it.
        Return result
    End Function

    ''' <summary>
    ''' Adds one row using every property of data plus the company, terminal and program id; a row
    ''' with an existing key fails in the database and surfaces as the rethrown DbException.
    ''' </summary>
    Public Sub Insert(data As Haibn)

        Dim query As String = String.Empty
        query &= " INSERT "
        query &= " INTO HAIBN_M2( "
        query &= "   KAISYA"
        query &= "   , MAKER"
        query &= "   , JAN"
        query &= "   , TENPO"
        query &= "   , HDENP"
        query &= "   , HINBAN"
        query &= "   , COLOR"
        query &= "   , SSIZE"
        query &= "   , COLONO"
        query &= "   , SIZENO"
        query &= "   , BUMON"
        query &= "   , TANA"
        query &= "   , UKIN"
        query &= "   , HACYUSUU"
        query &= "   , SIIRESUU"
        query &= "   , KOSU"
        query &= "   , SUMI"
        query &= "   , KOSINDATE"
        query &= "   , KOSIN"
        query &= "   , SETDATE"
        query &= "   , HENDATE"
        query &= "   , DELDATE"
        query &= "   , KOSDATE"
        query &= "   , KOSTIME"
        query &= "   , TNMTNO"
        query &= "   , PGMID"
        query &= " ) "
        query &= " VALUES ( "
        query &= "   :KAISYA"
        query &= "   , :MAKER"
        query &= "   , :JAN"
        query &= "   , :TENPO"
        query &= "   , :HDENP"
        query &= "   , :HINBAN"
        query &= "   , :COLOR"
        query &= "   , :SSIZE"
        query &= "   , :COLONO"
        query &= "   , :SIZENO"
        query &= "   , :BUMON"
        query &= "   , :TANA"
        query &= "   , :UKIN"
        query &= "   , :HACYUSUU"
        query &= "   , :SIIRESUU"
        query &= "   , :KOSU"
        query &= "   , :SUMI"
        query &= "   , :KOSINDATE"
        query &= "   , :KOSIN"
        ' SETDATE and KOSDATE become the database server's date as a number in YYYYMMDD form,
        ' while HENDATE and DELDATE start at 0.
        query &= "   , TO_NUMBER(TO_CHAR(sysdate, 'YYYYMMDD'))"
        query &= "   , 0"
        query &= "   , 0"
        query &= "   , TO_NUMBER(TO_CHAR(sysdate, 'YYYYMMDD'))"
        ' KOSTIME is the server time as a number in HHMISS form, so 14:05:09 is stored as 140509.
        query &= "   , TO_NUMBER(TO_CHAR(sysdate, 'HH24MISS'))"
        query &= "   , :TNMTNO"
        query &= "   , :PGMID"
        query &= " ) "

        Using command As IDbCommand = connection.CreateCommand()
            command.CommandText = query
            command.Transaction = transaction

            ' AddParameters binds every colon placeholder in this INSERT, including TNMTNO and
            ' PGMID, which come from globals and not from data.
            AddParameters(command, data)

            Try
                command.ExecuteNonQuery()
            Catch ex As DbException
                LogErrorSql(ex, command)
                Throw ex
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Rewrites every column of the row whose company and key match data, stamping HENDATE, KOSDATE
    ''' and KOSTIME with the server's clock; SETDATE and DELDATE are left as they were.
    ''' </summary>
    Public Sub Update(data As Haibn)

        Dim query As String = String.Empty
        query &= " UPDATE HAIBN_M2 "
        query &= " SET"
        query &= "   KAISYA = :KAISYA"
        query &= "   , MAKER = :MAKER"
        query &= "   , JAN = :JAN"
        query &= "   , TENPO = :TENPO"
        query &= "   , HDENP = :HDENP"
        query &= "   , HINBAN = :HINBAN"
        query &= "   , COLOR = :COLOR"
        query &= "   , SSIZE = :SSIZE"
        query &= "   , COLONO = :COLONO"
        query &= "   , SIZENO = :SIZENO"
        query &= "   , BUMON = :BUMON"
        query &= "   , TANA = :TANA"
        query &= "   , UKIN = :UKIN"
        query &= "   , HACYUSUU = :HACYUSUU"
        query &= "   , SIIRESUU = :SIIRESUU"
        query &= "   , KOSU = :KOSU"
        query &= "   , SUMI = :SUMI"
        query &= "   , KOSINDATE = :KOSINDATE"
        query &= "   , KOSIN = :KOSIN"
        query &= "   , HENDATE = TO_NUMBER(TO_CHAR(sysdate, 'YYYYMMDD'))"
        query &= "   , KOSDATE = TO_NUMBER(TO_CHAR(sysdate, 'YYYYMMDD'))"
        query &= "   , KOSTIME = TO_NUMBER(TO_CHAR(sysdate, 'HH24MISS'))"
        query &= "   , TNMTNO = :TNMTNO"
        ' Because the SET and WHERE parts use the same names for the key columns, each key column
        ' is set to the value it is matched on, so the key of a row never changes here.
        query &= "   , PGMID = :PGMID "
        query &= " WHERE"
        query &= "   KAISYA = :KAISYA "
        query &= "   AND MAKER = :MAKER "
        query &= "   AND JAN = :JAN "
        query &= "   AND TENPO = :TENPO "
        query &= "   AND HDENP = :HDENP"

        Using command As IDbCommand = connection.CreateCommand()
            command.CommandText = query
            command.Transaction = transaction

            AddParameters(command, data)
            AddParameter(command, "KAISYA", gintIni会社)
            AddParameter(command, "MAKER", data.Maker)
            AddParameter(command, "JAN", data.Jan)
            AddParameter(command, "TENPO", data.Tenpo)
            AddParameter(command, "HDENP", data.Denp)


            Try
                ' The affected row count is not checked, so when no row matches, nothing is
                ' written and no error is raised.
                command.ExecuteNonQuery()
            Catch ex As DbException
                LogErrorSql(ex, command)
                Throw ex
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Writes one log line of the form "SQL; (NAME=value,NAME=value,)", with a comma after every
    ''' parameter, so the failing statement can be rerun by hand with the bound values.
    ''' </summary>
    Private Sub LogErrorSql(ex As DbException, command As IDbCommand)

        Dim builder As New StringBuilder
        builder.AppendFormat("{0}; (", command.CommandText)

        Dim param As IDataParameter

        ' Parameters is iterated as IDataParameter, which each parameter created by AddParameter
        ' satisfies.
        For Each param In command.Parameters
            builder.AppendFormat("{0}={1},", param.ParameterName, param.Value)
        Next

        builder.Append(")")

        gobjCommDB.psbログ出力(builder.ToString())
    End Sub

    ''' <summary>
    ''' Returns the index that Parameters.Add gives the new parameter; every caller in this class
    ''' ignores it.
    ''' </summary>
    Private Function AddParameter(command As IDbCommand, name As String, value As Object) As Integer
        Dim param As IDbDataParameter = command.CreateParameter()
        param.ParameterName = name
        param.Value = value
        Return command.Parameters.Add(param)
    End Function

    ''' <summary>
    ''' Binds all names used by Insert and Update in one place, so a column added to both statements
    ''' needs only one new line here.
    ''' </summary>
    Private Sub AddParameters(command As IDbCommand, data As Haibn)
        AddParameter(command, "KAISYA", gintIni会社)
        AddParameter(command, "MAKER", data.Maker)
        AddParameter(command, "JAN", data.Jan)
        AddParameter(command, "TENPO", data.Tenpo)
        AddParameter(command, "HDENP", data.Denp)
        AddParameter(command, "HINBAN", data.Hinban)
        AddParameter(command, "COLOR", data.Color)
        AddParameter(command, "SSIZE", data.SSize)
        AddParameter(command, "COLONO", data.ColoNo)
        AddParameter(command, "SIZENO", data.SizeNo)
        AddParameter(command, "BUMON", data.Bumon)
        AddParameter(command, "TANA", data.Tanaban)
        AddParameter(command, "UKIN", data.Ukin)
        AddParameter(command, "HACYUSUU", data.HacyuSu)
        AddParameter(command, "SIIRESUU", data.SiireSu)
        AddParameter(command, "KOSU", data.Kosu)
        AddParameter(command, "SUMI", data.Sumi)
        AddParameter(command, "KOSINDATE", data.KosinDate)
        AddParameter(command, "KOSIN", data.Kosin)
        ' The terminal number and program id come from globals at call time, so they record which
        ' terminal and program last wrote the row.
        AddParameter(command, "TNMTNO", gintIni端末)
        AddParameter(command, "PGMID", gstrPGMID)
    End Sub

End Class

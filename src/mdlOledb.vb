' Wraps OleDb work for a database file: opening a connection, running SQL as a reader, a DataTable
' or a non-query, and small helpers that build SELECT, COUNT, MAX, SELECT INTO and DROP TABLE text
' by joining names into strings. The lookup helpers go through OleDbGetDataReader; the schema
' helpers go through OledbGetDataTable; the copy and drop helpers go through OledbCommandExecute.
' The caller owns the connection: it must be opened with OpenConnection before any query helper
' runs, and released with CloseConnection afterwards. Errors are handled per method.
' OpenConnection and OledbCommandExecute show a message box, the Exist, Copy and Drop helpers turn
' any exception into False, and the reader and EX helpers let it reach the caller.
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms


Module mdlOledb
    ''' <summary>
    ''' Uses the ACE 12.0 provider when mdlLibraryExcel.ExistExcelAceDriver reports it, otherwise
    ''' Jet 4.0. The path is wrapped in double quotes so spaces in it survive, and the password is
    ''' appended even when empty.
    ''' </summary>
    Public Function OpenConnection(con As Data.OleDb.OleDbConnection, sPath As String, Optional sPass As String = "") As Boolean
        Try
            'AccessMDB2007用コネクションバージョン（2010でも何故かこれを使う）
            If (mdlLibraryExcel.ExistExcelAceDriver()) Then
                con.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=""" & sPath & """;Jet OLEDB:Database Password=" & sPass 'パスワードが“”でもOK＞＜
            Else
                con.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=""" & sPath & """;Jet OLEDB:Database Password=" & sPass 'パスワードが“”でもOK＞＜
            End If

            ' Returns True only once Open succeeds. A bad path or password lands in the Catch,
            ' which shows the message and falls out with Boolean's default False.
            con.Open()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Function

    'データベースとのコネクションをクローズする関数
    Public Function CloseConnection(con As Data.OleDb.OleDbConnection) As Boolean

        ' No return value is ever assigned, so this returns False in every case.
        If (con IsNot Nothing) Then
            con.Close()
            con.Dispose()
        End If
    End Function

    'オープンデータリーダインスタンスを返す。
    Public Function OleDbGetDataReader(con As OleDbConnection, ssql As String) As OleDbDataReader
        'mdlOledb.OleDbGetDataReader()にてデータリーダーを取得後、
        'リーダーにて取得できる状態なら .Read() にてデータを取得するようにし、
        'その後、リーダーを .Close() にてクローズする必要がある。
        Cursor.Current = Cursors.WaitCursor
        ' There is no Try here, so an ExecuteReader failure reaches the caller. OledbExistField
        ' and OledbExistTable rely on that to report False.
        Dim cmd As OleDbCommand = con.CreateCommand
        cmd.CommandText = ssql

        Dim dr As OleDbDataReader = cmd.ExecuteReader()

        Cursor.Current = Cursors.Default

        Return dr
    End Function

    'ＯＬＥＤＢでDataTableを取得する関数
    Public Function OledbGetDataTable(con As OleDb.OleDbConnection, ssql As String) As DataTable
        'エラーの場合、Nothingを返す
        Dim dtSet As New DataSet
        Dim da As OleDb.OleDbDataAdapter
        Dim dt As DataTable = Nothing

        ' Callers must check for Nothing. OledbGetFieldType and OledbGetFieldList wrap their later
        ' use of the table in their own Try.
        Try
            Cursor.Current = Cursors.WaitCursor
            da = New OleDb.OleDbDataAdapter(ssql, con)
            da.Fill(dtSet)
            dt = dtSet.Tables(0)
        Catch ex As Exception
            'エラーの場合キャッチしエラー処理
        Finally
            ' Runs on success and on a swallowed error alike, so the wait cursor is always
            ' cleared.
            Cursor.Current = Cursors.Default
        End Try

        Return dt
    End Function
    ''' <summary>
    ''' Same as OledbGetDataTable, but the adapter that filled the table is handed back through da.
    ''' There is no Try, so Fill errors reach the caller.
    ''' </summary>
    Public Function OledbGetDataTableEX(con As OleDb.OleDbConnection, ssql As String, ByRef da As OleDb.OleDbDataAdapter) As DataTable
        'エラーの場合、Nothingを返す
        Dim dtSet As New DataSet
        Dim dt As DataTable

        Cursor.Current = Cursors.WaitCursor
        da = New OleDb.OleDbDataAdapter(ssql, con)
        da.Fill(dtSet)
        dt = dtSet.Tables(0)
        Cursor.Current = Cursors.Default

        Return dt
    End Function

    'ＯＬＥＤＢにてＳＱＬを実行
    Public Function OledbCommandExecute(con As OleDb.OleDbConnection, ssql As String, Optional trans As OleDb.OleDbTransaction = Nothing) As Boolean
        Dim cmd As OleDb.OleDbCommand

        Try
            Cursor.Current = Cursors.WaitCursor
            cmd = con.CreateCommand
            ' With OleDb, a command on a connection that has a pending transaction must carry that
            ' transaction, or ExecuteNonQuery throws.
            If Not IsNothing(trans) Then
                cmd.Transaction = trans
            End If
            cmd.CommandText = ssql
            cmd.ExecuteNonQuery()
            OledbCommandExecute = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Sits outside the Try so it runs after both success and a caught failure; the result
        ' stays False unless ExecuteNonQuery returned.
        Cursor.Current = Cursors.Default

    End Function

    '指定されたフィールドの値を取得する
    Public Function OledbGetValue(con As OleDb.OleDbConnection, stbl As String, sfld As String, Optional swhr As String = "") As Object
        ' Reads the first column of the first row. It returns Nothing when there is no row or the
        ' value is Null.
        Dim dr As OleDb.OleDbDataReader
        Dim ssql As String
        Dim vRet As Object = Nothing

        ' Field and table are bracketed, so names with spaces work; for example stbl "T", sfld
        ' "Name" gives "SELECT TOP 1 [Name] FROM [T] ", and swhr goes through CheckAddWhere first.
        ssql = "SELECT TOP 1 [" & sfld & "] FROM [" & stbl & "] "
        If swhr <> "" Then
            ssql = ssql & CheckAddWhere(swhr)
        End If
        dr = OleDbGetDataReader(con, ssql)
        If dr.HasRows Then
            dr.Read()
            If Not IsDBNull(dr(0)) Then
                vRet = dr(0)
            End If
        End If
        dr.Close()

        Return vRet
    End Function

    ''' <summary>
    ''' Unlike OledbGetValue, the table name is not bracketed here. The Object result is converted
    ''' implicitly to Long, so a non-numeric MAX throws.
    ''' </summary>
    Public Function OledbGetMaxValue(con As OleDb.OleDbConnection, stbl As String, sfld As String, Optional swhr As String = "") As Long
        Dim dr As OleDb.OleDbDataReader
        Dim ssql As String
        Dim lRet As Long

        ssql = "SELECT MAX([" & sfld & "]) FROM " & stbl & " "
        If swhr <> "" Then
            ssql = ssql & CheckAddWhere(swhr)
        End If
        dr = OleDbGetDataReader(con, ssql)
        ' An aggregate without GROUP BY always yields one row, so an empty or unmatched table
        ' shows up as Null and the result stays 0.
        If dr.HasRows Then
            dr.Read()
            If Not IsDBNull(dr(0)) Then
                lRet = dr(0)
            End If
        End If
        dr.Close()

        Return lRet
    End Function

    '登録レコード総数を返す
    Public Function OledbGetRecordCount(con As OleDb.OleDbConnection, stbl As String, Optional sfld As String = "*", Optional swhr As String = "", Optional sgrp As String = "") As Integer
        Dim dr As OleDb.OleDbDataReader
        Dim ssql As String
        Dim iRet As Integer

        ' sfld defaults to "*", giving COUNT(*); a field name counts only its non-Null values.
        ' Example: stbl "T" with no other arguments gives "SELECT COUNT(*) FROM T ".
        ssql = "SELECT COUNT(" & sfld & ") FROM " & stbl & " "
        If swhr <> "" Then
            ssql = ssql & CheckAddWhere(swhr)
        End If
        If sgrp <> "" Then
            ' With GROUP BY there may be several rows, but only the first group's count is read.
            ' With no groups, HasRows is false and 0 is returned.
            ssql = ssql & " GROUP BY " & sgrp
        End If

        dr = OleDbGetDataReader(con, ssql)
        If dr.HasRows Then
            dr.Read()
            iRet = dr(0)
        End If
        dr.Close()

        Return iRet
    End Function
    'フィールドが存在するかどうかをチェックする
    Public Function OledbExistField(con As OleDb.OleDbConnection, stbl As String, sfld As String) As Boolean
        ' Existence means the query ran. A missing table, or a connection that is not open, also
        ' gives False through the empty Catch.
        Dim dr As OleDb.OleDbDataReader = Nothing
        Dim ssql As String
        ssql = "SELECT TOP 1 [" & sfld & "] FROM [" & stbl & "] "
        Try
            dr = OleDbGetDataReader(con, ssql)
            Return True
        Catch ex As Exception
        Finally
            ' Finally runs even after Return True, so the reader is always closed when it was
            ' opened.
            If Not dr Is Nothing Then
                dr.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the .NET type name of the column, such as "System.String", taken from the schema of
    ''' a one-row select. A missing table or field makes a null dereference that is caught, leaving
    ''' "".
    ''' </summary>
    Public Function OledbGetFieldType(con As OleDb.OleDbConnection, stbl As String, sfld As String) As String
        Dim ssql As String
        Dim dt As DataTable = Nothing
        Dim sType As String = ""

        ssql = "SELECT TOP 1 * FROM [" & stbl & "]"
        Try
            dt = OledbGetDataTable(con, ssql)

            sType = dt.Columns(sfld).DataType.ToString
        Catch ex As Exception

        Finally
            If Not dt Is Nothing Then
                dt.Dispose()
            End If
        End Try

        Return sType
    End Function

    Public Function OledbQuotedString(str As String, con As OleDb.OleDbConnection, stbl As String, sfld As String) As String
        Dim sType As String

        ' Costs one SELECT TOP 1 * query on every call.
        sType = OledbGetFieldType(con, stbl, sfld)
        ' Only strings get single quotes, with any quote inside doubled. Numbers, other types and ""
        ' from an unknown field come back unchanged.
        Select Case sType
            Case "System.String"
                ' For example, it's becomes 'it''s'.
                str = "'" & str.Replace("'", "''") & "'"
            Case "System.Int16", "System.Int32", "System.Int64", "System.Double"
            Case Else
        End Select

        Return str
    End Function

    'テーブルが存在するかどうかをチェックする
    Public Function OledbExistTable(con As OleDb.OleDbConnection, stbl As String) As Boolean
        ' Same pattern as OledbExistField: any exception from the select, not only a missing
        ' table, gives False.
        Dim dr As OleDb.OleDbDataReader = Nothing
        Dim ssql As String
        ssql = "SELECT TOP 1 * FROM [" & stbl & "]"
        Try
            dr = OleDbGetDataReader(con, ssql)
            Return True
        Catch ex As Exception
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
        End Try
    End Function
    Public Function OledbCopyTable(con As OleDb.OleDbConnection, stbl As String, scpy As String, Optional swhr As String = "") As Boolean
        Dim ssql As String
        ' Creates a new table stbl from the rows of scpy; neither name is bracketed. For example
        ' "Bk" and "T" give "SELECT * INTO Bk FROM T ".
        ssql = "SELECT * INTO " & stbl & " FROM " & scpy
        If swhr <> "" Then
            ssql &= CheckAddWhere(swhr)
        End If
        Try
            If Not OledbCommandExecute(con, ssql) Then
                ' OledbCommandExecute has already shown its message. Raising here jumps to the
                ' empty Catch, so the function returns the default False.
                Err.Raise(Number:=0)
            End If
            Return True
        Catch ex As Exception
        Finally

        End Try
    End Function

    'テーブルを削除
    Public Function OledbDropTable(con As OleDb.OleDbConnection, stbl As String) As Boolean
        Dim ssql As String
        ssql = "DROP TABLE [" & stbl & "]"
        Try
            ' Same flow as OledbCopyTable: a failed DROP has shown its message and ends as False.
            If Not OledbCommandExecute(con, ssql) Then
                Err.Raise(Number:=0)
            End If
            Return True
        Catch ex As Exception
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Returns column names in table order. Fill builds columns even when the table has no rows. If
    ''' the select fails, dt is Nothing, the exception comes before ReDim, and Nothing is returned.
    ''' </summary>
    Public Function OledbGetFieldList(con As OleDb.OleDbConnection, stbl As String) As String()
        Dim dt As DataTable = Nothing
        Dim ssql As String
        Dim i As Integer
        Dim sList() As String = Nothing
        ssql = "SELECT TOP 1 * FROM [" & stbl & "]"
        Try
            dt = OledbGetDataTable(con, ssql)

            ' Count - 1 gives one slot per column; for example 3 columns give indexes 0 to 2.
            ReDim sList(dt.Columns.Count - 1)
            For i = 0 To sList.Length - 1
                sList(i) = dt.Columns(i).ColumnName
            Next

        Catch ex As Exception
        Finally
            If Not dt Is Nothing Then
                dt.Dispose()
            End If
        End Try

        Return sList
    End Function
End Module

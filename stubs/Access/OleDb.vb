'******************************************************************************
' Access データベースエンジン（Jet 4.0 / ACE 12.0 の OLE DB プロバイダ）の代替実装
' この環境には OLE DB が無いため、System.Data.OleDb の名前でプログラムが呼ぶクラスを置き換える。
' データベースファイルは SQLite 形式で、Mono.Data.Sqlite で読み書きする。
' Jet の SQL（TOP n、SELECT … INTO、DELETE * FROM、? パラメータ、Excel・テキストの外部ソース）は
' 実行前に SQLite の SQL に書き換える。外部ソースは NPOI（Excel）と TextFieldParser（CSV）で読む。
' ADOX（Adox.vb）で作ったリンクテーブルは、接続ごとにリンク先を ATTACH し TEMP VIEW で見せる。
'******************************************************************************
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports NPOI.SS.UserModel

Namespace Global.System.Data.OleDb

#Region "接続"
    ''' <summary>データベース接続（接続文字列の Data Source が SQLite ファイル）</summary>
    Public Class OleDbConnection
        Implements IDisposable

        ' リンクテーブルを記録するテーブル（システムデータベース内、ADOX が作成）
        Friend Const LINK_TABLE As String = "sysLinkTable"

        Private msConnectionString As String = ""
        Friend mcnSqlite As SqliteConnection
        Friend mnTemp As Integer            '外部ソース用一時テーブルの通し番号
        Private mnAttach As Integer         'リンク先 ATTACH 名の通し番号
        Private mdicAttach As New Dictionary(Of String, String)    'ATTACH したリンク先ファイル → 別名

        Public Property ConnectionString() As String
            Get
                Return msConnectionString
            End Get
            Set(ByVal value As String)
                msConnectionString = value
            End Set
        End Property

        Public Sub Open()
            Dim mt As Match
            Dim csb As New SqliteConnectionStringBuilder

            ' Data Source（"" 囲みも可）のファイルを開く。パスワードは受け付けるだけで使わない
            mt = Regex.Match(msConnectionString, "Data Source\s*=\s*(""([^""]*)""|([^;]*))", RegexOptions.IgnoreCase)
            ' The Provider keyword is never read, so any provider name is accepted;
            ' OleDbConnection fails on a missing or unknown provider.
            csb.DataSource = ToLocalPath(mt.Groups(2).Value & mt.Groups(3).Value.Trim)
            csb.FailIfMissing = True
            mcnSqlite = New SqliteConnection(csb.ToString)
            mcnSqlite.Open()
            ' 別の接続が書き込み中なら待つ（システムＤＢとユーザーＤＢで同時にトランザクションを持つ）
            Call ExecuteSqlite("PRAGMA busy_timeout = 10000")
        End Sub

        Public Sub Close()
            If mcnSqlite IsNot Nothing Then
                mcnSqlite.Close()
                mcnSqlite = Nothing
                mdicAttach.Clear()
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Call Close()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Dim cmd As New OleDbCommand
            cmd.mcon = Me
            Return cmd
        End Function

        Public Function BeginTransaction() As OleDbTransaction
            Dim trn As New OleDbTransaction
            ' ReadCommitted は遅延ロック（BEGIN）：書き込むまで他の接続の書き込みを妨げない
            trn.mtrSqlite = mcnSqlite.BeginTransaction(IsolationLevel.ReadCommitted)
            Return trn
        End Function

        ''' <summary>Windows 形式（\ 区切り）のパスをこの環境の区切りに直す</summary>
        Friend Shared Function ToLocalPath(ByVal sPath As String) As String
            Return sPath.Replace("\"c, Path.DirectorySeparatorChar)
        End Function

        Friend Function ExecuteSqlite(ByVal sSql As String, ByVal ParamArray vValues() As Object) As Integer
            Dim cmd As SqliteCommand = mcnSqlite.CreateCommand
            cmd.CommandText = sSql
            For i As Integer = 0 To vValues.Length - 1
                cmd.Parameters.Add(New SqliteParameter("@p" & i, vValues(i)))
            Next
            Return cmd.ExecuteNonQuery()
        End Function

        ' 失敗しても次のコマンド実行時に再度試みる処理用（トランザクション中の ATTACH など）
        Friend Function TryExecuteSqlite(ByVal sSql As String, ByVal ParamArray vValues() As Object) As Boolean
            Try
                Call ExecuteSqlite(sSql, vValues)
                Return True
            Catch ex As SqliteException
                Return False
            End Try
        End Function

        Private Function GetSqliteTable(ByVal sSql As String) As DataTable
            Dim dt As New DataTable
            Dim da As New SqliteDataAdapter(sSql, mcnSqlite)
            da.Fill(dt)
            Return dt
        End Function

        ''' <summary>
        ''' リンクテーブルをこの接続から自分の名前で読めるようにする（コマンド実行前に毎回呼ぶ）。
        ''' リンク先ファイルを ATTACH して TEMP VIEW を作り、削除されたリンクのビューは消す。
        ''' </summary>
        Friend Sub SyncLinkTables()
            Dim dtLink As DataTable
            Dim hsView As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim hsUsed As New HashSet(Of String)
            Dim sFile As String
            Dim sAlias As String = ""
            Dim sName As String

            If GetSqliteTable("SELECT [name] FROM main.sqlite_master WHERE [type] = 'table' AND [name] = '" & LINK_TABLE & "'").Rows.Count = 0 Then
                Exit Sub
            End If
            dtLink = GetSqliteTable("SELECT [TableName], [DataSource], [RemoteTable] FROM main.[" & LINK_TABLE & "]")
            For Each row As DataRow In GetSqliteTable("SELECT [name] FROM temp.sqlite_master WHERE [type] = 'view'").Rows
                hsView.Add(CStr(row("name")))
            Next

            For Each row As DataRow In dtLink.Rows
                sName = CStr(row("TableName"))
                sFile = Path.GetFullPath(ToLocalPath(CStr(row("DataSource"))))
                hsUsed.Add(sFile)
                If Not mdicAttach.ContainsKey(sFile) AndAlso File.Exists(sFile) Then
                    ' トランザクション中は ATTACH できないので、その間は見えない
                    mnAttach += 1
                    If TryExecuteSqlite("ATTACH DATABASE @p0 AS [lnk" & mnAttach & "]", sFile) Then
                        mdicAttach(sFile) = "lnk" & mnAttach
                    End If
                End If
                If Not hsView.Remove(sName) AndAlso mdicAttach.TryGetValue(sFile, sAlias) Then
                    Call TryExecuteSqlite("CREATE TEMP VIEW [" & sName & "] AS SELECT * FROM [" & sAlias & "].[" & CStr(row("RemoteTable")) & "]")
                End If
            Next

            ' 残ったビューは削除されたリンク。使われなくなったリンク先も外す
            For Each sName In hsView
                Call TryExecuteSqlite("DROP VIEW temp.[" & sName & "]")
            Next
            For Each sFile In New List(Of String)(mdicAttach.Keys)
                If Not hsUsed.Contains(sFile) AndAlso TryExecuteSqlite("DETACH DATABASE [" & mdicAttach(sFile) & "]") Then
                    mdicAttach.Remove(sFile)
                End If
            Next
        End Sub
    End Class

    ''' <summary>トランザクション</summary>
    Public Class OleDbTransaction
        Friend mtrSqlite As SqliteTransaction

        Public Sub Commit()
            mtrSqlite.Commit()
        End Sub

        Public Sub Rollback()
            mtrSqlite.Rollback()
        End Sub
    End Class
#End Region

#Region "コマンド"
    ''' <summary>SQL コマンド（Jet の SQL を SQLite の SQL に書き換えて実行）</summary>
    Public Class OleDbCommand
        Friend mcon As OleDbConnection
        Private msCommandText As String = ""
        Private mtrTransaction As OleDbTransaction
        Private mpaParameters As New OleDbParameterCollection
        Private mlstTemp As New List(Of String)     '外部ソースを読み込んだ一時テーブル
        Private mnParam As Integer

        Public Property CommandText() As String
            Get
                Return msCommandText
            End Get
            Set(ByVal value As String)
                msCommandText = value
            End Set
        End Property

        Public Property Transaction() As OleDbTransaction
            Get
                Return mtrTransaction
            End Get
            Set(ByVal value As OleDbTransaction)
                mtrTransaction = value
            End Set
        End Property

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return mpaParameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Dim cmd As SqliteCommand = CreateSqliteCommand()
            Try
                Return cmd.ExecuteNonQuery()
            Finally
                Call DropTempTables()
            End Try
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            ' 外部ソースの一時テーブルはリーダーが使うため接続を閉じるまで残す
            Return New OleDbDataReader(CreateSqliteCommand().ExecuteReader())
        End Function

        ''' <summary>SQL を書き換えて SQLite のコマンドを作る</summary>
        Friend Function CreateSqliteCommand() As SqliteCommand
            Dim cmd As SqliteCommand
            Dim sSql As String
            Dim sFields As String = ""
            Dim mt As Match
            Dim rgxTop As New Regex("\b(SELECT\s+(DISTINCT\s+)?)TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)

            Call mcon.SyncLinkTables()

            ' [Excel 8.0;DATABASE=file].[sheet$]、[Text;DATABASE=folder\].[file] → 読み込んだ一時テーブル
            sSql = Regex.Replace(msCommandText, "\[(Excel[^;\]]*|Text);DATABASE=([^\]]*)\]\.\[([^\]]+)\]", AddressOf LoadExternal, RegexOptions.IgnoreCase)
            ' DELETE * FROM → DELETE FROM
            sSql = Regex.Replace(sSql, "^\s*DELETE\s+\*\s+FROM\s", "DELETE FROM ", RegexOptions.IgnoreCase)
            ' SELECT TOP n … → SELECT … LIMIT n
            mt = rgxTop.Match(sSql)
            If mt.Success Then
                ' Access's TOP n also returns rows tied with the last one under ORDER BY, but the
                ' LIMIT n added here stops at exactly n rows.
                sSql = rgxTop.Replace(sSql, "$1", 1).TrimEnd(" "c, ";"c) & " LIMIT " & mt.Groups(3).Value
            End If
            ' ? パラメータを位置順に @p0, @p1 … にする（文字列と [名前] の中の ? は除く）
            mnParam = 0
            sSql = Regex.Replace(sSql, "'[^']*'|""[^""]*""|\[[^\]]*\]|\?", AddressOf ReplaceParameter)

            cmd = mcon.mcnSqlite.CreateCommand
            ' OleDbCommand throws when its connection has a pending transaction and Transaction is
            ' not set. This stub accepts such a command and runs it on the same SQLite connection.
            If mtrTransaction IsNot Nothing Then
                cmd.Transaction = mtrTransaction.mtrSqlite
            End If
            For i As Integer = 0 To mpaParameters.Count - 1
                cmd.Parameters.Add(New SqliteParameter("@p" & i, mpaParameters(i).Value))
            Next

            ' SELECT … INTO [T] FROM … → 元の列の型（DOUBLE など）で [T] を作り、INSERT INTO [T] SELECT … FROM …
            mt = Regex.Match(sSql, "^\s*SELECT\s+(.+?)\s+INTO\s+(\[[^\]]+\]|\S+)\s+(FROM\s.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If mt.Success Then
                cmd.CommandText = "SELECT " & mt.Groups(1).Value & " " & mt.Groups(3).Value
                Using dr As SqliteDataReader = cmd.ExecuteReader(CommandBehavior.SchemaOnly)
                    For i As Integer = 0 To dr.FieldCount - 1
                        If i > 0 Then sFields &= ", "
                        sFields &= "[" & dr.GetName(i) & "] " & dr.GetDataTypeName(i)
                    Next
                End Using
                sSql = "CREATE TABLE " & mt.Groups(2).Value & " (" & sFields & "); INSERT INTO " & mt.Groups(2).Value & " " & cmd.CommandText
            End If
            cmd.CommandText = sSql
            Return cmd
        End Function

        Private Function ReplaceParameter(ByVal mt As Match) As String
            If mt.Value <> "?" Then
                Return mt.Value
            End If
            mnParam += 1
            Return "@p" & (mnParam - 1)
        End Function

        Friend Sub DropTempTables()
            For Each sTemp As String In mlstTemp
                Call mcon.TryExecuteSqlite("DROP TABLE temp.[" & sTemp & "]")
            Next
            mlstTemp.Clear()
        End Sub

#Region "外部ソース（Excel、テキスト）"
        ''' <summary>
        ''' 外部ソースを一時テーブルに読み込み、その名前を返す。1 行目が列名。
        ''' 空でない値がすべて数値の列は DOUBLE、すべて日付の列は DATETIME、それ以外は TEXT。
        ''' </summary>
        Private Function LoadExternal(ByVal mt As Match) As String
            Dim lstRows As List(Of Object())
            Dim sPath As String = OleDbConnection.ToLocalPath(mt.Groups(2).Value)
            Dim sTemp As String
            Dim sFields As String = ""
            Dim sValues As String = ""
            Dim sName As String
            Dim dbl As Double
            Dim nCol As Integer
            Dim bNumber() As Boolean
            Dim bDate() As Boolean
            Dim dtm As Date

            If mt.Groups(1).Value.ToUpper = "TEXT" Then
                lstRows = ReadCsv(Path.Combine(sPath, mt.Groups(3).Value))
            Else
                lstRows = ReadExcel(sPath, mt.Groups(3).Value.TrimEnd("$"c))
            End If
            If lstRows.Count = 0 Then
                Throw New InvalidOperationException("'" & mt.Groups(3).Value & "' に列名の行がありません。")
            End If

            nCol = lstRows(0).Length
            ReDim bNumber(nCol - 1)
            ReDim bDate(nCol - 1)
            For i As Integer = 0 To nCol - 1
                bNumber(i) = True
                bDate(i) = True
                ' The Jet Excel and text drivers guess a column's type from a sample of leading
                ' rows, but this loop checks every data row. A single value that is neither a
                ' number nor a date, as in a column holding "1", "2" and "x", makes the column
                ' TEXT.
                For r As Integer = 1 To lstRows.Count - 1
                    If GetValue(lstRows(r), i) <> "" Then
                        If Not TryGetNumber(lstRows(r)(i), dbl) Then bNumber(i) = False
                        If Not TryGetDate(lstRows(r)(i), dtm) Then bDate(i) = False
                    End If
                Next
                sName = GetValue(lstRows(0), i)
                If sName = "" Then sName = "F" & (i + 1)
                If i > 0 Then
                    sFields &= ", "
                    sValues &= ", "
                End If
                sFields &= "[" & sName & "] " & IIf(bNumber(i), "DOUBLE", IIf(bDate(i), "DATETIME", "TEXT"))
                sValues &= "@p" & i
            Next

            mcon.mnTemp += 1
            sTemp = "~ext" & mcon.mnTemp
            Call mcon.ExecuteSqlite("CREATE TEMP TABLE [" & sTemp & "] (" & sFields & ")")
            For r As Integer = 1 To lstRows.Count - 1
                Dim vValues(nCol - 1) As Object
                For i As Integer = 0 To nCol - 1
                    vValues(i) = DBNull.Value
                    If GetValue(lstRows(r), i) = "" Then
                    ElseIf bNumber(i) Then
                        Call TryGetNumber(lstRows(r)(i), dbl)
                        vValues(i) = dbl
                    ElseIf bDate(i) Then
                        Call TryGetDate(lstRows(r)(i), dtm)
                        vValues(i) = dtm
                    Else
                        vValues(i) = GetValue(lstRows(r), i)
                    End If
                Next
                Call mcon.ExecuteSqlite("INSERT INTO [" & sTemp & "] VALUES (" & sValues & ")", vValues)
            Next
            mlstTemp.Add(sTemp)

            Return "temp.[" & sTemp & "]"
        End Function

        ' 行の i 列目を文字列で返す（列が無ければ ""）
        Private Function GetValue(ByVal vRow() As Object, ByVal i As Integer) As String
            If i >= vRow.Length Then Return ""
            Return Convert.ToString(vRow(i), CultureInfo.InvariantCulture)
        End Function

        Private Function TryGetNumber(ByVal v As Object, ByRef dbl As Double) As Boolean
            If TypeOf v Is Double Then
                dbl = CDbl(v)
                Return True
            End If
            Return Double.TryParse(Convert.ToString(v), NumberStyles.Float, CultureInfo.InvariantCulture, dbl)
        End Function

        Private Function TryGetDate(ByVal v As Object, ByRef dtm As Date) As Boolean
            If TypeOf v Is Date Then
                dtm = CDate(v)
                Return True
            End If
            Return Date.TryParse(Convert.ToString(v), dtm)
        End Function

        ' CSV（UTF-8、"" 囲み可）
        Private Function ReadCsv(ByVal sFile As String) As List(Of Object())
            Dim lstRows As New List(Of Object())
            ' Every file is read as UTF-8 with comma delimiters and any schema.ini next to it is
            ' ignored, whereas the Jet text driver follows schema.ini for encoding, delimiter and
            ' column types.
            Using tfp As New Microsoft.VisualBasic.FileIO.TextFieldParser(sFile, Encoding.UTF8)
                tfp.SetDelimiters(",")
                tfp.HasFieldsEnclosedInQuotes = True
                While Not tfp.EndOfData
                    lstRows.Add(tfp.ReadFields())
                End While
            End Using
            Return lstRows
        End Function

        ' Excel シート（.xls/.xlsx）。数値セルは Double（日付書式なら Date）、それ以外は文字列、空行は読まない
        Private Function ReadExcel(ByVal sFile As String, ByVal sSheet As String) As List(Of Object())
            Dim lstRows As New List(Of Object())
            Dim wb As IWorkbook
            Dim sh As ISheet
            Dim row As IRow
            Dim nCol As Integer
            Dim bEmpty As Boolean

            Using fs As New FileStream(sFile, FileMode.Open, FileAccess.Read)
                wb = WorkbookFactory.Create(fs)
            End Using
            sh = wb.GetSheet(sSheet)
            If sh Is Nothing Then
                Throw New InvalidOperationException("オブジェクト '" & sSheet & "$' が見つかりません。")
            End If

            For r As Integer = sh.FirstRowNum To sh.LastRowNum
                row = sh.GetRow(r)
                If row Is Nothing Then Continue For
                If lstRows.Count = 0 Then nCol = row.LastCellNum
                Dim vRow(nCol - 1) As Object
                bEmpty = True
                For c As Integer = 0 To nCol - 1
                    vRow(c) = GetCellValue(row.GetCell(c))
                    If Convert.ToString(vRow(c)) <> "" Then bEmpty = False
                Next
                If Not bEmpty Then lstRows.Add(vRow)
            Next
            Return lstRows
        End Function

        Private Function GetCellValue(ByVal cell As ICell) As Object
            Dim typ As CellType

            If cell Is Nothing Then Return Nothing
            typ = cell.CellType
            If typ = CellType.Formula Then typ = cell.CachedFormulaResultType
            Select Case typ
                Case CellType.Numeric
                    If DateUtil.IsCellDateFormatted(cell) Then Return cell.DateCellValue
                    Return cell.NumericCellValue
                Case CellType.String
                    Return cell.StringCellValue
                Case CellType.Boolean
                    Return cell.BooleanCellValue.ToString
                Case Else
                    Return Nothing
            End Select
        End Function
#End Region
    End Class
#End Region

#Region "パラメータ"
    Public Class OleDbParameter
        Private msParameterName As String
        Private mvValue As Object

        Public Sub New(ByVal sName As String, ByVal vValue As Object)
            msParameterName = sName
            mvValue = vValue
        End Sub

        Public Property ParameterName() As String
            Get
                Return msParameterName
            End Get
            Set(ByVal value As String)
                msParameterName = value
            End Set
        End Property

        Public Property Value() As Object
            Get
                Return mvValue
            End Get
            Set(ByVal value As Object)
                mvValue = value
            End Set
        End Property
    End Class

    ''' <summary>パラメータ一覧（名前は使わず、追加した順に ? に当てる）</summary>
    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Function AddWithValue(ByVal sName As String, ByVal vValue As Object) As OleDbParameter
            Dim prm As New OleDbParameter(sName, vValue)
            Add(prm)
            Return prm
        End Function
    End Class
#End Region

#Region "データリーダー、データアダプタ"
    Public Class OleDbDataReader
        Private mdr As Common.DbDataReader

        Friend Sub New(ByVal dr As Common.DbDataReader)
            mdr = dr
        End Sub

        Public ReadOnly Property HasRows() As Boolean
            Get
                Return mdr.HasRows
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As Object
            Get
                Return mdr(nIndex)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal sName As String) As Object
            Get
                Dim n As Integer = mdr.GetOrdinal(sName)
                ' 括弧で囲んだ結合の中の同名の列は、SQLite では「名前:番号」になる（Access は元の名前）
                For i As Integer = 0 To mdr.FieldCount - 1
                    If n < 0 AndAlso String.Compare(Regex.Replace(mdr.GetName(i), ":\d+$", ""), sName, True) = 0 Then n = i
                Next
                Return mdr(n)
            End Get
        End Property

        Public Function Read() As Boolean
            Return mdr.Read()
        End Function

        Public Function GetString(ByVal nIndex As Integer) As String
            Return mdr.GetString(nIndex)
        End Function

        Public Sub Close()
            mdr.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private mcmdSelect As OleDbCommand
        Friend mdaSqlite As SqliteDataAdapter

        Public Sub New()
        End Sub

        Public Sub New(ByVal sSql As String, ByVal con As OleDbConnection)
            mcmdSelect = con.CreateCommand
            mcmdSelect.CommandText = sSql
        End Sub

        Public Function Fill(ByVal ds As DataSet) As Integer
            mdaSqlite = New SqliteDataAdapter(mcmdSelect.CreateSqliteCommand())
            Try
                Return mdaSqlite.Fill(ds)
            Finally
                Call mcmdSelect.DropTempTables()
            End Try
        End Function

        ' 変更行を書き戻す（OleDbCommandBuilder が作る UPDATE などを使う）
        Public Function Update(ByVal dt As DataTable) As Integer
            ' Update reuses the SQLite adapter created by the last Fill, so Fill must run first;
            ' OleDbDataAdapter.Update instead uses the adapter's own command properties.
            Return mdaSqlite.Update(dt)
        End Function
    End Class

    ''' <summary>Fill 済みアダプタの SELECT（主キーを含む）から UPDATE などを作る</summary>
    Public Class OleDbCommandBuilder
        Private mcbSqlite As SqliteCommandBuilder

        Public Sub New(ByVal da As OleDbDataAdapter)
            ' The SQLite builder attaches to the adapter that Fill created, so this object must be
            ' built after Fill; an OleDbCommandBuilder can be created before the first Fill.
            mcbSqlite = New SqliteCommandBuilder(da.mdaSqlite)
        End Sub

        Public Function GetUpdateCommand() As OleDbCommand
            Dim cmd As New OleDbCommand
            ' Only the SQL text is copied. The returned command has no connection and no
            ' parameters, unlike OleDbCommandBuilder.GetUpdateCommand, whose command carries both.
            cmd.CommandText = mcbSqlite.GetUpdateCommand().CommandText
            Return cmd
        End Function
    End Class
#End Region

#Region "Jet の関数"
    ''' <summary>
    ''' ABS。Jet と同じく、数値でない文字列にはデータ型の不一致のエラーを返す（SQLite の ABS は 0 を返す）。
    ''' SqliteFunction 属性のクラスは、Mono.Data.Sqlite が読み込み済みのアセンブリから探して各接続に登録する
    ''' </summary>
    <SqliteFunction(Name:="ABS", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetAbs
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim dbl As Double

            If IsDBNull(args(0)) Then Return DBNull.Value
            If Not Double.TryParse(Convert.ToString(args(0), CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, dbl) Then
                ' 戻り値の例外は、その文の SQL エラーになる
                Return New InvalidCastException("抽出条件でデータ型が一致しません。")
            End If
            Return Math.Abs(dbl)
        End Function
    End Class
#End Region

#Region "プロバイダ一覧"
    Public Class OleDbEnumerator
        ''' <summary>この代替実装が受け付けるプロバイダ（列 0 が名前）</summary>
        Public Shared Function GetRootEnumerator() As OleDbDataReader
            Dim dt As New DataTable
            dt.Columns.Add("SOURCES_NAME")
            ' The list is fixed to these two names and has only the SOURCES_NAME column, whereas
            ' OleDbEnumerator.GetRootEnumerator reports the providers installed on the machine,
            ' with several columns.
            dt.Rows.Add("Microsoft.ACE.OLEDB.12.0")
            dt.Rows.Add("Microsoft.Jet.OLEDB.4.0")
            Return New OleDbDataReader(dt.CreateDataReader())
        End Function
    End Class
#End Region

End Namespace

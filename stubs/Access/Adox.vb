'******************************************************************************
' Access データベースエンジンの ADOX（リンクテーブルの作成・削除）の代替実装
' この環境には Jet/ACE も ADOX も無いため、mdlAdox が呼ぶメンバーだけを用意する。
' リンクはシステムデータベース内の sysLinkTable（無ければ作成）に記録し、
' 各 OleDbConnection（OleDb.vb）がコマンド実行前にそれを読んでリンク先のテーブルを見せる。
'******************************************************************************
Imports System.Data.OleDb

Namespace Global.ADOX

    Public Class Catalog
        Private mvActiveConnection As Object
        Private mtbls As Tables

        Public Sub New()
            mtbls = New Tables(Me)
        End Sub

        ' 接続文字列（Nothing で解除）
        Public Property ActiveConnection() As Object
            Get
                Return mvActiveConnection
            End Get
            Set(ByVal value As Object)
                mvActiveConnection = value
            End Set
        End Property

        Public ReadOnly Property Tables() As Tables
            Get
                Return mtbls
            End Get
        End Property

        Friend Function OpenConnection() As OleDbConnection
            Dim con As New OleDbConnection
            con.ConnectionString = CStr(mvActiveConnection)
            con.Open()
            Return con
        End Function
    End Class

    Public Class Tables
        Private mcat As Catalog

        Friend Sub New(ByVal cat As Catalog)
            mcat = cat
        End Sub

        ''' <summary>リンクテーブルを作成する（同名があればエラー）</summary>
        Public Sub Append(ByVal tbl As Table)
            Dim con As OleDbConnection
            Dim cmd As OleDbCommand

            ' ADOX would create an ordinary table when Create Link is not set; this stub throws
            ' NotSupportedException instead.
            If Not CBool(tbl.Properties("Jet OLEDB:Create Link").Value) Then
                Throw New NotSupportedException("リンクテーブル以外の作成には対応していません。")
            End If
            con = mcat.OpenConnection()
            Try
                cmd = con.CreateCommand
                cmd.CommandText = "CREATE TABLE IF NOT EXISTS [" & OleDbConnection.LINK_TABLE & "] " & _
                    "([TableName] TEXT PRIMARY KEY COLLATE NOCASE, [DataSource] TEXT, [RemoteTable] TEXT)"
                cmd.ExecuteNonQuery()

                cmd = con.CreateCommand
                cmd.CommandText = "INSERT INTO [" & OleDbConnection.LINK_TABLE & "] ([TableName], [DataSource], [RemoteTable]) VALUES (?, ?, ?)"
                cmd.Parameters.AddWithValue("TableName", tbl.Name)
                ' The Link Provider String, including its password, is not stored, so in this stub
                ' linked files are opened without it.
                cmd.Parameters.AddWithValue("DataSource", tbl.Properties("Jet OLEDB:Link Datasource").Value)
                cmd.Parameters.AddWithValue("RemoteTable", tbl.Properties("Jet OLEDB:Remote Table Name").Value)
                cmd.ExecuteNonQuery()
            Finally
                con.Close()
            End Try
        End Sub

        ''' <summary>リンクテーブルを削除する（無ければエラー）</summary>
        Public Sub Delete(ByVal sName As String)
            Dim con As OleDbConnection = mcat.OpenConnection()
            Dim cmd As OleDbCommand

            Try
                cmd = con.CreateCommand
                cmd.CommandText = "DELETE FROM [" & OleDbConnection.LINK_TABLE & "] WHERE [TableName] = ?"
                cmd.Parameters.AddWithValue("TableName", sName)
                If cmd.ExecuteNonQuery() = 0 Then
                    Throw New ArgumentException("テーブル '" & sName & "' が見つかりません。")
                End If
            Finally
                con.Close()
            End Try
        End Sub
    End Class

    Public Class Table
        Private msName As String
        Private mcat As Catalog
        Private mprps As New Properties

        Public Property Name() As String
            Get
                Return msName
            End Get
            Set(ByVal value As String)
                msName = value
            End Set
        End Property

        Public Property ParentCatalog() As Catalog
            Get
                Return mcat
            End Get
            Set(ByVal value As Catalog)
                mcat = value
            End Set
        End Property

        Public ReadOnly Property Properties() As Properties
            Get
                Return mprps
            End Get
        End Property
    End Class

    ''' <summary>プロパティ一覧（名前で取り出すと、無ければ作る）</summary>
    Public Class Properties
        Private mdic As New Dictionary(Of String, [Property])(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal sName As String) As [Property]
            Get
                If Not mdic.ContainsKey(sName) Then
                    mdic(sName) = New [Property]
                End If
                Return mdic(sName)
            End Get
        End Property
    End Class

    Public Class [Property]
        Private mvValue As Object

        Public Property Value() As Object
            Get
                Return mvValue
            End Get
            Set(ByVal value As Object)
                mvValue = value
            End Set
        End Property
    End Class

End Namespace

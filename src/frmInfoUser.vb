' Shows one record as a grid of field names and values. Callers set Table and ID before the form
' loads. On load, the handler looks up the table's key field in sysUserTable, fetches the row
' whose key equals ID, and lists every column of that row.
Option Strict On

Public Class frmInfoUser
    Private msTable As String
    Private msID As String

#Region "プロパティ"
    Public WriteOnly Property ID() As String
        Set(ByVal vNewValue As String)
            Me.msID = vNewValue
        End Set
    End Property

    Public WriteOnly Property Table() As String
        Set(ByVal value As String)
            Me.msTable = value
        End Set
    End Property
#End Region

#Region "イベントハンドラ"
    Private Sub frmInfoUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objDT As DataTable
        Dim i As Integer

        Dim strIDField As String
        Dim strWhere As String
        ' Single quotes in the table name are doubled so the name fits inside the quoted literal
        ' of the lookup filter.
        strWhere = "[TableName] = '" & Replace(msTable, "'", "''") & "'"
        strIDField = CStr(OledbGetValue(cn, "sysUserTable", "IDField", strWhere))

        Dim strSQL As String = "SELECT * FROM [" & msTable & "] WHERE [" _
            & strIDField & "] = " & OledbQuotedString(msID, cn, msTable, strIDField)

        objDT = OledbGetDataTable(cn, strSQL)
        ' With no matching row, the grid stays empty and the caption is unchanged.
        If objDT.Rows.Count <= 0 Then Exit Sub

        With dgvInfo
            .ColumnCount = 2
            .Columns.Item(0).Name = "項目名"
            .Columns.Item(1).Name = "内容"

            ' Widths are fractions of the grid width, so a 500-pixel grid gives 100 and 325.
            .Columns(0).Width = CInt(.Width * 0.2)
            .Columns(1).Width = CInt(.Width * 0.65)

            For i = 0 To objDT.Columns.Count - 1
                ' Each column of the fetched row becomes one grid row, so a record with 8 fields
                ' yields 8 rows.
                .Rows.Add(New String() {objDT.Columns(i).ColumnName, objDT.Rows(0).Item(i).ToString})
            Next i
        End With

        Me.Text = "【" & msTable & "】 " & msID & " のデータ"
    End Sub
#End Region

End Class

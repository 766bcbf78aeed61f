' Defines the form's data types for map tiles, drawn rectangles and user tables, and the code that
' imports an Excel or text file as a user table and registers it as a map layer. An import shows
' frmImport to pick the source, table and fields. It then copies the data into the user database
' under one transaction and can optionally adjust the coordinates. Next it records the table in
' sysLayer and sysUserTable under a second transaction, and both transactions commit together only
' after both system inserts succeed. If the first copy fails, the user may retry with a row-by-row
' copy before the same registration runs. Layer flags from sysLayer then decide point and label
' visibility, and a filter form narrows the user table's view before the map is replotted.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Xml
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Imports System.Web.Script.Serialization
Imports System.ComponentModel
Imports System.Drawing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvUserTable As System.Windows.Forms.DataGridView
    Friend WithEvents lblUserData As System.Windows.Forms.Label
    Friend WithEvents toolUserTable As System.Windows.Forms.ToolStripComboBox

    ''' <summary>
    ''' Holds one map tile style: a zoom range from Min to Max, a URL and tile pattern with its file
    ''' extension, and two display switches; typMapStyle holds the same data under shorter names.
    ''' </summary>
    Public Class MapStyle
        Public ID As Integer
        Public Min As Integer
        Public Max As Integer
        Public Url As String
        Public Tile As String
        Public Extension As String
        Public Description As String
        Public Reverse As Boolean
        Public Monotone As Boolean
    End Class

    ''' <summary>
    ''' One drawn item on the map: its screen rectangle, its position, its text and the user table
    ''' it came from; visible is the flag SetLayerVisible sets from sysLayer.
    ''' </summary>
    Public Structure typRect
        Dim num As Integer
        Dim id As String
        Dim rct As Rectangle
        Dim latlng As mdlProjection.LatLng
        Dim str As String
        Dim visible As Boolean
        Dim table As String
        Dim Color As Integer
        Dim Font As String
        Dim Size As Integer
        Dim FontColor As Integer
    End Structure
    Public Structure typExcelState
        Dim sheets As Object
        Dim ID As String
        Dim Cancel As Boolean
    End Structure
    ''' <summary>
    ''' Mirrors the style and field columns that ImportUserData writes to sysUserTable; the colour
    ''' fields are Integers, like the Color.ToArgb values stored there.
    ''' </summary>
    Public Structure typUserData
        Dim TableName As String
        Dim PlotColor As Integer
        Dim PlotSize As Integer
        Dim FontName As String
        Dim FontColor As Integer
        Dim FontSize As Integer
        Dim LabelColor As Integer

        Dim FieldID As String
        Dim FieldLatitude As String
        Dim FieldLongitude As String
        Dim FieldCaption As String
        Dim FieldPersonal As String
    End Structure
    ''' <summary>
    ''' One map tile: whether it is cached, its local path and URL, its tile indices nX and nY, and
    ''' its position.
    ''' </summary>
    Public Structure typMapRect
        Public cache As Boolean, path As String, url As String
        Public nX As Integer, nY As Integer, latlng As mdlProjection.LatLng, point As Point
    End Structure
    Public Structure typState
        Public mapRect() As typMapRect
        Public cnt As Integer, num As Integer, idx As Integer
        Public img As Image, rect As mdlProjection.rect
    End Structure
    Public Structure typSelInfo
        Public sid As String, idx As Integer, table As String, cancel As Boolean, latlng As mdlProjection.LatLng
    End Structure
    Public Structure typMapStyle
        Public ID As Integer, Min As Integer, Max As Integer, Url As String, Tile As String, ext As String, des As String, rev As Boolean, mon As Boolean
    End Structure
    ''' <summary>
    ''' Drawing modes, valued 0 for Normal through 3 for Polygon.
    ''' </summary>
    Public Enum enmDrawMode As Integer
        Normal
        Circle
        Rect
        Polygon
    End Enum
#Region "テーブル結合データ"
    ''' <summary>
    ''' Groups the connection, the transaction and the file, source and table names that an import
    ''' works with.
    ''' </summary>
    Structure typImportState
        Dim Connection As OleDbConnection
        Dim Transaction As OleDbTransaction
        Dim Path As String
        Dim Source As String
        Dim Table As String
    End Structure
    ''' <summary>
    ''' Passed to SyncSortedDataGrid after filtering as the ID of the selected user row.
    ''' </summary>
    Private mstrSelectUserID As String
    ''' <summary>
    ''' The loaded user table; RunFilterUserData filters its DefaultView and counts what remains.
    ''' </summary>
    Private mdtUser As DataTable

    ''' <summary>
    ''' Returns True when the user cancels and when the import and registration both succeed; every
    ''' failure path leaves through Exit Function or the end and returns False.
    ''' </summary>
    Private Function ImportUserData(ByVal sFile As String) As Boolean

        Dim objFrm As New frmImport
        Dim cnImport As New OleDbConnection
        Dim trImport As OleDbTransaction
        Dim trans As OleDbTransaction
        Dim bConvert As Boolean
        Dim bCancel As Boolean
        Dim lMaxID As Integer
        Dim lMaxZOrder As Integer
        Dim lMaxUserTableID As Integer
        Dim sSource As String
        Dim sTable As String
        Dim sIDField As String
        Dim sLatField As String
        Dim sLngField As String
        Dim strSql As String
        Dim bResult As Boolean

        ' ユーザーテーブル情報取得
        objFrm.FilePath = sFile
        objFrm.ShowDialog(Me)
        sSource = objFrm.Source
        sTable = objFrm.Table
        sIDField = objFrm.IDField
        sLatField = objFrm.LatField
        sLngField = objFrm.LngField
        bConvert = objFrm.Convert
        bCancel = objFrm.UserCancel
        objFrm.Dispose()

        ' A cancel counts as success, so the caller treats it the same as a finished import.
        If bCancel = True Then
            Return True
        End If

        ' ユーザーテーブル接続
        If Not mdlOledb.OpenConnection(cnImport, gstrUserPath, gstrUserPass) Then
            MessageBox.Show("ユーザーテーブルに接続出来ません")
            Exit Function
        End If

        ' インポート
        strSql = mdlLibraryExcel.GetImportConnectionString(sFile, sSource, sTable, "")
        ' The copy into the user database stays uncommitted until the system tables are also
        ' written, so a failed registration also undoes the imported data.
        trImport = cnImport.BeginTransaction
        bResult = mdlOledb.OledbCommandExecute(cnImport, strSql, trImport)
        If bResult = False Then
            GoTo Import_Error
        End If

' Import_Error jumps back here after a successful re-import, and by then trImport holds the
' transaction that ReImportUserData opened.
Register_Process:
        ' 変換
        If bConvert = True Then
            ' Runs inside trImport, so a failed conversion is rolled back together with the copied
            ' rows.
            If Not ConvertGeodetic(cnImport, trImport, sTable, sLatField, sLngField) Then
                GoTo Import_Error
            End If
        End If

        '各テーブルのインデックス取得
        lMaxID = CInt(mdlOledb.OledbGetMaxValue(cn, "sysLayer", "ID", "")) + 1
        lMaxUserTableID = CInt(mdlOledb.OledbGetMaxValue(cn, "sysUserTable", "ID", "")) + 1
        ' The new layer's Sort follows the highest Sort, which swaps and deletions can leave above
        ' MAX(ID).
        lMaxZOrder = CInt(mdlOledb.OledbGetMaxValue(cn, "sysLayer", "Sort", "")) + 1

        ' システムテーブルに書き込み開始
        trans = cn.BeginTransaction

        '--- sysLayer更新
        strSql = "INSERT INTO [sysLayer] (ID, TableName, ViewFlg, LabelFlg, Sort) VALUES (" & _
          lMaxID & ", '" & Replace(sTable, "'", "''") & "', True, True, " & lMaxZOrder & ")"
        bResult = mdlOledb.OledbCommandExecute(cn, strSql, trans)
        If bResult = False Then
            GoTo System_Error
        End If

        '--- sysUserTable更新
        strSql = "INSERT INTO [sysUserTable] " & _
        "(ID, TableName, IDField, LatField, LngField, CaptionField, PersonalField, PlotColor, PlotSize, FontName, FontColor, FontSize, LabelColor) " & _
        "VALUES (" & _
        lMaxUserTableID & ", '" & Replace(sTable, "'", "''") & "', '" & Replace(sIDField, "'", "''") & "', '" & Replace(sLatField, "'", "''") & "', '" & Replace(sLngField, "'", "''") & "', '" & Replace(sIDField, "'", "''") & "', '" & Replace(sIDField, "'", "''") & "', " & _
        System.Drawing.Color.Blue.ToArgb & ", 10, 'ＭＳ Ｐゴシック', " & _
        System.Drawing.Color.Black.ToArgb & ", 9, " & System.Drawing.Color.Ivory.ToArgb & ")"

        bResult = mdlOledb.OledbCommandExecute(cn, strSql, trans)
        If bResult = False Then
            GoTo System_Error
        Else
            ' trans commits first, then trImport, so the import is only kept after the layer
            ' records are in place.
            trans.Commit()
            trImport.Commit()
            mdlOledb.CloseConnection(cnImport)

            ' リンクテーブル作成
            mdlAdox.adoxCreateLinkTable(sTable)
            ' ユーザーテーブル表示更新
            SetUserTableCombo()
            ' ユーザーテーブルデータプロット
            PlotData(picData)

            Return True
        End If

System_Error:
        trans.Rollback()
        trImport.Rollback()
        mdlOledb.CloseConnection(cnImport)
        Exit Function

Import_Error:
        ' The failed first import is rolled back before the alternative copy opens a new
        ' transaction on the same connection.
        trImport.Rollback()
        ' 別方式でのインポート
        If MessageBox.Show("別の方式でインポートを行いますか", "インポート", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' trImport is passed ByRef, so the transaction that ReImportUserData begins replaces
            ' the rolled-back one used afterwards.
            If ReImportUserData(cnImport, trImport, sFile, sSource, sTable) Then
                GoTo Register_Process
            End If
        End If
        mdlOledb.CloseConnection(cnImport)

    End Function

    ''' <summary>
    ''' Shifts every row's latitude and longitude by linear formulas with fixed coefficients; it
    ''' returns True only when both UPDATEs succeed and leaves the rollback to the caller.
    ''' </summary>
    Private Function ConvertGeodetic(ByRef cnUser As OleDbConnection, ByRef traUs As OleDbTransaction, ByVal sTable As String, ByVal sLatField As String, ByVal sLngField As String) As Boolean

        Dim strSql As String

        ' 緯度
        strSql = "UPDATE [" & sTable & "] SET [" & sLatField & "] = [" & sLatField & "] - [" & sLatField & "] * 0.00010695 + [" & sLngField & "] * 0.000017464 + 0.0046017"
        If Not OledbCommandExecute(cnUser, strSql, traUs) Then
            Exit Function
        End If

        ' 経度
        strSql = "UPDATE [" & sTable & "] SET [" & sLngField & "] = [" & sLngField & "] - [" & sLatField & "] * 0.000046038 - [" & sLngField & "] * 0.000083043 + 0.01004"
        If Not OledbCommandExecute(cnUser, strSql, traUs) Then
            Exit Function
        Else
            ConvertGeodetic = True
        End If

    End Function

    ''' <summary>
    ''' Reads the file through cn with an ISAM-style SELECT, creates sTable on cnUser from the
    ''' column types it reads, and inserts one row at a time; any failure rolls back the transaction
    ''' it opened and returns False.
    ''' </summary>
    Private Function ReImportUserData(ByVal cnUser As OleDbConnection, ByRef trans As OleDbTransaction, ByVal sPath As String, ByVal sSource As String, ByVal sTable As String) As Boolean

        Dim dt As DataTable
        Dim lIndex As Integer
        Dim lRowIndex As Integer
        Dim sType As String
        Dim sExtension As String
        Dim sFields As String
        Dim strSql As String
        Dim sValues As String
        Dim bResult As Boolean

        sType = ""
        sExtension = Path.GetExtension(sPath).ToUpper()
        sFields = ""
        sValues = ""

        ' Excel sources name a sheet, so a "$" is appended, while text files use their folder as
        ' the database and the file name as the table; for any other extension sType stays empty.
        Select Case sExtension
            Case ".XLS" ' Excelの場合
                sType = "Excel 8.0"
                sSource = sSource & "$"
            Case ".XLSX" ' Excel 2007以降の場合
                sType = "Excel 12.0 xml"
                sSource = sSource & "$"
            Case ".CSV", ".TXT" ' CSV、TEXTの場合
                sType = "Text"
                sPath = Path.GetDirectoryName(sPath) & "\"
        End Select

        strSql = "SELECT * FROM [" & sType & ";DATABASE=" & sPath & "].[" & sSource & "]"
        dt = mdlOledb.OledbGetDataTable(cn, strSql)

        '--- テーブル作成
        strSql = "CREATE TABLE [" & sTable & "] ("
        For lIndex = 0 To dt.Columns.Count - 1
            If sFields <> "" Then sFields = sFields & ", "
            Select Case dt.Columns(lIndex).DataType.ToString
                Case "System.Boolean" '--- Boolean().
                    sFields = sFields & "[" & dt.Columns(lIndex).ColumnName & "] BOOLEAN"
                Case "System.Byte", "System.SByte" '--- Byte(), SByte().
                    sFields = sFields & "[" & dt.Columns(lIndex).ColumnName & "] BYTE"
                Case "System.Char", "System.String" '--- Char(), String().
                    sFields = sFields & "[" & dt.Columns(lIndex).ColumnName & "] MEMO"
                Case "System.DateTime", "System.TimeSpan" '--- DateTime(), TimeSpan().
                    sFields = sFields & "[" & dt.Columns(lIndex).ColumnName & "] DATETIME"
                Case "System.Decimal" '--- Decimal().
                    sFields = sFields & "[" & dt.Columns(lIndex).ColumnName & "] DECIMAL"
                Case "System.Single", "System.Double" '--- Single(Float), Double().
                    sFields = sFields & "[" & dt.Columns(lIndex).ColumnName & "] DOUBLE"
                Case "System.Int16", "System.Int32", "System.Int64", "System.UInt16", "System.UInt32", "System.UInt64" ' Int16(Short), Int32(Integer), Int64(Long), UInt16(UShort), UInt32(UInteger), UInt64(ULong).
                    sFields = sFields & "[" & dt.Columns(lIndex).ColumnName & "] LONG"
            End Select
        Next

        strSql = strSql & sFields & ")"

        ' トランザクション開始
        trans = cnUser.BeginTransaction
        bResult = mdlOledb.OledbCommandExecute(cnUser, strSql, trans)
        If bResult = False Then
            trans.Rollback()
            Exit Function
        End If

        '---フィールド取得
        sFields = ""
        For lIndex = 0 To dt.Columns.Count - 1
            If sFields <> "" Then sFields = sFields & ", "
            sFields = sFields & "[" & dt.Columns(lIndex).ColumnName & "]"
        Next

        ' One INSERT per row. Nulls are written as the literal Null. String and char values are
        ' quoted, and dates are quoted as yyyy-MM-dd HH:mm:ss.
        For lRowIndex = 0 To dt.Rows.Count - 1
            strSql = "INSERT INTO [" & sTable & "] (" & sFields & ") VALUES ("
            sValues = ""
            For lIndex = 0 To dt.Columns.Count - 1
                If sValues <> "" Then sValues = sValues & ", "
                If Not IsDBNull(dt.Rows(lRowIndex).Item(lIndex)) Then
                    If dt.Columns(lIndex).DataType.ToString = "System.Char" Or dt.Columns(lIndex).DataType.ToString = "System.String" Then
                        ' Embedded quotes are doubled, so a value such as O'Neil is written as
                        ' 'O''Neil'.
                        sValues = sValues & "'" & Replace(CStr(dt.Rows(lRowIndex).Item(lIndex)), "'", "''") & "'"
                    ElseIf dt.Columns(lIndex).DataType.ToString = "System.DateTime" Then
                        sValues = sValues & "'" & Format(dt.Rows(lRowIndex).Item(lIndex), "yyyy-MM-dd HH:mm:ss") & "'"
                    Else
                        sValues = sValues & CStr(dt.Rows(lRowIndex).Item(lIndex))
                    End If
                Else
                    sValues = sValues & "Null"
                End If
            Next
            strSql = strSql & sValues & ")"
            bResult = mdlOledb.OledbCommandExecute(cnUser, strSql, trans)
            If bResult = False Then
                trans.Rollback()
                Exit Function
            End If
        Next

        ReImportUserData = True
    End Function
#End Region

    ''' <summary>
    ''' Returns the chosen path, or an empty string when the dialog is closed without OK.
    ''' </summary>
    Private Function GetImportFileName() As String

        Dim dlgExcel As New OpenFileDialog
        Dim sPath As String

        sPath = ""

        ' ファイルのタイプの設定
        dlgExcel.Filter = GetImportFileDialogFilter()

        ' 拡張子を自動設定にする
        dlgExcel.AddExtension = True

        ' ダイアログタイトル設定
        dlgExcel.Title = "インポートファイルの選択"

        ' 現在のディレクトリを復元する
        dlgExcel.RestoreDirectory = True

        ' ダイアログボックス表示
        If dlgExcel.ShowDialog = DialogResult.OK Then
            sPath = dlgExcel.FileName
        End If

        GetImportFileName = sPath

    End Function
    ''' <summary>
    ''' Builds the Excel entries first, then adds the text entry, putting a "|" before it only if
    ''' the Excel part is not empty.
    ''' </summary>
    Private Function GetImportFileDialogFilter() As String
        Dim strOutput As String
        Dim nIndex As Integer

        strOutput = ""

        ' Excel関連
        Call GetExcelFileDialogFilter(strOutput, nIndex, "")

        ' Text関連
        If strOutput <> "" Then strOutput = strOutput & "|"
        strOutput = strOutput & "ﾃｷｽﾄ ﾌｧｲﾙ  (*.txt;*.csv)|*.txt;*.csv"

        GetImportFileDialogFilter = strOutput

    End Function
    ''' <summary>
    ''' Applies sysLayer's ViewFlg to point items and LabelFlg to label items, matched by table
    ''' name.
    ''' </summary>
    Private Sub SetLayerVisible()
        Dim lRow As Integer
        Dim rViewFlg As System.Collections.Hashtable
        Dim rLabelFlg As System.Collections.Hashtable
        Dim dt As DataTable
        Dim strSql As String

        rViewFlg = New System.Collections.Hashtable
        rLabelFlg = New System.Collections.Hashtable
        strSql = "SELECT * FROM [sysLayer]"
        dt = OledbGetDataTable(cn, strSql)
        ' Each sysLayer row is keyed by TableName, so if a name repeats, the last row read wins.
        For lRow = 0 To dt.Rows.Count - 1
            rViewFlg(dt.Rows(lRow).Item("TableName")) = dt.Rows(lRow).Item("ViewFlg")
            rLabelFlg(dt.Rows(lRow).Item("TableName")) = dt.Rows(lRow).Item("LabelFlg")
        Next
        dt.Dispose()

        For lRow = 0 To mRctPnt.Length - 1
            If Not mRctPnt(lRow).table Is Nothing Then
                ' A table with no sysLayer row gives Nothing from the Hashtable, which CBool turns
                ' into False, so its items are hidden.
                mRctPnt(lRow).visible = CBool(rViewFlg.Item(mRctPnt(lRow).table))
            End If
        Next

        For lRow = 0 To mRctLbl.Length - 1
            If Not mRctLbl(lRow).table Is Nothing Then
                mRctLbl(lRow).visible = CBool(rLabelFlg.Item(mRctLbl(lRow).table))
            End If
        Next

    End Sub
    Private Sub toolFilterUserData_Click(sender As Object, e As EventArgs) Handles toolFilterUserData.Click
        ' A user table must be selected in the combo before filtering.
        If toolUserTable.Text = "" Then
            MessageBox.Show("ユーザーデータを選択してください")
        Else
            ' The filter form is created once and keeps the TableName it was given then; later it
            ' is only shown again.
            If gFormFilterUserData Is Nothing Then
                gFormFilterUserData = New frmFilterUserData
                gFormFilterUserData.TableName = toolUserTable.Text
            End If
            If gFormFilterUserData.Visible = False Then gFormFilterUserData.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Applies the filter form's current FilterString to the user table view, relabels the count,
    ''' resyncs the grid and replots.
    ''' </summary>
    Public Sub RunFilterUserData()
        Dim clrLabel As Color
        Dim strFilterString As String
        Dim strIDField As String
        strIDField = ""

        strFilterString = gFormFilterUserData.FilterString

        With mdtUser.DefaultView
            ' An empty filter clears RowFilter, and the label colour shows whether a filter is
            ' active: MediumBlue for none and MediumOrchid for filtered.
            If strFilterString = "" Then
                .RowFilter = Nothing
                clrLabel = Color.MediumBlue
            Else
                .RowFilter = strFilterString
                clrLabel = Color.MediumOrchid
            End If
        End With

        ' Shows the table name and the number of rows that pass the filter; for example, a table
        ' named Shops with 12 matching rows reads "Shops(12 件)".
        lblUserData.Text = toolUserTable.Text & "(" & mdtUser.DefaultView.Count & " 件)"
        SetModeUserDataLabelColor(clrLabel)
        ' strIDField starts empty and is passed to GetUserTableSelectField before
        ' SyncSortedDataGrid uses it with mstrSelectUserID to sync the grid.
        GetUserTableSelectField(toolUserTable.Text, strIDField, "", "")
        Call SyncSortedDataGrid(dgvUserTable, mstrSelectUserID, strIDField)
        Call PlotData(picData)
    End Sub

End Class

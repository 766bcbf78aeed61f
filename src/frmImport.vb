''' <summary>
''' Lets the user preview a spreadsheet or delimited text file, choose a source sheet, a target
''' table name and the ID, latitude and longitude columns, then validates those choices before
''' closing. FilePath must be set before the form loads, because Load picks the Excel or text branch
''' from its extension. The import button copies the choices into the read-only properties and runs
''' CheckImport, whose checks query the file again through the shared connection cn. FormClosing
''' refuses to close until mblnImport is set, which happens only in the close button or after a
''' passing import, and callers read UserCancel to tell the two apart.
''' </summary>
Public Class frmImport

    Private mstrFilePath As String
    ''' <summary>
    ''' Stays False until the close button or a successful import sets it; while it is False,
    ''' FormClosing refuses to close the form.
    ''' </summary>
    Private mblnImport As Boolean

    WriteOnly Property FilePath() As String
        Set(ByVal value As String)
            mstrFilePath = value
        End Set
    End Property

#Region "外部変数"
    ''' <summary>
    ''' Set only by the close button; a passing import leaves it False.
    ''' </summary>
    Private _Cancel As Boolean
    ReadOnly Property UserCancel() As Boolean
        Get
            Return _Cancel
        End Get
    End Property

    Private _Source As String
    ReadOnly Property Source() As String
        Get
            Return _Source
        End Get
    End Property

    Private _Table As String
    ReadOnly Property Table() As String
        Get
            Return _Table
        End Get
    End Property


    Private _LatField As String
    ReadOnly Property LatField() As String
        Get
            Return _LatField
        End Get
    End Property


    Private _LngField As String
    ReadOnly Property LngField() As String
        Get
            Return _LngField
        End Get
    End Property


    Private _IDField As String
    ReadOnly Property IDField() As String
        Get
            Return _IDField
        End Get
    End Property

    Private _Convert As Boolean
    ReadOnly Property Convert() As Boolean
        Get
            Return _Convert
        End Get
    End Property
#End Region


    Private Sub frmImport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the grid 20 pixels below the caption and stretches it to 50 pixels short of the
        ' form's height.
        Me.dgvImport.Top = Me.lblCaption.Top + Me.lblCaption.Height + 20
        Me.dgvImport.Height = Me.Height - Me.dgvImport.Top - 50
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me._Cancel = True
        mblnImport = True
        Me.Close()
    End Sub

    Private Sub frmImport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mblnImport = False Then
            ' Cancelling here also blocks the window's own close box, so the two buttons are the
            ' only exits.
            e.Cancel = True
        End If
    End Sub


    Private Sub frmImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sExt As String
        ' Any extension other than the four listed skips both branches, so nothing is loaded.
        sExt = System.IO.Path.GetExtension(mstrFilePath)
        Select Case sExt.ToUpper
            Case ".XLS", ".XLSX"
                txtSheet.Visible = False
                cmbSheet.Visible = True
                Dim sSheets As String()
                Dim clsSheets As clsItem()
                'Excelシート名を取り出す
                sSheets = GetExcelSheetNames(mstrFilePath)
                'ItemDataに代入してコンボボックスにセット
                ReDim clsSheets(sSheets.Length - 1)
                Dim i As Integer
                For i = 0 To clsSheets.Length - 1
                    clsSheets(i) = New clsItem
                    ' Each sheet name serves as both the item's display text and its value.
                    clsSheets(i).SetValue(sSheets(i), sSheets(i))
                Next
                ' The workbook itself is queried only when cmbSheet's selection changes.
                SetComboItem(Me.cmbSheet, clsSheets)
            Case ".TXT", ".CSV"
                txtSheet.Visible = True
                cmbSheet.Visible = False
                Me.txtSheet.Text = System.IO.Path.GetFileName(mstrFilePath)
                Me.txtTable.Text = System.IO.Path.GetFileNameWithoutExtension(mstrFilePath)
                ' The text driver takes the folder as its database and the file as its table, so
                ' pts.csv is read as [Text;DATABASE=folder\].[pts.csv]; the trailing backslash
                ' completes the folder path.
                SetImportDataSource("Text", System.IO.Path.GetDirectoryName(mstrFilePath) + "\", Me.txtSheet.Text)
        End Select

    End Sub

    Private Sub cmbSheet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSheet.SelectedIndexChanged
        Dim sCon As String = ""
        Dim sType As String = System.IO.Path.GetExtension(mstrFilePath).ToUpper
        Select Case sType
            Case ".XLS"
                ' Excel 8.0 selects the .xls format and Excel 12.0 xml the .xlsx format in the
                ' provider's connect string.
                sCon = "Excel 8.0"
            Case ".XLSX"
                sCon = "Excel 12.0 xml"
        End Select
        ' The provider names a worksheet table with a trailing $, so sheet Data is read as
        ' [Data$], while the table name defaults to the bare sheet name.
        SetImportDataSource(sCon, mstrFilePath, cmbSheet.Text + "$")
        Me.txtTable.Text = cmbSheet.Text
    End Sub

    ''' <summary>
    ''' Runs a SELECT whose FROM clause embeds the provider and path, shows the rows read-only in
    ''' the grid, then offers the column captions to the ID, latitude and longitude combos.
    ''' </summary>
    Private Sub SetImportDataSource(ByVal sCon As String, ByVal sPath As String, ByVal sSource As String)
        Dim sConnectString As String = _
        "SELECT * FROM [" & sCon & ";DATABASE=" & sPath & "].[" & sSource & "]"
        Dim dt As DataTable
        dt = OledbGetDataTable(cn, sConnectString)
        With dgvImport
            .DataSource = dt
            .ReadOnly = True
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightSlateGray
        End With
        Dim items(dt.Columns.Count - 1) As clsItem
        Dim i As Integer
        For i = 0 To items.Length - 1
            items(i) = New clsItem
            items(i).SetValue(dt.Columns(i).Caption, dt.Columns(i).Caption)
        Next

        ' Each combo preselects the column whose caption matches ID, 緯度 (latitude) or 経度
        ' (longitude).
        SetComboDataField(cmbID, items, "ID")
        SetComboDataField(cmbLat, items, "緯度")
        SetComboDataField(cmbLng, items, "経度")

    End Sub

    Private Sub SetComboDataField(ByVal cmb As ComboBox, ByVal items() As clsItem, ByVal sCaption As String)
        SetComboItem(cmb, items)
        cmb.SelectedIndex = GetComboSelectedIndex(cmb, sCaption, EnumComboItem.Value, True)
        ' A negative or zero index falls back to the first column, so a file with no matching
        ' caption still shows a choice.
        If cmb.SelectedIndex <= 0 Then
            cmb.SelectedIndex = 0
        End If
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        Dim sTyp As String = System.IO.Path.GetExtension(mstrFilePath).ToUpper
        Select Case sTyp
            Case ".XLS", ".XLSX"
                _Source = cmbSheet.Text
            Case ".TXT", ".CSV"
                _Source = txtSheet.Text
        End Select
        Me._Table = txtTable.Text
        Me._LatField = cmbLat.Text
        Me._LngField = cmbLng.Text
        Me._IDField = cmbID.Text
        ' Captured with the other fields so the caller can read them after the form closes.
        Me._Convert = chkConvert.Checked

        'インポート項目のチェック
        If CheckImport() = False Then
            'インポートできない項目があるとき
            Exit Sub
        Else
            'インポート内容に問題なし
            mblnImport = True
            ' Close succeeds only because mblnImport was set on the line before.
            Me.Close()
        End If

    End Sub

    Private Function CheckImport() As Boolean

        Dim strMessage As String = ""
        Dim strWhere As String
        ' When any required field is blank, the table, ID and coordinate checks are skipped
        ' entirely.
        If Me._Table = "" Or _
            Me._LatField = "" Or _
            Me._LngField = "" Or _
            Me._IDField = "" Then
            strMessage = strMessage + "指定されていない項目があります" + vbNewLine
        Else
            'テーブル名の重複
            strWhere = "[TableName] = '" + Replace(Me.txtTable.Text, "'", "''") + "'"
            If OledbGetRecordCount(cn, "sysUserTable", "ID", strWhere, "") > 0 Then
                strMessage = strMessage + "このテーブル名は既に使われています" + vbNewLine
            End If
            '項目が一意かをチェックする
            If CheckUniqueValue() = False Then
                strMessage = strMessage + "IDフィールドの値が一意ではありません" + vbNewLine
            End If
            '緯度経度値のチェック
            If CheckLatLngValue() = False Then
                strMessage = strMessage + "緯度経度フィールドが条件を満たしていません"
            End If
        End If
        ' All failed checks are reported in one message box; leaving here returns the default
        ' False.
        If strMessage <> "" Then
            MessageBox.Show(strMessage)
            Exit Function
        End If

        Return True

    End Function

    Private Function CheckUniqueValue() As Boolean
        Dim tbl As Collections.Hashtable

        Dim sConnectString As String
        Dim dt As DataTable
        Dim dr As DataRow

        tbl = New Collections.Hashtable
        sConnectString = GetSelectConnectionString(mstrFilePath, Me._Source, Me._Table, Me.IDField, "")
        dt = OledbGetDataTable(cn, sConnectString)

        For Each dr In dt.Rows
            ' Assigning by key overwrites a repeated ID, so IDs 1, 2, 2 give three rows but two
            ' keys, and the function keeps its default False.
            tbl.Item(dr.Item(_IDField)) = dr.Item(_IDField)
        Next
        If dt.Rows.Count = tbl.Count Then
            'システムカウント＞＝データレコード
            CheckUniqueValue = True
        End If

        dt.Dispose()

    End Function

    Private Function CheckLatLngValue() As Boolean

        Dim whr As String      'Select条件
        Dim sConnectString As String
        Dim dt As DataTable
        ' A query that throws, for example on non-numeric values, lands in the empty Catch and the
        ' function returns False.
        Try
            ' Selects only out-of-range rows: latitude 95 gives ABS 95 > 90 and is returned, so
            ' any returned row means failure.
            whr = "ABS([" & Me._LatField & "]) > 90 OR ABS([" & Me._LngField & "]) > 180"
            sConnectString = GetSelectConnectionString(mstrFilePath, Me._Source, Me._Table, Me.IDField, whr)
            dt = OledbGetDataTable(cn, sConnectString)
            If dt.Rows.Count <= 0 Then
                CheckLatLngValue = True
            End If
            dt.Dispose()
        Catch ex As Exception

        End Try


    End Function


End Class

''' <summary>
''' Shows the outline record for one property, chosen by SelectID, which a caller must set before
''' the form is shown. On Load, the form sets Esc to close it, then queries tblOutlineInfo joined
''' with [マンションデータ] for that ID. It copies the first matching row's columns into the read-only
''' display boxes, one box per column. The query result is kept in the mdt field.
''' </summary>
Public Class frmInfo

    Private _ID As String
    ''' <summary>
    ''' Read only when the form loads, so setting it after the form is shown has no effect on the
    ''' displayed data.
    ''' </summary>
    Public WriteOnly Property SelectID() As String
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property

    Private _Image As Bitmap
    Public WriteOnly Property MapImage() As Bitmap
        Set(ByVal value As Bitmap)
            _Image = value
        End Set
    End Property

    Private mdt As DataTable
    Private mdv As DataView

#Region " コントロール・メニュー "

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        '閉じる
        Me.Close()
    End Sub

#End Region

#Region " フォーム "

    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Pressing Esc now raises cmdClose.Click, which closes the form.
        Me.CancelButton = Me.cmdClose

        '概要データの表示
        Call SetPropertyData()

    End Sub

#End Region

#Region " データ操作 "

    Private Sub SetPropertyData()

        Dim strSQL As String = ""

        ' Single quotes in the ID are doubled so it stays one SQL string literal, for example A'1
        ' becomes 'A''1'.
        strSQL = "SELECT [tblOutlineInfo].*, [マンションデータ].[物件名] " & _
                 "FROM [マンションデータ] INNER JOIN [tblOutlineInfo] " & _
                 "ON [マンションデータ].[ID] = [tblOutlineInfo].[ID] " & _
                 "WHERE [tblOutlineInfo].[ID] = '" & Replace(Me._ID, "'", "''") & "'"

        '物件データのセット
        mdt = OledbGetDataTable(cn, strSQL)
        mdv = mdt.DefaultView

        ' The INNER JOIN drops an ID that has no [マンションデータ] row. With no row the boxes stay
        ' empty, and only the first row is shown.
        If mdt.Rows.Count = 0 Then Exit Sub
        With mdt.Rows(0)

            ' 物件名 is the only column taken from [マンションデータ]; the other boxes come from the
            ' tblOutlineInfo.* columns.
            Me.txtProperty.Text = .Item("物件名").ToString
            Me.txtAddress.Text = .Item("OutlineAddress").ToString
            Me.txtTraffic.Text = .Item("OutlineTraffic").ToString
            Me.txtFloorAll.Text = .Item("OutlineFloorAll").ToString
            Me.txtConstruction.Text = .Item("OutlineConstruction").ToString
            Me.txtSiteArea.Text = .Item("OutlineSiteArea").ToString
            Me.txtDroit.Text = .Item("OutlineDroit").ToString
            Me.txtCompletion.Text = .Item("OutlineCompletion").ToString
            Me.txtMoveIn.Text = .Item("OutlineMoveIn").ToString
            Me.txtManagementForm.Text = .Item("OutlineManagementForm").ToString
            Me.txtManagementCompany.Text = .Item("OutlineManagementCompany").ToString
            Me.txtConstructionCompany.Text = .Item("OutlineConstructionCompany").ToString
            Me.txtOthers.Text = .Item("OutlineOthers").ToString
            Me.txtCompanyInfo.Text = .Item("OutlineCompanyInfo").ToString
            ' A null column leaves its box empty (DBNull.ToString is "").
            If Not IsDBNull(.Item("OutlineSaleSchedule")) Then
                ' Unlike the boxes above, this value is assigned without ToString, so it is
                ' converted to String implicitly.
                Me.txtSchedule.Text = .Item("OutlineSaleSchedule")
            End If

        End With

    End Sub

#End Region

End Class

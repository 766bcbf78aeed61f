' Shows one tblTermInfo record in text boxes. The caller sets SelectID, and then Load queries by
' that ID through OledbGetDataTable on cn. Load then copies the first returned row's columns into
' the boxes. The query runs only once, during Load, so SelectID must be set before the form is
' shown.
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.OleDb

Public Class frmTerm
    Private _ID As String
    Private mdt As DataTable
    Private mdv As DataView

    Public WriteOnly Property SelectID() As String
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmTerm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Pressing Esc fires cmdClose, which closes the form.
        Me.CancelButton = cmdClose
        SetPropertyData()
    End Sub

    Private Sub SetPropertyData()
        Dim sSQL As String

        ' Apostrophes are doubled so that the ID stays one SQL string literal: an ID of O'B
        ' becomes 'O''B'.
        sSQL = "SELECT * FROM [tblTermInfo] WHERE [ID] = '" & Replace(_ID, "'", "''") & "'"
        mdt = OledbGetDataTable(cn, sSQL)
        mdv = mdt.DefaultView

        ' Only the first matching row is shown; with no match the boxes stay empty.
        If mdt.Rows.Count = 0 Then Exit Sub
        With mdt.Rows(0)
            ' A DBNull column leaves its box empty (DBNull.ToString is "").
            Me.txtTermName.Text = .Item("TermName").ToString
            Me.txtFloorPrice.Text = .Item("FloorPrice").ToString
            Me.txtFloorMostPrice.Text = .Item("FloorMostPrice").ToString
            Me.txtFloorPlan.Text = .Item("FloorPlan").ToString
            Me.txtFloorArea.Text = .Item("FloorArea").ToString
            Me.txtFloorSell.Text = .Item("FloorSell").ToString
            Me.txtFloorAdminCost.Text = .Item("FloorAdminCost").ToString
            Me.txtFloorDeposit.Text = .Item("FloorDeposit").ToString
            Me.txtFloorFunds.Text = .Item("FloorFunds").ToString
            Me.txtFloorOthers.Text = .Item("FloorOthers").ToString
        End With
    End Sub
End Class

Imports System.Windows.Forms
Imports System.Data
Imports System.Data.OleDb

Public Class frmTerm
    Private _ID As String
    Private mdt As DataTable
    Private mdv As DataView

    ''' <summary>
    ''' Set before showing the form, because Load reads the ID.
    ''' </summary>
    Public WriteOnly Property SelectID() As String
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CancelButton = cmdClose
        SetPropertyData()
    End Sub

    Private Sub SetPropertyData()
        Dim sSQL As String

        ' Single quotes in the ID are doubled so the value stays inside the quoted literal.
        sSQL = "SELECT * FROM [tblTermInfo] WHERE [ID] = '" & Replace(_ID, "'", "''") & "'"
        mdt = OledbGetDataTable(cn, sSQL)
        mdv = mdt.DefaultView

        ' Only the first matching row is shown; no match makes Rows(0) throw.
        With mdt.Rows(0)
            ' CStr throws on a DBNull column, so each field needs a value.
            Me.txtTermName.Text = CStr(.Item("TermName"))
            Me.txtFloorPrice.Text = CStr(.Item("FloorPrice"))
            Me.txtFloorMostPrice.Text = CStr(.Item("FloorMostPrice"))
            Me.txtFloorPlan.Text = CStr(.Item("FloorPlan"))
            Me.txtFloorArea.Text = CStr(.Item("FloorArea"))
            Me.txtFloorSell.Text = CStr(.Item("FloorSell"))
            Me.txtFloorAdminCost.Text = CStr(.Item("FloorAdminCost"))
            Me.txtFloorDeposit.Text = CStr(.Item("FloorDeposit"))
            Me.txtFloorFunds.Text = CStr(.Item("FloorFunds"))
            Me.txtFloorOthers.Text = CStr(.Item("FloorOthers"))
        End With
    End Sub
End Class

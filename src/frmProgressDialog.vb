' Runs a DoWork handler supplied by the caller on a BackgroundWorker once this form is shown, and
' displays its progress until the work ends. The constructor hooks up the handler and the form
' events. Shown starts the worker with the stored argument, ProgressChanged moves the bar and
' updates the message, and the Cancel button asks the worker to stop. RunWorkerCompleted turns the
' outcome into a DialogResult of OK, Cancel or Abort and closes the form, after which the caller
' reads Result or Error.
Imports System.ComponentModel

Public Class frmProgressDialog
    Private mWrkArg As Object = Nothing
    Private mResult As Object = Nothing
    Private mError As Exception = Nothing

    Public ReadOnly Property Result() As Object
        Get
            Return mResult
        End Get
    End Property

    Public ReadOnly Property [Error]() As Object
        Get
            Return mError
        End Get
    End Property

    Public ReadOnly Property BackgroundWorker() As BackgroundWorker
        Get
            Return Me.bgWorker
        End Get
    End Property

    Public Sub New(ByVal caption As String, ByVal work As DoWorkEventHandler, ByVal arg As Object)
        ' この呼び出しは、Windows フォーム デザイナで必須です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        mWrkArg = arg
        Me.Text = caption
        AddHandler Me.Shown, AddressOf Me.frmProgressDialog_Shown
        AddHandler Me.cmdCancel.Click, AddressOf cmdCancel_Click
        AddHandler Me.bgWorker.DoWork, work
        AddHandler Me.bgWorker.ProgressChanged, AddressOf bgWorker_ProgressChanged
    End Sub
    Public Sub New(ByVal title As String, ByVal work As DoWorkEventHandler)
        Me.New(title, work, Nothing)
    End Sub

    Private Sub frmProgressDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'オーナーがある場合は、オーナーの中央に表示
        If Not Me.Owner Is Nothing Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Left = Me.Owner.Left + (Me.Owner.Width - Me.Width) \ 2
            Me.Top = Me.Owner.Top + (Me.Owner.Height - Me.Height) \ 2
        End If
    End Sub

    Private Sub frmProgressDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Only the first Shown call starts the worker, because RunWorkerAsync throws if the worker
        ' is already busy.
        If Not Me.bgWorker.IsBusy Then
            Me.bgWorker.RunWorkerAsync(mWrkArg)
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' CancelAsync only sets CancellationPending. The DoWork handler must check it and set
        ' e.Cancel for the run to end as cancelled.
        Me.cmdCancel.Enabled = False
        Me.bgWorker.CancelAsync()
    End Sub

    ''' <summary>
    ''' 進捗状況が変化した時
    ''' </summary>
    Private Sub bgWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorker.ProgressChanged
        ' Clamps the value to the bar's range, because setting Value outside Minimum..Maximum
        ' throws. With a range of 0 to 100, a report of 120 shows as 100.
        If e.ProgressPercentage < Me.pgBar.Minimum Then
            Me.pgBar.Value = Me.pgBar.Minimum
        ElseIf e.ProgressPercentage > Me.pgBar.Maximum Then
            Me.pgBar.Value = Me.pgBar.Maximum
        Else
            Me.pgBar.Value = e.ProgressPercentage
        End If
        Me.lblMessage.Text = CType(e.UserState, String)
    End Sub

    ''' <summary>
    ''' 処理が完了した時
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
        ' An error takes precedence over cancellation. e.Result is read only on success, the one
        ' case where accessing it does not throw.
        If Not e.Error Is Nothing Then
            MessageBox.Show(Me, "エラーが発生しました" & vbCrLf & e.Error.Message, "エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            mError = e.Error
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        ElseIf e.Cancelled Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            mResult = e.Result
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
        ' Closes the modal form so that ShowDialog returns the DialogResult set above.
        Me.Close()
    End Sub

End Class

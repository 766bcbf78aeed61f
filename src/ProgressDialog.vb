' Shows a progress form on its own STA thread, so a caller that is busy on another thread can
' still report progress and poll for cancellation. Show starts the thread and blocks until the
' form is first activated. On that thread, Run builds the form, copies the stored settings onto it
' and runs it modally. After that, each property setter stores its value and uses Invoke to run
' the matching Set method on the dialog thread. Cancel reads a flag that the button and close
' handlers set under a lock.
Imports System.Threading

Public Class ProgressDialog
    Implements IDisposable
    Private mForm As frmProgress
    Private mCancel As Boolean = False

    ''' <summary>
    ''' Lock object guarding mCancel, which the dialog thread writes and the caller's thread reads.
    ''' </summary>
    Private ReadOnly mSync As New Object

    ''' <summary>
    ''' Signaled when the form is first activated. Show waits on it so that mForm is ready for
    ''' Invoke before Show returns.
    ''' </summary>
    Private mEvent As ManualResetEvent
    Private mShow, mClose As Boolean
    Private mOwner As Form
    Private mThread As Thread

    Private Property Canceled() As Boolean
        Get
            SyncLock mSync
                Return mCancel
            End SyncLock
        End Get
        Set(ByVal value As Boolean)
            SyncLock mSync
                mCancel = value
            End SyncLock
        End Set
    End Property

    Private mTitle As String
    Public Property Title() As String
        Get
            Return mTitle
        End Get
        Set(ByVal value As String)
            ' Before Show, mForm is Nothing, so the value is only stored and Run applies it when
            ' the form is built. Invoke is synchronous, so the form shows the new value by the
            ' time the setter returns. The other setters follow the same pattern.
            mTitle = value
            If mForm IsNot Nothing Then
                mForm.Invoke(New MethodInvoker(AddressOf SetTitle))
            End If
        End Set
    End Property

    Private mMin As Integer = 0
    Public Property Minimum() As Integer
        Get
            Return mMin
        End Get
        Set(ByVal value As Integer)
            mMin = value
            If mForm IsNot Nothing Then
                mForm.Invoke(New MethodInvoker(AddressOf SetMinimum))
            End If
        End Set
    End Property

    Private mMax As Integer = 0
    Public Property Maximum() As Integer
        Get
            Return mMax
        End Get
        Set(ByVal value As Integer)
            mMax = value
            If mForm IsNot Nothing Then
                mForm.Invoke(New MethodInvoker(AddressOf SetMaximum))
            End If
        End Set
    End Property

    Private mValue As Integer = 0
    Public Property Value() As Integer
        Get
            Return mValue
        End Get
        Set(ByVal value As Integer)
            mValue = value
            If mForm IsNot Nothing Then
                mForm.Invoke(New MethodInvoker(AddressOf SetValue))
            End If
        End Set
    End Property

    Private mMessage As String = ""
    Public Property Message() As String
        Get
            Return mMessage
        End Get
        Set(ByVal value As String)
            mMessage = value
            If mForm IsNot Nothing Then
                mForm.Invoke(New MethodInvoker(AddressOf SetMessage))
            End If
        End Set
    End Property

    Public ReadOnly Property Cancel() As Boolean
        Get
            Return Canceled
        End Get
    End Property

    Public Sub Show(ByVal owner As Form)
        ' mShow is set here and is not cleared, so a second Show on the same instance throws.
        If mShow Then
            Throw New Exception("表示されています")
        End If
        mShow = True
        Canceled = False
        mEvent = New ManualResetEvent(False)
        mOwner = owner
        ' WinForms needs an STA thread for its message loop. IsBackground keeps this thread from
        ' holding the process open.
        mThread = New Thread(AddressOf Run)
        mThread.IsBackground = True
        mThread.SetApartmentState(ApartmentState.STA)
        mThread.Start()
        ' Blocks until frmProgress_Activated sets the event, so mForm exists and has a handle when
        ' the caller's first property set calls Invoke.
        mEvent.WaitOne()
        mEvent.Close()
    End Sub

    Private Sub Run()
        mForm = New frmProgress
        mForm.Text = mTitle
        AddHandler mForm.cmdCancel.Click, AddressOf cmdCancel_Click
        AddHandler mForm.Closing, AddressOf frmProgress_FormClosing
        AddHandler mForm.Activated, AddressOf frmProgress_Activated
        mForm.pgBar.Minimum = mMin
        mForm.pgBar.Maximum = mMax
        ' Value left at its default (0) would lie below a Minimum set above zero.
        mForm.pgBar.Value = Math.Max(mValue, mForm.pgBar.Minimum)
        If mOwner IsNot Nothing Then
            mForm.StartPosition = FormStartPosition.Manual
            ' Centers the form on the owner using integer division. For example, an owner with
            ' Left 100 and Width 800 and a form with Width 300 give Left = 100 + (800 - 300) \ 2 =
            ' 350.
            mForm.Left = mOwner.Left + (mOwner.Width - mForm.Width) \ 2
            mForm.Top = mOwner.Top + (mOwner.Height - mForm.Height) \ 2
        End If
        ' ShowDialog runs the message loop on this thread until the form closes, and the form is
        ' then disposed on the thread that created it.
        mForm.ShowDialog()
        mForm.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form belongs to the dialog thread, so it is disposed there. Without Show, or once
        ' disposed, there is nothing to dispose.
        If mForm IsNot Nothing AndAlso Not mForm.IsDisposed Then
            mForm.Invoke(New MethodInvoker(AddressOf mForm.Dispose))
        End If
    End Sub

    ''' <summary>
    ''' Runs on the dialog thread, called through Invoke from the Value setter.
    ''' </summary>
    Public Sub SetValue()
        If mForm IsNot Nothing And Not mForm.IsDisposed Then
            mForm.pgBar.Value = mValue
        End If
    End Sub

    Public Sub SetMessage()
        If mForm IsNot Nothing And Not mForm.IsDisposed Then
            mForm.lblMessage.Text = mMessage
        End If
    End Sub

    Public Sub SetTitle()
        If mForm IsNot Nothing And Not mForm.IsDisposed Then
            mForm.Text = mTitle
        End If
    End Sub

    Public Sub SetMaximum()
        If mForm IsNot Nothing And Not mForm.IsDisposed Then
            mForm.pgBar.Maximum = mMax
        End If
    End Sub

    Public Sub SetMinimum()
        If mForm IsNot Nothing And Not mForm.IsDisposed Then
            mForm.pgBar.Minimum = mMin
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Canceled = True
    End Sub

    Private Sub frmProgress_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' While mClose is False, a user's attempt to close the form becomes a cancel request and
        ' the form stays open.
        If mClose = False Then
            e.Cancel = True
            Canceled = True
        End If
    End Sub

    Private Sub frmProgress_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Unsubscribed so that later activations do not signal again. Show has already closed the
        ' event after its single wait.
        RemoveHandler mForm.Activated, AddressOf frmProgress_Activated
        mEvent.Set()
    End Sub

End Class

''' <summary>
''' Form that ProgressDialog creates, fills and displays on its own thread.
''' </summary>
Public Class frmProgress

End Class

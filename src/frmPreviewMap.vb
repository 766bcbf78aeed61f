''' <summary>
''' Holds a map bitmap given through MapImage and prints it. The print button opens the printer
''' dialog, puts a standard print controller back on the print document and starts printing. The
''' PrintPage handler then draws the bitmap scaled to fit inside the page margins at its own aspect
''' ratio. MapImage has to be set before printing.
''' </summary>
Public Class frmPreviewMap

    Private _Image As Bitmap
    ''' <summary>
    ''' 印刷する地図の画像。表示する前に設定する。
    ''' </summary>
    Public WriteOnly Property MapImage() As Bitmap
        Set(ByVal value As Bitmap)
            _Image = value
        End Set
    End Property

#Region " コントロール・メニュー "

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        '印刷
        If prnDialog.ShowDialog(Me) = DialogResult.OK Then
            'プレビューが残した出力先（プレビュー用）を、プリンターへの出力に戻す
            prnDocument.PrintController = New Printing.StandardPrintController
            prnDocument.Print()
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        '閉じる
        Me.Close()
    End Sub

#End Region

#Region " 印刷 "

    Private Sub prnDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles prnDocument.PrintPage
        ' With no image set, the handler draws nothing and the page comes out blank.
        If _Image Is Nothing Then Exit Sub

        '余白の内側に縦横比を保って収める
        Dim rct As Rectangle = e.MarginBounds
        ' The smaller of the two ratios is used so that both sides fit. For example, 600x800
        ' margins and a 1200x1000 image give min(0.5, 0.8) = 0.5, so the image is drawn 600x500 at
        ' the top-left margin corner.
        Dim dblScale As Double = Math.Min(rct.Width / _Image.Width, rct.Height / _Image.Height)
        e.Graphics.DrawImage(_Image, rct.Left, rct.Top, CInt(_Image.Width * dblScale), CInt(_Image.Height * dblScale))
    End Sub

#End Region

End Class

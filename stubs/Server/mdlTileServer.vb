'----------------------------------------------------------------
'概要:地図タイルサーバーの代替
'      GET /tiles/<スタイル>/<ズーム>/<x>/<y>.<png|jpg> に、そのタイルの
'      仮の画像(256x256、薄い塗り、枠線、z/x/y の文字)を返す
'----------------------------------------------------------------
Module mdlTileServer

    Private Const TILE_SIZE As Integer = 256    'タイルの大きさ(px)
    Private Const MAX_ZOOM As Integer = 24      '受け付ける最大ズーム

    '***************************************************************
    'タイル画像の作成(パスが合わないときは Nothing)
    '***************************************************************
    Public Function GetTileImage(ByVal sPath As String, ByRef sContentType As String) As Byte()
        GetTileImage = Nothing

        ' "", "tiles", スタイル, ズーム, x, "y.拡張子"
        Dim astrPart() As String = sPath.Split("/"c)
        If astrPart.Length <> 6 OrElse astrPart(2) = "" Then Exit Function

        Dim nDot As Integer = astrPart(5).LastIndexOf("."c)
        If nDot < 0 Then Exit Function

        Dim sExt As String = astrPart(5).Substring(nDot + 1)
        Dim fmtImage As ImageFormat
        Select Case sExt
            Case "png"
                fmtImage = ImageFormat.Png
                sContentType = "image/png"
            Case "jpg"
                fmtImage = ImageFormat.Jpeg
                sContentType = "image/jpeg"
            Case Else
                Exit Function
        End Select

        Dim nZoom As Integer, nX As Integer, nY As Integer
        If Not (IsNumber(astrPart(3), nZoom) And IsNumber(astrPart(4), nX) And IsNumber(astrPart(5).Substring(0, nDot), nY)) Then Exit Function
        If nZoom > MAX_ZOOM OrElse nX >= (1 << nZoom) OrElse nY >= (1 << nZoom) Then Exit Function

        ' Every tile that passes the checks gets a generated placeholder showing its z/x/y in
        ' place of real map imagery, which a real tile server would send; the style segment only
        ' shifts the fill colour.
        GetTileImage = DrawTile(astrPart(2), nZoom, nX, nY, fmtImage)
    End Function

    '***************************************************************
    '0以上の整数か(符号・空白は不可)
    '***************************************************************
    Private Function IsNumber(ByVal sText As String, ByRef nValue As Integer) As Boolean
        IsNumber = Integer.TryParse(sText, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, nValue)
    End Function

    '***************************************************************
    'タイルの描画(塗りの色はスタイル名ごとに少し変える)
    '***************************************************************
    Private Function DrawTile(ByVal sStyle As String, ByVal nZoom As Integer, ByVal nX As Integer, ByVal nY As Integer, ByVal fmtImage As ImageFormat) As Byte()
        Dim nTint As Integer = 0
        For Each chrStyle As Char In sStyle
            nTint += AscW(chrStyle)
        Next

        Using bmpTile As New Bitmap(TILE_SIZE, TILE_SIZE, PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(bmpTile)
                g.Clear(Color.FromArgb(235 + nTint Mod 16, 240, 225 + (nTint \ 16) Mod 24))
                g.DrawRectangle(Pens.Gray, 0, 0, TILE_SIZE - 1, TILE_SIZE - 1)

                Using fntText As New Font(FontFamily.GenericSansSerif, 16, FontStyle.Bold)
                    Using sfText As New StringFormat
                        sfText.Alignment = StringAlignment.Center
                        sfText.LineAlignment = StringAlignment.Center
                        g.DrawString(nZoom & "/" & nX & "/" & nY, fntText, Brushes.DimGray, New RectangleF(0, 0, TILE_SIZE, TILE_SIZE), sfText)
                    End Using
                End Using
            End Using

            Using stmImage As New MemoryStream
                bmpTile.Save(stmImage, fmtImage)
                DrawTile = stmImage.ToArray()
            End Using
        End Using
    End Function

End Module

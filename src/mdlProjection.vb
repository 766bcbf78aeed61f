'----------------------------------------------------------------
'概要:投影法関連
'----------------------------------------------------------------
Public Module mdlProjection
	Public Structure LatLng
		Public Lat As Double
		Public Lng As Double
		Public Sub New(ByVal lat As Double, ByVal lng As Double)
			Me.Lat = lat
			Me.Lng = lng
		End Sub
	End Structure
	''' <summary>
	''' 地図座標構造体
	''' </summary>
	''' <remarks></remarks>
	Public Structure rect
		''' <summary>緯度１</summary>
		Public Lat1 As Double
		''' <summary>緯度２</summary>
		Public Lat2 As Double
		''' <summary>経度１</summary>
		Public Lng1 As Double
		''' <summary>経度２</summary>
		Public Lng2 As Double
	End Structure

	''' <summary>
	''' worldDim is half of the 256·2^Zoom pixel width. Longitude is scaled to pixels, shifted by
	''' worldDim so -180 maps to 0, then divided by 256 to give a tile column. CInt rounds to
	''' nearest, so at zoom 1, lng 90 gives 384.5/256 ≈ 1.50, which becomes 2.
	''' </summary>
	Public Function prjGetLngToX(ByVal Longitude As Double, ByVal Zoom As Integer) As Integer
		Dim worldDim As Double
		Dim worldLng As Double
		Dim scaleFactor As Double

		worldDim = Math.Pow(2, Zoom + 7)
		worldLng = worldDim * 2
		scaleFactor = worldLng / 360

		Return CInt((worldDim + Longitude * scaleFactor + 0.5) / 256)
	End Function

	Public Function prjGetLatToY(ByVal Latitude As Double, ByVal Zoom As Integer, Optional ByVal bReverse As Boolean = True) As Integer
		' gblnReverse comes from outside this module. sin(-180°) is zero, so the reference row
		' equals the equator's, for example 1 at zoom 1.
		If gblnReverse And bReverse Then
			Return GetLatToY(-180, Zoom) - GetLatToY(Latitude, Zoom)
		Else
			Return GetLatToY(Latitude, Zoom)
		End If

	End Function

	''' <summary>
	''' Mercator row: sin(lat) is clamped to ±0.9999 so the log stays finite near the poles. At zoom
	''' 1, lat 0 gives (256 + 0.5)/256, rounding to 1.
	''' </summary>
	Public Function GetLatToY(ByVal Latitude As Double, ByVal Zoom As Integer) As Integer
		Dim worldDim As Double
		Dim worldLng As Double
		Dim scaleFactor As Double
		Dim fy As Double

		worldDim = Math.Pow(2, Zoom + 7)
		worldLng = worldDim * 2
		scaleFactor = worldLng / (2 * Math.PI)
		fy = Math.Min(Math.Max(Math.Sin(Latitude * (Math.PI / 180)), -0.9999), 0.9999)

		Return CInt((worldDim - 0.5 * Math.Log((1 + fy) / (1 - fy)) * scaleFactor + 0.5) / 256)
	End Function

	''' <summary>
	''' Inverse of the column formula with no rounding. At zoom 1, X 1 gives 0.
	''' </summary>
	Public Function prjGetXToLng(ByVal X As Integer, ByVal Zoom As Integer) As Double
		Return (X / Math.Pow(2, Zoom)) * 360 - 180
	End Function

	Public Function prjGetYToLat(ByVal Y As Integer, ByVal Zoom As Integer, Optional ByVal bReverse As Boolean = True) As Double
		If gblnReverse And bReverse Then
			' After flipping, one more row is subtracted before converting.
			Y = GetLatToY(-180, Zoom) - Y
			Return GetYToLat(Y - 1, Zoom)
		Else
			Return GetYToLat(Y, Zoom)
		End If
	End Function

	''' <summary>
	''' Inverse Mercator. Y = 2^(Zoom-1) makes n 1 and the latitude 0; Y 0 gives about 85.05.
	''' </summary>
	Public Function GetYToLat(ByVal Y As Integer, ByVal Zoom As Integer) As Double
		Dim n As Double

		n = Math.Pow(Math.E, (0.5 - (Y / Math.Pow(2, Zoom))) * 4 * Math.PI)
		
		Return Math.Asin((n - 1) / (n + 1)) * 180 / Math.PI
	End Function

	Public Function prjGetLngPerPixel(ByVal Zoom As Integer) As Double
		' 360 degrees over 256·2^Zoom pixels; zoom 0 gives 1.40625.
		Return 360 / Math.Pow(2, Zoom + 8)
	End Function


	'Y座標と拡大レベルから１ピクセルあたりの緯度を得る
	Public Function prjGetLatPerPixel(ByVal Y As Integer, ByVal Zoom As Integer) As Double
		Dim n1 As Double
		Dim n2 As Double

		n1 = Math.Pow(Math.E, (0.5 - (Y / Math.Pow(2, Zoom))) * 4 * Math.PI)
		n2 = Math.Pow(Math.E, (0.5 - ((Y + 1) / Math.Pow(2, Zoom))) * 4 * Math.PI)
	
		' The latitude span between the edges of rows Y and Y+1 is divided by 256 pixels. The
		' result shrinks toward the poles because Mercator stretches rows there.
		Return (Math.Asin((n1 - 1) / (n1 + 1)) - Math.Asin((n2 - 1) / (n2 + 1))) * 180 / Math.PI / 256
	End Function


	Public Sub TkyToWgs(ByRef lat As Double, ByRef lng As Double)
		' Both lines read the original lat, kept in dblLat before lat is shifted.
		Dim dblLat As Double = lat
		' Changes lat and lng in place through ByRef. WgsToTky uses near-opposite coefficients, so
		' a round trip comes back close to the input, not exactly to it.
		lat = lat - (lat * 0.00010695) + (lng * 0.000017464) + 0.0046017
		lng = lng - (dblLat * 0.000046038) - (lng * 0.000083043) + 0.01004
	End Sub

	Public Sub WgsToTky(ByRef lat As Double, ByRef lng As Double)
		' As in TkyToWgs, the lng line uses the original lat.
		Dim dblLat As Double = lat
		lat = lat + (0.000106961 * lat) - (0.000017467 * lng) - 0.004602017
		lng = lng + (0.000046047 * dblLat) + (0.000083049 * lng) - 0.010041046
	End Sub

End Module

'----------------------------------------------------------------
'概要:COM の解放（System.Runtime.InteropServices.Marshal.ReleaseComObject）の代替
'     Mono の ReleaseComObject は COM でないオブジェクトに例外を出すため、
'     プログラムに組み込んだこのクラスが同じ名前で置き換わる（ReleaseComObject だけ）。
'     代替の Excel（ExcelApplication ほか）は .NET のオブジェクトなので、参照を手放せば GC が回収する。
'----------------------------------------------------------------
Namespace Global.System.Runtime.InteropServices

    Public NotInheritable Class Marshal

        Private Sub New()
        End Sub

        ''' <summary>
        ''' 例外を出さずに解放する。残りの参照カウント（常に 0）を返す
        ''' </summary>
        Public Shared Function ReleaseComObject(ByVal o As Object) As Integer
            Return 0
        End Function

    End Class

End Namespace

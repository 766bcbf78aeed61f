''' <summary>
''' Pairs a stored value string with a description, both starting empty, and shows the description
''' whenever the item is turned into text.
''' </summary>
Public Class clsItem
    Private _Description As String = ""
    Private _Value As String = ""
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property
    ''' <summary>
    ''' Takes the value first and the description second, and converts both from Object to String
    ''' when assigning them.
    ''' </summary>
    Public Sub SetValue(ByVal value As Object, ByVal desc As Object)
        _Value = value
        _Description = desc
    End Sub
    ''' <summary>
    ''' Any code that turns the item into text sees the description, not the value.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _Description
    End Function
End Class

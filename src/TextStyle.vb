''' <summary>
''' Wraps one text style of the CAD application; each property reads and writes the host style's
''' property of the same name.
''' </summary>
Public Class TextStyle
    Public CadObj As Object
    Public Sub New(ByVal obj As Object)
        CadObj = obj
    End Sub
    Public Property Height() As Double
        Get
            Return CadObj.Height
        End Get
        Set(ByVal value As Double)
            CadObj.Height = value
        End Set
    End Property
    Public Property FontFile() As String
        Get
            Return CadObj.FontFile
        End Get
        Set(ByVal value As String)
            CadObj.FontFile = value
        End Set
    End Property
    Public Property BigFontFile() As String
        Get
            Return CadObj.BigFontFile
        End Get
        Set(ByVal value As String)
            CadObj.BigFontFile = value
        End Set
    End Property
End Class

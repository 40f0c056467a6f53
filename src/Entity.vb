''' <summary>
''' Wraps one entity of the CAD application; each property reads and writes the host entity's
''' property of the same name.
''' </summary>
Public Class Entity
    Public CadObj As Object
    Public Sub New(ByVal obj As Object)
        CadObj = obj
    End Sub
    Public Property Color() As Integer
        Get
            Return CadObj.Color
        End Get
        Set(ByVal value As Integer)
            CadObj.Color = value
        End Set
    End Property
    Public Property ConstantWidth() As Double
        Get
            Return CadObj.ConstantWidth
        End Get
        Set(ByVal value As Double)
            CadObj.ConstantWidth = value
        End Set
    End Property
    Public Property Closed() As Boolean
        Get
            Return CadObj.Closed
        End Get
        Set(ByVal value As Boolean)
            CadObj.Closed = value
        End Set
    End Property
    Public Property Rotation() As Double
        Get
            Return CadObj.Rotation
        End Get
        Set(ByVal value As Double)
            CadObj.Rotation = value
        End Set
    End Property
    Public Property ScaleFactor() As Double
        Get
            Return CadObj.ScaleFactor
        End Get
        Set(ByVal value As Double)
            CadObj.ScaleFactor = value
        End Set
    End Property
    Public Property StyleName() As String
        Get
            Return CadObj.StyleName
        End Get
        Set(ByVal value As String)
            CadObj.StyleName = value
        End Set
    End Property
End Class

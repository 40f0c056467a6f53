' Stands in for the CAD application that ToCAD drives; it is not the application. It only records
' what it is asked to do, with the members that ToCAD calls.
<System.Runtime.InteropServices.ProgId("AutoCAD.Application")>
Public Class CadApplication
    Public Visible As Boolean
    Public ActiveDocument As New CadDocument
End Class

Public Class CadDocument
    Public Utility As New Object
    Public Layers As New CadTable(Of CadNamed)
    Public TextStyles As New CadTable(Of CadTextStyle)
    Public ModelSpace As New CadModelSpace
    Public SelectionSets As New CadSelectionSets With {.Space = ModelSpace}
    Public Commands As New List(Of String)
    Public Variables As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Public Function GetVariable(ByVal Name As String) As Object
        Return Variables(Name)
    End Function
    Public Sub SetVariable(ByVal Name As String, ByVal Value As Object)
        Variables(Name) = Value
    End Sub
    Public Sub SendCommand(ByVal Command As String)
        Commands.Add(Command)
    End Sub
    Public Function HandleToObject(ByVal Handle As String) As CadEntity
        Return ModelSpace.Items.Find(Function(e) e.Handle = Handle)
    End Function
End Class

Public Class CadNamed
    Public Name As String
End Class

Public Class CadTextStyle
    Inherits CadNamed
    Public Height As Double, FontFile, BigFontFile As String
End Class

' Keeps what is added by name; an empty name is refused, as the application does.
Public Class CadTable(Of T As {CadNamed, New})
    Public Items As New List(Of T)
    Public Function Add(ByVal Name As String) As T
        If Name = "" Then Throw New ArgumentException("A name is needed.")
        Add = New T With {.Name = Name}
        Items.Add(Add)
    End Function
End Class

' Kind and Args say what made the entity; the other fields are the properties that ToCAD sets.
Public Class CadEntity
    Public Handle, Kind As String, Args As Object()
    Public Color, ConstantWidth, Closed, Rotation, ScaleFactor, StyleName, Style, TextStyle As Object
    Public FirstArrow, Arrowhead1Type, LastArrow, DimStyleNumber, TextStyleOverride, ExtensionArrowName, TextGap As Object
    Public ObjectID1, ObjectType, ColorNumber, ColorARGB, TrueColorR, TrueColorG, TrueColorB, EntityLayerName, EntityTypeCaption As Object
End Class

Public Class CadModelSpace
    Public Items As New List(Of CadEntity)
    Private Function Make(ByVal Kind As String, ByVal ParamArray Args As Object()) As CadEntity
        Make = New CadEntity With {.Handle = (Items.Count + 1).ToString("X"), .Kind = Kind, .Args = Args}
        Items.Add(Make)
    End Function
    Public Function AddLine(ByVal StartPoint As Double(), ByVal EndPoint As Double()) As CadEntity
        Return Make("Line", StartPoint, EndPoint)
    End Function
    Public Function AddText(ByVal Text As String, ByVal InsertionPoint As Double(), ByVal Height As Double) As CadEntity
        Return Make("Text", Text, InsertionPoint, Height)
    End Function
    Public Function AddLightWeightPolyline(ByVal Vertices As Double()) As CadEntity
        Return Make("LightWeightPolyline", Vertices)
    End Function
    Public Function AddArc(ByVal Center As Double(), ByVal Radius As Double, ByVal StartAngle As Double, ByVal EndAngle As Double) As CadEntity
        Return Make("Arc", Center, Radius, StartAngle, EndAngle)
    End Function
    Public Function AddCircle(ByVal Center As Double(), ByVal Radius As Double) As CadEntity
        Return Make("Circle", Center, Radius)
    End Function
    Public Function AddDimAligned(ByVal ExtLine1Point As Double(), ByVal ExtLine2Point As Double(), ByVal TextPosition As Double()) As CadEntity
        Return Make("DimAligned", ExtLine1Point, ExtLine2Point, TextPosition)
    End Function
    Public Function AddDimRotated(ByVal ExtLine1Point As Double(), ByVal ExtLine2Point As Double(), ByVal DimLineLocation As Double(), ByVal RotationAngle As Double) As CadEntity
        Return Make("DimRotated", ExtLine1Point, ExtLine2Point, DimLineLocation, RotationAngle)
    End Function
    Public Function InsertBlock(ByVal InsertionPoint As Double(), ByVal Name As String, ByVal Xscale As Double, ByVal Yscale As Double, ByVal ZScale As Double, ByVal Rotation As Double) As CadEntity
        Return Make("BlockReference", InsertionPoint, Name, Xscale, Yscale, ZScale, Rotation)
    End Function
    Public Function AddPolyline(ByVal Vertices As Double()) As CadEntity
        Return Make("Polyline", Vertices)
    End Function
End Class

' A name may be taken once in a document, as the application requires.
Public Class CadSelectionSets
    Public Space As CadModelSpace, Names As New List(Of String)
    Public Function Add(ByVal Name As String) As CadSelectionSet
        If Names.Contains(Name) Then Throw New ArgumentException("The name is taken.")
        Names.Add(Name)
        Return New CadSelectionSet With {.Space = Space}
    End Function
End Class

Public Class CadSelectionSet
    Public Space As CadModelSpace, Items As New List(Of CadEntity)
    ' Takes every entity, as a window drawn round the whole drawing would.
    Public Sub SelectOnScreen()
        Items.AddRange(Space.Items)
    End Sub
    Public Function Count() As Integer
        Return Items.Count
    End Function
    Public Function Item(ByVal Index As Integer) As CadEntity
        Return Items(Index)
    End Function
End Class

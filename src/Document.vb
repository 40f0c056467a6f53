''' <summary>
''' Wraps a late-bound drawing object, held in the shared CadObj field, behind shared helpers. The
''' helpers read and set system variables, send commands, look up entities by handle, and add lines,
''' text, polylines, arcs, circles, dimensions and block references to model space. Each created
''' object is wrapped in an Entity. CadObj must be assigned before any member is used, because every
''' helper dereferences it. AddEntityS decodes a list of byte records, each tagged by its first
''' byte, calls the Add helpers and shifts coordinates by an insertion offset; color and style
''' records set shared state that later records, including those of later calls, inherit.
''' </summary>
Public Class Document
    ''' <summary>
    ''' Declared as Object, so every member call on it is resolved at run time, and a missing member
    ''' raises a run-time exception.
    ''' </summary>
    Public Shared CadObj As Object
    ''' <summary>
    ''' Color that AddEntityS applies to each entity it creates; it starts at 7 and keeps its value
    ''' across calls until a color record replaces it.
    ''' </summary>
    Private Shared colorint As Integer = 7
    ''' <summary>
    ''' Name of the last style created by a style record in AddEntityS; while it is empty, text and
    ''' dimensions keep the style they were created with.
    ''' </summary>
    Private Shared textStyleName As String = ""
    Public Shared ReadOnly Property Utility() As Object
        Get
            Return CadObj.Utility
        End Get

    End Property

    Public Shared Sub AddLayer(ByVal Layer As String)
        '如果是CAD中的图层
        On Error GoTo err1
        ' If this Add raises, On Error sends control to err1, which calls the member again; an
        ' error raised inside err1 goes to the caller.
        CadObj.Layers.Add(Layer)
        Exit Sub

err1:
        '如果是Dwg中的图层
        CadObj.Layers.add(Layer)
    End Sub
    '读取系统变量
    Public Shared Function GetVariable(ByVal name As String)
        Return CadObj.GetVariable(name)
    End Function
    '设置系统变量
    Public Shared Sub SetVariable(ByVal name As String, ByVal value As Object)
        CadObj.SetVariable(name, value)
    End Sub
    '执行命令
    Public Shared Sub SendCommand(ByVal value As String)
        ' Appends a carriage return so the string is submitted as if Enter were pressed after
        ' typing it.
        CadObj.SendCommand(value & vbCr)
    End Sub
    '根据句柄来获取实体
    Public Shared Function HandleToObject(ByVal value As String) As Entity
        Dim HandleEntity = CadObj.HandleToObject(value)
        ' Returns Nothing, not an Entity wrapping Nothing, when the handle lookup finds no object.
        If HandleEntity IsNot Nothing Then
            Return New Entity(HandleEntity)
        Else
            Return Nothing
        End If

    End Function
    '添加文字样式
    Public Shared Function AddTextStyle(ByVal Name As String) As TextStyle

        '如果是CAD中的文字样式
        On Error GoTo err1
        ' If TextStyles.Add raises, execution resumes at err1, which creates the style through
        ' StyleTable.AddNew instead; both paths return a wrapped TextStyle.
        Dim ts = CadObj.TextStyles.Add(Name)
        Return New TextStyle(ts)

err1:
        '如果是Dwg中的文字样式
        Dim ts2 = CadObj.StyleTable.AddNew(Name)
        Return New TextStyle(ts2)

    End Function

    '添加直线
    Public Shared Function AddLine(ByVal Spt As Double(), ByVal Ept As Double()) As Entity
        Dim res = CadObj.ModelSpace.AddLine(Spt, Ept)
        Return New Entity(res)
    End Function
    Public Shared Function AddLine(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double) As Entity
        ' Builds 3-element points with Z fixed at 0, so (1,2)-(4,6) becomes {1,2,0} and {4,6,0}.
        Dim spt(2) As Double
        spt(0) = X1
        spt(1) = Y1
        spt(2) = 0.0
        Dim ept(2) As Double
        ept(0) = X2
        ept(1) = Y2
        ept(2) = 0.0
        Dim res = CadObj.ModelSpace.AddLine(spt, ept)
        Return New Entity(res)
    End Function
    '添加文字
    Public Shared Function AddText(ByVal Text As String, ByVal pt As Double(), ByVal H As Double) As Entity
        Dim res = CadObj.ModelSpace.AddText(Text, pt, H)
        Return New Entity(res)
    End Function
    Public Shared Function AddText(ByVal txt As String, ByVal X As Double, ByVal Y As Double, ByVal H As Double) As Entity
        Dim pt(2) As Double
        pt(0) = X
        pt(1) = Y
        pt(2) = 0.0
        Dim res = CadObj.ModelSpace.AddText(txt, pt, H)
        Return New Entity(res)
    End Function
    '添加轻量多线段
    '其中包含宽度等内容
    Public Shared Function AddLightWeightPolyline(ByVal pts As Double()) As Entity
        ' pts is passed through unchanged as a flat sequence of alternating x and y values.
        Dim res = CadObj.ModelSpace.AddLightWeightPolyline(pts)
        Return New Entity(res)
    End Function
    '添加轻量多线段
    '其中包含宽度等内容
    Public Shared Function AddLightWeightPolyline(ByVal pts As List(Of Double())) As Entity
        ' Keeps only the first two elements of each point, so {(0,0,5),(10,0,5)} becomes
        ' {0,0,10,0}; every point needs at least two elements.
        Dim resPts As New List(Of Double)
        For i As Integer = 0 To pts.Count - 1
            resPts.Add(pts(i)(0))
            resPts.Add(pts(i)(1))
        Next
        Dim res = CadObj.ModelSpace.AddLightWeightPolyline(resPts.ToArray)
        Return New Entity(res)
    End Function
    '添加圆弧
    Public Shared Function AddArc(ByVal Center As Double(), ByVal Radius As Double, ByVal StartAngle As Double, ByVal EndAngle As Double) As Entity
        Dim res = CadObj.ModelSpace.AddArc(Center, Radius, StartAngle, EndAngle)
        Return New Entity(res)
    End Function
    '添加圆
    Public Shared Function AddCircle(ByVal X As Double, ByVal Y As Double, ByVal R As Double) As Entity
        ' The circle's center is placed at Z 0.
        Dim pt(2) As Double
        pt(0) = X
        pt(1) = Y
        pt(2) = 0.0
        Dim res = CadObj.ModelSpace.AddCircle(pt, R)
        Return New Entity(res)
    End Function
    '添加内对齐标注
    Public Shared Function AddDimAligned(ByVal ExtLine1Point As Double(), ByVal ExtLine2Point As Double(), ByVal TextPosition As Double()) As Entity
        Dim res = CadObj.ModelSpace.AddDimAligned(ExtLine1Point, ExtLine2Point, TextPosition)
        Return New Entity(res)
    End Function
    '添加旋转标注 对角线要起文字的作用
    Public Shared Function AddDimRotated(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Entity
        Dim pt1(2) As Double
        pt1(0) = x1
        pt1(1) = y1
        pt1(2) = 0.0
        Dim pt2(2) As Double
        pt2(0) = x2
        pt2(1) = y2
        pt2(2) = 0.0
        Dim pt3(2) As Double
        pt3(0) = x3
        pt3(1) = y3
        pt3(2) = 0.0
        ' The rotation argument is always 0 and the style is set to 0 right after creation, so
        ' callers such as AddEntityS set the rotation on the returned object.
        Dim res = CadObj.ModelSpace.AddDimRotated(pt1, pt2, pt3, 0)
        res.style = 0
        Return New Entity(res)
    End Function
    '插入块参照
    Public Shared Function InsertBlock(ByVal InsertionPoint As Double(), ByVal Name As String, ByVal Xscale As Double, ByVal Yscale As Double, ByVal ZScale As Double, ByVal Rotation As Double) As Entity
        Dim res = CadObj.ModelSpace.InsertBlock(InsertionPoint, Name, Xscale, Yscale, ZScale, Rotation)
        Return New Entity(res)
    End Function
    Public Shared Function AddPolyline(ByVal ParamArray pts As Double()) As Entity
        ' ParamArray lets callers pass coordinates as separate arguments or as a single array;
        ' either way the same array reaches AddPolyline.
        Dim res = CadObj.ModelSpace.AddPolyline(pts)
        Return New Entity(res)
    End Function


    Public Shared Sub SeleObjectName()
        ' Acts only when Apption.Connect(True, True) returns True; it then assigns the same fixed
        ' values to properties on each item picked on screen.
        If (Apption.Connect(True, True)) Then
            Dim selSet As New SelectionSet()
            selSet.SelectOnScreen()
            For i As Integer = 0 To selSet.Count - 1
                selSet(i).CadObj.ObjectID1 = 4
                selSet(i).CadObj.ObjectType = 4
                selSet(i).CadObj.ColorNumber = 100
                selSet(i).CadObj.ColorARGB = 150
                selSet(i).CadObj.TrueColorR = 150
                selSet(i).CadObj.TrueColorG = 300
                selSet(i).CadObj.TrueColorB = 300
                selSet(i).CadObj.EntityLayerName = "0"
                selSet(i).CadObj.EntityTypeCaption = 0
            Next
        End If
    End Sub
    Public Shared Sub ActiveLayer(ByVal name As String)
        ' Sets the current layer through a system variable, which affects entities created
        ' afterwards.
        SetVariable("clayer", name)
    End Sub
    Public Shared Sub ActivePlineW(ByVal w As Double)
        SetVariable("cplineW", w)
    End Sub
    Public Shared Sub ActiveTextStyle(ByVal name As String)
        SetVariable("cTextStyle", name)
    End Sub

    Public Shared Sub AddBlock(ByVal data As List(Of Byte()))
        For Each bys As Byte() In data
            Select Case bys(0)
                Case 10
                    Exit Select
                Case 11
                    Exit Select
            End Select
        Next

    End Sub

    Public Shared Sub AddEntityS(ByVal data As List(Of Byte()), ByVal inX As Double, ByVal inY As Double)
        ' A null or empty list returns at once, leaving colorint and textStyleName as they were.
        If data Is Nothing OrElse data.Count = 0 Then
            Exit Sub
        End If


        For Each bys As Byte() In data
            ' The first byte selects the record type, and its fields start at offset 1; tags that
            ' match no Case are skipped silently.
            Select Case bys(0)
                '颜色
                Case 1, 3
                    ' Tags 1 and 3 turn bytes 1 to 3 into colorint, which then colors every entity
                    ' decoded after this record.
                    colorint = Apption.GetTrueColor(bys(1), bys(2), bys(3))
                Case 2
                    ' The layout is an 8-byte height at offset 1, followed by three UTF-16
                    ' strings, each preceded by one byte giving its length in bytes. For example,
                    ' a 2-character name has prefix 4, so pos moves from 9 to 14 for the font
                    ' prefix.
                    Dim height = System.BitConverter.ToDouble(bys, 1)
                    Dim pos As Integer = 9
                    Dim length As Integer = bys(pos)
                    Dim strName As String = System.Text.Encoding.Unicode.GetString(bys, pos + 1, length)
                    pos += length + 1
                    length = bys(pos)
                    Dim fontName As String = System.Text.Encoding.Unicode.GetString(bys, pos + 1, length)
                    pos += length + 1
                    length = bys(pos)
                    Dim bigfontName As String = System.Text.Encoding.Unicode.GetString(bys, pos + 1, length)
                    Dim ts As TextStyle = AddTextStyle(strName)
                    ts.Height = height
                    ts.FontFile = fontName
                    ts.BigFontFile = bigfontName
                    ' Kept so that later text and dimension records use this style.
                    textStyleName = strName
                Case 10
                    ' A line record holds four doubles at offsets 1, 9, 17 and 25 for the start
                    ' and end x,y, and each is shifted by inX or inY.
                    Dim sptx = System.BitConverter.ToDouble(bys, 1) + inX
                    Dim spty = System.BitConverter.ToDouble(bys, 9) + inY
                    Dim eptx = System.BitConverter.ToDouble(bys, 17) + inX
                    Dim epty = System.BitConverter.ToDouble(bys, 25) + inY
                    Dim e = AddLine(sptx, spty, eptx, epty)
                    e.Color = colorint
                Case 11, 21
                    Dim closed = bys(1) <> 0   '是否闭合
                    Dim pw = System.BitConverter.ToDouble(bys, 2)
                    ' The header is the tag, the closed flag and an 8-byte width, 10 bytes in all;
                    ' the rest is doubles. For example, a 42-byte record gives (42-10)/8-1 = 3,
                    ' which is indices 0 to 3 and therefore two vertices.
                    Dim lastIndex = CInt((bys.Length - 10) / 8 - 1)
                    Dim pts(lastIndex) As Double
                    Dim pos As Integer = 10
                    Dim isX As Boolean = True 'xy的标记
                    For i As Integer = 0 To lastIndex
                        pts(i) = System.BitConverter.ToDouble(bys, pos)
                        ' Even indices get inX and odd indices get inY, because the doubles
                        ' alternate x then y.
                        pts(i) += If(isX, inX, inY)
                        isX = Not isX
                        pos += 8
                    Next
                    Dim e = AddLightWeightPolyline(pts)
                    ' Width and closed state can only be set after the entity exists, so they are
                    ' applied to the returned wrapper.
                    e.ConstantWidth = pw
                    If closed Then
                        e.Closed = True
                    End If
                    e.Color = colorint
                Case 12
                    Dim height = System.BitConverter.ToDouble(bys, 1)
                    Dim rotation = System.BitConverter.ToDouble(bys, 9)
                    Dim scale = System.BitConverter.ToDouble(bys, 17)
                    Dim x = System.BitConverter.ToDouble(bys, 25) + inX
                    Dim y = System.BitConverter.ToDouble(bys, 33) + inY
                    ' Everything from offset 41 to the end of the record is the text, decoded as
                    ' UTF-16.
                    Dim strText = System.Text.Encoding.Unicode.GetString(bys, 41, bys.Length - 41)
                    Dim et = AddText(strText, x, y, height)
                    et.Rotation = rotation
                    et.ScaleFactor = scale
                    et.Color = colorint
                    ' The style is overridden only if a style record appeared earlier, in this
                    ' call or a previous one.
                    If textStyleName <> "" Then
                        et.StyleName = textStyleName
                    End If


                Case 13
                    Dim x = System.BitConverter.ToDouble(bys, 1) + inX
                    Dim y = System.BitConverter.ToDouble(bys, 9) + inY
                    ' The radius is not shifted, because only positions take the insertion offset.
                    Dim r = System.BitConverter.ToDouble(bys, 17)
                    Dim e = AddCircle(x, y, r)
                    e.Color = colorint
                Case 14
                    Dim x1 = System.BitConverter.ToDouble(bys, 1) + inX
                    Dim y1 = System.BitConverter.ToDouble(bys, 9) + inY
                    Dim x2 = System.BitConverter.ToDouble(bys, 17) + inX
                    Dim y2 = System.BitConverter.ToDouble(bys, 25) + inY
                    Dim x3 = System.BitConverter.ToDouble(bys, 33) + inX
                    Dim y3 = System.BitConverter.ToDouble(bys, 41) + inY
                    ' After three points (six doubles) come the rotation at offset 49 and six
                    ' Int32 fields at offsets 57 to 77, so the record needs at least 81 bytes.
                    Dim rotation = System.BitConverter.ToDouble(bys, 49)
                    Dim dimStyle = System.BitConverter.ToInt32(bys, 57)
                    Dim dimTextStyle = System.BitConverter.ToInt32(bys, 61)
                    Dim arrowFirsthead = System.BitConverter.ToInt32(bys, 65)
                    Dim arrowLasthead = System.BitConverter.ToInt32(bys, 69)
                    Dim arrowblkhead = System.BitConverter.ToInt32(bys, 73)
                    Dim TextGap = System.BitConverter.ToInt32(bys, 77)
                    Dim e = AddDimRotated(x1, y1, x2, y2, x3, y3)
                    e.Color = colorint
                    ' The rotation is set here because AddDimRotated always creates the dimension
                    ' with rotation 0.
                    e.CadObj.Rotation = rotation
                    e.CadObj.FirstArrow = arrowFirsthead
                    e.CadObj.Arrowhead1Type = arrowFirsthead
                    e.CadObj.LastArrow = arrowLasthead
                    ' The same integer goes to both style properties, as the arrowhead value does
                    ' for the two first-arrow properties.
                    e.CadObj.StyleName = dimStyle
                    e.CadObj.DimStyleNumber = dimStyle
                    e.CadObj.TextStyleOverride = dimTextStyle
                    e.CadObj.ExtensionArrowName = arrowblkhead
                    e.CadObj.TextGap = TextGap
                    If textStyleName <> "" Then
                        e.CadObj.TextStyle = textStyleName
                    End If


            End Select
        Next
    End Sub


End Class

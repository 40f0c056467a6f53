' Draws through ToCAD into the stand-in for the CAD application (stubs/) and prints what it holds.
Module Example
    Sub Main()
        If Not Apption.Connect(True, True) Then
            Console.WriteLine("No CAD application could be reached.")
            Return
        End If
        Document.AddLayer("Walls")
        Document.ActiveLayer("Walls")
        Document.AddLine(0, 0, 100, 0)
        Document.AddCircle(50, 50, 25)
        ' A small drawing rebuilt at (1000, 2000): red, a line, a closed polyline 0.5 wide, a text.
        Dim drawing As New List(Of Byte()) From {
            New Byte() {1, 255, 0, 0},
            Record(10, 0.0, 0.0, 10.0, 10.0),
            Record(11, True, 0.5, 0.0, 0.0, 10.0, 0.0, 10.0, 10.0),
            Record(12, 2.5, 0.0, 1.0, 5.0, 5.0, "Hello")}
        Document.AddEntityS(drawing, 1000, 2000)
        Document.SeleObjectName()
        For Each e As CadEntity In Document.CadObj.ModelSpace.Items
            Console.WriteLine("{0} {1}: colour {2}, width {3}, closed {4}; selected: colour number {5}, true colour {6},{7},{8}, layer {9}",
                              e.Handle, Describe(e), e.Color, e.ConstantWidth, e.Closed,
                              e.ColorNumber, e.TrueColorR, e.TrueColorG, e.TrueColorB, e.EntityLayerName)
        Next
        Console.WriteLine("Current layer: " & Document.GetVariable("clayer"))
    End Sub
End Module

' Helpers that the example and the tests share.
Module Records
    ''' <summary>
    ''' One AddEntityS record: the type byte, then each part's bytes as BitConverter gives them,
    ''' strings as UTF-16 and byte arrays as they are.
    ''' </summary>
    Function Record(ByVal type As Byte, ByVal ParamArray parts As Object()) As Byte()
        Dim bytes As New List(Of Byte) From {type}
        For Each p In parts
            If TypeOf p Is String Then p = Text.Encoding.Unicode.GetBytes(p)
            If TypeOf p Is Byte() Then bytes.AddRange(p) Else bytes.AddRange(BitConverter.GetBytes(p))
        Next
        Return bytes.ToArray
    End Function

    ''' <summary>
    ''' What made a stand-in entity: its kind, then each argument, a point as x,y,z.
    ''' </summary>
    Function Describe(ByVal e As CadEntity) As String
        Return e.Kind & " " & String.Join(" ", e.Args.Select(Function(a) If(TypeOf a Is Double(), String.Join(",", CType(a, Double())), CStr(a))))
    End Function
End Module

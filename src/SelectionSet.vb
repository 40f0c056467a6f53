''' <summary>
''' A selection set of the CAD document that Document.CadObj points at.
''' </summary>
Public Class SelectionSet
    Public CadObj As Object
    ''' <summary>
    ''' Counts the sets made so far, so that each gets a name not used before in the document.
    ''' </summary>
    Private Shared made As Integer
    Public Sub New()
        made += 1
        CadObj = Document.CadObj.SelectionSets.Add("ToCAD" & made)
    End Sub
    Public Sub SelectOnScreen()
        CadObj.SelectOnScreen()
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Return CadObj.Count
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal i As Integer) As Entity
        Get
            Return New Entity(CadObj.Item(i))
        End Get
    End Property
End Class

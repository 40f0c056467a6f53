''' <summary>
''' Reaches the CAD application and points Document.CadObj at its active document.
''' </summary>
Public Class Apption
    ''' <summary>
    ''' The application that an earlier Connect reached.
    ''' </summary>
    Private Shared app As Object

    ''' <summary>
    ''' Takes the application reached before, else the running one, else, when CreateNew is True,
    ''' a new one; returns False when none could be had.
    ''' </summary>
    Public Shared Function Connect(ByVal CreateNew As Boolean, ByVal Visible As Boolean) As Boolean
        If app Is Nothing Then
            Try
                app = GetObject(, "AutoCAD.Application")
            Catch
            End Try
        End If
        If app Is Nothing AndAlso CreateNew Then
            Try
                app = CreateObject("AutoCAD.Application")
            Catch
            End Try
        End If
        If app Is Nothing Then
            Return False
        End If
        app.Visible = Visible
        Document.CadObj = app.ActiveDocument
        Return True
    End Function

    ''' <summary>
    ''' The colour as one integer, red in the low byte, as RGB gives it.
    ''' </summary>
    Public Shared Function GetTrueColor(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer) As Integer
        Return RGB(R, G, B)
    End Function
End Class

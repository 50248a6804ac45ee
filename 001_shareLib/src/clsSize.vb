Imports System.Drawing

Public Class clsSize
    ''' <summary>
    ''' Gives the same Size as New Size(nX, nY).
    ''' </summary>
    Public Shared Function Size(ByVal nX As Integer, ByVal nY As Integer) As Size
        Dim s As New Size
        s.Width = nX
        s.Height = nY
        Return s
    End Function
End Class

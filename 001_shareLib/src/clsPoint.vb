Imports System.Drawing

Public Class clsPoint
    ''' <summary>
    ''' Gives the same Point as New Point(nX, nY).
    ''' </summary>
    Public Shared Function Point(ByVal nX As Integer, ByVal nY As Integer) As Point
        Dim p As New Point
        p.X = nX
        p.Y = nY
        Return p
    End Function
End Class

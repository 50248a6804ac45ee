''' <summary>
''' Creates one shared clsSql the first time DBObject is read and returns that same instance on
''' every later read.
''' </summary>
Public Class clsInterface
    Private Shared m_db As clsSql = Nothing
    Public Shared ReadOnly Property DBObject() As clsSql
        Get
            If m_db Is Nothing Then
                m_db = New clsSql
            End If
            Return m_db
        End Get
    End Property
End Class

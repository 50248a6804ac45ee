Imports System
Imports System.ComponentModel
''' <summary>
''' Carries one PropertyDescriptor, which can be set at construction or replaced later through
''' exPropertyDescriptor; Nothing is stored as given.
''' </summary>
Public Class clsDataGridColumnEvtArg
    Inherits EventArgs

    Private m_pd As PropertyDescriptor = Nothing
    Public Sub New(ByVal pd As PropertyDescriptor)
        MyBase.New()
        m_pd = pd
    End Sub

    Public Property exPropertyDescriptor() As PropertyDescriptor
        Get
            Return m_pd
        End Get
        Set(ByVal value As PropertyDescriptor)
            m_pd = value
        End Set
    End Property

End Class

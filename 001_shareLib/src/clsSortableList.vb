''' <summary>
''' Provides a type converter that reports property support, and a wrapper that holds one DataRow
''' and exposes its columns by name through a default indexer. The row is supplied either at
''' construction or later through exSetDataRowObject, and the indexer needs it set before any read
''' or write.
''' </summary>
Public Class clsRowBaseSortableTypeConverter
    Inherits ComponentModel.TypeConverter

    Public Overrides Function GetPropertiesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class

#Region "Row Base"
Public Class clsRowBase
    Protected m_row As DataRow

    Public Sub New()

    End Sub

    Public Sub New(ByVal row As DataRow)
        m_row = row
    End Sub

    Public Sub exSetDataRowObject(ByVal row As DataRow)
        m_row = row
    End Sub


    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property exDataRowObject() As DataRow
        Get
            Return m_row
        End Get
    End Property

    Default Public Property Item(ByVal strIndex As String) As Object
        Get
            Return m_row.Item(strIndex)
        End Get
        Set(ByVal value As Object)
            m_row.Item(strIndex) = value
        End Set
    End Property

End Class
#End Region

Imports System.ComponentModel
''' <summary>
''' 行クラスの各プロパティの表示・編集設定を持つ属性
''' </summary>
<AttributeUsage(AttributeTargets.Class)>
Public Class clsAttrProperty
    Inherits Attribute

    ''' <summary>
    ''' The row type whose properties the configs describe; it is read only when the first lookup
    ''' builds the table.
    ''' </summary>
    Private m_type As Type
    Private m_htConfig As Hashtable = Nothing

    Public Sub New(ByVal rowType As Type)
        m_type = rowType
    End Sub

    ''' <summary>
    ''' 初回参照時に全プロパティ分を作成し、以後は同じインスタンスを返す
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal strPropertyName As String) As clsPropertyConfig
        Get
            If m_htConfig Is Nothing Then
                m_htConfig = New Hashtable
                ' Makes one clsPropertyConfig for each property that TypeDescriptor reports, keyed
                ' by its name, so repeated lookups share the same instances.
                For Each pd As PropertyDescriptor In TypeDescriptor.GetProperties(m_type)
                    m_htConfig(pd.Name) = New clsPropertyConfig(pd)
                Next
            End If
            ' A name the row type lacks gives Nothing, because a Hashtable returns Nothing for a
            ' missing key.
            Return m_htConfig(strPropertyName)
        End Get
    End Property
End Class

' Holds the display settings for one property in a property editor: its PropertyDescriptor, the
' control that edits it, a label for its value, name and value colors, and browsable and read-only
' flags. The flags are taken from the descriptor when the object is built. The default indexed
' property reads an editor attribute from the descriptor and returns the type name for the
' requested editor kind. clsPropEditorEvtArg pairs a value with its config so event handlers can
' read the value or replace it.
Imports System.Drawing
Public Class clsPropertyConfig

	''' <summary>
	''' The descriptor is read here for IsBrowsable and IsReadOnly, so passing Nothing throws.
	''' </summary>
	Public Sub New(ByVal p As System.ComponentModel.PropertyDescriptor)
		m_propDescriptor = p
		m_PropertyValueForeColor = Color.FromKnownColor(KnownColor.ControlText)
		m_PropertyValueBackColor = Color.FromKnownColor(KnownColor.Window)
		m_bBrowsable = p.IsBrowsable
		m_bReadOnly = p.IsReadOnly
	End Sub

	Private m_propDescriptor As System.ComponentModel.PropertyDescriptor = Nothing
	''' <summary>
	''' Because this is the default property, a caller can write config(nType). It returns an empty
	''' string when the descriptor has no clsAttrPropEditor. The descriptor must not be Nothing when
	''' this is read.
	''' </summary>
	Default Public ReadOnly Property exEditorTypeName(ByVal nType As clsAttrPropEditor.EDITOR_TYPE) As String
		Get
			' Looking up the attribute by its type gives either that attribute or Nothing, so the
			' DirectCast cannot fail on a type mismatch.
			Dim attrPropEditor As clsAttrPropEditor = DirectCast(m_propDescriptor.Attributes(GetType(clsAttrPropEditor)), clsAttrPropEditor)
			If attrPropEditor Is Nothing Then
				Return ""
			End If
			Return attrPropEditor(nType)
		End Get
	End Property

    '----------------------------------------------------------
    Private m_ctrl As System.Windows.Forms.Control
    Public Property exEditor() As System.Windows.Forms.Control
        Get
            Return m_ctrl
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            m_ctrl = Value
        End Set
    End Property
    '----------------------------------------------------------
    Private m_lblValue As System.Windows.Forms.Label
    '----------------------------------------------------------
    Private m_PropertyNameForeColor As System.Drawing.Color = Color.FromKnownColor(KnownColor.ControlText)
    Public Property exPropertyNameForeColor() As System.Drawing.Color
        Get
            Return m_PropertyNameForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_PropertyNameForeColor = Value
        End Set
    End Property
    Private m_PropertyNameBackColor As System.Drawing.Color = Color.FromKnownColor(KnownColor.Control)
    Public Property exPropertyNameBackColor() As System.Drawing.Color
        Get
            Return m_PropertyNameBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_PropertyNameBackColor = Value
        End Set
    End Property
    Private m_PropertyNameFont As System.Drawing.Font = Nothing
    '----------------------------------------------------------
    Private m_PropertyValueForeColor As System.Drawing.Color = Color.FromKnownColor(KnownColor.ControlText)
    Private m_PropertyValueBackColor As System.Drawing.Color = Color.FromKnownColor(KnownColor.Window)
    Private m_PropertyValueFont As System.Drawing.Font = Nothing
    '----------------------------------------------------------
	Public Property exPropertyValueForeColor() As System.Drawing.Color
		Get
			Return m_PropertyValueForeColor
		End Get
		Set(ByVal Value As System.Drawing.Color)
			m_PropertyValueForeColor = Value
		End Set
	End Property
	Public Property exPropertyValueBackColor() As System.Drawing.Color
		Get
			Return m_PropertyValueBackColor
		End Get
		Set(ByVal Value As System.Drawing.Color)
			m_PropertyValueBackColor = Value
		End Set
	End Property
	Public Property exPropertyDescriptor() As System.ComponentModel.PropertyDescriptor
		Get
			Return m_propDescriptor
		End Get
		Set(ByVal Value As System.ComponentModel.PropertyDescriptor)
			m_propDescriptor = Value
		End Set
	End Property
	Public Property exLabelValue() As System.Windows.Forms.Label
		Get
			Return m_lblValue
		End Get
		Set(ByVal Value As System.Windows.Forms.Label)
			m_lblValue = Value
		End Set
	End Property
    ''' <summary>
    ''' This flag, like m_bReadOnly, is copied from the descriptor only in the constructor, so
    ''' assigning a new exPropertyDescriptor leaves both flags as they were.
    ''' </summary>
    Private m_bBrowsable As Boolean
    Public Property exIsBrowsable() As Boolean
        Get
            Return m_bBrowsable
        End Get
        Set(ByVal Value As Boolean)
            m_bBrowsable = Value
        End Set
    End Property
    Private m_bReadOnly As Boolean
    Public Property exIsReadonly() As Boolean
        Get
            Return m_bReadOnly
        End Get
        Set(ByVal Value As Boolean)
            m_bReadOnly = Value
        End Set
    End Property

	''' <summary>
	''' ctl is declared as Object, so BackColor is bound at run time. Any object with a BackColor
	''' member works, and one without it throws MissingMemberException. Only the value back color is
	''' applied here.
	''' </summary>
	Public Sub EditControlInit(ByVal ctl As Object)
		ctl.backcolor = exPropertyValueBackColor
	End Sub
End Class

Public Class clsPropEditorEvtArg
    Inherits System.EventArgs

    ''' <summary>
    ''' The config is a class, so this stores a reference to it, and changes a handler makes through
    ''' exPropertyConfig affect the caller's object.
    ''' </summary>
    Public Sub New(ByVal objValue As Object, ByVal config As clsPropertyConfig)
        m_objValue = objValue
        m_config = config
    End Sub

    Private m_objValue As Object = Nothing
    ''' <summary>
    ''' The setter lets a handler put its own formatted value in place of the one it was given.
    ''' </summary>
    Public Property exFormattedValue() As Object
        Get
            Return m_objValue
        End Get
        Set(ByVal Value As Object)
            m_objValue = Value
        End Set
    End Property

    Private m_config As clsPropertyConfig = Nothing
    Public Property exPropertyConfig() As clsPropertyConfig
        Get
            Return m_config
        End Get
        Set(ByVal Value As clsPropertyConfig)
            m_config = Value
        End Set
    End Property
End Class

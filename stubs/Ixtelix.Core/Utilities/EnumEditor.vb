' Stand-in for the maker's Ixtelix.Utilities.EnumEditor: a group of option buttons, one per value of an enumeration, bindable through EnumValue.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms

Namespace Ixtelix.Utilities

    ''' <summary>
    ''' Shows one option button per browsable member of EnumType, labelled by LabelFormat
    ''' ({0} the member name, {1} its description), and keeps EnumValue at the checked one.
    ''' </summary>
    <DefaultBindingProperty("EnumValue")>
    Public Class EnumEditor
        Inherits UserControl

        Private ReadOnly _group As New GroupBox() With {.Dock = DockStyle.Fill}
        Private ReadOnly _panel As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False}
        Private _enumType As Type
        Private _enumValue As Object
        Private _labelFormat As String = "{1}"
        Private _setting As Boolean

        Public Event EnumValueChanged As EventHandler

        Public Sub New()
            _group.Controls.Add(_panel)
            Controls.Add(_group)
        End Sub

        Public Property GroupText As String
            Get
                Return _group.Text
            End Get
            Set(ByVal value As String)
                _group.Text = value
            End Set
        End Property

        <DefaultValue("{1}")>
        Public Property LabelFormat As String
            Get
                Return _labelFormat
            End Get
            Set(ByVal value As String)
                _labelFormat = If(value, "{1}")
                BuildButtons()
            End Set
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property EnumType As Type
            Get
                Return _enumType
            End Get
            Set(ByVal value As Type)
                _enumType = If(value IsNot Nothing AndAlso value.IsEnum, value, Nothing)
                BuildButtons()
            End Set
        End Property

        ''' <summary>
        ''' The value of the checked button; a value set before EnumType is kept and shown once the
        ''' buttons exist.
        ''' </summary>
        <Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property EnumValue As Object
            Get
                Return _enumValue
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is DBNull Then value = Nothing
                If _enumType IsNot Nothing AndAlso value IsNot Nothing AndAlso Not _enumType.IsInstanceOfType(value) Then value = [Enum].ToObject(_enumType, value)
                Dim changed As Boolean = Not Object.Equals(_enumValue, value)
                _enumValue = value
                CheckButton()
                If changed Then OnEnumValueChanged(EventArgs.Empty)
            End Set
        End Property

        Protected Overridable Sub OnEnumValueChanged(ByVal e As EventArgs)
            RaiseEvent EnumValueChanged(Me, e)
        End Sub

        Private Sub BuildButtons()
            _panel.Controls.Clear()
            If _enumType Is Nothing Then Return
            For Each field As FieldInfo In _enumType.GetFields(BindingFlags.Public Or BindingFlags.Static)
                Dim browsable = CType(Attribute.GetCustomAttribute(field, GetType(BrowsableAttribute)), BrowsableAttribute)
                If browsable IsNot Nothing AndAlso Not browsable.Browsable Then Continue For
                Dim description = CType(Attribute.GetCustomAttribute(field, GetType(DescriptionAttribute)), DescriptionAttribute)
                Dim text As String = String.Format(_labelFormat, field.Name, If(description Is Nothing, field.Name, description.Description))
                Dim button As New RadioButton() With {.Text = text, .Tag = field.GetValue(Nothing), .AutoSize = True}
                AddHandler button.CheckedChanged, AddressOf Button_CheckedChanged
                _panel.Controls.Add(button)
            Next
            CheckButton()
        End Sub

        Private Sub CheckButton()
            _setting = True
            Try
                For Each button As RadioButton In _panel.Controls
                    button.Checked = Object.Equals(button.Tag, _enumValue)
                Next
            Finally
                _setting = False
            End Try
        End Sub

        Private Sub Button_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim button = CType(sender, RadioButton)
            If _setting OrElse Not button.Checked Then Return
            EnumValue = button.Tag
        End Sub

    End Class

End Namespace

' Stand-in for the maker's Ixtelix.TextTranslation.Component label provider: a designer component that gives captions and column headers their translated labels.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Ixtelix.TextTranslation.Component

    ''' <summary>
    ''' Group and number of a label of the product's label file.
    ''' </summary>
    Public Class TxtLabelKey

        Public Sub New(ByVal group As Integer, ByVal number As Integer)
            Me.Group = group
            Me.Number = number
        End Sub

        Public ReadOnly Property Group As Integer
        Public ReadOnly Property Number As Integer

    End Class

    ''' <summary>
    ''' Remembers which label belongs to which control caption (SetTxtLabel1) and grid column
    ''' header (SetTxtLabel3) and writes the label there; the text the designer gave is the default
    ''' when the label file has none. Between BeginInit and EndInit the labels wait for EndInit, so
    ''' that they follow the designer's texts.
    ''' </summary>
    Public Class TxtLabelProvider
        Inherits System.ComponentModel.Component
        Implements ISupportInitialize

        Private ReadOnly _controls As New Dictionary(Of Control, TxtLabelKey)
        Private ReadOnly _columns As New Dictionary(Of DataGridViewColumn, TxtLabelKey)
        Private _initializing As Boolean

        Public Property ProductNumber As Integer

        Public Sub SetTxtLabel1(ByVal control As Control, ByVal key As TxtLabelKey)
            _controls(control) = key
            If Not _initializing Then Apply(control, key)
        End Sub

        Public Sub SetTxtLabel3(ByVal column As DataGridViewColumn, ByVal key As TxtLabelKey)
            _columns(column) = key
            If Not _initializing Then Apply(column, key)
        End Sub

        Private Shared Sub Apply(ByVal control As Control, ByVal key As TxtLabelKey)
            If key IsNot Nothing Then control.Text = GetLabelsMessages.GetLabel(key.Group, key.Number, control.Text)
        End Sub

        Private Shared Sub Apply(ByVal column As DataGridViewColumn, ByVal key As TxtLabelKey)
            If key IsNot Nothing Then column.HeaderText = GetLabelsMessages.GetLabel(key.Group, key.Number, column.HeaderText)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            For Each pair In _controls
                Apply(pair.Key, pair.Value)
            Next
            For Each pair In _columns
                Apply(pair.Key, pair.Value)
            Next
        End Sub

    End Class

End Namespace

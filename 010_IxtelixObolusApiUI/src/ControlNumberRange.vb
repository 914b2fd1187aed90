' Exposes a NumberRange through a binding source so the control's bound fields show and edit it,
' with null mapped to an empty, type-only source.
Imports Ixtelix.TextTranslation

Public Class ControlNumberRange
    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        GetLabelsMessages.ProductNumber = 21
        GetLabelsMessages.FileNameSuffix = ""
    End Sub

    Public Property NumberRange As NumberRange
        Get
            If Me.NumberRangeBindingSource.DataSource Is Nothing Then
                Return Nothing
            ElseIf TypeOf Me.NumberRangeBindingSource.DataSource Is NumberRange Then
                Return CType(Me.NumberRangeBindingSource.DataSource, Obolus.Api.NumberRange)
            Else
                ' Covers the null setter case, where the source holds a Type rather than an
                ' instance.
                Return Nothing
            End If
        End Get
        Set(value As NumberRange)
            If value Is Nothing Then
                ' Binding to the type keeps the bound columns valid while no item is shown.
                Me.NumberRangeBindingSource.DataSource = GetType(Obolus.Api.NumberRange)
            Else
                ' Skips reassigning the same object, which would otherwise reset the bindings.
                If Not Object.Equals(value, Me.NumberRangeBindingSource.DataSource) Then
                    Me.NumberRangeBindingSource.DataSource = value
                End If
            End If
        End Set
    End Property
End Class

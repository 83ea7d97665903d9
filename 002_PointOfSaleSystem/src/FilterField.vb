''' <summary>
''' Describes one filterable column of a list / report view: the column, its caption,
''' the kind of value it holds and, for choice fields, its selectable values.
''' </summary>
Public Class FilterField

    Public Enum FieldKind
        ''' <summary>Free text.</summary>
        Text
        ''' <summary>Numeric.</summary>
        Number
        ''' <summary>A date.</summary>
        [Date]
        ''' <summary>A small vocabulary of codes (see Choices).</summary>
        Choice
    End Enum

    Public Property Column As String = String.Empty
    Public Property Caption As String = String.Empty
    Public Property Kind As FieldKind = FieldKind.Text

    ''' <summary>For <see cref="FieldKind.Choice"/> — maps each stored code to its display
    ''' caption.</summary>
    Public Property Choices As Dictionary(Of Object, String) = Nothing

    ''' <summary>
    ''' Leaves every default in place: empty column and caption, Text kind, and Choices as Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Choices is not set here. A Choice field built this way has Choices as Nothing until it is
    ''' assigned.
    ''' </summary>
    Public Sub New(column As String, caption As String, kind As FieldKind)
        Me.Column = column
        Me.Caption = caption
        Me.Kind = kind
    End Sub

End Class

' Stand-in for the FlexCell grid control (commercial, not on NuGet), written from the program's calls:
' the enums and the cell, column, row and active-cell objects that Grid hands out.
Imports System.Drawing

Namespace FlexCell

    Public Enum CellTypeEnum
        TextBox
        CheckBox
        ComboBox
    End Enum

    Public Enum AlignmentEnum
        LeftCenter
        CenterCenter
        RightCenter
    End Enum

    Public Enum MoveToEnum
        MoveToDown
        MoveToRight
    End Enum

    Public Class Cell
        Private ReadOnly _grid As Grid
        Private ReadOnly _row As Integer
        Private ReadOnly _col As Integer
        Private _text As String = ""
        Private _foreColor As Color = Color.Black
        Private _backColor As Color = Color.White
        Private _fontBold As Boolean

        Friend Sub New(grid As Grid, row As Integer, col As Integer)
            _grid = grid
            _row = row
            _col = col
        End Sub

        ''' <summary>
        ''' Below the header row of a CheckBox column the text reads "1" when ticked and "" when not;
        ''' setting "1" or "True" ticks the box, anything else clears it.
        ''' </summary>
        Public Property Text As String
            Get
                If _row > 0 AndAlso _grid.Column(_col).CellType = CellTypeEnum.CheckBox Then
                    Return If(Checked, "1", "")
                End If
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                _grid.Invalidate()
            End Set
        End Property

        ''' <summary>Makes this cell the active cell.</summary>
        Public Sub SetFocus()
            _grid.MoveTo(_row, _col)
        End Sub

        Friend ReadOnly Property Checked As Boolean
            Get
                Return _text = "1" OrElse String.Equals(_text, "True", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        Public Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value
                _grid.Invalidate()
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                _grid.Invalidate()
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Return _fontBold
            End Get
            Set(value As Boolean)
                _fontBold = value
                _grid.Invalidate()
            End Set
        End Property
    End Class

    Public Class Column
        Private ReadOnly _grid As Grid
        Private _cellType As CellTypeEnum
        Private _alignment As AlignmentEnum
        Private _width As Integer = 60

        Friend Sub New(grid As Grid)
            _grid = grid
        End Sub

        Public Property CellType As CellTypeEnum
            Get
                Return _cellType
            End Get
            Set(value As CellTypeEnum)
                _cellType = value
                _grid.Invalidate()
            End Set
        End Property

        Public Property Alignment As AlignmentEnum
            Get
                Return _alignment
            End Get
            Set(value As AlignmentEnum)
                _alignment = value
                _grid.Invalidate()
            End Set
        End Property

        ''' <summary>Width in pixels; 0 hides the column.</summary>
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = Math.Max(0, value)
                _grid.LayoutChanged()
            End Set
        End Property
    End Class

    Public Class Row
        Private ReadOnly _grid As Grid
        Private _height As Integer = 20

        Friend Sub New(grid As Grid)
            _grid = grid
        End Sub

        ''' <summary>Height in pixels; 0 hides the row.</summary>
        Public Property Height As Integer
            Get
                Return _height
            End Get
            Set(value As Integer)
                _height = Math.Max(0, value)
                _grid.LayoutChanged()
            End Set
        End Property
    End Class

    ''' <summary>The grid's current cell, where clicks, keys and editors act.</summary>
    Public Class ActiveCell
        Private ReadOnly _grid As Grid

        Friend Sub New(grid As Grid)
            _grid = grid
        End Sub

        Public ReadOnly Property Row As Integer
            Get
                Return _grid.ActiveRow
            End Get
        End Property

        Public ReadOnly Property Col As Integer
            Get
                Return _grid.ActiveCol
            End Get
        End Property
    End Class

End Namespace

' Stand-in for ComponentOne's C1FlexGrid (C1.Win.C1FlexGrid), which no package registry serves.
' A small working grid control with only the members that fManage_Users calls: it keeps the
' cells and draws them, the fixed header row and column set apart, each column with its width
' and alignment, and the last column stretched to the right edge when ExtendLastCol is set.
Namespace C1.Win.C1FlexGrid

    Public Enum AllowResizingEnum
        None
        Columns
    End Enum

    Public Enum AllowSortingEnum
        None
        SingleColumn
    End Enum

    Public Enum SelectionModeEnum
        [Default]
        Cell
    End Enum

    Public Enum HighLightEnum
        Always
        Never
    End Enum

    Public Enum BorderDirEnum
        Horizontal
        Vertical
        Both
    End Enum

    Public Enum TextAlignEnum
        LeftCenter
        CenterCenter
    End Enum

    Public Class C1FlexGrid
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private Const Default_Col_Width As Integer = 60
        Private ReadOnly Cells As New Dictionary(Of Point, Object)
        Private Update_Level As Integer = 0
        Private Column_Info As String = ""

        Public ReadOnly Property Rows As GridRows
        Public ReadOnly Property Cols As GridCols
        Public ReadOnly Property Styles As New GridStyles
        Public Property ExtendLastCol As Boolean
        ''' <summary>
        ''' These five settings are only stored and no code here reads them, so this stub never
        ''' edits, resizes, sorts or highlights cells, unlike C1FlexGrid, which does each of these
        ''' when its settings allow.
        ''' </summary>
        Public Property AllowEditing As Boolean
        Public Property AllowResizing As AllowResizingEnum
        Public Property AllowSorting As AllowSortingEnum
        Public Property SelectionMode As SelectionModeEnum
        Public Property HighLight As HighLightEnum

        Public Sub New()
            Rows = New GridRows(Me)
            Cols = New GridCols(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        ' "count,fixed,...": the number of columns and of fixed columns come first
        Public Property ColumnInfo As String
            Get
                Return Column_Info
            End Get
            Set(value As String)
                ' Only the first two numbers take effect; C1FlexGrid's ColumnInfo also restores
                ' each column's layout from the rest of the string, which this stub keeps as text
                ' but ignores.
                Column_Info = value
                Dim Parts() As String = value.Split(","c)
                If Parts.Length > 1 AndAlso IsNumeric(Parts(0)) AndAlso IsNumeric(Parts(1)) Then
                    Cols.Count = CInt(Parts(0))
                    Cols.Fixed = CInt(Parts(1))
                End If
            End Set
        End Property

        Default Public Property Item(ByVal Row As Integer, ByVal Col As Integer) As Object
            Get
                Dim Value As Object = Nothing
                Cells.TryGetValue(New Point(Col, Row), Value)
                Return Value
            End Get
            Set(value As Object)
                If Row < 0 OrElse Row >= Rows.Count OrElse Col < 0 OrElse Col >= Cols.Count Then
                    Throw New IndexOutOfRangeException("Cell (" & Row & ", " & Col & ") is outside the grid.")
                End If
                Cells(New Point(Col, Row)) = value
                Redraw()
            End Set
        End Property

        Public Sub BeginUpdate()
            Update_Level += 1
        End Sub

        Public Sub EndUpdate()
            If Update_Level > 0 Then Update_Level -= 1
            Redraw()
        End Sub

        Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            EndUpdate()
        End Sub

        ' Drops the cells of rows and columns that no longer exist
        Friend Sub Trim_Cells()
            For Each Key As Point In New List(Of Point)(Cells.Keys)
                If Key.Y >= Rows.Count OrElse Key.X >= Cols.Count Then Cells.Remove(Key)
            Next
            Redraw()
        End Sub

        Friend Sub Redraw()
            If Update_Level = 0 Then Invalidate()
        End Sub

        ''' <summary>
        ''' Rows and columns are drawn from the top-left corner with no scroll bars, so cells beyond
        ''' the client area are never seen, unlike C1FlexGrid, which scrolls to them.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim Empty_Color As Color = Styles.EmptyArea.BackColor
            If Empty_Color = Color.Transparent AndAlso Parent IsNot Nothing Then Empty_Color = Parent.BackColor
            g.Clear(Empty_Color)

            Dim Row_Height As Integer = Rows.DefaultSize
            Dim x As Integer = 0
            For c As Integer = 0 To Cols.Count - 1
                Dim Width As Integer = If(Cols(c).Width > 0, Cols(c).Width, Default_Col_Width)
                If ExtendLastCol AndAlso c = Cols.Count - 1 Then Width = Math.Max(Width, ClientSize.Width - x)
                Dim Format As New StringFormat With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
                Format.Alignment = If(Cols(c).TextAlign = TextAlignEnum.CenterCenter, StringAlignment.Center, StringAlignment.Near)
                For r As Integer = 0 To Rows.Count - 1
                    Dim Cell As New Rectangle(x, r * Row_Height, Width, Row_Height)
                    Dim Is_Fixed As Boolean = r < Rows.Fixed OrElse c < Cols.Fixed
                    g.FillRectangle(If(Is_Fixed, SystemBrushes.Control, SystemBrushes.Window), Cell)
                    g.DrawRectangle(If(Is_Fixed, SystemPens.ControlDark, SystemPens.ControlLight), Cell)
                    Dim Value As Object = Item(r, c)
                    If Value IsNot Nothing Then
                        Dim Text_Area As Rectangle = Rectangle.Inflate(Cell, -2, 0)
                        g.DrawString(Value.ToString, Font, SystemBrushes.ControlText, Text_Area, Format)
                    End If
                Next
                x += Width
            Next

            Using Border As New Pen(Styles.EmptyArea.Border.Color)
                Dim Edge As Rectangle = New Rectangle(0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
                If Styles.EmptyArea.Border.Direction <> BorderDirEnum.Vertical Then
                    g.DrawLine(Border, Edge.Left, Edge.Top, Edge.Right, Edge.Top)
                    g.DrawLine(Border, Edge.Left, Edge.Bottom, Edge.Right, Edge.Bottom)
                End If
                If Styles.EmptyArea.Border.Direction <> BorderDirEnum.Horizontal Then
                    g.DrawLine(Border, Edge.Left, Edge.Top, Edge.Left, Edge.Bottom)
                    g.DrawLine(Border, Edge.Right, Edge.Top, Edge.Right, Edge.Bottom)
                End If
            End Using
        End Sub

    End Class

    Public Class GridRows
        Private ReadOnly Grid As C1FlexGrid
        ''' <summary>
        ''' A new grid starts with 1 row here and 1 column in GridCols, whereas C1FlexGrid starts
        ''' with 50 rows and 10 columns.
        ''' </summary>
        Private Row_Count As Integer = 1

        Public Property Fixed As Integer = 1
        Public Property DefaultSize As Integer = 20

        Friend Sub New(ByVal Owner As C1FlexGrid)
            Grid = Owner
        End Sub

        Public Property Count As Integer
            Get
                Return Row_Count
            End Get
            Set(value As Integer)
                Row_Count = Math.Max(value, 0)
                Grid.Trim_Cells()
            End Set
        End Property

        Public Sub Add()
            Count += 1
        End Sub
    End Class

    Public Class GridCols
        Private ReadOnly Grid As C1FlexGrid
        Private ReadOnly Columns As New List(Of GridCol)

        Public Property Fixed As Integer = 1

        Friend Sub New(ByVal Owner As C1FlexGrid)
            Grid = Owner
            Count = 1
        End Sub

        Public Property Count As Integer
            Get
                Return Columns.Count
            End Get
            Set(value As Integer)
                While Columns.Count < value
                    Columns.Add(New GridCol)
                End While
                If Columns.Count > value Then Columns.RemoveRange(Math.Max(value, 0), Columns.Count - Math.Max(value, 0))
                Grid.Trim_Cells()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As GridCol
            Get
                Return Columns(Index)
            End Get
        End Property
    End Class

    Public Class GridCol
        ' -1 is the grid's default width
        Public Property Width As Integer = -1
        Public Property TextAlign As TextAlignEnum = TextAlignEnum.LeftCenter
    End Class

    Public Class GridStyles
        Public ReadOnly Property EmptyArea As New GridStyle
    End Class

    Public Class GridStyle
        Public Property BackColor As Color = SystemColors.AppWorkspace
        Public ReadOnly Property Border As New GridBorder
    End Class

    Public Class GridBorder
        Public Property Direction As BorderDirEnum = BorderDirEnum.Both
        Public Property Color As Color = SystemColors.ControlDark
    End Class

End Namespace

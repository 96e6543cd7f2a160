' STAND-IN: a small working replacement for the commercial FarPoint.Win.Spread grid control,
' which no registry here serves. It holds only the types and members that PELNOTRA.Dialog uses,
' written from those callers: a grid that paints its sheet, keeps an active row and raises
' CellDoubleClick. What the designer only sets is kept and otherwise left alone.

Namespace FarPoint.Win

    Public Enum RenderStyle
        Normal
    End Enum

    Public Enum HorizontalAlignment
        Left
        Center
        Right
    End Enum

    Public Enum VerticalAlignment
        Top
        Center
        Bottom
    End Enum

    ' Any style other than None is painted as a thin line.
    Public Enum ComplexBorderSideStyle
        None = 0
    End Enum

    Public MustInherit Class Border
        Friend MustOverride Sub Paint(ByVal g As Graphics, ByVal rect As Rectangle)
    End Class

    Public Class LineBorder
        Inherits Border
        Private m_Color As Color
        Private m_Thickness As Integer

        Public Sub New(ByVal color As Color, ByVal thickness As Integer)
            m_Color = color
            m_Thickness = thickness
        End Sub

        Friend Overrides Sub Paint(ByVal g As Graphics, ByVal rect As Rectangle)
            Using pen As New Pen(m_Color, m_Thickness)
                g.DrawRectangle(pen, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
            End Using
        End Sub
    End Class

    Public Class ComplexBorderSide
        Public Property Style As ComplexBorderSideStyle

        Public Sub New(ByVal style As ComplexBorderSideStyle)
            Me.Style = style
        End Sub
    End Class

    ' The same side on all four edges.
    Public Class ComplexBorder
        Inherits Border
        Private m_Side As ComplexBorderSide

        Public Sub New(ByVal side As ComplexBorderSide)
            m_Side = side
        End Sub

        Friend Overrides Sub Paint(ByVal g As Graphics, ByVal rect As Rectangle)
            If m_Side.Style <> ComplexBorderSideStyle.None Then
                g.DrawRectangle(Pens.Black, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
            End If
        End Sub
    End Class

    Public Class Picture
        Public Property Image As Image
        Public Property Style As RenderStyle
        Public Property TransparencyColor As Color
        Public Property TransparencyTolerance As Integer
        Public Property AlignHorz As HorizontalAlignment
        Public Property AlignVert As VerticalAlignment

        Public Sub New(ByVal image As Image, ByVal style As RenderStyle, ByVal transparencyColor As Color, ByVal transparencyTolerance As Integer, ByVal alignHorz As HorizontalAlignment, ByVal alignVert As VerticalAlignment)
            Me.Image = image
            Me.Style = style
            Me.TransparencyColor = transparencyColor
            Me.TransparencyTolerance = transparencyTolerance
            Me.AlignHorz = alignHorz
            Me.AlignVert = alignVert
        End Sub
    End Class

End Namespace

Namespace FarPoint.Win.Spread.Model

    Public Enum ReferenceStyle
        A1
        R1C1
    End Enum

End Namespace

Namespace FarPoint.Win.Spread.CellType

    ' Turns a cell's Value into the text that is shown.
    Public MustInherit Class BaseCellType
        Friend Overridable Function Format(ByVal value As Object) As String
            Return If(value Is Nothing, "", value.ToString)
        End Function
    End Class

    Public Class EditBaseCellType
        Inherits BaseCellType
        ''' <summary>
        ''' BackgroundImage is only stored. This stub's FpSpread never paints it, whereas the real
        ''' edit cell types draw the picture behind the cell text.
        ''' </summary>
        Public Property BackgroundImage As Picture
    End Class

    Public Class TextCellType
        Inherits EditBaseCellType
    End Class

    Public Class NumberCellType
        Inherits EditBaseCellType
        Public Property DecimalPlaces As Integer
        Public Property MaximumValue As Double
        Public Property MinimumValue As Double
        Public Property Separator As String = ","
        Public Property ShowSeparator As Boolean

        ' A number is shown with DecimalPlaces and, with ShowSeparator, Separator between groups;
        ' other text is shown as it is.
        Friend Overrides Function Format(ByVal value As Object) As String
            Dim dbl As Double
            If value Is Nothing OrElse Not Double.TryParse(value.ToString, dbl) Then
                Return MyBase.Format(value)
            End If
            ' MaximumValue and MinimumValue play no part in this stub. The real NumberCellType
            ' keeps entered values within that range.
            Dim nfi As Globalization.NumberFormatInfo = CType(Globalization.NumberFormatInfo.InvariantInfo.Clone, Globalization.NumberFormatInfo)
            nfi.NumberGroupSeparator = If(ShowSeparator, Separator, "")
            Return dbl.ToString("N" & DecimalPlaces, nfi)
        End Function
    End Class

End Namespace

Namespace FarPoint.Win.Spread

    Public Enum ScrollBarPolicy
        AsNeeded
        Always
        Never
    End Enum

    Public Enum OperationMode
        Normal
        RowMode
    End Enum

    Public Enum CellHorizontalAlignment
        General
        Left
        Center
        Right
    End Enum

    Public Enum CellVerticalAlignment
        General
        Top
        Center
        Bottom
    End Enum

    Public Enum InputMapMode
        WhenFocused
        WhenAncestorOfFocused
    End Enum

    Public Enum SpreadActions
        None
        MoveToNextColumnWrap
    End Enum

    Public Class TipAppearance
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public Property Font As Font
    End Class

    Public Class Keystroke
        Public ReadOnly Property KeyData As Keys

        Public Sub New(ByVal keyCode As Keys, ByVal modifiers As Keys)
            KeyData = keyCode Or modifiers
        End Sub
    End Class

    Public Class InputMap
        Friend ReadOnly Actions As New Dictionary(Of Keys, SpreadActions)

        Public Sub Put(ByVal key As Keystroke, ByVal action As SpreadActions)
            Actions(key.KeyData) = action
        End Sub
    End Class

    Public Class CellClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer

        Public Sub New(ByVal row As Integer, ByVal column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub
    End Class

    Public Class Cell
        Public Property BackColor As Color
        Public Property Font As Font
        Public Property CellType As CellType.BaseCellType
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment
        ''' <summary>
        ''' Locked, TabStop and the two parse settings are only stored, because this stub has no
        ''' cell editing. The real grid lets the user type into cells that are not locked.
        ''' </summary>
        Public Property Locked As Boolean
        Public Property TabStop As Boolean = True
        Public Property Value As Object
        Public Property ParseFormatInfo As IFormatProvider
        Public Property ParseFormatString As String

        Friend Function Copy() As Cell
            Return CType(MemberwiseClone(), Cell)
        End Function
    End Class

    Public Class Column
        Public Property Width As Single = 60
        Public Property BackColor As Color
        Public Property Locked As Boolean
        ''' <summary>
        ''' Resizable is only stored. This stub offers no way to drag a column edge, unlike the real
        ''' grid.
        ''' </summary>
        Public Property Resizable As Boolean = True
    End Class

    Public Class Row
        Public Property Height As Single = 20
        Public Property Border As Border
        Public Property Visible As Boolean = True
        Friend ReadOnly Cells As New List(Of Cell)
    End Class

    Public Class HeaderColumns
        Public ReadOnly Property [Default] As New Column
    End Class

    Public Class SheetHeader
        Public Property Visible As Boolean = True
        Public ReadOnly Property Columns As New HeaderColumns
    End Class

    Public Class CellCollection
        Private m_Sheet As SheetView

        Friend Sub New(ByVal sheet As SheetView)
            m_Sheet = sheet
        End Sub

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Cell
            Get
                Return [Get](row, column)
            End Get
        End Property

        Public Function [Get](ByVal row As Integer, ByVal column As Integer) As Cell
            m_Sheet.Changed()
            Return m_Sheet.RowList(row).Cells(column)
        End Function
    End Class

    Public Class RowCollection
        Private m_Sheet As SheetView

        Friend Sub New(ByVal sheet As SheetView)
            m_Sheet = sheet
        End Sub

        Default Public ReadOnly Property Item(ByVal row As Integer) As Row
            Get
                Return [Get](row)
            End Get
        End Property

        Public Function [Get](ByVal row As Integer) As Row
            m_Sheet.Changed()
            Return m_Sheet.RowList(row)
        End Function
    End Class

    Public Class ColumnCollection
        Private m_Sheet As SheetView

        Friend Sub New(ByVal sheet As SheetView)
            m_Sheet = sheet
        End Sub

        Public Function [Get](ByVal column As Integer) As Column
            m_Sheet.Changed()
            Return m_Sheet.ColumnList(column)
        End Function
    End Class

    Public Class SheetView
        Implements System.ComponentModel.ISupportInitialize

        Friend Owner As FpSpread
        Friend ReadOnly RowList As New List(Of Row)
        Friend ReadOnly ColumnList As New List(Of Column)
        Private m_ActiveRowIndex As Integer
        Private m_ActiveColumnIndex As Integer

        Public Property SheetName As String
        ''' <summary>
        ''' ReferenceStyle and AutoCalculation are kept but never read, since this stub has no
        ''' formulas at all.
        ''' </summary>
        Public Property ReferenceStyle As Model.ReferenceStyle
        Public Property FrozenRowCount As Integer
        Public Property OperationMode As OperationMode
        Public Property SelectionBackColor As Color = SystemColors.Highlight
        Public Property SelectionForeColor As Color = SystemColors.HighlightText
        Public Property AutoCalculation As Boolean = True
        ''' <summary>
        ''' Neither header is ever painted, whatever its Visible says, so the first row starts at
        ''' the top edge and HitTest measures from there. The real grid shows row and column headers
        ''' unless they are hidden.
        ''' </summary>
        Public ReadOnly Property ColumnHeader As New SheetHeader
        Public ReadOnly Property RowHeader As New SheetHeader
        Public ReadOnly Property Cells As CellCollection
        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Columns As ColumnCollection

        Public Sub New()
            Cells = New CellCollection(Me)
            Rows = New RowCollection(Me)
            Columns = New ColumnCollection(Me)
        End Sub

        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        Private Function NewRow() As Row
            Dim r As New Row
            For c As Integer = 1 To ColumnList.Count
                r.Cells.Add(New Cell)
            Next
            Return r
        End Function

        Public Property RowCount As Integer
            Get
                Return RowList.Count
            End Get
            Set(ByVal value As Integer)
                Do While RowList.Count < value
                    RowList.Add(NewRow())
                Loop
                Do While RowList.Count > value
                    RowList.RemoveAt(RowList.Count - 1)
                Loop
                Changed()
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return ColumnList.Count
            End Get
            Set(ByVal value As Integer)
                Do While ColumnList.Count < value
                    ColumnList.Add(New Column)
                    For Each r As Row In RowList
                        r.Cells.Add(New Cell)
                    Next
                Loop
                Do While ColumnList.Count > value
                    ColumnList.RemoveAt(ColumnList.Count - 1)
                    For Each r As Row In RowList
                        r.Cells.RemoveAt(r.Cells.Count - 1)
                    Next
                Loop
                Changed()
            End Set
        End Property

        Public Property ActiveRowIndex As Integer
            Get
                Return m_ActiveRowIndex
            End Get
            Set(ByVal value As Integer)
                m_ActiveRowIndex = value
                Changed()
            End Set
        End Property

        Public Property ActiveColumnIndex As Integer
            Get
                Return m_ActiveColumnIndex
            End Get
            Set(ByVal value As Integer)
                m_ActiveColumnIndex = value
                Changed()
            End Set
        End Property

        ' Back to an empty sheet with the default settings.
        Public Sub Reset()
            ' Only rows, columns, frozen rows, operation mode and the active cell are reset here.
            ' SheetName, the selection colours and the headers keep their values, whereas the real
            ' Reset returns the sheet's settings to their defaults.
            RowList.Clear()
            ColumnList.Clear()
            FrozenRowCount = 0
            OperationMode = OperationMode.Normal
            m_ActiveRowIndex = 0
            m_ActiveColumnIndex = 0
            Changed()
        End Sub

        ' Inserts empty rows at row; the rows from there on move down.
        Public Sub AddRows(ByVal row As Integer, ByVal count As Integer)
            For i As Integer = 1 To count
                RowList.Insert(row, NewRow())
            Next
            Changed()
        End Sub

        Public Sub CopyRange(ByVal fromRow As Integer, ByVal fromColumn As Integer, ByVal toRow As Integer, ByVal toColumn As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer, ByVal dataOnly As Boolean)
            For r As Integer = 0 To rowCount - 1
                For c As Integer = 0 To columnCount - 1
                    Dim src As Cell = RowList(fromRow + r).Cells(fromColumn + c)
                    If dataOnly Then
                        RowList(toRow + r).Cells(toColumn + c).Value = src.Value
                    Else
                        RowList(toRow + r).Cells(toColumn + c) = src.Copy()
                    End If
                Next
            Next
            Changed()
        End Sub

        ' Clears the range, clipped to the sheet: values only when dataOnly, else styles too.
        Public Sub ClearRange(ByVal row As Integer, ByVal column As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer, ByVal dataOnly As Boolean)
            For r As Integer = row To Math.Min(row + rowCount, RowList.Count) - 1
                For c As Integer = column To Math.Min(column + columnCount, ColumnList.Count) - 1
                    If dataOnly Then
                        RowList(r).Cells(c).Value = Nothing
                    Else
                        RowList(r).Cells(c) = New Cell
                    End If
                Next
            Next
            Changed()
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SheetViewCollection
        Inherits System.Collections.ObjectModel.Collection(Of SheetView)
        Private m_Owner As FpSpread

        Friend Sub New(ByVal owner As FpSpread)
            m_Owner = owner
        End Sub

        Public Sub AddRange(ByVal sheets() As SheetView)
            For Each s As SheetView In sheets
                Add(s)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As SheetView)
            item.Owner = m_Owner
            MyBase.InsertItem(index, item)
            m_Owner.Invalidate()
        End Sub
    End Class

    ''' <summary>
    ''' The grid: paints its first sheet, frozen rows on top and the others scrolling, makes the
    ''' clicked row active, moves it with Up and Down, and runs the actions of its input map.
    ''' </summary>
    Public Class FpSpread
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public Event CellDoubleClick(ByVal sender As Object, ByVal e As CellClickEventArgs)

        Private ReadOnly m_InputMap As New InputMap
        Private WithEvents m_VScroll As New VScrollBar

        Public Property About As String
        ''' <summary>
        ''' Both scroll bar policies are ignored. A vertical bar appears only when the rows overflow
        ''' and there is never a horizontal one, while the real grid follows these settings.
        ''' </summary>
        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
        Public Property VerticalScrollBarPolicy As ScrollBarPolicy
        ''' <summary>
        ''' TextTipAppearance is only stored; this stub shows no text tips.
        ''' </summary>
        Public Property TextTipAppearance As TipAppearance
        Public ReadOnly Property Sheets As SheetViewCollection

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.Selectable Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            TabStop = True
            Sheets = New SheetViewCollection(Me)
            m_VScroll.Dock = DockStyle.Right
            m_VScroll.Visible = False
            Controls.Add(m_VScroll)
        End Sub

        Public ReadOnly Property ActiveSheet As SheetView
            Get
                ' This is always the first sheet and cannot be set. The real ActiveSheet can be
                ' assigned to switch to another sheet.
                Return If(Sheets.Count > 0, Sheets(0), Nothing)
            End Get
        End Property

        ' One map serves every mode.
        Public Function GetInputMap(ByVal mode As InputMapMode) As InputMap
            Return m_InputMap
        End Function

        ' The stand-in has one viewport: these are kept for the designer and do nothing.
        Public Sub SetViewportTopRow(ByVal rowViewportIndex As Integer, ByVal columnViewportIndex As Integer, ByVal row As Integer)
        End Sub

        Public Sub SetActiveViewport(ByVal rowViewportIndex As Integer, ByVal columnViewportIndex As Integer, ByVal ignored As Integer)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Private Sub m_VScroll_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_VScroll.ValueChanged
            Invalidate()
        End Sub

        ' Visible rows in display order with their tops: the frozen ones, then the others from the
        ' scroll position.
        Private Function ShownRows() As List(Of KeyValuePair(Of Integer, Single))
            Dim sh As SheetView = ActiveSheet
            Dim frozen As New List(Of Integer)
            Dim others As New List(Of Integer)
            For r As Integer = 0 To sh.RowCount - 1
                If sh.RowList(r).Visible Then
                    If r < sh.FrozenRowCount Then frozen.Add(r) Else others.Add(r)
                End If
            Next
            ' The scroll bar counts rows; it shows when the rows don't all fit.
            Dim total As Single = 0
            For Each r As Integer In frozen.Concat(others)
                total += sh.RowList(r).Height
            Next
            m_VScroll.Visible = total > ClientSize.Height AndAlso others.Count > 0
            m_VScroll.Maximum = Math.Max(0, others.Count - 1)
            m_VScroll.LargeChange = 1
            Dim first As Integer = If(m_VScroll.Visible, m_VScroll.Value, 0)
            Dim shown As New List(Of KeyValuePair(Of Integer, Single))
            Dim y As Single = 0
            For Each r As Integer In frozen.Concat(others.Skip(first))
                shown.Add(New KeyValuePair(Of Integer, Single)(r, y))
                y += sh.RowList(r).Height
            Next
            Return shown
        End Function

        ' The row and column at a point, or -1.
        Private Sub HitTest(ByVal pt As Point, ByRef row As Integer, ByRef column As Integer)
            Dim sh As SheetView = ActiveSheet
            Dim x As Single = 0
            row = -1
            column = -1
            For Each s As KeyValuePair(Of Integer, Single) In ShownRows()
                If pt.Y >= s.Value AndAlso pt.Y < s.Value + sh.RowList(s.Key).Height Then row = s.Key
            Next
            For c As Integer = 0 To sh.ColumnCount - 1
                If pt.X >= x AndAlso pt.X < x + sh.ColumnList(c).Width Then column = c
                x += sh.ColumnList(c).Width
            Next
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim sh As SheetView = ActiveSheet
            If sh Is Nothing Then Return
            Dim g As Graphics = e.Graphics
            For Each s As KeyValuePair(Of Integer, Single) In ShownRows()
                Dim r As Integer = s.Key
                Dim y As Single = s.Value
                Dim rw As Row = sh.RowList(r)
                ' Only RowMode marks anything. In Normal mode the active cell gets no highlight or
                ' frame, where the real grid draws one around it.
                Dim active As Boolean = (r = sh.ActiveRowIndex AndAlso sh.OperationMode = OperationMode.RowMode)
                Dim x As Single = 0
                For c As Integer = 0 To sh.ColumnCount - 1
                    Dim cell As Cell = rw.Cells(c)
                    Dim col As Column = sh.ColumnList(c)
                    Dim rect As New Rectangle(CInt(x), CInt(y), CInt(col.Width), CInt(rw.Height))
                    Dim back As Color = If(Not cell.BackColor.IsEmpty, cell.BackColor, If(Not col.BackColor.IsEmpty, col.BackColor, SystemColors.Window))
                    If active Then back = sh.SelectionBackColor
                    Using br As New SolidBrush(back)
                        g.FillRectangle(br, rect)
                    End Using
                    g.DrawRectangle(Pens.LightGray, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
                    Dim text As String = If(cell.CellType IsNot Nothing, cell.CellType.Format(cell.Value), If(cell.Value Is Nothing, "", cell.Value.ToString))
                    Using sf As New StringFormat, fore As New SolidBrush(If(active, sh.SelectionForeColor, ForeColor))
                        sf.Alignment = If(cell.HorizontalAlignment = CellHorizontalAlignment.Right, StringAlignment.Far, If(cell.HorizontalAlignment = CellHorizontalAlignment.Center, StringAlignment.Center, StringAlignment.Near))
                        sf.LineAlignment = If(cell.VerticalAlignment = CellVerticalAlignment.Bottom, StringAlignment.Far, If(cell.VerticalAlignment = CellVerticalAlignment.Top, StringAlignment.Near, StringAlignment.Center))
                        sf.FormatFlags = StringFormatFlags.NoWrap
                        g.DrawString(text, If(cell.Font, Font), fore, rect, sf)
                    End Using
                    x += col.Width
                Next
                If rw.Border IsNot Nothing Then rw.Border.Paint(g, New Rectangle(0, CInt(y), CInt(x), CInt(rw.Height)))
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim row, column As Integer
            HitTest(e.Location, row, column)
            If row >= 0 Then ActiveSheet.ActiveRowIndex = row
            If column >= 0 Then ActiveSheet.ActiveColumnIndex = column
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim row, column As Integer
            HitTest(e.Location, row, column)
            If row >= 0 AndAlso column >= 0 Then RaiseEvent CellDoubleClick(Me, New CellClickEventArgs(row, column))
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return m_InputMap.Actions.ContainsKey(keyData) OrElse keyData = Keys.Up OrElse keyData = Keys.Down OrElse MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse ActiveSheet Is Nothing Then Return
            Dim sh As SheetView = ActiveSheet
            Dim action As SpreadActions
            If m_InputMap.Actions.TryGetValue(e.KeyData, action) Then
                If action = SpreadActions.MoveToNextColumnWrap Then
                    If sh.ActiveColumnIndex + 1 < sh.ColumnCount Then
                        sh.ActiveColumnIndex += 1
                    ElseIf MoveRow(1) Then
                        sh.ActiveColumnIndex = 0
                    End If
                End If
                e.Handled = True
            ElseIf e.KeyData = Keys.Up OrElse e.KeyData = Keys.Down Then
                MoveRow(If(e.KeyData = Keys.Up, -1, 1))
                e.Handled = True
            End If
        End Sub

        ' Moves the active row to the next visible row in the direction, scrolling it into view.
        Private Function MoveRow(ByVal direction As Integer) As Boolean
            Dim sh As SheetView = ActiveSheet
            Dim r As Integer = sh.ActiveRowIndex + direction
            Do While r >= 0 AndAlso r < sh.RowCount AndAlso Not sh.RowList(r).Visible
                r += direction
            Loop
            If r < 0 OrElse r >= sh.RowCount Then Return False
            sh.ActiveRowIndex = r
            If m_VScroll.Visible AndAlso r >= sh.FrozenRowCount Then
                Dim shown As List(Of KeyValuePair(Of Integer, Single)) = ShownRows().Where(Function(s) s.Key = r).ToList()
                If shown.Count = 0 OrElse shown(0).Value + sh.RowList(r).Height > ClientSize.Height Then
                    m_VScroll.Value = Math.Max(0, Math.Min(m_VScroll.Maximum, m_VScroll.Value + direction))
                End If
            End If
            Return True
        End Function

    End Class

End Namespace

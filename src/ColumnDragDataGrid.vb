Imports System.ComponentModel

Namespace Global.Microsoft.Msdn.Article

    ''' <summary>
    ''' A DataGrid whose column headers the user drags to reorder the columns. While a header
    ''' is dragged, the whole column, its header only, or nothing follows the mouse.
    ''' </summary>
    Public Class ColumnDragDataGrid
        Inherits System.Windows.Forms.DataGrid

        ' The column whose header the left button was pressed on, or -1.
        Private dragColumn As Integer = -1
        ' Where that button was pressed, and where the mouse is now.
        Private dragStart As Point
        Private dragPoint As Point
        ' What is drawn while dragging, cut from the grid when the mouse first moves.
        Private dragImage As Bitmap
        Private dragBounds As Rectangle

        ''' <summary>
        ''' Whether the whole dragged column, header and cells, follows the mouse.
        ''' </summary>
        Public Property ShowColumnWhileDragging As Boolean

        ''' <summary>
        ''' Whether the dragged column's header alone follows the mouse.
        ''' </summary>
        Public Property ShowColumnHeaderWhileDragging As Boolean

        ''' <summary>
        ''' Starts a drag when the left button is pressed on a column header.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim hit As DataGrid.HitTestInfo = Me.HitTest(e.X, e.Y)
            If e.Button = MouseButtons.Left AndAlso hit.Type = DataGrid.HitTestType.ColumnHeader Then
                Me.dragColumn = hit.Column
                Me.dragStart = New Point(e.X, e.Y)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        ''' <summary>
        ''' Moves the drag image along the header row with the mouse.
        ''' </summary>
        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If Me.dragColumn >= 0 AndAlso Not (e.X = Me.dragStart.X AndAlso e.Y = Me.dragStart.Y) Then
                If Me.dragImage Is Nothing AndAlso (Me.ShowColumnWhileDragging OrElse Me.ShowColumnHeaderWhileDragging) Then
                    Me.dragImage = Me.CutDragImage()
                End If
                Me.dragPoint = New Point(e.X, e.Y)
                Me.Invalidate()
            End If
            MyBase.OnMouseMove(e)
        End Sub

        ''' <summary>
        ''' Moves the dragged column to the place of the column it is dropped on.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If Me.dragColumn >= 0 Then
                Dim hit As DataGrid.HitTestInfo = Me.HitTest(e.X, e.Y)
                If (hit.Type = DataGrid.HitTestType.ColumnHeader OrElse hit.Type = DataGrid.HitTestType.Cell) _
                        AndAlso hit.Column >= 0 AndAlso hit.Column <> Me.dragColumn Then
                    Me.MoveColumn(Me.dragColumn, hit.Column)
                End If
                Me.dragColumn = -1
                If Not Me.dragImage Is Nothing Then
                    Me.dragImage.Dispose()
                    Me.dragImage = Nothing
                End If
                Me.Invalidate()
            End If
            MyBase.OnMouseUp(e)
        End Sub

        ''' <summary>
        ''' Paints the grid, then the drag image where the mouse has taken it.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not Me.dragImage Is Nothing Then
                Dim x As Integer = Me.dragBounds.X + Me.dragPoint.X - Me.dragStart.X
                e.Graphics.DrawImage(Me.dragImage, x, Me.dragBounds.Y)
                e.Graphics.DrawRectangle(SystemPens.ControlDarkDark, x, Me.dragBounds.Y, Me.dragBounds.Width - 1, Me.dragBounds.Height - 1)
            End If
        End Sub

        ''' <summary>
        ''' Cuts the dragged column, or its header only, out of a picture of the grid.
        ''' </summary>
        Private Function CutDragImage() As Bitmap
            ' The header row spans the rows of pixels above and below the press that hit it.
            Dim top As Integer = Me.dragStart.Y
            Dim bottom As Integer = Me.dragStart.Y
            Do While Me.HitTest(Me.dragStart.X, top - 1).Type = DataGrid.HitTestType.ColumnHeader
                top -= 1
            Loop
            Do While Me.HitTest(Me.dragStart.X, bottom + 1).Type = DataGrid.HitTestType.ColumnHeader
                bottom += 1
            Loop
            If Me.ShowColumnWhileDragging Then
                bottom = Me.ClientSize.Height - 1
                If Me.HorizScrollBar.Visible Then bottom -= Me.HorizScrollBar.Height
            End If
            Dim cell As Rectangle = Me.GetCellBounds(0, Me.dragColumn)
            Me.dragBounds = Rectangle.Intersect(New Rectangle(cell.X, top, cell.Width, bottom - top + 1), Me.ClientRectangle)

            Dim grid As New Bitmap(Me.Width, Me.Height)
            Me.DrawToBitmap(grid, New Rectangle(0, 0, Me.Width, Me.Height))
            Dim image As Bitmap = grid.Clone(Me.dragBounds, grid.PixelFormat)
            grid.Dispose()
            Return image
        End Function

        ''' <summary>
        ''' Rebuilds the column styles of the table style in use with the column at index
        ''' <paramref name="from"/> moved to index <paramref name="target"/>.
        ''' </summary>
        Private Sub MoveColumn(ByVal from As Integer, ByVal target As Integer)
            Dim list As ITypedList = CType(CType(Me.BindingContext(Me.DataSource, Me.DataMember), CurrencyManager).List, ITypedList)
            Dim styles As GridColumnStylesCollection = Me.TableStyles(list.GetListName(Nothing)).GridColumnStyles
            ' The current cell's edit box belongs to its column's style: hide it before the
            ' styles move, or it stays over the cell with the old column's text.
            Me.EndEdit(styles(Me.CurrentCell.ColumnNumber), Me.CurrentCell.RowNumber, True)
            Dim order As New ArrayList(styles)
            Dim moved As Object = order(from)
            order.RemoveAt(from)
            order.Insert(target, moved)
            styles.Clear()
            styles.AddRange(CType(order.ToArray(GetType(DataGridColumnStyle)), DataGridColumnStyle()))
        End Sub

    End Class

End Namespace

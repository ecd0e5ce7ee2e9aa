Imports System.Collections.Generic
Imports System.Reflection
Imports Microsoft.Msdn.Article
Imports Xunit

''' <summary>
''' The form's jobs, run on the form as Main creates it: the filled grid, moving a column by
''' dragging its header, and the image drawn while dragging.
''' </summary>
Public Class TestDragColumnFormTests

    ''' <summary>
    ''' Showing the form and pumping messages with DoEvents lets it finish loading before the grid
    ''' is looked up by name; the grid comes back through the ByRef parameter, so each test can keep
    ''' the form in a Using block and still reach the grid.
    ''' </summary>
    Private Shared Function ShowForm(ByRef grid As ColumnDragDataGrid) As TestDragColumnForm
        Dim form As New TestDragColumnForm
        form.Show()
        Application.DoEvents()
        grid = CType(form.Controls("columnDragDataGrid"), ColumnDragDataGrid)
        Return form
    End Function

    ''' <summary>
    ''' The mapping names of the first table style are joined into one string, such as
    ''' "column0,column1,...", so a single assert compares and prints the whole order.
    ''' </summary>
    Private Shared Function ColumnOrder(ByVal grid As DataGrid) As String
        Dim names As New List(Of String)
        For Each style As DataGridColumnStyle In grid.TableStyles(0).GridColumnStyles
            names.Add(style.MappingName)
        Next
        Return String.Join(",", names.ToArray())
    End Function

    ''' <summary>
    ''' The point is 10 pixels right of the column's left edge and 4 pixels above its first cell,
    ''' which the tests take to lie inside the header row.
    ''' </summary>
    Private Shared Function HeaderPoint(ByVal grid As DataGrid, ByVal column As Integer) As Point
        Dim cell As Rectangle = grid.GetCellBounds(0, column)
        Return New Point(cell.X + 10, cell.Y - 4)
    End Function

    ''' <summary>
    ''' The protected handler is found on Control and called by reflection, which dispatches to the
    ''' ColumnDragDataGrid override; the arguments give a left button, one click and no wheel delta,
    ''' so no real mouse is needed.
    ''' </summary>
    Private Shared Sub Mouse(ByVal grid As DataGrid, ByVal handler As String, ByVal p As Point)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {e})
    End Sub

    ''' <summary>
    ''' A single move to the target point differs from the press point, so OnMouseMove takes the
    ''' drag path before the release drops the column there.
    ''' </summary>
    Private Shared Sub Drag(ByVal grid As DataGrid, ByVal from As Point, ByVal target As Point)
        Mouse(grid, "OnMouseDown", from)
        Mouse(grid, "OnMouseMove", target)
        Mouse(grid, "OnMouseUp", target)
    End Sub

    Private Shared Function Picture(ByVal grid As DataGrid) As Bitmap
        Dim image As New Bitmap(grid.Width, grid.Height)
        grid.DrawToBitmap(image, New Rectangle(0, 0, grid.Width, grid.Height))
        Return image
    End Function

    <Fact()> _
    Public Sub StartShowsTheFilledGrid()
        Dim grid As ColumnDragDataGrid = Nothing
        Using form As TestDragColumnForm = ShowForm(grid)
            ' The grid shows 8 columns and 40 rows, and each cell's text is "column" followed by
            ' that cell's column index.
            Assert.Equal(8, grid.TableStyles(0).GridColumnStyles.Count)
            Assert.Equal(40, grid.BindingContext(grid.DataSource, grid.DataMember).Count)
            For row As Integer = 0 To 39
                For column As Integer = 0 To 7
                    Assert.Equal("column" & column, grid(row, column))
                Next
            Next
        End Using
    End Sub

    <Fact()> _
    Public Sub DroppingAHeaderOnAnotherColumnMovesTheColumnThere()
        Dim grid As ColumnDragDataGrid = Nothing
        Using form As TestDragColumnForm = ShowForm(grid)
            ' Column 0 dropped on column 3 is removed from index 0 and inserted at index 3.
            Drag(grid, HeaderPoint(grid, 0), HeaderPoint(grid, 3))
            Assert.Equal("column1,column2,column3,column0,column4,column5,column6,column7", ColumnOrder(grid))

            ' Released over a cell of column1, now the first column.
            Dim cell As Rectangle = grid.GetCellBounds(5, 0)
            ' In the new order index 6 still holds column6; dropped on a cell of column 0, it
            ' moves to index 0, and column0 shifts from index 3 to index 4, which row 39 then
            ' shows.
            Drag(grid, HeaderPoint(grid, 6), New Point(cell.X + 5, cell.Y + 5))
            Assert.Equal("column6,column1,column2,column3,column0,column4,column5,column7", ColumnOrder(grid))
            Assert.Equal("column6", grid(0, 0))
            Assert.Equal("column0", grid(39, 4))
            ' No edit box stays over the current cell with the text of the column that left it.
            For Each child As Control In grid.Controls
                ' Any visible edit box must show the current cell's own value.
                If TypeOf child Is TextBox AndAlso child.Visible Then Assert.Equal(grid(grid.CurrentCell), child.Text)
            Next
        End Using
    End Sub

    <Fact()> _
    Public Sub DropsOnTheSameColumnOrNoColumnAndClicksLeaveTheOrder()
        Dim grid As ColumnDragDataGrid = Nothing
        Using form As TestDragColumnForm = ShowForm(grid)
            Dim order As String = ColumnOrder(grid)
            Dim header As Point = HeaderPoint(grid, 2)
            Dim cell As Rectangle = grid.GetCellBounds(3, 2)
            ' The three gestures are a drop on a cell of the same column, a release at y = 2 above
            ' the header row, and a press and release without a move; none of them may change the
            ' order.
            Drag(grid, header, New Point(cell.X + 5, cell.Y + 5))
            Drag(grid, header, New Point(header.X, 2))
            Mouse(grid, "OnMouseDown", header)
            Mouse(grid, "OnMouseUp", header)
            Assert.Equal(order, ColumnOrder(grid))
        End Using
    End Sub

    ''' <summary>
    ''' Checks the named option, drags the first column's header over the fourth one's, and
    ''' tells where, across the fourth column, the picture of the grid then differs from the
    ''' one before the move.
    ''' </summary>
    Private Shared Function WhereDragDraws(ByVal form As Form, ByVal grid As DataGrid, ByVal optionName As String) As String
        CType(form.Controls(optionName), RadioButton).Checked = True
        Mouse(grid, "OnMouseDown", HeaderPoint(grid, 0))
        ' This picture is taken after the press but before any move, so it shows the plain grid.
        Dim before As Bitmap = Picture(grid)
        Mouse(grid, "OnMouseMove", HeaderPoint(grid, 3))
        Dim during As Bitmap = Picture(grid)
        ' Released over the caption, so the order stays for the next option.
        Mouse(grid, "OnMouseUp", New Point(HeaderPoint(grid, 0).X, 2))

        ' Only the fourth column's pixels are scanned; a difference more than 2 pixels below its
        ' first cell's top returns at once, while differences above that only set "header row" and
        ' the scan goes on.
        Dim fourth As Rectangle = grid.GetCellBounds(0, 3)
        Dim where As String = "nothing"
        For y As Integer = 0 To before.Height - 1
            For x As Integer = fourth.Left To fourth.Right - 1
                If before.GetPixel(x, y) <> during.GetPixel(x, y) Then
                    If y > fourth.Top + 2 Then Return "below the header row"
                    where = "header row"
                End If
            Next
        Next
        Return where
    End Function

    <Fact()> _
    Public Sub TheCheckedOptionChoosesTheImageDrawnWhileDragging()
        Dim grid As ColumnDragDataGrid = Nothing
        Using form As TestDragColumnForm = ShowForm(grid)
            ' The three calls share one form, and each one releases the mouse over the caption, so
            ' every check compares the same, unmoved fourth column.
            Assert.Equal("below the header row", WhereDragDraws(form, grid, "radShowColumnWhileDragging"))
            Assert.Equal("header row", WhereDragDraws(form, grid, "radShowColumnHeaderWhileDragging"))
            Assert.Equal("nothing", WhereDragDraws(form, grid, "radNoImage"))
        End Using
    End Sub

End Class

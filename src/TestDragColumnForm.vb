' Test form that binds a column-drag data grid to a generated table and lets radio buttons choose
' what the grid shows while a column is dragged. The constructor builds the controls and then
' binds the table, and each radio handler sets the grid's two dragging flags together.
Imports System.ComponentModel
Imports Microsoft.Msdn.Article

''' <summary>
''' Summary description for TestDragColumnForm.
''' </summary>
Public Class TestDragColumnForm

    ''' <summary>
    ''' The main entry point for the application.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New TestDragColumnForm)
    End Sub

    Public Sub New()

        '
        ' Required for Windows Form Designer support
        '
        Me.InitializeComponent()
        ' Binding happens after InitializeComponent, which sets up the form's controls, including
        ' the grid.
        columnDragDataGrid.DataSource = GetDataTable

    End Sub

    Private Function GetDataTable() As DataTable
        Dim table As New DataTable("")
        Dim index As Integer
        Dim row As DataRow
        For index = 0 To 7
            table.Columns.Add("column" & index)
        Next
        ' All 40 rows are identical, because each cell just holds its own column name.
        For index = 0 To 39  ' 40 rows
            row = table.NewRow()
            Dim column As Integer
            For column = 0 To 7
                Dim columnName As String = "column" & column
                ' For example, column 3 gets the text "column3" in every row.
                row(columnName) = columnName
            Next
            table.Rows.Add(row)
        Next
        Return table
    End Function

    ''' <summary>
    ''' Each handler acts only when its button is checked and ignores the event raised when a button
    ''' is unchecked, so both flags always come from the chosen button.
    ''' </summary>
    Private Sub radShowColumnWhileDragging_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radShowColumnWhileDragging.CheckedChanged
        If radShowColumnWhileDragging.Checked Then
            columnDragDataGrid.ShowColumnWhileDragging = True
            columnDragDataGrid.ShowColumnHeaderWhileDragging = False
        End If
    End Sub

    Private Sub radShowColumnHeaderWhileDragging_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radShowColumnHeaderWhileDragging.CheckedChanged
        If radShowColumnHeaderWhileDragging.Checked Then
            columnDragDataGrid.ShowColumnWhileDragging = False
            columnDragDataGrid.ShowColumnHeaderWhileDragging = True
        End If
    End Sub

    ''' <summary>
    ''' Clearing both flags means no drag image is shown.
    ''' </summary>
    Private Sub radNoImage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radNoImage.CheckedChanged
        If radNoImage.Checked Then
            columnDragDataGrid.ShowColumnWhileDragging = False
            columnDragDataGrid.ShowColumnHeaderWhileDragging = False
        End If
    End Sub

    Private Sub TestDragColumnForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class

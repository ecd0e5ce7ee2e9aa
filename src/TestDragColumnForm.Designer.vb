Imports System.ComponentModel
Imports Microsoft.Msdn.Article

Partial Class TestDragColumnForm
    Inherits System.Windows.Forms.Form

    Private WithEvents radShowColumnWhileDragging As System.Windows.Forms.RadioButton
    Private WithEvents radNoImage As System.Windows.Forms.RadioButton
    Private WithEvents radShowColumnHeaderWhileDragging As System.Windows.Forms.RadioButton
    Private WithEvents dataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Private columnDragDataGrid As Microsoft.Msdn.Article.ColumnDragDataGrid
    ''' <summary>
    ''' Required designer variable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

#Region "Windows Form Designer generated code"
    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.dataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.columnDragDataGrid = New Microsoft.Msdn.Article.ColumnDragDataGrid
        Me.radShowColumnWhileDragging = New System.Windows.Forms.RadioButton
        Me.radShowColumnHeaderWhileDragging = New System.Windows.Forms.RadioButton
        Me.radNoImage = New System.Windows.Forms.RadioButton
        CType(Me.columnDragDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dataGridTableStyle1
        '
        Me.dataGridTableStyle1.DataGrid = Me.columnDragDataGrid
        Me.dataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dataGridTableStyle1.MappingName = ""
        '
        'columnDragDataGrid
        '
        Me.columnDragDataGrid.AccessibleName = "DataGrid"
        Me.columnDragDataGrid.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.columnDragDataGrid.AllowSorting = False
        Me.columnDragDataGrid.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.columnDragDataGrid.CaptionText = "Drag and drop columns!"
        Me.columnDragDataGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.columnDragDataGrid.Location = New System.Drawing.Point(264, 16)
        Me.columnDragDataGrid.Name = "columnDragDataGrid"
        Me.columnDragDataGrid.ReadOnly = True
        Me.columnDragDataGrid.RowHeadersVisible = False
        Me.columnDragDataGrid.ShowColumnHeaderWhileDragging = False
        Me.columnDragDataGrid.ShowColumnWhileDragging = True
        Me.columnDragDataGrid.Size = New System.Drawing.Size(456, 232)
        Me.columnDragDataGrid.TabIndex = 0
        Me.columnDragDataGrid.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.dataGridTableStyle1})
        '
        'radShowColumnWhileDragging
        '
        Me.radShowColumnWhileDragging.Checked = True
        Me.radShowColumnWhileDragging.Location = New System.Drawing.Point(16, 48)
        Me.radShowColumnWhileDragging.Name = "radShowColumnWhileDragging"
        Me.radShowColumnWhileDragging.Size = New System.Drawing.Size(176, 24)
        Me.radShowColumnWhileDragging.TabIndex = 2
        Me.radShowColumnWhileDragging.TabStop = True
        Me.radShowColumnWhileDragging.Text = "Show Column While Dragging"
        '
        'radShowColumnHeaderWhileDragging
        '
        Me.radShowColumnHeaderWhileDragging.Location = New System.Drawing.Point(16, 72)
        Me.radShowColumnHeaderWhileDragging.Name = "radShowColumnHeaderWhileDragging"
        Me.radShowColumnHeaderWhileDragging.Size = New System.Drawing.Size(224, 24)
        Me.radShowColumnHeaderWhileDragging.TabIndex = 3
        Me.radShowColumnHeaderWhileDragging.Text = "Show Column Header While Dragging"
        '
        'radNoImage
        '
        Me.radNoImage.Location = New System.Drawing.Point(16, 96)
        Me.radNoImage.Name = "radNoImage"
        Me.radNoImage.TabIndex = 4
        Me.radNoImage.Text = "No Image"
        '
        'TestDragColumnForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(742, 269)
        Me.Controls.Add(Me.radNoImage)
        Me.Controls.Add(Me.radShowColumnHeaderWhileDragging)
        Me.Controls.Add(Me.radShowColumnWhileDragging)
        Me.Controls.Add(Me.columnDragDataGrid)
        Me.Name = "TestDragColumnForm"
        Me.Text = "TestDragColumnForm"
        CType(Me.columnDragDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class

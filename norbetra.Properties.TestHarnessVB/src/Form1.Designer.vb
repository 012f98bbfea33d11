<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.ActionsDataSet = New norbetra.Properties.TestHarnessVB.ActionsDataSet()
        Me.ActionsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ActionsDataGrid = New System.Windows.Forms.DataGrid()
        CType(Me.ActionsDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ActionsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ActionsDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Location = New System.Drawing.Point(12, 12)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.Size = New System.Drawing.Size(560, 200)
        Me.PropertyGrid1.TabIndex = 0
        '
        'ActionsDataSet
        '
        Me.ActionsDataSet.DataSetName = "ActionsDataSet"
        Me.ActionsDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'ActionsBindingSource
        '
        Me.ActionsBindingSource.DataMember = "Actions"
        Me.ActionsBindingSource.DataSource = Me.ActionsDataSet
        '
        'ActionsDataGrid
        '
        Me.ActionsDataGrid.DataSource = Me.ActionsBindingSource
        Me.ActionsDataGrid.Location = New System.Drawing.Point(12, 224)
        Me.ActionsDataGrid.Name = "ActionsDataGrid"
        Me.ActionsDataGrid.Size = New System.Drawing.Size(560, 200)
        Me.ActionsDataGrid.TabIndex = 1
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 436)
        Me.Controls.Add(Me.ActionsDataGrid)
        Me.Controls.Add(Me.PropertyGrid1)
        Me.Name = "Form1"
        Me.Text = "norbetra.Properties Test Harness"
        CType(Me.ActionsDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ActionsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ActionsDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents ActionsDataSet As norbetra.Properties.TestHarnessVB.ActionsDataSet
    Friend WithEvents ActionsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ActionsDataGrid As System.Windows.Forms.DataGrid

End Class

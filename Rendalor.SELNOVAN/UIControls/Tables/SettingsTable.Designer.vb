Namespace UIControls.Tables
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsTable
    Inherits System.Windows.Forms.Control

    'Control overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mTable = New System.Windows.Forms.TableLayoutPanel()
        Me.mPanel = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'mTable
        '
        Me.mTable.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.InsetDouble
        Me.mTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.mTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mTable.Location = New System.Drawing.Point(0, 0)
        Me.mTable.Name = "mTable"
        Me.mTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.mTable.Size = New System.Drawing.Size(0, 0)
        Me.mTable.TabIndex = 0
        Me.mTable.Dock = Windows.Forms.DockStyle.None
        '
        'mPanel
        '
        Me.mPanel.Controls.Add(Me.mTable)
        '
        'SettingsTable
        '
        Me.Controls.Add(Me.mPanel)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents mTable As System.Windows.Forms.TableLayoutPanel
    Protected WithEvents mPanel As System.Windows.Forms.Panel
End Class
End Namespace

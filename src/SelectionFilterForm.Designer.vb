<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectionFilterForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents radSelectAll As System.Windows.Forms.RadioButton
    Friend WithEvents radUnselectAll As System.Windows.Forms.RadioButton
    Friend WithEvents radSelectAllEmptyPartNumber As System.Windows.Forms.RadioButton
    Friend WithEvents radSelectAllEmptyStockNumber As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.radSelectAll = New System.Windows.Forms.RadioButton
        Me.radUnselectAll = New System.Windows.Forms.RadioButton
        Me.radSelectAllEmptyPartNumber = New System.Windows.Forms.RadioButton
        Me.radSelectAllEmptyStockNumber = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radSelectAllEmptyStockNumber)
        Me.GroupBox1.Controls.Add(Me.radSelectAllEmptyPartNumber)
        Me.GroupBox1.Controls.Add(Me.radUnselectAll)
        Me.GroupBox1.Controls.Add(Me.radSelectAll)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(244, 150)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filters:"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(40, 168)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 32)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(136, 168)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 32)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'radSelectAll
        '
        Me.radSelectAll.Checked = True
        Me.radSelectAll.Location = New System.Drawing.Point(16, 24)
        Me.radSelectAll.Name = "radSelectAll"
        Me.radSelectAll.Size = New System.Drawing.Size(208, 16)
        Me.radSelectAll.TabIndex = 0
        Me.radSelectAll.TabStop = True
        Me.radSelectAll.Text = "Select All"
        '
        'radUnselectAll
        '
        Me.radUnselectAll.Location = New System.Drawing.Point(16, 56)
        Me.radUnselectAll.Name = "radUnselectAll"
        Me.radUnselectAll.Size = New System.Drawing.Size(216, 16)
        Me.radUnselectAll.TabIndex = 1
        Me.radUnselectAll.Text = "Unselect All"
        '
        'radSelectAllEmptyPartNumber
        '
        Me.radSelectAllEmptyPartNumber.Location = New System.Drawing.Point(16, 88)
        Me.radSelectAllEmptyPartNumber.Name = "radSelectAllEmptyPartNumber"
        Me.radSelectAllEmptyPartNumber.Size = New System.Drawing.Size(216, 16)
        Me.radSelectAllEmptyPartNumber.TabIndex = 2
        Me.radSelectAllEmptyPartNumber.Text = "Select All Empty ""Part Number"""
        '
        'radSelectAllEmptyStockNumber
        '
        Me.radSelectAllEmptyStockNumber.Location = New System.Drawing.Point(16, 120)
        Me.radSelectAllEmptyStockNumber.Name = "radSelectAllEmptyStockNumber"
        Me.radSelectAllEmptyStockNumber.Size = New System.Drawing.Size(208, 16)
        Me.radSelectAllEmptyStockNumber.TabIndex = 3
        Me.radSelectAllEmptyStockNumber.Text = "Select All Empty ""Stock Number"""
        '
        'SelectionFilterForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(264, 213)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.DockPadding.All = 10
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "SelectionFilterForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Selection Filter"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

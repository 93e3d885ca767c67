<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConstr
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConstr))
        Me.dgConstr = New System.Windows.Forms.DataGridView()
        Me.dgStock = New System.Windows.Forms.DataGridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.UnlockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.txtSearchCode = New System.Windows.Forms.ToolStripTextBox()
        Me.mnuClearFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkStLock = New System.Windows.Forms.CheckBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        CType(Me.dgConstr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgStock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgConstr
        '
        Me.dgConstr.AllowUserToResizeRows = False
        Me.dgConstr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgConstr.Location = New System.Drawing.Point(16, 81)
        Me.dgConstr.Margin = New System.Windows.Forms.Padding(4)
        Me.dgConstr.Name = "dgConstr"
        Me.dgConstr.RowHeadersWidth = 51
        Me.dgConstr.Size = New System.Drawing.Size(821, 238)
        Me.dgConstr.TabIndex = 0
        '
        'dgStock
        '
        Me.dgStock.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgStock.Location = New System.Drawing.Point(16, 374)
        Me.dgStock.Margin = New System.Windows.Forms.Padding(4)
        Me.dgStock.Name = "dgStock"
        Me.dgStock.RowHeadersWidth = 51
        Me.dgStock.Size = New System.Drawing.Size(820, 256)
        Me.dgStock.TabIndex = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UnlockToolStripMenuItem, Me.ToolStripTextBox1, Me.txtSearchCode, Me.mnuClearFilter})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(852, 31)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'UnlockToolStripMenuItem
        '
        Me.UnlockToolStripMenuItem.Name = "UnlockToolStripMenuItem"
        Me.UnlockToolStripMenuItem.Size = New System.Drawing.Size(68, 27)
        Me.UnlockToolStripMenuItem.Text = "Unlock"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Enabled = False
        Me.ToolStripTextBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.ShortcutsEnabled = False
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(120, 27)
        Me.ToolStripTextBox1.Text = "Search for Code"
        '
        'txtSearchCode
        '
        Me.txtSearchCode.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtSearchCode.Name = "txtSearchCode"
        Me.txtSearchCode.Size = New System.Drawing.Size(100, 27)
        '
        'mnuClearFilter
        '
        Me.mnuClearFilter.Name = "mnuClearFilter"
        Me.mnuClearFilter.Size = New System.Drawing.Size(94, 27)
        Me.mnuClearFilter.Text = "Clear FIlter"
        '
        'chkStLock
        '
        Me.chkStLock.AutoSize = True
        Me.chkStLock.Location = New System.Drawing.Point(16, 346)
        Me.chkStLock.Margin = New System.Windows.Forms.Padding(4)
        Me.chkStLock.Name = "chkStLock"
        Me.chkStLock.Size = New System.Drawing.Size(200, 21)
        Me.chkStLock.TabIndex = 3
        Me.chkStLock.Text = "Stock Codes grid is locked "
        Me.chkStLock.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(16, 44)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(164, 30)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "Add New Model"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'frmConstr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(852, 654)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.chkStLock)
        Me.Controls.Add(Me.dgStock)
        Me.Controls.Add(Me.dgConstr)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConstr"
        Me.ShowInTaskbar = False
        Me.Text = "Construction Models"
        CType(Me.dgConstr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgStock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dgConstr As DataGridView
    Friend WithEvents dgStock As DataGridView
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents UnlockToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents chkStLock As CheckBox
    Friend WithEvents btnAdd As Button
    Friend WithEvents ToolStripTextBox1 As ToolStripTextBox
    Friend WithEvents txtSearchCode As ToolStripTextBox
    Friend WithEvents mnuClearFilter As ToolStripMenuItem
End Class

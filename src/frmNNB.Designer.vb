<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNNB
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
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNNB))
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.chkSt1 = New System.Windows.Forms.CheckBox()
    Me.radSt3 = New System.Windows.Forms.RadioButton()
    Me.radSt2 = New System.Windows.Forms.RadioButton()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.btnImpStock = New System.Windows.Forms.Button()
    Me.btnEditStock = New System.Windows.Forms.Button()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.chkCo = New System.Windows.Forms.CheckBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.btnImpConstr = New System.Windows.Forms.Button()
    Me.btnEditConstr = New System.Windows.Forms.Button()
    Me.GroupBox3 = New System.Windows.Forms.GroupBox()
    Me.btnNewProj = New System.Windows.Forms.Button()
    Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
    Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.txttitle = New System.Windows.Forms.TextBox()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
    Me.mnuFile = New System.Windows.Forms.MenuItem()
    Me.mnuFileNew = New System.Windows.Forms.MenuItem()
    Me.mnuFileOpen = New System.Windows.Forms.MenuItem()
    Me.mnuFileSave = New System.Windows.Forms.MenuItem()
    Me.MenuItem1 = New System.Windows.Forms.MenuItem()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.lblDate = New System.Windows.Forms.Label()
    Me.timSaveToBackup = New System.Windows.Forms.Timer(Me.components)
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.GroupBox3.SuspendLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.chkSt1)
    Me.GroupBox1.Controls.Add(Me.radSt3)
    Me.GroupBox1.Controls.Add(Me.radSt2)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Controls.Add(Me.btnImpStock)
    Me.GroupBox1.Controls.Add(Me.btnEditStock)
    Me.GroupBox1.Location = New System.Drawing.Point(101, 74)
    Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.GroupBox1.Size = New System.Drawing.Size(240, 262)
    Me.GroupBox1.TabIndex = 0
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Stock Database"
    '
    'chkSt1
    '
    Me.chkSt1.Location = New System.Drawing.Point(44, 148)
    Me.chkSt1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.chkSt1.Name = "chkSt1"
    Me.chkSt1.Size = New System.Drawing.Size(177, 44)
    Me.chkSt1.TabIndex = 6
    Me.chkSt1.Text = "Delete all existing records first"
    Me.chkSt1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
    Me.chkSt1.UseVisualStyleBackColor = True
    '
    'radSt3
    '
    Me.radSt3.AutoSize = True
    Me.radSt3.Location = New System.Drawing.Point(45, 228)
    Me.radSt3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.radSt3.Name = "radSt3"
    Me.radSt3.Size = New System.Drawing.Size(173, 21)
    Me.radSt3.TabIndex = 5
    Me.radSt3.Text = "Retain existing records"
    Me.radSt3.UseVisualStyleBackColor = True
    '
    'radSt2
    '
    Me.radSt2.AutoSize = True
    Me.radSt2.Checked = True
    Me.radSt2.Location = New System.Drawing.Point(44, 199)
    Me.radSt2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.radSt2.Name = "radSt2"
    Me.radSt2.Size = New System.Drawing.Size(184, 21)
    Me.radSt2.TabIndex = 4
    Me.radSt2.TabStop = True
    Me.radSt2.Text = "Replace existing records"
    Me.radSt2.UseVisualStyleBackColor = True
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(40, 128)
    Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(143, 17)
    Me.Label1.TabIndex = 2
    Me.Label1.Text = "When importing data:"
    '
    'btnImpStock
    '
    Me.btnImpStock.Location = New System.Drawing.Point(29, 70)
    Me.btnImpStock.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.btnImpStock.Name = "btnImpStock"
    Me.btnImpStock.Size = New System.Drawing.Size(185, 39)
    Me.btnImpStock.TabIndex = 1
    Me.btnImpStock.Text = "Import Stock Data"
    Me.btnImpStock.UseVisualStyleBackColor = True
    '
    'btnEditStock
    '
    Me.btnEditStock.Location = New System.Drawing.Point(29, 23)
    Me.btnEditStock.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.btnEditStock.Name = "btnEditStock"
    Me.btnEditStock.Size = New System.Drawing.Size(185, 39)
    Me.btnEditStock.TabIndex = 0
    Me.btnEditStock.Text = "Edit Stock Data"
    Me.btnEditStock.UseVisualStyleBackColor = True
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.chkCo)
    Me.GroupBox2.Controls.Add(Me.Label4)
    Me.GroupBox2.Controls.Add(Me.btnImpConstr)
    Me.GroupBox2.Controls.Add(Me.btnEditConstr)
    Me.GroupBox2.Location = New System.Drawing.Point(349, 74)
    Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.GroupBox2.Size = New System.Drawing.Size(240, 262)
    Me.GroupBox2.TabIndex = 3
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Constructions Database"
    '
    'chkCo
    '
    Me.chkCo.Location = New System.Drawing.Point(29, 148)
    Me.chkCo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.chkCo.Name = "chkCo"
    Me.chkCo.Size = New System.Drawing.Size(176, 44)
    Me.chkCo.TabIndex = 10
    Me.chkCo.Text = "Delete all existing records first"
    Me.chkCo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
    Me.chkCo.UseVisualStyleBackColor = True
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(25, 128)
    Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(143, 17)
    Me.Label4.TabIndex = 6
    Me.Label4.Text = "When importing data:"
    '
    'btnImpConstr
    '
    Me.btnImpConstr.Location = New System.Drawing.Point(29, 70)
    Me.btnImpConstr.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.btnImpConstr.Name = "btnImpConstr"
    Me.btnImpConstr.Size = New System.Drawing.Size(185, 39)
    Me.btnImpConstr.TabIndex = 1
    Me.btnImpConstr.Text = "Import Construction Data"
    Me.btnImpConstr.UseVisualStyleBackColor = True
    '
    'btnEditConstr
    '
    Me.btnEditConstr.Location = New System.Drawing.Point(29, 23)
    Me.btnEditConstr.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.btnEditConstr.Name = "btnEditConstr"
    Me.btnEditConstr.Size = New System.Drawing.Size(185, 39)
    Me.btnEditConstr.TabIndex = 0
    Me.btnEditConstr.Text = "Edit Constructions Data"
    Me.btnEditConstr.UseVisualStyleBackColor = True
    '
    'GroupBox3
    '
    Me.GroupBox3.Controls.Add(Me.btnNewProj)
    Me.GroupBox3.Location = New System.Drawing.Point(597, 74)
    Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.GroupBox3.Name = "GroupBox3"
    Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.GroupBox3.Size = New System.Drawing.Size(240, 262)
    Me.GroupBox3.TabIndex = 4
    Me.GroupBox3.TabStop = False
    Me.GroupBox3.Text = "Projects"
    '
    'btnNewProj
    '
    Me.btnNewProj.Location = New System.Drawing.Point(25, 23)
    Me.btnNewProj.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.btnNewProj.Name = "btnNewProj"
    Me.btnNewProj.Size = New System.Drawing.Size(185, 39)
    Me.btnNewProj.TabIndex = 1
    Me.btnNewProj.Text = "Projects"
    Me.btnNewProj.UseVisualStyleBackColor = True
    '
    'OpenFileDialog1
    '
    Me.OpenFileDialog1.FileName = "OpenFileDialog1"
    '
    'Label2
    '
    Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(97, 11)
    Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(100, 17)
    Me.Label2.TabIndex = 6
    Me.Label2.Text = "Database Title"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(97, 46)
    Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(77, 17)
    Me.Label3.TabIndex = 7
    Me.Label3.Text = "Last saved"
    '
    'txttitle
    '
    Me.txttitle.Location = New System.Drawing.Point(239, 7)
    Me.txttitle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.txttitle.Name = "txttitle"
    Me.txttitle.Size = New System.Drawing.Size(609, 22)
    Me.txttitle.TabIndex = 8
    '
    'PictureBox1
    '
    Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
    Me.PictureBox1.InitialImage = CType(resources.GetObject("PictureBox1.InitialImage"), System.Drawing.Image)
    Me.PictureBox1.Location = New System.Drawing.Point(696, 343)
    Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(106, 100)
    Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.PictureBox1.TabIndex = 10
    Me.PictureBox1.TabStop = False
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Font = New System.Drawing.Font("Orbitron", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Label5.Location = New System.Drawing.Point(436, 428)
    Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(237, 37)
    Me.Label5.TabIndex = 11
    Me.Label5.Text = "SylaVia"
    Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'MainMenu1
    '
    Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.MenuItem1})
    '
    'mnuFile
    '
    Me.mnuFile.Index = 0
    Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileSave})
    Me.mnuFile.Text = "Databases"
    '
    'mnuFileNew
    '
    Me.mnuFileNew.Index = 0
    Me.mnuFileNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
    Me.mnuFileNew.Text = "&New"
    '
    'mnuFileOpen
    '
    Me.mnuFileOpen.Index = 1
    Me.mnuFileOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
    Me.mnuFileOpen.Text = "&Open"
    '
    'mnuFileSave
    '
    Me.mnuFileSave.Index = 2
    Me.mnuFileSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
    Me.mnuFileSave.Text = "&Save"
    '
    'MenuItem1
    '
    Me.MenuItem1.Index = 1
    Me.MenuItem1.Text = "Exit"
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(97, 416)
    Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(108, 17)
    Me.Label6.TabIndex = 12
    Me.Label6.Text = "Company Name"
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(97, 446)
    Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(70, 17)
    Me.Label7.TabIndex = 13
    Me.Label7.Text = "Serial No."
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(100, 390)
    Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(51, 17)
    Me.Label8.TabIndex = 14
    Me.Label8.Text = "Label8"
    '
    'lblDate
    '
    Me.lblDate.AutoSize = True
    Me.lblDate.Location = New System.Drawing.Point(235, 46)
    Me.lblDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.lblDate.Name = "lblDate"
    Me.lblDate.Size = New System.Drawing.Size(0, 17)
    Me.lblDate.TabIndex = 15
    '
    'frmNNB
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(939, 474)
    Me.Controls.Add(Me.lblDate)
    Me.Controls.Add(Me.Label8)
    Me.Controls.Add(Me.Label7)
    Me.Controls.Add(Me.Label6)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.PictureBox1)
    Me.Controls.Add(Me.txttitle)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.GroupBox3)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.MaximizeBox = False
    Me.Menu = Me.MainMenu1
    Me.Name = "frmNNB"
    Me.Text = "Nuts 'n' Bolts Materials Estimating System"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.GroupBox3.ResumeLayout(False)
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents btnImpStock As System.Windows.Forms.Button
  Friend WithEvents btnEditStock As System.Windows.Forms.Button
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents btnImpConstr As System.Windows.Forms.Button
  Friend WithEvents btnEditConstr As System.Windows.Forms.Button
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents btnNewProj As System.Windows.Forms.Button
  Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
  Friend WithEvents radSt3 As System.Windows.Forms.RadioButton
  Friend WithEvents radSt2 As System.Windows.Forms.RadioButton
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents txttitle As System.Windows.Forms.TextBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents chkSt1 As System.Windows.Forms.CheckBox
  Friend WithEvents chkCo As System.Windows.Forms.CheckBox
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
  Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileNew As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileSave As System.Windows.Forms.MenuItem
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
  Friend WithEvents lblDate As System.Windows.Forms.Label
  Friend WithEvents timSaveToBackup As System.Windows.Forms.Timer

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMian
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMian))
        Me.cbxDataset = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxGDB = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbxVars = New System.Windows.Forms.ListBox()
        Me.lbxSelected = New System.Windows.Forms.ListBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.tbGDBFolder = New System.Windows.Forms.TextBox()
        Me.FolderDlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbGDBName = New System.Windows.Forms.TextBox()
        Me.btnCreate = New System.Windows.Forms.Button()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.btnAddSel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnRem1 = New System.Windows.Forms.Button()
        Me.tbSearch = New System.Windows.Forms.TextBox()
        Me.btnTop = New System.Windows.Forms.Button()
        Me.btnUp1 = New System.Windows.Forms.Button()
        Me.btnDown1 = New System.Windows.Forms.Button()
        Me.btnBottom = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cbxDataset
        '
        Me.cbxDataset.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxDataset.FormattingEnabled = True
        Me.cbxDataset.Location = New System.Drawing.Point(16, 31)
        Me.cbxDataset.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cbxDataset.Name = "cbxDataset"
        Me.cbxDataset.Size = New System.Drawing.Size(332, 21)
        Me.cbxDataset.Sorted = True
        Me.cbxDataset.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 15)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Select Dataset"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 63)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Available GDBs"
        '
        'cbxGDB
        '
        Me.cbxGDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxGDB.FormattingEnabled = True
        Me.cbxGDB.Location = New System.Drawing.Point(16, 80)
        Me.cbxGDB.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cbxGDB.Name = "cbxGDB"
        Me.cbxGDB.Size = New System.Drawing.Size(332, 21)
        Me.cbxGDB.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 115)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(175, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Available Fields (Description \ Stub)"
        '
        'lbxVars
        '
        Me.lbxVars.FormattingEnabled = True
        Me.lbxVars.HorizontalScrollbar = True
        Me.lbxVars.Location = New System.Drawing.Point(16, 132)
        Me.lbxVars.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.lbxVars.Name = "lbxVars"
        Me.lbxVars.ScrollAlwaysVisible = True
        Me.lbxVars.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbxVars.Size = New System.Drawing.Size(332, 381)
        Me.lbxVars.TabIndex = 5
        '
        'lbxSelected
        '
        Me.lbxSelected.AllowDrop = True
        Me.lbxSelected.FormattingEnabled = True
        Me.lbxSelected.HorizontalScrollbar = True
        Me.lbxSelected.Location = New System.Drawing.Point(399, 132)
        Me.lbxSelected.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.lbxSelected.Name = "lbxSelected"
        Me.lbxSelected.ScrollAlwaysVisible = True
        Me.lbxSelected.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbxSelected.Size = New System.Drawing.Size(406, 355)
        Me.lbxSelected.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(397, 115)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(227, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Selected Variables (Description \ Stub \ GDB):"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(356, 495)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(162, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Location of FGDB to be Created:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(514, 491)
        Me.Button1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(31, 24)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "..."
        Me.ToolTip1.SetToolTip(Me.Button1, "Browse for folder to contain the File Geodatabase")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'tbGDBFolder
        '
        Me.tbGDBFolder.Location = New System.Drawing.Point(550, 495)
        Me.tbGDBFolder.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tbGDBFolder.Name = "tbGDBFolder"
        Me.tbGDBFolder.ReadOnly = True
        Me.tbGDBFolder.Size = New System.Drawing.Size(326, 20)
        Me.tbGDBFolder.TabIndex = 10
        '
        'FolderDlg
        '
        Me.FolderDlg.Description = "Location of GDB to be Created"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(356, 526)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Name of .GDB"
        '
        'tbGDBName
        '
        Me.tbGDBName.Location = New System.Drawing.Point(434, 523)
        Me.tbGDBName.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tbGDBName.Name = "tbGDBName"
        Me.tbGDBName.Size = New System.Drawing.Size(111, 20)
        Me.tbGDBName.TabIndex = 12
        '
        'btnCreate
        '
        Me.btnCreate.Enabled = False
        Me.btnCreate.Location = New System.Drawing.Point(550, 519)
        Me.btnCreate.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(56, 26)
        Me.btnCreate.TabIndex = 13
        Me.btnCreate.Text = "Create"
        Me.ToolTip1.SetToolTip(Me.btnCreate, "Create the File geodatabase with the selected data items")
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(625, 115)
        Me.lblCount.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(13, 13)
        Me.lblCount.TabIndex = 14
        Me.lblCount.Text = "0"
        '
        'btnAddSel
        '
        Me.btnAddSel.Location = New System.Drawing.Point(358, 132)
        Me.btnAddSel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnAddSel.Name = "btnAddSel"
        Me.btnAddSel.Size = New System.Drawing.Size(30, 28)
        Me.btnAddSel.TabIndex = 16
        Me.btnAddSel.Text = ">"
        Me.ToolTip1.SetToolTip(Me.btnAddSel, "Add all selected variable(s)")
        Me.btnAddSel.UseVisualStyleBackColor = True
        '
        'btnRem1
        '
        Me.btnRem1.Location = New System.Drawing.Point(358, 172)
        Me.btnRem1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnRem1.Name = "btnRem1"
        Me.btnRem1.Size = New System.Drawing.Size(30, 28)
        Me.btnRem1.TabIndex = 17
        Me.btnRem1.Text = "<"
        Me.ToolTip1.SetToolTip(Me.btnRem1, "Remove selected variable(s)")
        Me.btnRem1.UseVisualStyleBackColor = True
        '
        'tbSearch
        '
        Me.tbSearch.Enabled = False
        Me.tbSearch.Location = New System.Drawing.Point(154, 523)
        Me.tbSearch.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tbSearch.Name = "tbSearch"
        Me.tbSearch.Size = New System.Drawing.Size(128, 20)
        Me.tbSearch.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.tbSearch, "Enter string to be searched for, clear to show all")
        '
        'btnTop
        '
        Me.btnTop.Location = New System.Drawing.Point(816, 132)
        Me.btnTop.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnTop.Name = "btnTop"
        Me.btnTop.Size = New System.Drawing.Size(58, 28)
        Me.btnTop.TabIndex = 22
        Me.btnTop.Text = "Top"
        Me.ToolTip1.SetToolTip(Me.btnTop, "Move selected items to top")
        Me.btnTop.UseVisualStyleBackColor = True
        '
        'btnUp1
        '
        Me.btnUp1.Location = New System.Drawing.Point(816, 172)
        Me.btnUp1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnUp1.Name = "btnUp1"
        Me.btnUp1.Size = New System.Drawing.Size(58, 28)
        Me.btnUp1.TabIndex = 23
        Me.btnUp1.Text = "Up 1"
        Me.ToolTip1.SetToolTip(Me.btnUp1, "Move 1st selected item up 1 spot")
        Me.btnUp1.UseVisualStyleBackColor = True
        '
        'btnDown1
        '
        Me.btnDown1.Location = New System.Drawing.Point(816, 213)
        Me.btnDown1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnDown1.Name = "btnDown1"
        Me.btnDown1.Size = New System.Drawing.Size(58, 28)
        Me.btnDown1.TabIndex = 24
        Me.btnDown1.Text = "Down 1"
        Me.ToolTip1.SetToolTip(Me.btnDown1, "Move 1st selected item up 1 spot")
        Me.btnDown1.UseVisualStyleBackColor = True
        '
        'btnBottom
        '
        Me.btnBottom.Location = New System.Drawing.Point(816, 254)
        Me.btnBottom.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnBottom.Name = "btnBottom"
        Me.btnBottom.Size = New System.Drawing.Size(58, 28)
        Me.btnBottom.TabIndex = 25
        Me.btnBottom.Text = "Bottom"
        Me.ToolTip1.SetToolTip(Me.btnBottom, "Move selected items to bottom")
        Me.btnBottom.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Enabled = False
        Me.btnClear.Location = New System.Drawing.Point(292, 519)
        Me.btnClear.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(56, 26)
        Me.btnClear.TabIndex = 26
        Me.btnClear.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.btnClear, "Clear the current search")
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(106, 526)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Search:"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(625, 522)
        Me.ProgressBar.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(250, 19)
        Me.ProgressBar.TabIndex = 20
        Me.ProgressBar.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(622, 526)
        Me.lblProgress.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(0, 13)
        Me.lblProgress.TabIndex = 21
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(16, 519)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 26)
        Me.btnHelp.TabIndex = 27
        Me.btnHelp.Text = "Help"
        Me.ToolTip1.SetToolTip(Me.btnHelp, "Scroll to bottom of Data Items Tab help page")
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'frmMian
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnBottom)
        Me.Controls.Add(Me.btnDown1)
        Me.Controls.Add(Me.btnUp1)
        Me.Controls.Add(Me.btnTop)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.tbSearch)
        Me.Controls.Add(Me.btnRem1)
        Me.Controls.Add(Me.btnAddSel)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.tbGDBName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbGDBFolder)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lbxSelected)
        Me.Controls.Add(Me.lbxVars)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cbxGDB)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbxDataset)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.Name = "frmMian"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create File Geodatabase for Bulk Data Enrichment in Address Coder"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cbxDataset As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbxGDB As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbxVars As System.Windows.Forms.ListBox
    Friend WithEvents lbxSelected As System.Windows.Forms.ListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents tbGDBFolder As System.Windows.Forms.TextBox
    Friend WithEvents FolderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbGDBName As System.Windows.Forms.TextBox
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents btnAddSel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnRem1 As System.Windows.Forms.Button
    Friend WithEvents tbSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents btnTop As System.Windows.Forms.Button
    Friend WithEvents btnUp1 As System.Windows.Forms.Button
    Friend WithEvents btnDown1 As System.Windows.Forms.Button
    Friend WithEvents btnBottom As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.Menu_Strip = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.NewBaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteBaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SQLServerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripBase = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripButExecute = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Tree_View = New System.Windows.Forms.TreeView
        Me.SplitCont = New System.Windows.Forms.SplitContainer
        Me.SplitCont_Child = New System.Windows.Forms.SplitContainer
        Me.TextQuery = New System.Windows.Forms.TextBox
        Me.GridView = New System.Windows.Forms.DataGridView
        Me.myImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ShrinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_Strip.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SplitCont.Panel1.SuspendLayout()
        Me.SplitCont.Panel2.SuspendLayout()
        Me.SplitCont.SuspendLayout()
        Me.SplitCont_Child.Panel1.SuspendLayout()
        Me.SplitCont_Child.Panel2.SuspendLayout()
        Me.SplitCont_Child.SuspendLayout()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Menu_Strip
        '
        Me.Menu_Strip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ConnectToolStripMenuItem})
        Me.Menu_Strip.Location = New System.Drawing.Point(0, 0)
        Me.Menu_Strip.Name = "Menu_Strip"
        Me.Menu_Strip.Size = New System.Drawing.Size(730, 24)
        Me.Menu_Strip.TabIndex = 0
        Me.Menu_Strip.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewBaseToolStripMenuItem, Me.DeleteBaseToolStripMenuItem, Me.BackUpToolStripMenuItem, Me.RestoreToolStripMenuItem, Me.ShrinkToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(35, 20)
        Me.ToolStripMenuItem1.Text = "File"
        '
        'NewBaseToolStripMenuItem
        '
        Me.NewBaseToolStripMenuItem.Name = "NewBaseToolStripMenuItem"
        Me.NewBaseToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.NewBaseToolStripMenuItem.Text = "NewBase"
        '
        'DeleteBaseToolStripMenuItem
        '
        Me.DeleteBaseToolStripMenuItem.Name = "DeleteBaseToolStripMenuItem"
        Me.DeleteBaseToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.DeleteBaseToolStripMenuItem.Text = "DeleteBase"
        '
        'BackUpToolStripMenuItem
        '
        Me.BackUpToolStripMenuItem.Name = "BackUpToolStripMenuItem"
        Me.BackUpToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.BackUpToolStripMenuItem.Text = "BackUp"
        '
        'RestoreToolStripMenuItem
        '
        Me.RestoreToolStripMenuItem.Name = "RestoreToolStripMenuItem"
        Me.RestoreToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.RestoreToolStripMenuItem.Text = "Restore"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ConnectToolStripMenuItem
        '
        Me.ConnectToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SQLServerToolStripMenuItem})
        Me.ConnectToolStripMenuItem.Name = "ConnectToolStripMenuItem"
        Me.ConnectToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ConnectToolStripMenuItem.Text = "&Connect"
        '
        'SQLServerToolStripMenuItem
        '
        Me.SQLServerToolStripMenuItem.Name = "SQLServerToolStripMenuItem"
        Me.SQLServerToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.SQLServerToolStripMenuItem.Text = "SQL Server"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripBase, Me.ToolStripButExecute})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(730, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(60, 22)
        Me.ToolStripLabel1.Text = "Database :"
        '
        'ToolStripBase
        '
        Me.ToolStripBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripBase.Name = "ToolStripBase"
        Me.ToolStripBase.Size = New System.Drawing.Size(150, 25)
        '
        'ToolStripButExecute
        '
        Me.ToolStripButExecute.Enabled = False
        Me.ToolStripButExecute.Image = CType(resources.GetObject("ToolStripButExecute.Image"), System.Drawing.Image)
        Me.ToolStripButExecute.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButExecute.Name = "ToolStripButExecute"
        Me.ToolStripButExecute.Size = New System.Drawing.Size(66, 22)
        Me.ToolStripButExecute.Text = "Execute"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 506)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(730, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(668, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(43, 17)
        Me.ToolStripStatusLabel2.Text = "0 rows"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(4, 17)
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1
        '
        'Tree_View
        '
        Me.Tree_View.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Tree_View.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Tree_View.Location = New System.Drawing.Point(1, 1)
        Me.Tree_View.Name = "Tree_View"
        Me.Tree_View.Size = New System.Drawing.Size(155, 409)
        Me.Tree_View.TabIndex = 7
        '
        'SplitCont
        '
        Me.SplitCont.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitCont.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitCont.Location = New System.Drawing.Point(0, 52)
        Me.SplitCont.Name = "SplitCont"
        '
        'SplitCont.Panel1
        '
        Me.SplitCont.Panel1.Controls.Add(Me.Tree_View)
        '
        'SplitCont.Panel2
        '
        Me.SplitCont.Panel2.Controls.Add(Me.SplitCont_Child)
        Me.SplitCont.Size = New System.Drawing.Size(730, 451)
        Me.SplitCont.SplitterDistance = 161
        Me.SplitCont.TabIndex = 11
        '
        'SplitCont_Child
        '
        Me.SplitCont_Child.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitCont_Child.Location = New System.Drawing.Point(0, 0)
        Me.SplitCont_Child.Name = "SplitCont_Child"
        Me.SplitCont_Child.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitCont_Child.Panel1
        '
        Me.SplitCont_Child.Panel1.Controls.Add(Me.TextQuery)
        '
        'SplitCont_Child.Panel2
        '
        Me.SplitCont_Child.Panel2.Controls.Add(Me.GridView)
        Me.SplitCont_Child.Size = New System.Drawing.Size(561, 447)
        Me.SplitCont_Child.SplitterDistance = 187
        Me.SplitCont_Child.TabIndex = 1
        '
        'TextQuery
        '
        Me.TextQuery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextQuery.Enabled = False
        Me.TextQuery.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TextQuery.Location = New System.Drawing.Point(0, 0)
        Me.TextQuery.Multiline = True
        Me.TextQuery.Name = "TextQuery"
        Me.TextQuery.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextQuery.Size = New System.Drawing.Size(561, 187)
        Me.TextQuery.TabIndex = 1
        Me.TextQuery.WordWrap = False
        '
        'GridView
        '
        Me.GridView.AllowUserToAddRows = False
        Me.GridView.AllowUserToDeleteRows = False
        Me.GridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.GridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.GridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridView.Location = New System.Drawing.Point(0, 0)
        Me.GridView.Name = "GridView"
        Me.GridView.ReadOnly = True
        Me.GridView.RowHeadersVisible = False
        Me.GridView.Size = New System.Drawing.Size(561, 256)
        Me.GridView.TabIndex = 3
        '
        'myImageList
        '
        Me.myImageList.ImageStream = CType(resources.GetObject("myImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.myImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.myImageList.Images.SetKeyName(0, "Server.bmp")
        Me.myImageList.Images.SetKeyName(1, "Tables.bmp")
        Me.myImageList.Images.SetKeyName(2, "Base.bmp")
        Me.myImageList.Images.SetKeyName(3, "Table.bmp")
        Me.myImageList.Images.SetKeyName(4, "Column.bmp")
        Me.myImageList.Images.SetKeyName(5, "Execute2.bmp")
        Me.myImageList.Images.SetKeyName(6, "Execute.bmp")
        Me.myImageList.Images.SetKeyName(7, "Refresh.bmp")
        '
        'ShrinkToolStripMenuItem
        '
        Me.ShrinkToolStripMenuItem.Name = "ShrinkToolStripMenuItem"
        Me.ShrinkToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ShrinkToolStripMenuItem.Text = "Shrink"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(730, 528)
        Me.Controls.Add(Me.SplitCont)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Menu_Strip)
        Me.MainMenuStrip = Me.Menu_Strip
        Me.Name = "Main"
        Me.ShowIcon = False
        Me.Text = "SQL_Connect"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Menu_Strip.ResumeLayout(False)
        Me.Menu_Strip.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitCont.Panel1.ResumeLayout(False)
        Me.SplitCont.Panel2.ResumeLayout(False)
        Me.SplitCont.ResumeLayout(False)
        Me.SplitCont_Child.Panel1.ResumeLayout(False)
        Me.SplitCont_Child.Panel1.PerformLayout()
        Me.SplitCont_Child.Panel2.ResumeLayout(False)
        Me.SplitCont_Child.ResumeLayout(False)
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Menu_Strip As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SQLServerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripBase As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BackUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tree_View As System.Windows.Forms.TreeView
    Friend WithEvents SplitCont As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripButExecute As System.Windows.Forms.ToolStripButton
    Friend WithEvents myImageList As System.Windows.Forms.ImageList
    Friend WithEvents SplitCont_Child As System.Windows.Forms.SplitContainer
    Friend WithEvents TextQuery As System.Windows.Forms.TextBox
    Friend WithEvents GridView As System.Windows.Forms.DataGridView
    Friend WithEvents NewBaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DeleteBaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShrinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class

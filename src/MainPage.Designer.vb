<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainPage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainPage))
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.DataSet11 = New RenamingTool.DataSet1()
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.OptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.langToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EngToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangingProjectNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCheckServer = New System.Windows.Forms.Button()
        Me.txtDataServer = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmbServer = New System.Windows.Forms.ComboBox()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.DataSet11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.MidnightBlue
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.ForeColor = System.Drawing.Color.White
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.TabStop = False
        '
        'TreeView1
        '
        resources.ApplyResources(Me.TreeView1, "TreeView1")
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.ItemHeight = 22
        Me.TreeView1.Name = "TreeView1"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "sever.GIF")
        Me.ImageList1.Images.SetKeyName(1, "teamCollection.gif")
        Me.ImageList1.Images.SetKeyName(2, "Project.GIF")
        '
        'DataSet11
        '
        Me.DataSet11.DataSetName = "DataSet1"
        Me.DataSet11.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'txtServerName
        '
        resources.ApplyResources(Me.txtServerName, "txtServerName")
        Me.txtServerName.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.ReadOnly = True
        Me.txtServerName.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackgroundImage = My.Resources.Resources.background2
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionToolStripMenuItem, Me.ServersToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.TabStop = True
        '
        'OptionToolStripMenuItem
        '
        Me.OptionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.langToolStripMenuItem, Me.CloseToolStripMenuItem1})
        Me.OptionToolStripMenuItem.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.OptionToolStripMenuItem, "OptionToolStripMenuItem")
        Me.OptionToolStripMenuItem.Name = "OptionToolStripMenuItem"
        '
        'langToolStripMenuItem
        '
        Me.langToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EngToolStripMenuItem, Me.FraToolStripMenuItem})
        Me.langToolStripMenuItem.Name = "langToolStripMenuItem"
        resources.ApplyResources(Me.langToolStripMenuItem, "langToolStripMenuItem")
        '
        'EngToolStripMenuItem
        '
        Me.EngToolStripMenuItem.Name = "EngToolStripMenuItem"
        resources.ApplyResources(Me.EngToolStripMenuItem, "EngToolStripMenuItem")
        '
        'FraToolStripMenuItem
        '
        Me.FraToolStripMenuItem.Name = "FraToolStripMenuItem"
        resources.ApplyResources(Me.FraToolStripMenuItem, "FraToolStripMenuItem")
        '
        'CloseToolStripMenuItem1
        '
        Me.CloseToolStripMenuItem1.Name = "CloseToolStripMenuItem1"
        resources.ApplyResources(Me.CloseToolStripMenuItem1, "CloseToolStripMenuItem1")
        '
        'ServersToolStripMenuItem
        '
        Me.ServersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.EditToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.ServersToolStripMenuItem.Name = "ServersToolStripMenuItem"
        resources.ApplyResources(Me.ServersToolStripMenuItem, "ServersToolStripMenuItem")
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        resources.ApplyResources(Me.AddToolStripMenuItem, "AddToolStripMenuItem")
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        resources.ApplyResources(Me.EditToolStripMenuItem, "EditToolStripMenuItem")
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChangingProjectNameToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        resources.ApplyResources(Me.HelpToolStripMenuItem, "HelpToolStripMenuItem")
        '
        'ChangingProjectNameToolStripMenuItem
        '
        Me.ChangingProjectNameToolStripMenuItem.Name = "ChangingProjectNameToolStripMenuItem"
        resources.ApplyResources(Me.ChangingProjectNameToolStripMenuItem, "ChangingProjectNameToolStripMenuItem")
        '
        'btnCheckServer
        '
        resources.ApplyResources(Me.btnCheckServer, "btnCheckServer")
        Me.btnCheckServer.AutoEllipsis = True
        Me.btnCheckServer.BackgroundImage = My.Resources.Resources.background1
        Me.btnCheckServer.Name = "btnCheckServer"
        Me.btnCheckServer.UseVisualStyleBackColor = True
        '
        'txtDataServer
        '
        resources.ApplyResources(Me.txtDataServer, "txtDataServer")
        Me.txtDataServer.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.txtDataServer.Name = "txtDataServer"
        Me.txtDataServer.ReadOnly = True
        Me.txtDataServer.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BackgroundImage = My.Resources.Resources.background1
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.cmbServer)
        Me.Panel1.Controls.Add(Me.txtDataServer)
        Me.Panel1.Controls.Add(Me.txtServerName)
        Me.Panel1.Controls.Add(Me.btnCheckServer)
        Me.Panel1.Name = "Panel1"
        '
        'cmbServer
        '
        resources.ApplyResources(Me.cmbServer, "cmbServer")
        Me.cmbServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServer.FormattingEnabled = True
        Me.cmbServer.Name = "cmbServer"
        Me.cmbServer.Sorted = True
        '
        '$this
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainPage"
        CType(Me.DataSet11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents OptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents langToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCheckServer As System.Windows.Forms.Button
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents txtDataServer As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents EngToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbServer As System.Windows.Forms.ComboBox
    Friend WithEvents ServersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangingProjectNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataSet11 As DataSet1
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

End Class

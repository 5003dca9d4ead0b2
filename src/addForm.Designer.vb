<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class addForm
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
        Me.txtTfsServerAdd = New System.Windows.Forms.TextBox()
        Me.txtTfsDataAdd = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabAdd = New System.Windows.Forms.TabPage()
        Me.cmbVersion1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnCancel1 = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.TabEdit = New System.Windows.Forms.TabPage()
        Me.cmbVersion2 = New System.Windows.Forms.ComboBox()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnCancel2 = New System.Windows.Forms.Button()
        Me.txtTfsDataEdit = New System.Windows.Forms.TextBox()
        Me.txtTfsServerEdit = New System.Windows.Forms.TextBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.TabDelete = New System.Windows.Forms.TabPage()
        Me.cmbVersion3 = New System.Windows.Forms.ComboBox()
        Me.txtTfsServerDelete = New System.Windows.Forms.TextBox()
        Me.txtTfsDataDelete = New System.Windows.Forms.TextBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnCancel3 = New System.Windows.Forms.Button()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.TabControl1.SuspendLayout()
        Me.TabAdd.SuspendLayout()
        Me.TabEdit.SuspendLayout()
        Me.TabDelete.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtTfsServerAdd
        '
        Me.txtTfsServerAdd.Location = New System.Drawing.Point(128, 19)
        Me.txtTfsServerAdd.Name = "txtTfsServerAdd"
        Me.txtTfsServerAdd.Size = New System.Drawing.Size(223, 20)
        Me.txtTfsServerAdd.TabIndex = 0
        '
        'txtTfsDataAdd
        '
        Me.txtTfsDataAdd.Location = New System.Drawing.Point(128, 57)
        Me.txtTfsDataAdd.Name = "txtTfsDataAdd"
        Me.txtTfsDataAdd.Size = New System.Drawing.Size(223, 20)
        Me.txtTfsDataAdd.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(57, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 14)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Tfs Server"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 60)
        Me.Label2.MaximumSize = New System.Drawing.Size(118, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(118, 14)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Tfs database Server"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabAdd)
        Me.TabControl1.Controls.Add(Me.TabEdit)
        Me.TabControl1.Controls.Add(Me.TabDelete)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(371, 206)
        Me.TabControl1.TabIndex = 4
        '
        'TabAdd
        '
        Me.TabAdd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabAdd.Controls.Add(Me.cmbVersion1)
        Me.TabAdd.Controls.Add(Me.Label3)
        Me.TabAdd.Controls.Add(Me.btnCancel1)
        Me.TabAdd.Controls.Add(Me.btnAdd)
        Me.TabAdd.Controls.Add(Me.txtTfsServerAdd)
        Me.TabAdd.Controls.Add(Me.Label2)
        Me.TabAdd.Controls.Add(Me.txtTfsDataAdd)
        Me.TabAdd.Controls.Add(Me.Label1)
        Me.TabAdd.Location = New System.Drawing.Point(4, 23)
        Me.TabAdd.Name = "TabAdd"
        Me.TabAdd.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAdd.Size = New System.Drawing.Size(363, 179)
        Me.TabAdd.TabIndex = 0
        Me.TabAdd.Text = "Add"
        Me.TabAdd.UseVisualStyleBackColor = True
        '
        'cmbVersion1
        '
        Me.cmbVersion1.FormattingEnabled = True
        Me.cmbVersion1.Items.AddRange(New Object() {"2010", "2012"})
        Me.cmbVersion1.Location = New System.Drawing.Point(128, 94)
        Me.cmbVersion1.Name = "cmbVersion1"
        Me.cmbVersion1.Size = New System.Drawing.Size(223, 22)
        Me.cmbVersion1.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(50, 97)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 14)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Tfs Version"
        '
        'btnCancel1
        '
        Me.btnCancel1.Location = New System.Drawing.Point(263, 146)
        Me.btnCancel1.Name = "btnCancel1"
        Me.btnCancel1.Size = New System.Drawing.Size(88, 23)
        Me.btnCancel1.TabIndex = 5
        Me.btnCancel1.Text = "Cancel"
        Me.btnCancel1.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(154, 146)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(103, 23)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'TabEdit
        '
        Me.TabEdit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabEdit.Controls.Add(Me.cmbVersion2)
        Me.TabEdit.Controls.Add(Me.btnEdit)
        Me.TabEdit.Controls.Add(Me.btnCancel2)
        Me.TabEdit.Controls.Add(Me.txtTfsDataEdit)
        Me.TabEdit.Controls.Add(Me.txtTfsServerEdit)
        Me.TabEdit.Controls.Add(Me.ListBox1)
        Me.TabEdit.Location = New System.Drawing.Point(4, 23)
        Me.TabEdit.Name = "TabEdit"
        Me.TabEdit.Padding = New System.Windows.Forms.Padding(3)
        Me.TabEdit.Size = New System.Drawing.Size(363, 179)
        Me.TabEdit.TabIndex = 1
        Me.TabEdit.Text = "Edit"
        Me.TabEdit.UseVisualStyleBackColor = True
        '
        'cmbVersion2
        '
        Me.cmbVersion2.FormattingEnabled = True
        Me.cmbVersion2.Items.AddRange(New Object() {"2010", "2012"})
        Me.cmbVersion2.Location = New System.Drawing.Point(156, 92)
        Me.cmbVersion2.Name = "cmbVersion2"
        Me.cmbVersion2.Size = New System.Drawing.Size(197, 22)
        Me.cmbVersion2.TabIndex = 8
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(154, 146)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(103, 23)
        Me.btnEdit.TabIndex = 4
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnCancel2
        '
        Me.btnCancel2.Location = New System.Drawing.Point(263, 146)
        Me.btnCancel2.Name = "btnCancel2"
        Me.btnCancel2.Size = New System.Drawing.Size(88, 23)
        Me.btnCancel2.TabIndex = 3
        Me.btnCancel2.Text = "Cancel"
        Me.btnCancel2.UseVisualStyleBackColor = True
        '
        'txtTfsDataEdit
        '
        Me.txtTfsDataEdit.Location = New System.Drawing.Point(154, 55)
        Me.txtTfsDataEdit.Name = "txtTfsDataEdit"
        Me.txtTfsDataEdit.Size = New System.Drawing.Size(197, 20)
        Me.txtTfsDataEdit.TabIndex = 2
        '
        'txtTfsServerEdit
        '
        Me.txtTfsServerEdit.Location = New System.Drawing.Point(154, 19)
        Me.txtTfsServerEdit.Name = "txtTfsServerEdit"
        Me.txtTfsServerEdit.ReadOnly = True
        Me.txtTfsServerEdit.Size = New System.Drawing.Size(197, 20)
        Me.txtTfsServerEdit.TabIndex = 1
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 14
        Me.ListBox1.Location = New System.Drawing.Point(3, 3)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(120, 144)
        Me.ListBox1.TabIndex = 0
        '
        'TabDelete
        '
        Me.TabDelete.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabDelete.Controls.Add(Me.cmbVersion3)
        Me.TabDelete.Controls.Add(Me.txtTfsServerDelete)
        Me.TabDelete.Controls.Add(Me.txtTfsDataDelete)
        Me.TabDelete.Controls.Add(Me.btnDelete)
        Me.TabDelete.Controls.Add(Me.btnCancel3)
        Me.TabDelete.Controls.Add(Me.ListBox2)
        Me.TabDelete.Location = New System.Drawing.Point(4, 23)
        Me.TabDelete.Name = "TabDelete"
        Me.TabDelete.Size = New System.Drawing.Size(363, 179)
        Me.TabDelete.TabIndex = 2
        Me.TabDelete.Text = "Delete"
        Me.TabDelete.UseVisualStyleBackColor = True
        '
        'cmbVersion3
        '
        Me.cmbVersion3.Enabled = False
        Me.cmbVersion3.FormattingEnabled = True
        Me.cmbVersion3.Items.AddRange(New Object() {"2010", "2012"})
        Me.cmbVersion3.Location = New System.Drawing.Point(154, 92)
        Me.cmbVersion3.Name = "cmbVersion3"
        Me.cmbVersion3.Size = New System.Drawing.Size(197, 22)
        Me.cmbVersion3.TabIndex = 8
        '
        'txtTfsServerDelete
        '
        Me.txtTfsServerDelete.Location = New System.Drawing.Point(154, 19)
        Me.txtTfsServerDelete.Name = "txtTfsServerDelete"
        Me.txtTfsServerDelete.ReadOnly = True
        Me.txtTfsServerDelete.Size = New System.Drawing.Size(197, 20)
        Me.txtTfsServerDelete.TabIndex = 4
        '
        'txtTfsDataDelete
        '
        Me.txtTfsDataDelete.Location = New System.Drawing.Point(154, 55)
        Me.txtTfsDataDelete.Name = "txtTfsDataDelete"
        Me.txtTfsDataDelete.ReadOnly = True
        Me.txtTfsDataDelete.Size = New System.Drawing.Size(197, 20)
        Me.txtTfsDataDelete.TabIndex = 3
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(154, 146)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(103, 23)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnCancel3
        '
        Me.btnCancel3.Location = New System.Drawing.Point(263, 146)
        Me.btnCancel3.Name = "btnCancel3"
        Me.btnCancel3.Size = New System.Drawing.Size(88, 23)
        Me.btnCancel3.TabIndex = 1
        Me.btnCancel3.Text = "Cancel"
        Me.btnCancel3.UseVisualStyleBackColor = True
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 14
        Me.ListBox2.Location = New System.Drawing.Point(3, 3)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(120, 144)
        Me.ListBox2.TabIndex = 0
        '
        'addForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(371, 206)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "addForm"
        Me.Text = "addForm"
        Me.TabControl1.ResumeLayout(False)
        Me.TabAdd.ResumeLayout(False)
        Me.TabAdd.PerformLayout()
        Me.TabEdit.ResumeLayout(False)
        Me.TabEdit.PerformLayout()
        Me.TabDelete.ResumeLayout(False)
        Me.TabDelete.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtTfsServerAdd As System.Windows.Forms.TextBox
    Friend WithEvents txtTfsDataAdd As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabAdd As System.Windows.Forms.TabPage
    Friend WithEvents btnCancel1 As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents TabEdit As System.Windows.Forms.TabPage
    Friend WithEvents TabDelete As System.Windows.Forms.TabPage
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnCancel2 As System.Windows.Forms.Button
    Friend WithEvents txtTfsDataEdit As System.Windows.Forms.TextBox
    Friend WithEvents txtTfsServerEdit As System.Windows.Forms.TextBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents txtTfsServerDelete As System.Windows.Forms.TextBox
    Friend WithEvents txtTfsDataDelete As System.Windows.Forms.TextBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnCancel3 As System.Windows.Forms.Button
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents cmbVersion1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbVersion2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbVersion3 As System.Windows.Forms.ComboBox
End Class

''' <summary>
''' Help > Changing project name: the rules a new team project name must follow, as
''' ChangeProject.authorization checks them, in the chosen language.
''' </summary>
Public Class helpNamingForm
    Inherits System.Windows.Forms.Form
    Friend WithEvents txtRules As New TextBox
    Dim LocRM As New System.Resources.ResourceManager("RenamingTool.Resource", GetType(MainPage).Assembly)

    Public Sub New()
        txtRules.Multiline = True
        txtRules.ReadOnly = True
        txtRules.Dock = DockStyle.Fill
        Me.Controls.Add(txtRules)
        Me.ClientSize = New System.Drawing.Size(460, 260)
    End Sub

    Private Sub helpNamingForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If MainPage.langFra Then
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("fr-CA")
        Else
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-CA")
        End If
        Me.Text = LocRM.GetString("form1.ChangeProjectName.text")
        txtRules.Text = LocRM.GetString("helpNamingForm.rules")
        txtRules.Select(0, 0)
    End Sub
End Class

Imports System.Data.SqlClient
''' <summary>
''' Dialog that writes a project's description straight into the configuration database. The main
''' page stays disabled while it is open, and the form has no control box, so Save and Cancel are
''' the only ways back that re-enable it.
''' </summary>
Public Class ChangeDescription
    Dim projectName As String
    Dim ProjectCollection As String
    Dim serverName As String
    Dim ServerData As String
    Dim LocRM As New System.Resources.ResourceManager("RenamingTool.Resource", GetType(MainPage).Assembly)

#Region "Button"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Makes the Main page active and closes the window
        MainPage.Enabled = True
        MainPage.Focus()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The row is written before the tree is refilled, so the refreshed tree reads the new
    ''' description.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        'Calls the function to change the description, and shows its error if it fails
        Try
            changeDescription()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Alert Notice", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
        'Update the Treeview with new Project Name
        MainPage.FillTreeView(serverName)
        'Makes the Main page active and closes the window
        MainPage.Enabled = True
        MainPage.Focus()
        Me.Close()
    End Sub

    Private Sub changeDescription()
        Dim TfsData As String = "Data Source=" & ServerData & ";Initial Catalog=Tfs_Configuration;Integrated Security=True"
        ' Every row whose DisplayName equals the project name is updated; if none match, nothing
        ' changes and no error is raised.
        Dim sqlQuery As String = "update [dbo].[tbl_CatalogResource]set [Description] = @Description Where [DisplayName] = @DisplayName"
        ' Nothing becomes an empty string so each parameter always carries a value.
        updateRow(TfsData, sqlQuery, New SqlParameter("@Description", If(txtDescription.Text, "")), New SqlParameter("@DisplayName", If(projectName, "")))
    End Sub
#End Region

    Private Sub ChangeDescription_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Disable the main page
        MainPage.Enabled = False
        'Gets the description from the Main page
        txtDescription.Text = MainPage.getDescription()
        'Gets the project name from the Main page
        projectName = MainPage.getProjectName()
        'Gets the name of the Project collection from the main page
        ProjectCollection = MainPage.getCollectionName()
        'Gets the Server and Data tier name
        serverName = MainPage.getServerName()
        ServerData = MainPage.getDataTierName()
        'Populates the title with Projet Name
        Me.Text = projectName
        'Calls function that changes the label languages
        If MainPage.langFra = True Then
            ' This sets the culture for the whole UI thread, so it stays in effect after this
            ' window closes.
            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("fr-CA")
        Else
            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-CA")
        End If
        ' Must follow the culture change, because GetString looks up the current UI culture.
        changeLang()
    End Sub

#Region "Database"
    Public Sub updateRow(ByVal myConnectionString As String, ByVal myQueryString As String)
        ' The myConnectionString is the connection path to the database.
        ' The myQueryString is the SQL command that will modify the data.
        Using myAccessConnection As New SqlConnection(myConnectionString)
            Using myAccessCommand As New SqlCommand(myQueryString)

                myAccessCommand.Connection = myAccessConnection
                myAccessConnection.Open()
                myAccessCommand.ExecuteNonQuery()
                myAccessCommand.Connection.Close()
            End Using
        End Using
    End Sub

    Private Sub updateRow(ByVal myConnectionString As String, ByVal myQueryString As String, ByVal ParamArray myParameters As SqlParameter())
        ' The myParameters are the values bound to the SQL command.
        Using myAccessConnection As New SqlConnection(myConnectionString)
            Using myAccessCommand As New SqlCommand(myQueryString)

                myAccessCommand.Parameters.AddRange(myParameters)
                myAccessCommand.Connection = myAccessConnection
                myAccessConnection.Open()
                myAccessCommand.ExecuteNonQuery()
                myAccessCommand.Connection.Close()
            End Using
        End Using
    End Sub

#End Region

    Private Sub changeLang()
        btnSave.Text = LocRM.GetString("ChangeDescription.btnSave.text")
        btnCancel.Text = LocRM.GetString("ChangeDescription.btnCancel.text")
    End Sub
End Class

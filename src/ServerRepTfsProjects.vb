' Builds a window that lists the members of each application group of every team project in every
' project collection on the server chosen in MainPage, and shows the version-control permissions
' of the selected entry. On load, initializing walks the collections and projects and stores the
' current collection name, services and project in fields that ListV and Addpermission read for
' each member. Each ListView item is mirrored by a DataTable1 row for the printed report and by a
' Permissions entry keyed by the item's index, which the selection handler uses to find it.
' Closing re-enables MainPage.
Imports system.IO
Imports System.Drawing
Imports System
Imports System.Collections.ObjectModel
Imports Microsoft.TeamFoundation
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.VersionControl.Client
Imports Microsoft.TeamFoundation.Framework.Client
Imports Microsoft.TeamFoundation.Framework.Common

Public Class ServerRepTfsProjects

    Private projectName, ProjectCollection, serverName, ServerData As String
    Private GGMember As TeamFoundationIdentity
    ''' <summary>
    ''' Next key for UserPermissions; it advances once per ListView item added, so each key equals
    ''' the index of the item it was stored with.
    ''' </summary>
    Private numberkey As Integer = 0
    ''' <summary>
    ''' Holds the report data: DataTable1 gets one row per listed member and Report_Info gets one
    ''' row naming the server; both are passed to the printed report.
    ''' </summary>
    Private ds As New DataSet1
    Private t As DataTable = ds.DataTable1
    Private Report As DataTable = ds.Report_Info
    Private project As TeamProject
    Dim tfsUri As Uri
    Dim collectionNodes As ReadOnlyCollection(Of CatalogNode)
    Dim configurationServer As TfsConfigurationServer
    Dim teamProjectCollectionGroup As String
    Dim sec As IIdentityManagementService
    Dim vcs As VersionControlServer
    Dim appGroups As TeamFoundationIdentity()
    Dim groupMembers As TeamFoundationIdentity
    Dim nodeMembers As TeamFoundationIdentity()
    ''' <summary>
    ''' Context saved for each ListView item, looked up by item index when the selection changes; it
    ''' records which collection, services and project the member was listed under.
    ''' </summary>
    Dim UserPermissions As New Dictionary(Of Integer, Permissions)
    Private LocRM As Resources.ResourceManager = New Resources.ResourceManager("RenamingTool.Resource", GetType(MainPage).Assembly)

    Private Sub ServerRepTfsProjects_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' MainPage stays disabled while this window is open and is re-enabled only by
        ' Button1_Click.
        MainPage.Enabled = False
        serverName = MainPage.getServerNameFromServer()
        ServerData = MainPage.getDataTierName()
        ' The UI culture must be set before the LocRM lookups below so that the labels come out in
        ' the chosen language.
        If (MainPage.langFra = True) Then
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("fr-CA")
        Else
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-CA")
        End If

        Label1.Text = LocRM.GetString("Report.Label1")
        Label2.Text = LocRM.GetString("Report.Label2")
        ButtonPrintListView.Text = LocRM.GetString("Report.BtnPrint")
        Button1.Text = LocRM.GetString("Report.btnClose")


        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ' Set up columns.
        ListView1.Columns.Add("Name", 250)
        ListView1.Columns.Add("Type", 100)
      
        ' Runs after the columns exist because ListV adds items with a sub-item for the Type
        ' column.
        initializing()

    End Sub
    Private Sub initializing()
        ' Restarting at zero keeps the keys in step with the ListView item indexes, which start at
        ' zero.
        numberkey = 0
        tfsUri = New Uri("http://" + serverName + ":8080/tfs")
        configurationServer = TfsConfigurationServerFactory.GetConfigurationServer(tfsUri)
        Dim collectionResourceTypes As Guid() = New Guid() {CatalogResourceTypes.ProjectCollection}
        Dim myRowReportinfo As DataRow
        myRowReportinfo = Report.NewRow()
        myRowReportinfo("Report_Type") = LocRM.GetString("reportServer") + serverName
        Report.Rows.Add(myRowReportinfo)

        collectionNodes = configurationServer.CatalogNode.QueryChildren(collectionResourceTypes, False, CatalogQueryOptions.None)
        ' A collection that fails anywhere below is reported in a message box and skipped; the
        ' loop continues with the next collection.
        For Each collectionNode As CatalogNode In collectionNodes

            Try
                ' Set before anything can fail so the error message can name the collection even
                ' if the lookups below throw.
                teamProjectCollectionGroup = collectionNode.Resource.DisplayName
                Dim tpcId As New Guid(collectionNode.Resource.Properties("InstanceID"))
                Dim teamProjectCollection As TfsTeamProjectCollection = configurationServer.GetTeamProjectCollection(tpcId)
                teamProjectCollectionGroup = teamProjectCollection.Name
                Dim tpc As TfsTeamProjectCollection
                tpc = TfsTeamProjectCollectionFactory.GetTeamProjectCollection(New Uri("http://" + serverName + ":8080/tfs/" + splitingLast(teamProjectCollection.Name)))

                tpc.EnsureAuthenticated()
                sec = tpc.GetService(Of IIdentityManagementService)()
                vcs = tpc.GetService(Of VersionControlServer)()
                Dim allprojects() As TeamProject = vcs.GetAllTeamProjects(False)
                For Each project As TeamProject In allprojects
                    ' Saved in fields so that ListV and Addpermission, which take no arguments for
                    ' them, see the project and groups being processed.
                    Me.project = project
                    Me.appGroups = sec.ListApplicationGroups(Me.project.ArtifactUri.AbsoluteUri, ReadIdentityOptions.ExtendedProperties)
                    ListV()
                Next project
            Catch ex As Exception
                MessageBox.Show(LocRM.GetString("Error_CollectionUnavailable") + ": " + teamProjectCollectionGroup, "Alert Notice", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End Try
        Next collectionNode

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
       
        MainPage.Enabled = True
        MainPage.Focus()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills ListView1 and DataTable1 for the current project, one ListView group per application
    ''' group, listing its direct members and then, indented, the members of any member that is
    ''' itself a group.
    ''' </summary>
    Private Sub ListV()
        For Each appGroup As TeamFoundationIdentity In appGroups
            Dim group As New ListViewGroup
            Dim groupName As String
            groupName = appGroup.DisplayName
            group.HeaderAlignment = HorizontalAlignment.Left
            group.Header = groupName
            ListView1.Groups.Add(group)


            ' The group is looked up by its display name used as an account name; any exception
            ' here reaches initializing's handler and skips the rest of the collection.
            Me.groupMembers = sec.ReadIdentity(IdentitySearchFactor.AccountName, groupName, MembershipQuery.Direct, ReadIdentityOptions.ExtendedProperties)
            Me.nodeMembers = sec.ReadIdentities(Me.groupMembers.Members, MembershipQuery.Expanded, ReadIdentityOptions.ExtendedProperties)
            For Each nodeMember As TeamFoundationIdentity In nodeMembers
                Dim itm As New ListViewItem()
                Dim newRow As DataRow
                newRow = t.NewRow()
                newRow("Name") = nodeMember.DisplayName
                itm.Text = nodeMember.DisplayName
                itm.Group = group
                itm.ImageIndex = 0
                If nodeMember.IsContainer Then
                    itm.BackColor = Color.AliceBlue
                    itm.SubItems.Add("Group")
                    newRow("Type") = "Groups"
                    newRow("Group") = group.ToString()
                Else
                    itm.SubItems.Add("User")
                    newRow("Type") = "User"
                    newRow("Group") = group.ToString()

                End If
                ' ListView item, table row and Addpermission call are made together so the item
                ' index and the UserPermissions key stay equal.
                ListView1.Items.Add(itm)
                t.Rows.Add(newRow)
                Addpermission(nodeMember.DisplayName)
                If nodeMember.IsContainer Then
                    ' This local array hides the field of the same name; the field still holds the
                    ' application group read above.
                    Dim groupMembers As TeamFoundationIdentity()
                    groupMembers = sec.ReadIdentities(nodeMember.Members, MembershipQuery.Expanded, ReadIdentityOptions.ExtendedProperties)
                    For Each groupMember As TeamFoundationIdentity In groupMembers
                        Dim itm2 As New ListViewItem
                        itm2.Text = " -    " + groupMember.DisplayName
                        itm2.BackColor = Color.AliceBlue
                        itm2.Group = group
                        itm2.ImageIndex = 1
                        itm2.SubItems.Add("Group User")
                        ListView1.Items.Add(itm2)
                        Dim newRow2 As DataRow
                        newRow2 = t.NewRow()
                        newRow2("Name") = " -    " + groupMember.DisplayName
                        newRow2("Type") = "Group User"
                        newRow2("Group") = group.ToString()
                        t.Rows.Add(newRow2)
                        Addpermission(groupMember.DisplayName)
                    Next groupMember
                End If
            Next nodeMember

        Next appGroup

    End Sub
    ''' <summary>
    ''' Maps a display name to the NamePart stored for it in the Constants table of the selected
    ''' entry's collection database (Tfs_ plus the last segment of the collection name). It needs a
    ''' selected ListView item; with no matching row, ExecuteScalar returns Nothing and
    ''' Convert.ToString turns it into an empty string.
    ''' </summary>
    Private Function NUserName(ByVal name As String) As String
        Dim cmd As SqlClient.SqlCommand
        Dim cnct As SqlClient.SqlConnection
        Dim ConnectionString As String = "Data Source=" + ServerData + ";Initial Catalog=Tfs_" + splitingLast(UserPermissions.Item(ListView1.SelectedIndices.Item(0)).Collection) + ";Integrated Security=True"
        Dim result As String
        cnct = New SqlClient.SqlConnection(ConnectionString)
        Using cnct
            cmd = New SqlClient.SqlCommand("SELECT [NamePart] FROM [dbo].[Constants] where [DisplayPart] = @DisplayPart")
            ' A null name is sent as an empty string.
            cmd.Parameters.AddWithValue("@DisplayPart", If(name, String.Empty))
            cmd.Connection = cnct
            cnct.Open()
            result = Convert.ToString(cmd.ExecuteScalar())
            cmd.Connection.Close()
        End Using
        Return result
    End Function
    ''' <summary>
    ''' The event fires on both selection and deselection; the count check leaves the list box empty
    ''' when nothing remains selected.
    ''' </summary>
    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
        Try


            ListBox1.Items.Clear()

            If (ListView1.SelectedIndices.Count = 0) Then
                Exit Try
            End If
            Dim tfsObj As Permissions = UserPermissions.Item(ListView1.SelectedItems.Item(0).Index)

            ' GetEffectivePermissions is called with the name from the Constants table, not the
            ' display name shown in the list.
            Dim username As String = NUserName(tfsObj.Name)
            Dim effectivePermissions() As String = tfsObj.vcs.GetEffectivePermissions(username, tfsObj.project.ServerItem)
            Dim itemSecurities() As ItemSecurity = tfsObj.vcs.GetPermissions(New String() {project.ServerItem}, RecursionType.Full)
            For Each perm As String In effectivePermissions

                ListBox1.Items.Add(perm)
            Next perm
        Catch ex As Exception
            ' Any failure, including a failed database lookup, is shown to the user instead of
            ' being rethrown.
            MsgBox(ex.Message)
        End Try
    End Sub
    Function splitingLast(ByVal change As String) As String
        Dim words As String() = change.Split(New Char() {"\"c})
        Dim words2 As String() = change.Split(New Char() {"/"c})
        Dim cur As String
        If words.Length = 1 Then
            cur = words2(words2.Length() - 1)
        Else
            cur = words(words.Length() - 1)
        End If
        Return cur
    End Function
    ''' <summary>
    ''' Stores the current collection, services and project together with the member name under the
    ''' next key.
    ''' </summary>
    Private Sub Addpermission(ByRef name As String)
        Dim UP As New Permissions

        UP.sec = Me.sec
        UP.vcs = Me.vcs
        UP.project = Me.project
        UP.Collection = Me.teamProjectCollectionGroup
        UP.Name = name
        Try
            ' If the key already exists the existing entry is kept, and the counter below still
            ' advances, so later keys still track item indexes.
            UserPermissions.Add(Me.numberkey, UP)
        Catch ex As Exception
            'already exist
        End Try

        numberkey = numberkey + 1
    End Sub
  
    Private Sub ButtonPrintListView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrintListView.Click
        Dim viewer As New CrystalViewer
        viewer.Show()
        Dim myReportSrc As New CrystalReport1
        myReportSrc.SetDataSource(ds)
        viewer.CrystalReportViewer1.ReportSource = myReportSrc
        viewer.CrystalReportViewer1.Zoom(2)
        viewer.CrystalReportViewer1.Refresh()
        ' This only drops the local reference; the viewer window stays open.
        viewer = Nothing
    End Sub
End Class
''' <summary>
''' Per-item snapshot of the state current when the member was listed, so a later selection queries
''' the right collection and project.
''' </summary>
Public Class Permissions
    Public Name As String
    Public Collection As String
    Public project As Microsoft.TeamFoundation.VersionControl.Client.TeamProject
    Public sec As Microsoft.TeamFoundation.Framework.Client.IIdentityManagementService
    Public vcs As Microsoft.TeamFoundation.VersionControl.Client.VersionControlServer
End Class

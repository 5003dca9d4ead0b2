' Builds a report of the application groups of one team project, or of every project in a
' collection, and each group's members. It fills both a ListView and the DataSet tables that feed
' a printable Crystal report. Load reads the server and collection names from MainPage, disables
' MainPage and sets the UI culture. It then calls initializing, which connects and runs ListV once
' per listed project. Selecting a listed name turns its display name into an account name through
' a SQL lookup and shows that account's effective version control permissions on the item's
' project. The fields sec, vcs and project are shared across these steps, and project is
' overwritten both by the loops and by each selection.
Imports Microsoft.TeamFoundation
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.VersionControl
Imports Microsoft.TeamFoundation.VersionControl.Client
Imports Microsoft.TeamFoundation.Framework
Imports Microsoft.TeamFoundation.Framework.Client
Imports Microsoft.TeamFoundation.Framework.Common
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading

Public Class reprotTfsProject
    Dim projectName As String
    Dim selection As String
    ''' <summary>
    ''' The collection name serves two purposes: it ends the service URL in initializing and is the
    ''' suffix of the Tfs_ database name queried by NUserName.
    ''' </summary>
    Dim ProjectCollection As String
    Dim serverName As String
    Dim ServerData As String
    Dim GGMember As TeamFoundationIdentity 'Groups and User Reading 
    Dim ds As New DataSet1
    ''' <summary>
    ''' Holds one row per listed member with Name, Type and Group, while Report holds the single
    ''' header row; btnPrint hands the whole DataSet to the report, so both tables reach it.
    ''' </summary>
    Dim t As DataTable = ds.DataTable1
    Dim Report As DataTable = ds.Report_Info
    ''' <summary>
    ''' ListV copies this into every item's Tag, so it must be assigned before each ListV call.
    ''' </summary>
    Dim project As TeamProject
    ''' <summary>
    ''' The sec and vcs services are set only inside initializing's Try, so they stay Nothing if
    ''' connecting fails.
    ''' </summary>
    Dim sec As IIdentityManagementService
    Dim vcs As VersionControlServer
    Dim appGroups As TeamFoundationIdentity()
    Dim groupMembers As TeamFoundationIdentity
    Dim nodeMembers As TeamFoundationIdentity()
    Private LocRM As System.Resources.ResourceManager ' Instance to use for resources


    ''' <summary>
    ''' Be sure to have in the properties of the project that you change default language (Neutral language) to your resources files first 
    ''' specified language. In this case "fr-CA" is specified, so you could see "fr-CA".
    ''' </summary>

    Public Sub New()
        ' Instantiate a member to use to retrieve resources.
        LocRM = New System.Resources.ResourceManager("RenamingTool.Resource", GetType(MainPage).Assembly)
        InitializeComponent()

    End Sub
    Private Sub reprotTfsProject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        selection = MainPage.getSelection
        ' MainPage is re-enabled only by Button1_Click.
        MainPage.Enabled = False
        ' Any other selection leaves the names unset. Collection mode never needs projectName,
        ' because every project is listed.
        If selection = "Project" Then
            projectName = MainPage.getProjectName
            ProjectCollection = MainPage.getCollectionName
            serverName = MainPage.getServerName
            ServerData = MainPage.getDataTierName
        ElseIf selection = "Collection" Then
            ProjectCollection = MainPage.getCollectionNameFromCollection
            serverName = MainPage.getServerNameFromCollection
            ServerData = MainPage.getDataTierName
        End If

        'to change language first import dll name under application property 
        If MainPage.langFra = True Then
            ' The culture is set before the GetString calls below, since GetString without a
            ' culture argument uses CurrentUICulture.
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("fr-CA")
        Else
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-CA")
        End If
        Label1.Text = LocRM.GetString("Report.Label1")
        Label2.Text = LocRM.GetString("Report.Label2")
        btnPrint.Text = LocRM.GetString("Report.BtnPrint")
        Button1.Text = LocRM.GetString("Report.btnClose")
        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ListView1.Columns.Add("Name", 250)
        ListView1.Columns.Add("Type", 100)
        ' The columns must exist before initializing adds items, because each item's second
        ' subitem fills the Type column.
        initializing()
        


    End Sub
    Private Sub initializing()
        Dim serverUrl As New Uri("http://" + serverName + ":8080/tfs/" + ProjectCollection)
        Dim tfsCollection As TfsTeamProjectCollection = TfsTeamProjectCollectionFactory.GetTeamProjectCollection(serverUrl)

        Try
            ' A failure here or anywhere below, including inside ListV, ends in the single
            ' collection-unavailable message, and rows already added stay in place.
            tfsCollection.EnsureAuthenticated()
            sec = tfsCollection.GetService(Of IIdentityManagementService)()
            vcs = tfsCollection.GetService(Of VersionControlServer)()
            Dim tps As TeamProject() = vcs.GetAllTeamProjects(False)

            If selection = "Project" Then
                Dim Rrow As DataRow = Report.NewRow()
                ' The header row is a localized prefix followed by the project name.
                Rrow.Item("Report_Type") = LocRM.GetString("reportProject") + projectName
                Report.Rows.Add(Rrow)
                ' The loop stops at the project whose name matches, so project stays the listed one
                ' for the permissions looked up on selection.
                For Each tp In tps
                    project = tp
                    If project.Name = projectName Then
                        appGroups = sec.ListApplicationGroups(project.ArtifactUri.AbsoluteUri, ReadIdentityOptions.ExtendedProperties)
                        ListV()
                        Exit For
                    End If
                Next
            ElseIf selection = "Collection" Then
                Dim Rrow As DataRow = Report.NewRow()
                Rrow.Item("Report_Type") = LocRM.GetString("reportCollection") + ProjectCollection
                Report.Rows.Add(Rrow)
                ' Items from all projects go into the same ListView, and each project's groups get
                ' their own ListViewGroup headers, so groups with the same name in two projects
                ' are listed apart.
                For Each tp In tps
                    project = tp
                    appGroups = sec.ListApplicationGroups(project.ArtifactUri.AbsoluteUri, ReadIdentityOptions.ExtendedProperties)
                    ListV()
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(LocRM.GetString("Error_CollectionUnavailable") + ": " + ProjectCollection, "Alert Notice", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    ''' <summary>
    ''' This is the only path that gives control back to MainPage.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MainPage.Enabled = True
        MainPage.Focus()
        Me.Close()

    End Sub
    ''' <summary>
    ''' For each group in appGroups, ListV adds a header, then the group's direct members, then,
    ''' under each nested group, that group's expanded members. Every member becomes both a ListView
    ''' item and a DataTable1 row.
    ''' </summary>
    Private Sub ListV()
        Dim it As ListViewItem

        For Each appGroup In appGroups
            Dim group As New ListViewGroup

            Dim groupName As String = appGroup.DisplayName
            group.HeaderAlignment = HorizontalAlignment.Left
            group.Header = groupName
            ListView1.Groups.Add(group)
            ' The group is looked up by its display name used as an account name, and the Members
            ' descriptors of the result feed the next ReadIdentities call.
            groupMembers = sec.ReadIdentity(IdentitySearchFactor.AccountName, groupName, MembershipQuery.Direct, ReadIdentityOptions.None)
            nodeMembers = sec.ReadIdentities(groupMembers.Members, MembershipQuery.Direct, ReadIdentityOptions.ExtendedProperties)
            For Each member In nodeMembers
                it = New ListViewItem
                Dim row As DataRow = t.NewRow
                row.Item("Name") = member.DisplayName
                it.Text = member.DisplayName
                it.Group = group
                it.Tag = project
                it.ImageIndex = 0

                ' Nested groups are tinted and typed "Group", and plain users are typed "User".
                ' The Type text is what the selection handler compares against.
                If member.IsContainer = True Then
                    it.BackColor = System.Drawing.Color.AliceBlue
                    it.SubItems.Add("Group")
                    row.Item("Type") = "Group"
                    ' ListViewGroup.ToString returns the header, so the Group column holds the
                    ' group's display name.
                    row.Item("Group") = group.ToString
                Else
                    it.SubItems.Add("User")
                    row.Item("Type") = "User"
                    row.Item("Group") = group.ToString
                End If
                ListView1.Items.Add(it)
                t.Rows.Add(row)

                If member.IsContainer Then
                    Dim nodeGroupMembers As TeamFoundationIdentity() _
                  = sec.ReadIdentities(member.Members, MembershipQuery.Expanded, ReadIdentityOptions.ExtendedProperties)
                    For Each nodeGM In nodeGroupMembers
                        Dim iu As ListViewItem = New ListViewItem
                        ' The prefix is a space, a dash and four spaces. Selection strips the
                        ' first three characters and then trims, so " -    X" becomes "X".
                        iu.Text = " -    " + nodeGM.DisplayName
                        iu.BackColor = System.Drawing.Color.AliceBlue
                        iu.Group = group
                        iu.Tag = project
                        iu.SubItems.Add("Group User")
                        iu.ImageIndex = 1
                        ListView1.Items.Add(iu)
                        Dim rowg As DataRow = t.NewRow
                        rowg.Item("Name") = " -    " + nodeGM.DisplayName
                        rowg.Item("Type") = "Group User"
                        rowg.Item("Group") = group.ToString
                        t.Rows.Add(rowg)
                    Next
                End If

            Next


        Next
    End Sub

    ''' <summary>
    ''' NUserName maps a display name to an account name through the Constants table of the
    ''' collection database, using Windows authentication. When no row matches, ExecuteScalar
    ''' returns Nothing and Convert.ToString turns it into an empty string. A Nothing name is sent
    ''' as an empty string.
    ''' </summary>
    Private Function NUserName(ByVal name As String) As String
        Dim strConnString As String = "Data Source=" + ServerData + ";Initial Catalog=Tfs_" + ProjectCollection + ";Integrated Security=True"
        Using sqlconn As New SqlConnection(strConnString)
            Dim sqlcomm As New SqlCommand("SELECT [NamePart] FROM [dbo].[Constants] where [DisplayPart] = @DisplayPart")
            sqlcomm.Parameters.AddWithValue("@DisplayPart", If(name, String.Empty))
            sqlcomm.Connection = sqlconn
            sqlconn.Open()
            Dim nameQ As String = Convert.ToString(sqlcomm.ExecuteScalar())
            sqlcomm.Connection.Close()
            Return nameQ
        End Using
    End Function

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        Dim list As ItemSecurity()
        ' The permission list is cleared first, so a failed lookup shows its error and no one
        ' else's permissions.
        Try
            If ListView1.SelectedItems.Count <> 0 Then
                ' The list is cleared only when an item is selected, so a deselection leaves the
                ' previous permissions showing.
                ListBox1.Items.Clear()
                ' Each item keeps the project it was listed under, so a collection report reads
                ' the member's permissions on that project.
                project = ListView1.SelectedItems(0).Tag
                Dim name As String = ListView1.SelectedItems(0).Text
                ' Only "Group User" rows carry the indent prefix, so only their text needs
                ' stripping before the lookup.
                If ListView1.SelectedItems(0).SubItems(1).Text = "Group User" Then
                    name = name.Substring(3)
                    name = name.Trim
                End If
                Dim uname As String = NUserName(name)


                ' This returns the account's effective permissions on the project's root version
                ' control path, one string per permission.
                Dim permissions As String() = vcs.GetEffectivePermissions(uname, project.ServerItem)
                list = vcs.GetPermissions(New String() {project.ServerItem}, RecursionType.Full)
                For Each per As String In permissions
                    ListBox1.Items.Add(per)

                Next
            End If
        Catch ex As Exception
            ' Any error is shown as its message, with the permission list left empty.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        ' The viewer form is shown first and gets its report source afterward. The local reference
        ' is dropped, but the open form stays on screen.
        Dim f As New CrystalViewer
        f.Show()
        Dim cr As New CrystalReport1
        cr.SetDataSource(ds)
        f.CrystalReportViewer1.ReportSource = cr

        f.CrystalReportViewer1.Zoom(2)
        f.CrystalReportViewer1.Refresh()
        f = Nothing

    End Sub

End Class

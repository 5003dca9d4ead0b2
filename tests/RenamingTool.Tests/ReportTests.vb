''' <summary>Jobs 7 to 11: the security reports reached from the tree, and their print preview.</summary>
Public Class ReportTests

    ''' <summary>
    ''' Turns each item into "group header | name | second column", so one string can check a whole
    ''' row. For example, Bob Tremblay under "[Alpha]\Contributors" with kind "User" becomes
    ''' "[Alpha]\Contributors | Bob Tremblay | User". Every item must have a group and at least two
    ''' subitems, or the lambda throws.
    ''' </summary>
    Private Shared Function Rows(ByVal list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Group.Header & " | " & i.Text & " | " & i.SubItems(1).Text).ToArray()
    End Function

    ''' <summary>
    ''' Selects the first item whose group header and text both match, then returns the list box
    ''' contents as strings. Tests use this to read the permissions the report shows for that one
    ''' member. First throws if no item matches, so the group and name must be spelled exactly,
    ''' including any leading prefix.
    ''' </summary>
    Private Shared Function Permissions(ByVal list As ListView, ByVal listBox As ListBox, ByVal group As String, ByVal member As String) As String()
        list.Items.Cast(Of ListViewItem)().First(Function(i) i.Group.Header = group AndAlso i.Text = member).Selected = True
        Return listBox.Items.Cast(Of String)().ToArray()
    End Function

    <Fact>
    Public Sub ProjectReportListsGroupsMembersNestedUsersAndPermissions()
        Run(Sub()
                CheckLocalhost()
                ' The number passed to Choose and the node path together pick the action. Here a
                ' project path with 3 opens reprotTfsProject.
                Choose(3, "DefaultCollection", "Alpha")
                Dim report = Opened(Of RenamingTool.reprotTfsProject)()
                Dim listed = Rows(report.ListView1)
                Assert.Contains("[Alpha]\Contributors | Bob Tremblay | User", listed)
                Assert.Contains("[Alpha]\Contributors | TFSLAB\Developers | Group", listed)
                ' A user reached through a nested group is listed under the outer project group.
                ' The name carries a " -    " prefix and the kind is "Group User", so later
                ' lookups must pass the prefixed text.
                Assert.Contains("[Alpha]\Contributors |  -    Carol Roy | Group User", listed)
                Assert.Contains("[Alpha]\Readers | Dave Smith | User", listed)
                Assert.Equal(listed.Length, report.ListView1.Items.Count)
                ' Assert.Equal compares the arrays in order, so the permissions must come back in
                ' this sequence. The nested member lacks "Lock", which the direct member Bob has.
                Assert.Equal({"Read", "PendChange", "Checkin", "Label", "Merge"}, Permissions(report.ListView1, report.ListBox1, "[Alpha]\Contributors", " -    Carol Roy"))
                Assert.Equal({"Read", "PendChange", "Checkin", "Label", "Lock", "Merge"}, Permissions(report.ListView1, report.ListBox1, "[Alpha]\Contributors", "Bob Tremblay"))
                ' With the data tier down, selecting another member must leave the permission list
                ' empty and raise exactly one message. So permissions are loaded when a row is
                ' selected, not when the report opens.
                DataTierDown(report)
                Assert.Empty(Permissions(report.ListView1, report.ListBox1, "[Alpha]\Readers", "Dave Smith"))
                Assert.Single(Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub CollectionReportListsEveryProjectsGroups()
        Run(Sub()
                CheckLocalhost()
                Choose(1, "DefaultCollection")
                Dim report = Opened(Of RenamingTool.reprotTfsProject)()
                Dim headers = report.ListView1.Groups.Cast(Of ListViewGroup)().Select(Function(g) g.Header).ToArray()
                ' At collection level the report gathers the groups of every project in the
                ' collection: five headers in all.
                Assert.Equal(5, headers.Length)
                Assert.Contains("[Alpha]\Readers", headers)
                ' The "[project]\" prefix in each header keeps the two projects' administrator
                ' groups apart, so both are counted.
                Assert.Equal(2, headers.Count(Function(h) h.EndsWith("\Project Administrators")))
                Assert.Equal({"Read", "PendChange", "Checkin", "Label", "Merge"}, Permissions(report.ListView1, report.ListBox1, "[Alpha]\Contributors", " -    Carol Roy"))
            End Sub)
    End Sub

    <Fact>
    Public Sub CollectionGroupsTreeShowsThreeLevels()
        Run(Sub()
                CheckLocalhost()
                Choose(2, "DefaultCollection")
                Dim tree = Opened(Of RenamingTool.ReportingTfsCollection)().TreeView1
                Dim validUsers = tree.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "[DefaultCollection]\Project Collection Valid Users")
                Dim contributors = validUsers.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "[Alpha]\Contributors")
                ' The third level lists the groups that a second-level member belongs to.
                ' Contributors, shown under Valid Users, must list exactly that one group.
                Assert.Equal({"[DefaultCollection]\Project Collection Valid Users"}, contributors.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                ' This relies on node order: Alice must be the first member under the first
                ' top-level group.
                Dim alice = tree.Nodes(0).Nodes(0)
                Assert.Equal("Alice Martin", alice.Text)
                Dim groups = alice.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                Assert.Equal(3, groups.Length)
                Assert.Contains("[Alpha]\Project Administrators", groups)
                Assert.Contains("[DefaultCollection]\Project Collection Administrators", groups)
            End Sub)
    End Sub

    <Fact>
    Public Sub UnknownCollectionShowsCollectionUnavailable()
        Run(Sub()
                CheckLocalhost()
                ' Renaming the first collection node makes the report ask for a collection the
                ' server lacks. The test expects one message naming it and an empty tree.
                Main.TreeView1.Nodes(0).Nodes(0).Text = "Archive"
                Choose(2, "Archive")
                Assert.Equal({Text("Error_CollectionUnavailable") & ": Archive"}, Messages)
                Assert.Equal(0, Opened(Of RenamingTool.ReportingTfsCollection)().TreeView1.Nodes.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub ServerReportCoversEveryCollectionAndListsPermissions()
        Run(Sub()
                CheckLocalhost()
                ' Choose with no path acts on the server node and opens the server-wide report,
                ' which covers both collections.
                Choose(1)
                Dim report = Opened(Of RenamingTool.ServerRepTfsProjects)()
                Dim headers = report.ListView1.Groups.Cast(Of ListViewGroup)().Select(Function(g) g.Header).ToArray()
                Assert.Contains("[Alpha]\Contributors", headers)
                Assert.Contains("[Delta]\Contributors", headers)
                ' In this report Dave Smith appears as a nested member of Alpha's Contributors,
                ' with the same permissions as Carol in the project report.
                Assert.Equal({"Read", "PendChange", "Checkin", "Label", "Merge"}, Permissions(report.ListView1, report.ListBox1, "[Alpha]\Contributors", " -    Dave Smith"))
                Assert.Empty(Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub PrintPreviewShowsTheHeadingAndTheRowsByGroup()
        Run(Sub()
                CheckLocalhost()
                Choose(3, "DefaultCollection", "Alpha")
                Opened(Of RenamingTool.reprotTfsProject)().btnPrint.PerformClick()
                ' Each preview item is read back as text, so the order of lines on the page can be
                ' checked.
                Dim shown = Opened(Of RenamingTool.CrystalViewer)().CrystalReportViewer1.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToList()
                ' The first line is the localized heading followed directly by the project name,
                ' with no separator.
                Assert.Equal(Text("reportProject") & "Alpha", shown(0))
                Dim group = shown.IndexOf("[Alpha]\Readers")
                ' The line after a group header is the member, indented four spaces, then a tab
                ' and the kind.
                Assert.Equal("    Dave Smith" & vbTab & "User", shown(group + 1))
            End Sub)
    End Sub
End Class

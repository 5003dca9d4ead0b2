''' <summary>Jobs 3 to 6: checking a server, project details, renaming a project and changing its description.</summary>
Public Class TreeTests

    ''' <summary>
    ''' Collects node texts in tree order, so tests can compare or search a level of the tree.
    ''' </summary>
    Private Shared Function Names(ByVal nodes As TreeNodeCollection) As String()
        Return nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
    End Function

    ''' <summary>
    ''' Double-clicks a project under the first server node, then saves the new name in the rename
    ''' dialog. The handler is called by its name with a two-click left-button event at 0,0. The
    ''' dialog is returned so a caller can retry when the save is refused. First throws if the
    ''' collection or project text is not found.
    ''' </summary>
    Private Shared Function Rename(ByVal collection As String, ByVal project As String, ByVal newName As String) As RenamingTool.ChangeProject
        Dim node = Main.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = collection).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = project)
        Handle(Main, "TreeView1_NodeMouseDoubleClick1", New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 2, 0, 0), Main.TreeView1)
        Dim dialog = Opened(Of RenamingTool.ChangeProject)()
        dialog.txtProjectNewName.Text = newName
        dialog.btnSave.PerformClick()
        Return dialog
    End Function

    <Fact>
    Public Sub CheckListsCollectionsAndProjects()
        Run(Sub()
                CheckLocalhost()
                Assert.Empty(Messages)
                Dim server = Main.TreeView1.Nodes(0)
                Assert.Equal("localhost", server.Text)
                ' Collections must appear under the server node in this order; tests index them as
                ' Nodes(0) and Nodes(1).
                Assert.Equal({"DefaultCollection", "Research"}, Names(server.Nodes))
                Assert.Contains("Alpha", Names(server.Nodes(0).Nodes))
                Assert.Contains("Delta", Names(server.Nodes(1).Nodes))
            End Sub)
    End Sub

    <Fact>
    Public Sub SelectingAProjectShowsItsDetails()
        Run(Sub()
                CheckLocalhost()
                ' Setting SelectedNode alone must fill the details box; no click is needed.
                Main.TreeView1.SelectedNode = Main.TreeView1.Nodes(0).Nodes(1).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Delta")
                Dim details = Main.txtDescription.Text
                Assert.Contains("Delta", details)
                Assert.Contains("Research", details)
                Assert.Contains("localhost", details)
                ' The details name the project, collection and server, and end with the project
                ' description.
                Assert.EndsWith("Delta data analysis", details)
            End Sub)
    End Sub

    <Fact>
    Public Sub RenameOn2012ChangesEveryCatalogAndTheReport()
        Run(Sub()
                CheckLocalhost("2012")
                Rename("DefaultCollection", "Beta", "Omega")
                Assert.Empty(Messages)
                Assert.Contains("Omega", Names(Main.TreeView1.Nodes(0).Nodes(0).Nodes))
                Assert.DoesNotContain("Beta", Names(Main.TreeView1.Nodes(0).Nodes(0).Nodes))
                ' A 2012 rename has to reach several catalogs: the security scope in
                ' Tfs_Configuration, group display names in the collection database, and the
                ' report server catalog.
                Assert.Equal(1, Scalar("Tfs_Configuration", "SELECT count(*) FROM [dbo].[tbl_security_projects] WHERE [scope_name] = 'Omega'"))
                Assert.Equal(1, Scalar("Tfs_DefaultCollection", "SELECT count(*) FROM [dbo].[ADObjects] WHERE [DisplayName] = '[Omega]\Contributors'"))
                Assert.Equal(1, Scalar("ReportServer$TFSD", "SELECT count(*) FROM [dbo].[Catalog] WHERE [Name] = 'Omega'"))
                ' No access-control entry may keep the old version-control token "$/Beta/".
                Assert.Equal(0, Scalar("Tfs_DefaultCollection", "SELECT count(*) FROM [dbo].[tbl_SecurityAccessControlEntry] WHERE [SecurityToken] = '$/Beta/'"))
                Choose(3, "DefaultCollection", "Omega")
                ' After the rename, the project report must list groups under the new "[Omega]\"
                ' prefix.
                Assert.Contains("[Omega]\Contributors", Opened(Of RenamingTool.reprotTfsProject)().ListView1.Groups.Cast(Of ListViewGroup)().Select(Function(g) g.Header))
            End Sub)
    End Sub

    <Fact>
    Public Sub RenameOn2010ChangesEveryCatalogAndKeepsTheDescriptionWhenAsked()
        Run(Sub()
                CheckLocalhost("2010")
                Dim node = Main.TreeView1.Nodes(0).Nodes(1).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Gamma")
                Handle(Main, "TreeView1_NodeMouseDoubleClick1", New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 2, 0, 0), Main.TreeView1)
                Dim dialog = Opened(Of RenamingTool.ChangeProject)()
                dialog.txtProjectNewName.Text = "Sigma"
                ' Ticking chkDescription lets the same save also replace the description, which
                ' the details then show.
                dialog.chkDescription.Checked = True
                dialog.txtDescription.Text = "Sigma prototypes"
                dialog.btnSave.PerformClick()
                Assert.Empty(Messages)
                Main.TreeView1.SelectedNode = Main.TreeView1.Nodes(0).Nodes(1).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Sigma")
                Assert.EndsWith("Sigma prototypes", Main.txtDescription.Text)
                ' On 2010 the rename must also reach the warehouse project dimension and the
                ' report paths under "/TfsReports/Research/".
                Assert.Equal(1, Scalar("Tfs_Warehouse", "SELECT count(*) FROM [dbo].[DimTeamProject] WHERE [ProjectNodeName] = 'Sigma'"))
                Assert.Equal(2, Scalar("ReportServer$TFSD", "SELECT count(*) FROM [dbo].[Catalog] WHERE [Path] LIKE '/TfsReports/Research/Sigma%'"))
                ' Build definition process parameters and version-control items must point at the
                ' new "$/Sigma/" path.
                Assert.Equal(1, Scalar("Tfs_Research", "SELECT count(*) FROM [dbo].[tbl_BuildDefinition] WHERE [ProcessParameters] LIKE '%$/Sigma/%'"))
                Assert.Equal(1, Scalar("Tfs_Research", "SELECT count(*) FROM [dbo].[tbl_Version] WHERE [ChildItem] = 'Sigma\'"))
            End Sub)
    End Sub

    <Fact>
    Public Sub RenameRefusesBadNamesAndShowsADatabaseFailure()
        Run(Sub()
                CheckLocalhost()
                Dim dialog = Rename("DefaultCollection", "Alpha", "")
                ' Each of these names is refused with Error_RenamingProject: a "#" character, a
                ' project name used in another collection, the server name, a leading underscore,
                ' a trailing dot, and "con".
                For Each refused In {"Al#pha", "Delta", "localhost", "_Alpha", "Alpha.", "con"}
                    dialog.txtProjectNewName.Text = refused
                    dialog.btnSave.PerformClick()
                Next
                ' The empty name from Rename gives Error_NoNewName first, then six rename errors.
                ' The dialog stays open throughout.
                Assert.Equal({Text("Error_NoNewName")}.Concat(Enumerable.Repeat(Text("Error_RenamingProject"), 6)), Messages)
                Assert.False(dialog.IsDisposed)
                DataTierDown(dialog)
                dialog.txtProjectNewName.Text = "Zeta"
                ' A valid name still fails when the data tier is down. That adds an eighth
                ' message, Main is enabled again, and Alpha keeps its old name in the catalog.
                dialog.btnSave.PerformClick()
                Assert.Equal(8, Messages.Count)
                Assert.True(Main.Enabled)
                Assert.Equal(1, Scalar("Tfs_Configuration", "SELECT count(*) FROM [dbo].[tbl_CatalogResource] WHERE [DisplayName] = 'Alpha'"))
                CheckLocalhost("2012", "localhost,1433")
                Rename("DefaultCollection", "Alpha", "localhost,1433")
                ' Only this message is expected, so the earlier eight don't count here. A name
                ' equal to the second value given to CheckLocalhost is refused.
                Assert.Equal({Text("Error_RenamingProject")}, Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub ChangeDescriptionShowsInTheDetails()
        Run(Sub()
                CheckLocalhost()
                Choose(2, "DefaultCollection", "Alpha")
                ' With the data tier down, saving the description gives one message and must leave
                ' Main enabled.
                DataTierDown(Opened(Of RenamingTool.ChangeDescription)())
                Opened(Of RenamingTool.ChangeDescription)().btnSave.PerformClick()
                Assert.Single(Messages)
                Assert.True(Main.Enabled)
                ' Choose returns the project node, whose index is used below to select it again.
                Dim node = Choose(2, "DefaultCollection", "Alpha")
                Dim dialog = Opened(Of RenamingTool.ChangeDescription)()
                dialog.txtDescription.Text = "Alpha web site, second edition"
                dialog.btnSave.PerformClick()
                ' Selecting the node again reloads the details, which must end with the saved
                ' description.
                Main.TreeView1.SelectedNode = Main.TreeView1.Nodes(0).Nodes(0).Nodes(node.Index)
                Assert.EndsWith("Alpha web site, second edition", Main.txtDescription.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub UnreachableDataTierOrTfsShowsItsError()
        Run(Sub()
                ' The first entry's data tier uses port 1 and should give a database error. The
                ' second entry names a different TFS host and should give the TFS error.
                Start("localhost|localhost\TFS,1|2012", "127.0.0.2|localhost\TFS,1433|2012")
                Main.cmbServer.SelectedItem = "localhost"
                Main.btnCheckServer.PerformClick()
                Assert.Equal({Text("Error_DatabaseServer")}, Messages)
                Main.cmbServer.SelectedItem = "127.0.0.2"
                Main.btnCheckServer.PerformClick()
                Assert.Equal(Text("Error_TfsServer"), Messages.Last())
                ' After the TFS error, the server node is shown with no collections under it.
                Assert.Equal(0, Main.TreeView1.Nodes(0).Nodes.Count)
            End Sub)
    End Sub
End Class

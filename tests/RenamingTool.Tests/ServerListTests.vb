''' <summary>Jobs 1, 2 and 12 to 14: the server list of servers.txt, and the Servers menu.</summary>
Public Class ServerListTests

    <Fact>
    Public Sub StartListsTheServersAndLeavesCheckDisabled()
        Run(Sub()
                ' Each entry is "server|data tier|version". The name tfs1 appears twice here, yet
                ' the combo must hold it once, and the names come out sorted.
                Start("tfs2|db2\TFS|2010", "tfs1|db1\TFS|2012", "tfs1|other|2010")
                Assert.Equal({"tfs1", "tfs2"}, Main.cmbServer.Items.Cast(Of String)())
                ' Check stays disabled until a server is picked from the combo.
                Assert.False(Main.btnCheckServer.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingAServerShowsItsDataTierAndEnablesCheck()
        Run(Sub()
                Start("tfs1|db1\TFS|2012", "tfs2|db2\TFS|2010")
                ' Picking a server fills the name, data tier and version from the second and third
                ' fields of its entry.
                Main.cmbServer.SelectedItem = "tfs2"
                Assert.Equal("tfs2", Main.txtServerName.Text)
                Assert.Equal("db2\TFS", Main.txtDataServer.Text)
                Assert.Equal("2010", Main.getVersion())
                Assert.True(Main.btnCheckServer.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub AddSavesANewServerAndRefusesAMissingFieldOrAnExistingName()
        Run(Sub()
                Start("tfs1|db1\TFS|2012")
                Main.AddToolStripMenuItem.PerformClick()
                Dim add = Opened(Of RenamingTool.addForm)()
                ' Add opens the shared addForm on tab 0; Edit uses tab 1 and Delete uses tab 2.
                Assert.Equal(0, add.TabControl1.SelectedIndex)
                add.txtTfsServerAdd.Text = "tfs0"
                add.txtTfsDataAdd.Text = "db0\TFS"
                add.btnAdd.PerformClick()
                ' With no version chosen, the add is refused with Error_FillOutServer and nothing
                ' is saved.
                Assert.Equal({Text("Error_FillOutServer")}, Messages)
                add.cmbVersion1.SelectedItem = "2010"
                add.txtTfsServerAdd.Text = "tfs1"
                add.btnAdd.PerformClick()
                ' A name that already exists is refused even when every field is filled.
                Assert.Equal(Text("Error_ServerExist"), Messages.Last())
                add.txtTfsServerAdd.Text = "tfs0"
                add.btnAdd.PerformClick()
                Assert.True(add.IsDisposed)
                ' A valid add closes the form and rewrites servers.txt sorted by name, so tfs0
                ' comes before tfs1. The combo is reloaded to match.
                Assert.Equal({"tfs0|db0\TFS|2010", "tfs1|db1\TFS|2012"}, IO.File.ReadAllLines("servers.txt"))
                Assert.Equal({"tfs0", "tfs1"}, Main.cmbServer.Items.Cast(Of String)())
            End Sub)
    End Sub

    <Fact>
    Public Sub EditChangesTheDataTierAndVersion()
        Run(Sub()
                Start("tfs1|db1\TFS|2012", "tfs2|db2\TFS|2012")
                Main.EditToolStripMenuItem.PerformClick()
                Dim edit = Opened(Of RenamingTool.addForm)()
                Assert.Equal(1, edit.TabControl1.SelectedIndex)
                edit.ListBox1.SelectedItem = "tfs2"
                edit.txtTfsDataEdit.Text = "db9\TFS"
                ' The version is set through Text rather than SelectedItem, and the edit must
                ' still save it.
                edit.cmbVersion2.Text = "2010"
                edit.btnEdit.PerformClick()
                ' Only the selected server's line changes; tfs1 keeps its entry.
                Assert.Equal({"tfs1|db1\TFS|2012", "tfs2|db9\TFS|2010"}, IO.File.ReadAllLines("servers.txt"))
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheServer()
        Run(Sub()
                Start("tfs1|db1\TFS|2012", "tfs2|db2\TFS|2012")
                Main.DeleteToolStripMenuItem.PerformClick()
                Dim delete = Opened(Of RenamingTool.addForm)()
                Assert.Equal(2, delete.TabControl1.SelectedIndex)
                delete.ListBox2.SelectedItem = "tfs1"
                delete.btnDelete.PerformClick()
                Assert.Equal({"tfs2|db2\TFS|2012"}, IO.File.ReadAllLines("servers.txt"))
                Assert.Equal({"tfs2"}, Main.cmbServer.Items.Cast(Of String)())
                ' Main must be enabled again once the delete is done.
                Assert.True(Main.Enabled)
            End Sub)
    End Sub
End Class

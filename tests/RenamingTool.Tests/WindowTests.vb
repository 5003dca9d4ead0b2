''' <summary>Jobs 15 to 18: language, help, closing and the report cache.</summary>
Public Class WindowTests

    <Fact>
    Public Sub FrenchSwitchesTheMenusAndTheDialogsOpenedAfterwards()
        Run(Sub()
                Start("tfs1|db1\TFS|2012")
                Main.FraToolStripMenuItem.PerformClick()
                Assert.Equal("Serveurs", Main.ServersToolStripMenuItem.Text)
                Assert.Equal("Vérifier", Main.btnCheckServer.Text)
                Main.AddToolStripMenuItem.PerformClick()
                ' Opened returns the most recently opened addForm, so this checks that a dialog
                ' opened after the switch also picks up French.
                Assert.Equal("Ajouter", Opened(Of RenamingTool.addForm)().TabAdd.Text)
                ' Switching back to English on the same window shows the change can be reversed.
                Main.EngToolStripMenuItem.PerformClick()
                Assert.Equal("Servers", Main.ServersToolStripMenuItem.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub HelpExplainsTheNamingRules()
        Run(Sub()
                Start("tfs1|db1\TFS|2012")
                Main.ChangingProjectNameToolStripMenuItem.PerformClick()
                ' The help window is read through its default instance, since the menu click
                ' returns no reference to it.
                Dim help = RenamingTool.My.MyProject.Forms.helpNamingForm
                Assert.True(help.Visible)
                Assert.Contains("CON, AUX, PRN, COM1, LPT2", help.txtRules.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub CloseAsksAndClosesOnlyOnYes()
        Run(Sub()
                Start("tfs1|db1\TFS|2012")
                Answer = DialogResult.No
                Main.CloseToolStripMenuItem1.PerformClick()
                ' Answering No must record exactly one message, the close prompt in English, and
                ' leave the window open.
                Assert.Equal({Text("CloseScreen.Message")}, Messages)
                Assert.True(Main.Visible)
                Answer = DialogResult.Yes
                ' The reference is kept because Main would return a new default instance once this
                ' one is disposed.
                Dim window = Main
                window.CloseToolStripMenuItem1.PerformClick()
                Assert.True(window.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub CachedReportCreatesAReportInTheSameContainer()
        ' No form is shown, so this test does not need the UI thread.
        Dim container As New ComponentModel.Container()
        Dim cache As New RenamingTool.CachedCrystalReport1()
        container.Add(cache)
        Dim report = cache.CreateReport()
        Assert.IsType(Of RenamingTool.CrystalReport1)(report)
        Assert.Same(container, report.Site.Container)
    End Sub
End Class

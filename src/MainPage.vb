Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.TeamFoundation
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.Framework.Client
Imports Microsoft.TeamFoundation.Framework.Common
Imports System.Collections.ObjectModel
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection.Assembly
Imports System.Reflection
Imports System.Resources
Imports RenamingTool.addForm

Public Class MainPage
    Private serverName As String
    Private ProjectCollection As String
    Private ProjectName As String
    Private NewName As String
    ''' <summary>
    ''' Set to False once a tree has been filled without error.
    ''' </summary>
    Private StartUp As Boolean = True
    ''' <summary>
    ''' Each flag is reset whenever its text box changes, so a value counts as checked only until
    ''' the user edits it again.
    ''' </summary>
    Private tfsServerChecked, dataServerChecked As Boolean
    ''' <summary>
    ''' Position of the collection node being filled under the server node, reused as the first
    ''' index into Descript.
    ''' </summary>
    Private collectionIndex As Integer = 0
    ''' <summary>
    ''' Position of the project node within its collection, reused as the second index into
    ''' Descript.
    ''' </summary>
    Private projectIndex As Integer = 0
    Dim maxCollection As Integer = 0
    Dim maxProject As Integer = 0
    ''' <summary>
    ''' While False, the next project found triggers a one-time sizing of Descript;
    ''' btnCheckServer_Click clears it so every check sizes the grid again.
    ''' </summary>
    Dim start As Boolean = False
    ''' <summary>
    ''' Project descriptions indexed by (collection position, project position), the same positions
    ''' the nodes have in TreeView1, which lets getDescription read them back from the selected
    ''' node.
    ''' </summary>
    Dim Descript(, ) As String
    Dim Nselection As String
    Dim Version As String
    ''' <summary>
    ''' Fields of the servers.txt line being parsed, filled by extractString and read by chargeIt.
    ''' </summary>
    Dim Champs As New ArrayList
    ''' <summary>
    ''' Flat list of every collection name followed by the names of its projects, in tree order,
    ''' rebuilt by each FillTreeView.
    ''' </summary>
    Private CPNames As New ArrayList
    Public langFra As Boolean = False
    ''' <summary>
    ''' ResourceManager.GetString without a culture argument uses the thread's CurrentUICulture, so
    ''' the language menu items change what every later lookup returns.
    ''' </summary>
    Dim LocRM As New ResourceManager("RenamingTool.Resource", GetType(MainPage).Assembly)

    Private Sub txtServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServerName.TextChanged
        ' Editing the server name invalidates any earlier check and removes the tree built for the
        ' old name.
        Me.tfsServerChecked = False
        TreeView1.Nodes.Clear()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters: the file must be read and the combo filled before cmbItem decides whether
        ' the check button can be enabled.
        Me.initialize()
        Me.ReadingFile()
        Me.cmbItem()
    End Sub

    Private Sub initialize()
        txtServerName.Text = ""
        txtDataServer.Text = ""
        txtDescription.Text = ""

    End Sub

    Private Sub CloseToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem1.Click
        Dim options As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim result As DialogResult

        'Displays the MessageBox.
        result = MessageBox.Show(LocRM.GetString("CloseScreen.Message"), LocRM.GetString("CloseScreen.text"), options, _
        MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

        'Gets the result of the MessageBox display.
        If result = DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

    Private Sub btnCheckServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckServer.Click
        ' Clearing start makes FillTreeView resize Descript for the server about to be read.
        Me.start = False
        Me.serverName = Me.txtServerName.Text
        ' checkdata sets dataServerChecked, and FillTreeView builds nothing unless that flag is
        ' True.
        Me.checkdata()
        Me.FillTreeView(Me.serverName)

    End Sub

    ''' <summary>
    ''' Returns the text after the last backslash, or after the last slash when there is no
    ''' backslash; for example "srv\DefaultCollection" gives "DefaultCollection", "a/b/Coll" gives
    ''' "Coll", and a string with neither gives itself.
    ''' </summary>
    Function splitingLast(ByVal change As String) As String
        Dim Deli() = {"\"c}
        Dim tabSplit() As String
        Dim Deli2() = {"/"c}
        Dim tabSplit2() As String
        Dim newString As String

        tabSplit = change.Split(Deli)
        tabSplit2 = change.Split(Deli2)
        ' A single piece means no backslash was found, so the slash split is used instead.
        If tabSplit.Length = 1 Then
            newString = tabSplit2(tabSplit2.Length - 1)
        Else
            newString = tabSplit(tabSplit.Length - 1)
        End If
        Return newString
    End Function

    Private Sub checkdata()
        Try

            Dim tfsUri_database As String
            ' Builds a Windows-authentication connection string for the Tfs_Configuration database
            ' on the data-tier server typed by the user.
            tfsUri_database = "Data Source=" & txtDataServer.Text & ";Initial Catalog=Tfs_Configuration" & ";Integrated Security=True"

            Dim strSQL As String = "Select * from [dbo].[tbl_CatalogResource]"

            Using conn As New SqlConnection(tfsUri_database)
                Dim cmd As New SqlCommand(strSQL)
                cmd.Connection = conn
                conn.Open()
                ' The reader's rows are not used; the query only has to run without an exception
                ' for the data server to count as reachable.
                cmd.ExecuteReader()
                cmd.Connection.Close()
            End Using

            dataServerChecked = True
        Catch ex As Exception
            ' Any failure, from a bad server name to a missing table or a denied login, ends up
            ' here and marks the data server as unchecked.
            MessageBox.Show(LocRM.GetString("Error_DatabaseServer"), "Alert", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            dataServerChecked = False
        End Try
    End Sub

    Private Sub txtDataServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDataServer.TextChanged
        ' Editing the data-tier name invalidates the earlier database check and clears the tree.
        dataServerChecked = False
        TreeView1.Nodes.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds the server, collection and project tree for sArgs and refills CPNames and Descript;
    ''' when the data server is not checked it only clears the tree.
    ''' </summary>
    Sub FillTreeView(ByVal sArgs As String)

        TreeView1.Nodes.Clear()
        CPNames.Clear()
        If dataServerChecked Then

            Try
                collectionIndex = 0
                tfsUri = New Uri("http://" & sArgs & ":8080/tfs")
                TreeView1.Nodes.Add(sArgs)
                ' Tags "Server", "Collection" and "Project" tell the click handlers and
                ' AfterSelect which level a node belongs to.
                TreeView1.Nodes(0).Tag = "Server"
                configurationServer = TfsConfigurationServerFactory.GetConfigurationServer(tfsUri)
                ' The False argument limits the query to direct children of the root, which are
                ' the project collections.
                collectionNodes = configurationServer.CatalogNode.QueryChildren(New Guid() {CatalogResourceTypes.ProjectCollection}, False, CatalogQueryOptions.None)
                For Each collectionNode As CatalogNode In collectionNodes
                    ' projectIndex starts again at 0 for each collection because project nodes are
                    ' indexed within their own collection.
                    projectIndex = 0
                    ' convert the catalog node ID into a GUID
                    Dim collectionId As New Guid(collectionNode.Resource.Properties("InstanceID"))

                    ' retrieve the team project collection name
                    Dim ProjCollection As TfsTeamProjectCollection = configurationServer.GetTeamProjectCollection(collectionId)
                    TreeView1.Nodes(0).Nodes.Add(ProjCollection.Name)
                    ' The node is added with the full collection name, then its text is shortened
                    ' to the part after the last separator.
                    TreeView1.Nodes(0).Nodes(collectionIndex).Text = Me.splitingLast(ProjCollection.Name)
                    TreeView1.Nodes(0).Nodes(collectionIndex).Tag = "Collection"
                    TreeView1.Nodes(0).Nodes(collectionIndex).ImageIndex = 1
                    TreeView1.Nodes(0).Nodes(collectionIndex).SelectedImageIndex = 1
                    CPNames.Add(Me.splitingLast(ProjCollection.Name))
                    ' Queries only the direct team project children of this collection.
                    projectNodes = collectionNode.QueryChildren(New Guid() {CatalogResourceTypes.TeamProject}, False, CatalogQueryOptions.None)
                    For Each projectNode As CatalogNode In projectNodes
                        TreeView1.Nodes(0).Nodes(collectionIndex).Nodes.Add(projectNode.Resource.DisplayName)
                        TreeView1.Nodes(0).Nodes(collectionIndex).Nodes(projectIndex).Tag = "Project"
                        TreeView1.Nodes(0).Nodes(collectionIndex).Nodes(projectIndex).ForeColor = Color.Navy
                        TreeView1.Nodes(0).Nodes(collectionIndex).Nodes(projectIndex).ImageIndex = 2
                        TreeView1.Nodes(0).Nodes(collectionIndex).Nodes(projectIndex).SelectedImageIndex = 2
                        CPNames.Add(projectNode.Resource.DisplayName)
                        If start = False Then
                            ' Sizing happens on the first project, before the first write into
                            ' Descript; although it reassigns the projectNodes field, the loop
                            ' above keeps enumerating the collection it started with.
                            Me.countCollectionAndProjects()
                            start = True
                        End If
                        ' Descript must already be sized, so a write here depends on
                        ' countCollectionAndProjects having run for this check.
                        Descript(collectionIndex, projectIndex) = projectNode.Resource.Description
                        projectIndex = projectIndex + 1
                    Next projectNode

                    collectionIndex += 1
                Next collectionNode
                TreeView1.ExpandAll()
                tfsServerChecked = True
                StartUp = False
            Catch ex As Exception
                ' A failure after some nodes were added leaves the partial tree on screen with
                ' tfsServerChecked False.
                MessageBox.Show(LocRM.GetString("Error_TfsServer"), "Alert", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                tfsServerChecked = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' These getters read the selected node at different depths, so each suits only one level: the
    ''' server node, a collection node or a project node.
    ''' </summary>
    Function getServerNameFromServer() As String
        Return TreeView1.SelectedNode.Text
    End Function

    Function getCollectionNameFromCollection() As String
        Return TreeView1.SelectedNode.Text
    End Function

    Function getServerNameFromCollection() As String
        Return (TreeView1.SelectedNode.Parent.Text)
    End Function

    Public Function getProjectName() As String
        Return TreeView1.SelectedNode.Text
    End Function

    Public Function getCollectionName() As String
        Return TreeView1.SelectedNode.Parent.Text
    End Function

    Public Function getServerName() As String
        ' Valid only when a project node is selected, since it climbs two levels to the server
        ' node.
        Return TreeView1.SelectedNode.Parent.Parent.Text
    End Function

    Public Function getDataTierName() As String
        Return txtDataServer.Text
    End Function

    Function getSelection() As String
        Return Nselection
    End Function

    Function getVersion() As String
        Return Version
    End Function

    ''' <summary>
    ''' Returns a copy so callers can change the list without changing CPNames.
    ''' </summary>
    Function getAllNames() As ArrayList
        Dim newCPNames As New ArrayList
        For Each obj In CPNames
            newCPNames.Add(obj)
        Next
        Return newCPNames
    End Function

    Function getDescription() As String
        ' Parent.Index and Index match collectionIndex and projectIndex as they were when the node
        ' was filled, because nodes were added in the same order as the Descript entries.
        Return Descript(TreeView1.SelectedNode.Parent.Index, TreeView1.SelectedNode.Index)
    End Function

    ''' <summary>
    ''' Handles the project context menu; the Tag set in TreeView1_NodeMouseClick picks the form to
    ''' open.
    ''' </summary>
    Private Sub menuChoice(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Gets the objectsender into a
        ' ToolStripMenuItem object.
        Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        ' The drop down menu item.
        Dim result As Integer = CType(tsmi.Tag, Integer)

        If result = 1 Then
            Dim obj As New RenamingTool.ChangeProject
            ' An owned form stays on top of this form and is minimized and closed with it.
            obj.Owner = Me
            obj.Show()
            ' This only drops the local variable; the shown form stays open.
            obj = Nothing
        ElseIf result = 2 Then
            Dim obj As New RenamingTool.ChangeDescription
            obj.Owner = Me
            obj.Show()
            obj = Nothing
        ElseIf result = 3 Then
            Dim obj As New RenamingTool.reprotTfsProject
            obj.Owner = Me
            obj.Show()
            obj = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Handles the collection context menu, where Tag 1 opens the project report and Tag 2 the
    ''' collection report.
    ''' </summary>
    Private Sub menuChoice2(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Gets the objectsender into a
        ' ToolStripMenuItem object.
        Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        ' The drop down menu item.
        Dim result As Integer = CType(tsmi.Tag, Integer)

        If result = 1 Then
            Dim obj As New RenamingTool.reprotTfsProject
            obj.Owner = Me
            obj.Show()
            obj = Nothing
        ElseIf result = 2 Then
            Dim obj As New RenamingTool.ReportingTfsCollection
            obj.Owner = Me
            obj.Show()
            obj = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Handles the server context menu, which has a single entry.
    ''' </summary>
    Private Sub menuChoice3(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Gets the objectsender into a
        ' ToolStripMenuItem object.
        Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        ' The drop down menu item.
        Dim result As Integer = CType(tsmi.Tag, Integer)

        If result = 1 Then
            Dim obj As New RenamingTool.ServerRepTfsProjects
            obj.Owner = Me
            obj.Show()
            obj = Nothing
        End If
    End Sub
    ''' <summary>
    ''' A left double-click on a project node opens the same form as the first project context menu
    ''' entry.
    ''' </summary>
    Private Sub TreeView1_NodeMouseDoubleClick1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        ' Left mouse button is clicked (not right).
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Select the node.
            TreeView1.SelectedNode = e.Node

            ' if a node has been select or not (Project...)
            If TreeView1.SelectedNode.Tag = "Project" Then
                Dim obj As New RenamingTool.ChangeProject
                obj.Owner = Me
                obj.Show()
                obj = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the description panel only for project nodes, because the getters it uses need the
    ''' project, collection and server levels; any other selection leaves the panel empty.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        txtDescription.Clear()
        If TreeView1.SelectedNode.Tag = "Project" Then
            Dim chaine As String
            chaine = LocRM.GetString("Form1.txtDescription.text1") & vbTab & Me.getProjectName & vbCrLf & LocRM.GetString("Form1.txtDescription.text2") & vbTab & Me.getCollectionName & vbCrLf & LocRM.GetString("Form1.txtDescription.text3") & vbTab & Me.getServerName() & vbCrLf & vbCrLf & LocRM.GetString("Form1.txtDescription.text4") & vbCrLf & Me.getDescription
            txtDescription.Text = chaine

        Else
        End If
    End Sub

    ''' <summary>
    ''' Sizes Descript to fit the largest collection; for example 3 collections with at most 5
    ''' projects each give ReDim (3, 5), which allows indexes 0 to 3 and 0 to 5.
    ''' </summary>
    Private Sub countCollectionAndProjects()
        Me.maxProject = 0

        Me.maxCollection = Me.collectionNodes.Count
        For Each collectionNode As CatalogNode In collectionNodes
            Dim p As Integer
            ' Queries each collection again only to count its projects.
            projectNodes = collectionNode.QueryChildren(New Guid() {CatalogResourceTypes.TeamProject}, False, CatalogQueryOptions.None)
            p = projectNodes.Count
            If p > maxProject Then
                maxProject = p
            End If
        Next collectionNode
        ' ReDim without Preserve discards any descriptions from an earlier server.
        ReDim Me.Descript(maxCollection, maxProject)

    End Sub

    Private Sub EngToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EngToolStripMenuItem.Click
        ' Only the UI culture changes; resourceLanguage then relabels the menus and the button.
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-CA")
        langFra = False

        resourceLanguage()
    End Sub

    Private Sub FraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FraToolStripMenuItem.Click
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("fr-CA")
        langFra = True
        resourceLanguage()
    End Sub

    ''' <summary>
    ''' Loads servers.txt from the current directory and fills the server combo from it; a missing
    ''' file raises an exception during form load.
    ''' </summary>
    Private Sub ReadingFile()
        Dim objReader As System.IO.StreamReader
        Dim chaine As String
        objReader = My.Computer.FileSystem.OpenTextFileReader("servers.txt")

        Using objReader
            Do While objReader.EndOfStream <> True
                chaine = objReader.ReadLine
                ' A line with no bar, such as an empty one, names no server and is skipped.
                If InStr(chaine, "|") <> 0 Then
                    extractString(chaine)
                    chargeIt()
                End If
            Loop
            objReader.Close()
        End Using
        fillcmbServer()
    End Sub

    ''' <summary>
    ''' Splits a line on bars into Champs; for example "srv|data|v1" gives "srv", "data" and "v1",
    ''' and "a||b" gives "a", "" and "b".
    ''' </summary>
    Private Sub extractString(ByVal chaine As String)
        Champs.Clear()
        Dim ind As Integer
        Dim longueur As Integer
        ' size of array varying so it takes the len of the string
        Do
            ind = InStr(chaine, "|")
            Champs.Add(Strings.Left(chaine, ind - 1))
            longueur = Len(chaine) - ind
            chaine = Strings.Right(chaine, longueur)
        Loop Until InStr(chaine, "|") = 0
        ' Whatever follows the last bar becomes the final field, even when it is empty.
        Champs.Add(chaine)
    End Sub
    Friend Structure Servers
        Public TfsServer As String
        Public TfsData As String
        Public TfsVersion As String
    End Structure

    ''' <summary>
    ''' Keyed by application-tier server name, so the combo lists servers in key order.
    ''' </summary>
    Friend Server As New SortedList(Of String, Servers)
    Private Sub chargeIt()
        Dim key As String
        Dim item As New Servers
        ' The key and TfsServer hold the same text, which lets cmbServer_SelectedIndexChanged use
        ' the combo's displayed item as the key.
        key = Champs.Item(0)
        item.TfsServer = Champs.Item(0)
        item.TfsData = Champs.Item(1)
        item.TfsVersion = Champs.Item(2)
        ' When a server name appears twice in the file, the first line wins and later ones are
        ' ignored.
        If Server.ContainsKey(key) = True Then
        Else
            Server.Add(key, item)
        End If
    End Sub

    ''' <summary>
    ''' Catalog state shared by FillTreeView and countCollectionAndProjects.
    ''' </summary>
    Dim tfsUri As Uri
    Dim collectionNodes As ReadOnlyCollection(Of CatalogNode)
    Dim projectNodes As ReadOnlyCollection(Of CatalogNode)
    Dim configurationServer As TfsConfigurationServer
    Private Sub fillcmbServer()
        cmbServer.Items.Clear()

        For Each key As String In Server.Keys
            cmbServer.Items.Add(Server.Item(key).TfsServer)
        Next

    End Sub

    Private Sub cmbServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbServer.SelectedIndexChanged
        TreeView1.Nodes.Clear()
        ' Setting both text boxes fires their TextChanged handlers, which clear both checked
        ' flags, so the new server has to be checked again.
        txtServerName.Text = Server(cmbServer.SelectedItem).TfsServer
        txtDataServer.Text = Server(cmbServer.SelectedItem).TfsData
        ' Kept for other forms, which read it through getVersion.
        Version = (Server(cmbServer.SelectedItem).TfsVersion)
        Me.cmbItem()
    End Sub

    ''' <summary>
    ''' Add, Edit and Delete each open a new addForm on a different tab: 0, 1 and 2.
    ''' </summary>
    Private Sub AddToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripMenuItem.Click
        Dim obj As New RenamingTool.addForm
        obj.Owner = Me
        obj.Show()
        obj.TabControl1.SelectTab(0)

    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        Dim obj As New RenamingTool.addForm
        obj.Owner = Me
        obj.Show()
        obj.TabControl1.SelectTab(1)
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Dim obj As New RenamingTool.addForm
        obj.Owner = Me
        obj.Show()
        obj.TabControl1.SelectTab(2)

    End Sub

    Private Sub ChangingProjectNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangingProjectNameToolStripMenuItem.Click
        helpNamingForm.Owner = Me
        helpNamingForm.Show()

    End Sub
    Private Sub TreeView1_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Try
            ' Right mouse button is clicked (not left).
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Select the node.
                TreeView1.SelectedNode = e.Node
                ' The tag of the right-clicked node is kept so other forms can read it through
                ' getSelection.
                Nselection = TreeView1.SelectedNode.Tag

                ' if a node has been select or not (Project...)
                If TreeView1.SelectedNode.Tag = "Project" Then

                    ' ContextMenuStrip name is menuSub.
                    Dim menuSub As New ContextMenuStrip()
                    Dim miXYZ As ToolStripItem

                    ' subMenu item1 maps to the name of the 
                    ' context menu type.
                    miXYZ = menuSub.Items.Add(LocRM.GetString("Form1.menuchoice.item1.text"))

                    ' Tag is mapped to the menu number.
                    miXYZ.Tag = 1

                    ' To share an event handler then add each
                    ' menu item to the same event handler and
                    ' branch the code according to the Tag
                    ' property value.
                    AddHandler miXYZ.Click, AddressOf Me.menuChoice

                    miXYZ = menuSub.Items.Add(LocRM.GetString("Form1.menuchoice.item2.text"))
                    miXYZ.Tag = 2
                    AddHandler miXYZ.Click, AddressOf Me.menuChoice

                    miXYZ = menuSub.Items.Add(LocRM.GetString("Form1.menuchoice.item3.text"))
                    miXYZ.Tag = 3
                    AddHandler miXYZ.Click, AddressOf Me.menuChoice

                    menuSub.Show(TreeView1, e.Location)

                ElseIf TreeView1.SelectedNode.Tag = "Collection" Then
                    ' ContextMenuStrip name is menuSub.
                    Dim menuSub As New ContextMenuStrip()
                    Dim miXYZ As ToolStripItem

                    ' subMenu item1 maps to the name of the 
                    ' context menu type.
                    miXYZ = menuSub.Items.Add(LocRM.GetString("Form1.menuchoice2.item1.text"))

                    ' Tag is mapped to the menu number.
                    miXYZ.Tag = 1

                    ' To share an event handler then add each
                    ' menu item to the same event handler and
                    ' branch the code according to the Tag
                    ' property value.
                    AddHandler miXYZ.Click, AddressOf Me.menuChoice2

                    miXYZ = menuSub.Items.Add(LocRM.GetString("Form1.menuchoice2.item2.text"))
                    miXYZ.Tag = 2
                    AddHandler miXYZ.Click, AddressOf Me.menuChoice2

                    menuSub.Show(TreeView1, e.Location)

                ElseIf TreeView1.SelectedNode.Tag = "Server" Then
                    ' ContextMenuStrip name is menuSub.
                    Dim menuSub As New ContextMenuStrip()
                    Dim miXYZ As ToolStripItem

                    ' subMenu item1 maps to the name of the 
                    ' context menu type.
                    miXYZ = menuSub.Items.Add(LocRM.GetString("Form1.menuchoice3.item1.text"))

                    ' Tag is mapped to the menu number.
                    miXYZ.Tag = 1

                    ' To share an event handler then add each
                    ' menu item to the same event handler and
                    ' branch the code according to the Tag
                    ' property value.
                    AddHandler miXYZ.Click, AddressOf Me.menuChoice3

                    menuSub.Show(TreeView1, e.Location)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Relabels only the menus and the check button; other text is looked up again from LocRM each
    ''' time it is built.
    ''' </summary>
    Private Sub resourceLanguage()
        OptionToolStripMenuItem.Text = LocRM.GetString("Form1.Menu.Option.text")
        langToolStripMenuItem.Text = LocRM.GetString("Form1.Menu.Option.languages.text")
        FraToolStripMenuItem.Text = LocRM.GetString("Form1.Menu.Option.language.fr.text")
        EngToolStripMenuItem.Text = LocRM.GetString("Form1.Menu.Option.language.en.text")
        CloseToolStripMenuItem1.Text = LocRM.GetString("Form1.Menu.Option.Close.text")
        ServersToolStripMenuItem.Text = LocRM.GetString("Form1.Menu.Servers.text")
        AddToolStripMenuItem.Text = LocRM.GetString("Form1.Menu.Servers.Add.text")
        EditToolStripMenuItem.Text = LocRM.GetString("Form1.Menu.Servers.Edit.text")
        DeleteToolStripMenuItem.Text = LocRM.GetString("Form1.Menu.Servers.Delete.text")
        HelpToolStripMenuItem.Text = LocRM.GetString("Form1.Menu.Help.text")
        btnCheckServer.Text = LocRM.GetString("Form1.btnCheckServer.test")
        ChangingProjectNameToolStripMenuItem.Text = LocRM.GetString("form1.ChangeProjectName.text")
    End Sub

    ''' <summary>
    ''' The second test decides the final state, so the check button is enabled only while a server
    ''' is selected in the combo.
    ''' </summary>
    Sub cmbItem()
        If Me.cmbServer.Items.Count = 0 Then
            Me.btnCheckServer.Enabled = False
        Else
            Me.btnCheckServer.Enabled = True
        End If
        If Me.cmbServer.SelectedIndex = -1 Then
            Me.btnCheckServer.Enabled = False
        Else
            Me.btnCheckServer.Enabled = True
        End If

    End Sub

End Class

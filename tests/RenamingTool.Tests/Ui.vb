Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program's forms on one UI thread, as the program itself does (its default instances belong
''' to that thread), and answers each message box with Answer, keeping its text in Messages.
''' </summary>
Module Ui
    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "RenamingTool.Tests")
    Private invoker As Control
    Private ReadOnly LocRM As New Resources.ResourceManager("RenamingTool.Resource", GetType(RenamingTool.MainPage).Assembly)

    ''' <summary>Runs the action on the UI thread and rethrows what it throws.</summary>
    Sub Run(ByVal action As Action)
        If invoker Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim thread As New Thread(Sub()
                                         invoker = New Control()
                                         invoker.CreateControl()
                                         Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                                         AddHandler timer.Tick, AddressOf AnswerMessageBoxes
                                         timer.Start()
                                         ready.Set()
                                         Application.Run()
                                     End Sub)
            thread.IsBackground = True
            thread.SetApartmentState(ApartmentState.STA)
            thread.Start()
            ready.WaitOne()
        End If
        Dim failure As Exception = Nothing
        invoker.Invoke(Sub()
                           Try
                               action()
                           Catch ex As Exception
                               failure = ex
                           End Try
                       End Sub)
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            Dim button As String = If(Answer = DialogResult.Yes, "YesClick", If(Answer = DialogResult.No, "NoClick", "OkClick"))
            box.GetType().GetMethod(button, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {box, EventArgs.Empty})
        Next
    End Sub

    ''' <summary>The program's default MainPage.</summary>
    ReadOnly Property Main As RenamingTool.MainPage
        Get
            Return RenamingTool.My.MyProject.Forms.MainPage
        End Get
    End Property

    ''' <summary>Closes every window, writes servers.txt in the working folder and opens a new MainPage.</summary>
    Sub Start(ByVal ParamArray servers As String())
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        RenamingTool.My.MyProject.Forms.MainPage = Nothing
        IO.Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
        IO.File.WriteAllLines("servers.txt", servers)
        Messages.Clear()
        Answer = DialogResult.OK
        Main.Show()
    End Sub

    ''' <summary>Starts with the stand-in server, chooses it and checks it, as a user does.</summary>
    Sub CheckLocalhost(Optional ByVal version As String = "2012", Optional ByVal dataTier As String = "localhost\TFS,1433")
        Start("localhost|" & dataTier & "|" & version)
        Main.cmbServer.SelectedItem = "localhost"
        Main.btnCheckServer.PerformClick()
    End Sub

    ''' <summary>Points a form's data tier at a port where nothing listens, as when the data tier goes down after the check.</summary>
    Sub DataTierDown(ByVal form As Form)
        form.GetType().GetField("ServerData", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, "localhost\TFS,1")
    End Sub

    ''' <summary>Calls one of a form's private handlers, as its event does.</summary>
    Sub Handle(ByVal target As Object, ByVal handler As String, ByVal e As EventArgs, Optional ByVal sender As Object = Nothing)
        target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {sender, e})
    End Sub

    ''' <summary>Selects the tree node at the path (collection, project), then chooses a menu item of its context menu.</summary>
    Function Choose(ByVal item As Integer, ByVal ParamArray path As String()) As TreeNode
        Dim node As TreeNode = Main.TreeView1.Nodes(0)
        For Each name In path
            node = node.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = name)
        Next
        Handle(Main, "TreeView1_NodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, 0, 0), Main.TreeView1)
        Dim menu As String = If(path.Length = 2, "menuChoice", If(path.Length = 1, "menuChoice2", "menuChoice3"))
        Handle(Main, menu, EventArgs.Empty, New ToolStripMenuItem() With {.Tag = item})
        Return node
    End Function

    Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    Function Text(ByVal key As String) As String
        Return LocRM.GetString(key, New Globalization.CultureInfo("en-CA"))
    End Function

    ''' <summary>One value read back from a catalog of the data tier stand-in, through SqlClient as the program reads.</summary>
    Function Scalar(ByVal catalog As String, ByVal sql As String) As Object
        Using conn As New SqlClient.SqlConnection("Data Source=localhost\TFS,1433;Initial Catalog=" & catalog & ";Integrated Security=True")
            conn.Open()
            Return New SqlClient.SqlCommand(sql, conn).ExecuteScalar()
        End Using
    End Function
End Module

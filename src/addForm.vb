''' <summary>
''' A dialog that adds, edits and deletes entries in MainPage.Server, with one tab per action. Each
''' change updates that dictionary first. fillListBox then rebuilds both list boxes and
''' MainPage.cmbServer from it, and writeText rewrites servers.txt from it, so the UI and the file
''' both follow the dictionary. MainPage is disabled on load, and the button handlers re-enable it
''' before closing. Captions come from LocRM after the UI culture is chosen from MainPage.langFra.
''' </summary>
Public Class addForm

    'Resource
    Dim LocRM As New System.Resources.ResourceManager("RenamingTool.Resource", GetType(MainPage).Assembly)

    Private Sub addForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Language Resource Changed
        If MainPage.langFra Then
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("fr-CA")
        Else
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-CA")
        End If
        ' This must run after the culture is set, because GetString with no culture argument
        ' resolves against the thread's current UI culture.
        languagechange()

        'Disable form menu
        fillListBox()
        ' This disables MainPage while the dialog is open; each button handler below sets Enabled
        ' back to True.
        MainPage.Enabled = False
    End Sub

#Region "Write Text File"
    ''' <summary>
    ''' Rewrites servers.txt with one "server|data|version" line per dictionary entry, in Keys
    ''' order.
    ''' </summary>
    Private Sub writeText()
        Try

            Dim messages As String
            Dim I As Integer = 0

            messages = "" 
            ' Truncating first empties the file even when the dictionary is empty, since the loop
            ' then writes nothing.
            My.Computer.FileSystem.WriteAllText("servers.txt", messages, False)

            'Write in File
            For Each key As String In MainPage.Server.Keys
                messages = MainPage.Server(key).TfsServer & "|" & MainPage.Server(key).TfsData & "|" & MainPage.Server(key).TfsVersion & vbNewLine
                ' The first entry overwrites and later ones append, so two servers give exactly
                ' two lines with no leftover old content.
                If I = 0 Then
                    My.Computer.FileSystem.WriteAllText("servers.txt", messages, False)
                Else
                    My.Computer.FileSystem.WriteAllText("servers.txt", messages, True)
                End If

                I = 1
            Next

        Catch ex As Exception
            ' On an IO failure the dictionary keeps its change, but the file may be partly
            ' written.
            MessageBox.Show(ex.Message, "Alert Notice", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
#End Region

#Region "Servers Change"
    Private Sub addServer()
        Dim newServer As String
        Dim newInfo As New MainPage.Servers
        
        ' Both text boxes must be non-empty and a version must be selected; the server text
        ' doubles as the dictionary key.
        If txtTfsServerAdd.Text.Length <> 0 And txtTfsDataAdd.Text.Length <> 0 And cmbVersion1.SelectedIndex <> -1 Then

            newServer = txtTfsServerAdd.Text
            newInfo.TfsServer = txtTfsServerAdd.Text
            newInfo.TfsData = txtTfsDataAdd.Text
            newInfo.TfsVersion = cmbVersion1.SelectedItem.ToString()
            ' Keys are server names, so adding a name already present is refused.
            If MainPage.Server.ContainsKey(newServer) Then
                MessageBox.Show(LocRM.GetString("Error_ServerExist"), "Alert Notice", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Else
                ' On success the dictionary is updated, then the lists, then the file; the form
                ' closes only here, so it stays open after a validation message.
                MainPage.Server.Add(newServer, newInfo)
                fillListBox()
                writeText()
                MainPage.Focus()
                Me.Close()
            End If

        Else
            MessageBox.Show(LocRM.GetString("Error_FillOutServer"), "Alert Notice", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If


    End Sub

    ''' <summary>
    ''' With no selection this does nothing and shows no message.
    ''' </summary>
    Private Sub DeleteServer()

        If ListBox2.SelectedIndex <> -1 Then

            Dim deleteServer As String = CType(ListBox2.SelectedItem, String)

            ' The listed text works as the key because add and edit both fill the key and
            ' TfsServer from the same text box.
            MainPage.Server.Remove(deleteServer)

            ListBox2.Items.Remove(deleteServer)

            fillListBox()
            writeText()
        End If

    End Sub

    Private Sub EditServer()

        Dim editServer As String
        Dim editInfo As New MainPage.Servers

        ' Unlike add, the version is not checked; cmbVersion2.Text is taken as typed.
        If ListBox1.SelectedIndex <> -1 And txtTfsDataEdit.Text.Length <> 0 And txtTfsServerEdit.Text.Length <> 0 Then

            editServer = txtTfsServerEdit.Text
            editInfo.TfsServer = txtTfsServerEdit.Text
            editInfo.TfsData = txtTfsDataEdit.Text
            editInfo.TfsVersion = cmbVersion2.Text

            ' The entry is removed before it is added, so the name can be changed or left the
            ' same.
            MainPage.Server.Remove(CStr(ListBox1.SelectedItem))
            MainPage.Server.Add(editServer, editInfo)

            ListBox1.Items.Remove(ListBox1.SelectedItem)

            fillListBox()
            writeText()
        Else
            MessageBox.Show(LocRM.GetString("Error_FillOutServer"), "Alert Notice", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds all three lists from the dictionary, which makes the earlier Items.Remove calls
    ''' redundant but harmless.
    ''' </summary>
    Private Sub fillListBox()
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        MainPage.cmbServer.Items.Clear()
        ListBox2.SelectedItem = False
        For Each key As String In MainPage.Server.Keys
            ListBox1.Items.Add(MainPage.Server(key).TfsServer)
            ListBox2.Items.Add(MainPage.Server(key).TfsServer)
            MainPage.cmbServer.Items.Add(MainPage.Server(key).TfsServer)
        Next
    End Sub

#Region "ButtonClick"
    Private Sub btnCancel1_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel1.Click
        MainPage.Enabled = True
        MainPage.Focus()
        Me.Close()
    End Sub

    Private Sub btnCancel2_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel2.Click
        MainPage.Enabled = True
        MainPage.Focus()
        Me.Close()
    End Sub

    Private Sub btnCancel3_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel3.Click
        MainPage.Enabled = True
        MainPage.Focus()
        Me.Close()
    End Sub


    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click
        MainPage.Enabled = True
        addServer()
    End Sub

    ''' <summary>
    ''' The form closes even when EditServer showed its fill-out message.
    ''' </summary>
    Private Sub btnEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnEdit.Click
        MainPage.Enabled = True
        MainPage.Focus()
        EditServer()
        Me.Close()
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        MainPage.Enabled = True
        DeleteServer()
        MainPage.cmbItem()
        MainPage.Focus()
        Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' This loads the selected entry into the edit fields, looking it up with the listed name as
    ''' the key.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex <> -1 Then
            txtTfsServerEdit.Text = MainPage.Server(CStr(ListBox1.SelectedItem)).TfsServer
            txtTfsDataEdit.Text = MainPage.Server(CStr(ListBox1.SelectedItem)).TfsData
            cmbVersion2.Text = MainPage.Server(CStr(ListBox1.SelectedItem)).TfsVersion
        End If
    End Sub

    ''' <summary>
    ''' These fields only display the entry; DeleteServer reads just the ListBox2 selection.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        If ListBox2.SelectedIndex <> -1 Then
            txtTfsServerDelete.Text = MainPage.Server(CStr(ListBox2.SelectedItem)).TfsServer
            txtTfsDataDelete.Text = MainPage.Server(CStr(ListBox2.SelectedItem)).TfsData
            cmbVersion3.Text = MainPage.Server(CStr(ListBox2.SelectedItem)).TfsVersion

        End If
    End Sub

    ''' <summary>
    ''' The add and edit buttons reuse the tab caption keys, and all three cancel buttons share one
    ''' key.
    ''' </summary>
    Private Sub languagechange()
        TabAdd.Text = LocRM.GetString("addForm.addTab.text")
        TabEdit.Text = LocRM.GetString("addForm.editTab.text")
        TabDelete.Text = LocRM.GetString("addForm.deleteTab.text")

        btnCancel1.Text = LocRM.GetString("ChangeDescription.btnCancel.text")
        btnCancel2.Text = LocRM.GetString("ChangeDescription.btnCancel.text")
        btnCancel3.Text = LocRM.GetString("ChangeDescription.btnCancel.text")
        btnAdd.Text = LocRM.GetString("addForm.addTab.text")
        btnEdit.Text = LocRM.GetString("addForm.editTab.text")
        btnDelete.Text = LocRM.GetString("addForm.deleteTab.text")

        Label1.Text = LocRM.GetString("addForm.addTab.label1.text")
        Label2.Text = LocRM.GetString("addForm.addTab.label2.text")


    End Sub
End Class

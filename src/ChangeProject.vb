Imports System.Data.SqlClient
Imports System.Collections.ArrayList
Imports System.Globalization
Imports System.Threading
Imports System.ComponentModel
Imports System.Resources

Public Class ChangeProject
#Region "Fields"
    ''' <summary>
    ''' Old display name of the selected project, read from MainPage at load. It is the value
    ''' matched in every WHERE clause, and authorization compares against it so the project may be
    ''' renamed to a different casing of its own name.
    ''' </summary>
    Private projectName As String
    ''' <summary>
    ''' Collection name, used to build the per-collection catalog name "Tfs_" &amp;
    ''' ProjectCollection, which receives most of the updates.
    ''' </summary>
    Private ProjectCollection As String
    ''' <summary>
    ''' The new name may not equal this value. After a save it is passed to MainPage.FillTreeView to
    ''' reload the tree.
    ''' </summary>
    Private serverName As String
    ''' <summary>
    ''' Used as the Data Source in every connection string this form builds. authorization also
    ''' splits it on backslashes so the new name cannot equal any part of it.
    ''' </summary>
    Private ServerData As String
    ''' <summary>
    ''' Names gathered by MainPage. A new name equal to any entry, ignoring case, is rejected unless
    ''' it is the project's current name.
    ''' </summary>
    Dim AllName As New ArrayList
    ''' <summary>
    ''' Old name after wordReplace. Queries on path-like columns match this form, while queries on
    ''' display columns use projectName as entered.
    ''' </summary>
    Dim projectPathName As String
    ''' <summary>
    ''' New name after wordReplace, written wherever projectPathName is matched. Both path fields
    ''' are set in btnSave_Click before any query method reads them.
    ''' </summary>
    Dim NewprojectPathName As String
    ''' <summary>
    ''' Chooses the query set in btnSave_Click. Only "2010" and "2012" run updates. Any other value
    ''' skips every update, but the tree is still refreshed and the form still closes.
    ''' </summary>
    Dim version As String
    ''' <summary>
    ''' Looks up localized strings from the "RenamingTool.Resource" resources in MainPage's
    ''' assembly. The UI culture set in the Load handler decides which language GetString returns,
    ''' for labels and for error messages alike.
    ''' </summary>
    Dim LocRM As New ResourceManager("RenamingTool.Resource", GetType(MainPage).Assembly)
#End Region

    ''' <summary>
    ''' MainPage was disabled when this form loaded, so it must be re-enabled and focused before
    ''' closing. Cancel writes nothing to any database.
    ''' </summary>
    Private Sub BtnCancel_Click(sender As System.Object, e As System.EventArgs) Handles BtnCancel.Click
        MainPage.Enabled = True
        MainPage.Focus()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Disables MainPage so that the main window cannot change the selection while this form is
    ''' open. It then copies the selected project's details into fields, which every later step
    ''' reads instead of calling MainPage again.
    ''' </summary>
    Private Sub RenameProject_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        MainPage.Enabled = False
        ' The description box starts with the current description. It is written back only when
        ' chkDescription is checked at save time.
        Me.txtDescription.Text = MainPage.getDescription
        'get information on selected project.
        projectName = MainPage.getProjectName()
        ProjectCollection = MainPage.getCollectionName()
        serverName = MainPage.getServerName()
        ServerData = MainPage.getDataTierName()
        version = MainPage.getVersion()
        AllName = MainPage.getAllNames()
        ' The window caption shows the old name, since the new one is still being typed.
        Me.Text = projectName
        ' The culture is set on the UI thread before changeLang runs, so every later
        ' LocRM.GetString call on this thread resolves to the French or English resources.
        If MainPage.langFra = True Then
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("fr-CA")
        Else
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-CA")
        End If
        changeLang()

    End Sub

    ''' <summary>
    ''' Returns True only when the new name passes every check. checkBoo starts False; each rule can
    ''' set it to True and nothing resets it, so a single failed rule is final. On failure the user
    ''' sees one generic localized error, which does not say which rule failed.
    ''' </summary>
    Private Function authorization() As Boolean
        'To chack if the name used is exist or if a word is not authorize by SQL and .NET.
        Dim checkBoo As Boolean = False
        Dim serverParts() As String
        ' An empty box skips every check and shows Error_NoNewName instead of
        ' Error_RenamingProject.
        If txtProjectNewName.Text.Length <> 0 Then
            Dim name As Object
            Dim strChar As String
            ' Duplicate check. With current name "Alpha" and AllName holding "alpha" and "Beta",
            ' the name "ALPHA" matches "alpha" but also equals the current name ignoring case, so
            ' it passes. "beta" matches "Beta" and is rejected.
            For Each name In AllName
                If txtProjectNewName.Text.ToUpper() = name.ToString.ToUpper Then
                    If projectName.ToUpper() <> txtProjectNewName.Text.ToUpper Then
                        checkBoo = True
                    End If
                End If
            Next
            ' The new name may not equal the server name, ignoring case.
            If serverName.ToUpper = txtProjectNewName.Text.ToUpper Then
                checkBoo = True
            End If
            ' Example: "HOST\INST" splits into "HOST" and "INST", so "host", "inst" and
            ' "host\inst" are all rejected. Without a backslash there is one part, and the first
            ' and last part are the same whole string.
            serverParts = ServerData.Split("\")
            If txtProjectNewName.Text.ToUpper = serverParts(0).ToUpper Or txtProjectNewName.Text.ToUpper = serverParts(serverParts.Length - 1).ToUpper Or txtProjectNewName.Text.ToUpper = ServerData.ToUpper Then
                checkBoo = True
            End If

            ' Walks the name one character at a time. Any of the listed punctuation characters
            ' rejects it, including the single quote, the double quote, "[" and "]".
            For i As Integer = 0 To txtProjectNewName.Text.Length - 1
                strChar = txtProjectNewName.Text.Substring(i, 1)
                If strChar = "/" Then
                    checkBoo = True
                ElseIf strChar = ":" Then
                    checkBoo = True
                ElseIf strChar = "\" Then
                    checkBoo = True
                ElseIf strChar = "~" Then
                    checkBoo = True
                ElseIf strChar = "&" Then
                    checkBoo = True
                ElseIf strChar = "%" Then
                    checkBoo = True
                ElseIf strChar = ";" Then
                    checkBoo = True
                ElseIf strChar = "@" Then
                    checkBoo = True
                ElseIf strChar = "'" Then
                    checkBoo = True
                ElseIf strChar = """" Then
                    checkBoo = True
                ElseIf strChar = "?" Then
                    checkBoo = True
                ElseIf strChar = "<" Then
                    checkBoo = True
                ElseIf strChar = ">" Then
                    checkBoo = True
                ElseIf strChar = "|" Then
                    checkBoo = True
                ElseIf strChar = "#" Then
                    checkBoo = True
                ElseIf strChar = "$" Then
                    checkBoo = True
                ElseIf strChar = "*" Then
                    checkBoo = True
                ElseIf strChar = "}" Then
                    checkBoo = True
                ElseIf strChar = "{" Then
                    checkBoo = True
                ElseIf strChar = "," Then
                    checkBoo = True
                ElseIf strChar = "+" Then
                    checkBoo = True
                ElseIf strChar = "=" Then
                    checkBoo = True
                ElseIf strChar = "[" Then
                    checkBoo = True
                ElseIf strChar = "]" Then
                    checkBoo = True
                End If
                ' This check and the checks below it test the whole name rather than strChar, so
                ' they give the same answer on every pass. The text is known to be non-empty here,
                ' so the loop runs at least once and these checks always apply. A leading
                ' underscore rejects the name.
                If txtProjectNewName.Text.Substring(0, 1) = "_" Then
                    checkBoo = True
                End If
                ' A name that starts or ends with a period is rejected. For example, ".core" and
                ' "core." both fail, while "a.b" passes.
                If txtProjectNewName.Text.Substring(0, 1) = "." Or _
                    txtProjectNewName.Text.Substring(txtProjectNewName.Text.Length - 1, 1) = "." Then
                    checkBoo = True
                End If
                ' Only these exact names are rejected, compared in upper case. "con" fails, but
                ' "con1" or "CONSOLE" passes.
                Select Case txtProjectNewName.Text.ToUpper()
                    Case "CON"
                        checkBoo = True
                    Case "AUX"
                        checkBoo = True
                    Case "PRN"
                        checkBoo = True
                    Case "COM1"
                        checkBoo = True
                    Case "LPT2"
                        checkBoo = True
                End Select
            Next
            ' Only a name with no rule broken returns True, and it shows no message.
            If checkBoo = False Then
                Return True
            Else
                MessageBox.Show(LocRM.GetString("Error_RenamingProject"), "Alert Notice", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        Else
            MessageBox.Show(LocRM.GetString("Error_NoNewName"), "Alert Notice", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
        ' Reached from both error branches, after their message has been shown.
        Return False
    End Function

    ''' <summary>
    ''' Validates the name, derives the path forms, runs the version-specific updates and then hands
    ''' control back to MainPage. If validation fails the form stays open with the typed name, so
    ''' the user can correct it.
    ''' </summary>
    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        ' Both branches below reset the cursor, so an early return from validation does not leave
        ' the wait cursor showing.
        Cursor = Cursors.WaitCursor
        If authorization() = True Then
            ' The path forms are computed here because the sqlcode methods read these fields and
            ' never call wordReplace themselves. For example, "my-proj_1" becomes "my\"proj>1".
            projectPathName = wordReplace(projectName)
            NewprojectPathName = wordReplace(txtProjectNewName.Text)
            ' A failed update is shown, and the refreshed tree shows what was changed before it.
            Try
                ' Description() is the last call inside each sqlcode method, so an exception also
                ' skips the description update.
                If version = "2010" Then
                    sqlcode2010()
                ElseIf version = "2012" Then
                    sqlcode2012()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Alert Notice", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
            ' The tree is reloaded for serverName even when an update failed, then MainPage is
            ' re-enabled, because Load disabled it.
            MainPage.FillTreeView(serverName)
            MainPage.Enabled = True
            MainPage.Focus()
            Cursor = Cursors.Arrow
            Me.Close()
        Else
            Cursor = Cursors.Arrow
        End If
    End Sub

    ''' <summary>
    ''' The checkbox also decides in Description whether the text is written. While it is unchecked
    ''' the box is read-only and its text is ignored at save.
    ''' </summary>
    Private Sub chkDescription_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkDescription.CheckedChanged
        If Me.chkDescription.Checked Then
            Me.txtDescription.ReadOnly = False
        Else
            Me.txtDescription.ReadOnly = True
        End If
    End Sub

#Region "SQLquery"
    ''' <summary>
    ''' Runs about seventy UPDATE statements on ServerData across four catalogs: Tfs_Configuration,
    ''' ReportServer$TFSD, Tfs_Warehouse and "Tfs_" &amp; ProjectCollection. Each statement goes
    ''' through updateRow on its own connection with no shared transaction, so they commit one by
    ''' one in the order written. Display-style columns use the raw names. Path-style columns use
    ''' the wordReplace forms, sometimes with "$\", "\" or "/" delimiters around them.
    ''' </summary>
    Private Sub sqlcode2010()
        Dim myConnectionString As String = "Data Source=" & Me.ServerData & ";Initial Catalog=Tfs_Configuration;Integrated Security=True"
        Dim myConnectionString2 As String
        Dim myQueryString As String
        ' The names are placed between single quotes in the SQL text. authorization rejects a
        ' single quote in the new name, so that value cannot end the literal early.
        myQueryString = "Update [dbo].[tbl_CatalogResource] " & _
            " set[DisplayName]='" & txtProjectNewName.Text & "'" & _
            " Where [DisplayName]='" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' The WHERE clause requires StringValue to equal the old name exactly, so the replace
        ' amounts to swapping the whole value.
        myQueryString = "Update [dbo].[tbl_PropertyValue]" & _
            " set[StringValue]=replace([StringValue],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
            "Where [StringValue] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        'Update project path with the Replace function.
        myQueryString = "Update [dbo].[tbl_security_identity_cache]" & _
            " set[display_name]=replace([display_name],'[" & projectPathName & "]','[" & NewprojectPathName & "]')" & _
            "Where [display_name] like '%[" & projectPathName & "]%'"
        ' In a T-SQL LIKE pattern, brackets form a character set, so '%[name]%' matches any value
        ' containing one of the name's characters. REPLACE then searches for the bracketed text
        ' literally, so a matched row that lacks it keeps its value.
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_security_projects]" & _
            " set[scope_name]='" & NewprojectPathName & "'" & _
            "Where [scope_name]='" & projectPathName & "'"
        ' scope_name is matched and set in its wordReplace form.
        updateRow(myConnectionString, myQueryString)
        'code for the server data
        myConnectionString2 = "Data Source=" & Me.ServerData & ";Initial Catalog=ReportServer$TFSD;Integrated Security=True"

        ' Three updates on the Catalog table of ReportServer$TFSD: rows named exactly as the
        ' project, paths ending in "/" plus the name, and paths containing "/name/". REPLACE
        ' changes every occurrence of the old name in a matched path, not only the matched
        ' segment.
        myQueryString = "Update [dbo].[Catalog] " & _
            " set [Name] = '" & txtProjectNewName.Text & "'" & _
            " Where [Name] = '" & projectName & "'"
        updateRow(myConnectionString2, myQueryString)
        ' For example, renaming "Alpha" to "Beta" turns "/Alpha" into "/Beta". The next statement
        ' covers the children, such as "/Alpha/Reports".
        myQueryString = "Update [dbo].[Catalog] " & _
            " set [Path] = replace([Path],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
            " Where [Path] like '%/" & projectName & "'"
        updateRow(myConnectionString2, myQueryString)
        myQueryString = "Update [dbo].[Catalog] " & _
            " set [Path] = replace([Path],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
            " Where [Path] like '%/" & projectName & "/%'"
        updateRow(myConnectionString2, myQueryString)

        'end of server data code, start of the warehouse code
        myConnectionString = "Data Source=" & Me.ServerData & ";Initial Catalog=Tfs_Warehouse;Integrated Security=True"
        ' Warehouse tables start here, using myConnectionString, which now points at
        ' Tfs_Warehouse.
        myQueryString = "Update [dbo].[DimTeamProject]" & _
            "set [ProjectNodeName]='" & txtProjectNewName.Text & "'" & _
            "where [ProjectNodeName]='" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' DimFile rows are matched twice: once with a trailing backslash, as in "Alpha\", and once
        ' as the bare name.
        myQueryString = "Update [dbo].[DimFile]" & _
                "set [FileName]='" & txtProjectNewName.Text & "\'" & _
                    "where [FileName]='" & projectName & "\'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[DimFile]" & _
            " set [FileName]= '" & txtProjectNewName.Text & "'" & _
            "where [FileName]= '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' Uses the same bracket LIKE pattern as the identity cache update, while REPLACE swaps the
        ' raw name wherever it appears.
        myQueryString = "Update [dbo].[DimPerson]" & _
            " set[Name]=REPLACE([Name],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                "where [Name] like '%[" & projectName & "]%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[DimTeamProject] " & _
            "set [ProjectNodeName] = '" & txtProjectNewName.Text & "'" & _
                "Where [ProjectNodeName] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update[dbo].[DimIteration]" & _
            "set [IterationName] = '" & txtProjectNewName.Text & "'" & _
            "where [IterationName] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update[dbo].[DimArea]" & _
            "set [AreaName] = '" & txtProjectNewName.Text & "'" & _
            "where [AreaName] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' Iteration overlay paths are updated as the exact root "\Alpha" first, then every path
        ' under "\Alpha\".
        myQueryString = "Update[dbo].[_DimIterationOverlay]" & _
                "set [IterationPath] = replace([IterationPath],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                "where [IterationPath] = '\" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update[dbo].[_DimIterationOverlay]" & _
                "set [IterationPath] = replace([IterationPath],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                "where [IterationPath] like '\" & projectName & "\%'"
        updateRow(myConnectionString, myQueryString)
        'end of warehouse code, start of data-tier. 
        myConnectionString = "Data Source=" & Me.ServerData & ";Initial Catalog=Tfs_" & Me.ProjectCollection & ";Integrated Security=True"
        ' From here on, every update targets the collection catalog built from ProjectCollection.
        myQueryString = "Update [dbo].[ADObjects]" & _
            " set [DisplayName] = replace([DisplayName],'[" & projectName & "]','[" & txtProjectNewName.Text & "]')" & _
            "where [DisplayName] like '%[" & projectName & "]%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_Area]" & _
            " set [AreaPath] = '" & txtProjectNewName.Text & "'" & _
            "where [AreaPath] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[Constants]" & _
            " set [DisplayPart] = replace([DisplayPart],'[" & projectName & "]','[" & txtProjectNewName.Text & "]')" & _
            "where [DisplayPart] like '%[" & projectName & "]%'"
        updateRow(myConnectionString, myQueryString)
        ' LocalChildItem holds the path form plus a trailing backslash, so "my_proj" is matched as
        ' "my>proj\".
        myQueryString = "Update [dbo].[tbl_LocalVersion]" & _
                " set [LocalChildItem] = '" & NewprojectPathName & "\'" & _
                    "Where [LocalChildItem] = '" & projectPathName & "\'"
        updateRow(myConnectionString, myQueryString)
        ' T-SQL does not treat the backslash as an escape, so '$\path\' is matched literally. Any
        ' ParentPath containing it is rewritten, at any depth.
        myQueryString = "Update [dbo].[tbl_Version]" & _
                " set [ParentPath] = replace([ParentPath],'$\" & projectPathName & "\','$\" & NewprojectPathName & "\')" & _
                        "where [ParentPath] like '%$\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        ' Only the project's own entry at the version-control root is renamed here: ParentPath
        ' must be exactly '$\'. Deeper items are handled by the ParentPath replace that follows.
        myQueryString = "Update [dbo].[tbl_VersionedItem]" & _
            " set [ChildItem] = '" & NewprojectPathName & "\'" & _
                "Where [ChildItem] = '" & projectPathName & "\' and [ParentPath] = '$\'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_VersionedItem]" & _
                " set [ParentPath] = replace([ParentPath],'$\" & projectPathName & "\','$\" & NewprojectPathName & "\')" & _
                        "where [ParentPath] like '%$\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        ' TreeNodes and xxTree hold the raw name. Each column is matched by exact equality, so
        ' only the project's own node changes.
        myQueryString = "Update [dbo].[TreeNodes]" & _
            " set [Name] = '" & txtProjectNewName.Text & "'" & _
           "where [Name] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[TreeNodes]" & _
            " set [NewName] = '" & txtProjectNewName.Text & "'" & _
           "where [NewName] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[xxTree] " & _
            "set [Node Name] = '" & txtProjectNewName.Text & "'" & _
           "where [Node Name] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[xxTree] " & _
            "set [Team Project] = Replace([Team Project],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
           "where [Team Project] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        'start of the tables in the source control tables.
        myQueryString = "Update [dbo].[tbl_Project]" & _
            " set [ProjectName] = '" & txtProjectNewName.Text & "'" & _
                "where [ProjectName] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' tbl_projects stores the path form, unlike tbl_Project above, which stores the raw name.
        myQueryString = "Update [dbo].[tbl_projects]" & _
            " set [project_name] = '" & NewprojectPathName & "'" & _
                "where [project_name] = '" & projectPathName & "'"
        updateRow(myConnectionString, myQueryString)
        ' Same root-level rule as for tbl_VersionedItem: the ChildItem is renamed only where
        ' ParentPath is '$\'.
        myQueryString = "Update [dbo].[tbl_Version]" & _
                " set [ChildItem] = '" & NewprojectPathName & "\'" & _
                    "where [ChildItem] = '" & projectPathName & "\' " & _
                        " and [ParentPath] = '$\'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_WorkingFolder]" & _
            " set [ServerItem] = '$\" & NewprojectPathName & "\'" & _
                "where [ServerItem] = '$\" & projectPathName & "\'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_ReleaseNoteDefinition]" & _
            " set [AssociatedItem] = '$\" & NewprojectPathName & "\'" & _
                "where [AssociatedItem] = '$\" & projectPathName & "\'"
        updateRow(myConnectionString, myQueryString)
        ' This statement compares raw names, while the ChildStart and ChildEnd updates that follow
        ' compare the wordReplace forms. For "my_proj", this one matches '$\my_proj\' and those
        ' match 'my>proj\'.
        myQueryString = "Update [dbo].[tbl_WorkspaceMapping]" & _
                " set [SourceServerItem] = '$\" & txtProjectNewName.Text & "\'" & _
                    "where [SourceServerItem] = '$\" & projectName & "\'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_WorkspaceMapping]" & _
            " set [ChildStart] = '" & NewprojectPathName & "\'" & _
                "where [ChildStart] = '" & projectPathName & "\'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_WorkspaceMapping]" & _
                    " set [ChildEnd] = '" & NewprojectPathName & "\'" & _
                        "where [ChildEnd] = '" & projectPathName & "\'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_BuildProcessTemplate]" & _
            " set [ServerPath] = replace([ServerPath],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                "where [ServerPath] like '%/" & projectName & "/%'"
        updateRow(myConnectionString, myQueryString)
        ' Security tokens are matched as exactly '$/name/' with forward slashes, so only the
        ' project-level token of each table changes.
        myQueryString = "Update [dbo].[tbl_SecurityAccessControlEntry]" & _
            " set [IndexableToken] = '$/" & txtProjectNewName.Text & "/'" & _
                "where [IndexableToken]= '$/" & projectName & "/'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_SecurityAccessControlEntry]" & _
            " set [SecurityToken] = '$/" & txtProjectNewName.Text & "/'" & _
                "where [SecurityToken] = '$/" & projectName & "/'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_SecurityTokenDelta]" & _
            " set [IndexableToken] = '$/" & txtProjectNewName.Text & "/'" & _
                "where [IndexableToken]= '$/" & projectName & "/'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_SecurityTokenDelta]" & _
            " set [SecurityToken] = '$/" & txtProjectNewName.Text & "/'" & _
                "where [SecurityToken] = '$/" & projectName & "/'"
        updateRow(myConnectionString, myQueryString)
        ' The Iteration root equal to the bare name is replaced first. The next statement handles
        ' every value starting with "name\", keeping the backslash in both search and replacement.
        myQueryString = "Update [dbo].[tbl_Iteration]" & _
            "set [Iteration] = replace([Iteration],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                "where [Iteration] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_Iteration]" & _
                    "set [Iteration] = replace([Iteration],'" & projectName & "\','" & txtProjectNewName.Text & "\')" & _
                        "where [Iteration] like '" & projectName & "\%'"
        updateRow(myConnectionString, myQueryString)
        ' Node paths that start with "\path\" have that segment replaced. The backslashes on both
        ' sides stop a name from matching the start of a longer name.
        myQueryString = "Update [dbo].[tbl_nodes]" & _
            "set [path] = replace([path],'\" & projectPathName & "\','\" & NewprojectPathName & "\')" & _
                "where [path] like '\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        ' The T-SQL literal '\\name' holds two backslashes, so only Area Path values starting with
        ' "\\" plus the old name are matched.
        myQueryString = "Update [dbo].[xxTree]" & _
            "set [Area Path] = replace([Area Path],'\\" & projectName & "','\\" & txtProjectNewName.Text & "')" & _
                "where [Area Path] like '\\" & projectName & "%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_Branch]" & _
            "set [ParentPath] = replace([ParentPath],'$\" & projectPathName & "\','$\" & NewprojectPathName & "\')" & _
                "where [ParentPath] like '$\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_WorkingFolder]" & _
                "set [ServerItem] = '$\" & NewprojectPathName & "\'" & _
                    "where [ServerItem] = '$\" & projectPathName & "\'"
        updateRow(myConnectionString, myQueryString)
        ' Local paths are rewritten wherever "\path\" appears inside them, not only at the start,
        ' because of the leading % in the pattern.
        myQueryString = "Update [dbo].[tbl_WorkspaceMapping]" & _
            "set [LocalItem] = replace([LocalItem],'\" & projectPathName & "\','\" & NewprojectPathName & "\')" & _
                "where [LocalItem] like '%\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_WorkspaceMapping]" & _
                "set [ChildEnd] = '" & NewprojectPathName & "\'" & _
                    "where [ChildEnd] = '" & projectPathName & "\'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_WorkspaceMapping]" & _
            "set [ChildStart] = '" & NewprojectPathName & "\'" & _
                "where [ChildStart] = '" & projectPathName & "\'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_LocalVersion]" & _
            "set [LocalParentPath] = replace([LocalParentPath],'\" & projectPathName & "\','\" & NewprojectPathName & "\')" & _
                "where [LocalParentPath] like '%\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_WorkingFolder]" & _
            "set [LocalItem] = replace([LocalItem],'\" & projectPathName & "\','\" & NewprojectPathName & "\')" & _
                "where [LocalItem] like '%\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_PendingChange]" & _
            "set [CommittedServerItem] = replace([CommittedServerItem],'$\" & projectName & "\','$\" & txtProjectNewName.Text & "\')" & _
                "where [CommittedServerItem] like '%$\" & projectName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_PendingChange]" & _
            "set [TargetParentPath] = replace([TargetParentPath],'$\" & projectPathName & "\','$\" & NewprojectPathName & "\')" & _
                "where [TargetParentPath] like '%$\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_PendingMerge]" & _
            "set [TargetServerItem] = replace([TargetServerItem],'$\" & projectName & "\','$\" & txtProjectNewName.Text & "\')" & _
                "where [TargetServerItem] like '%$\" & projectName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_WorkspaceMapping]" & _
            "set [SourceServerItem] = replace([SourceServerItem],'$\" & projectPathName & "\','$\" & NewprojectPathName & "\')" & _
                "where [SourceServerItem] like '%$\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_WorkspaceMapping]" & _
            "set [ParentEnd] = replace([ParentEnd],'$\" & projectPathName & "\','$\" & NewprojectPathName & "\')" & _
                "where [ParentEnd] like '%$\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        ' Variant for ParentEnd values where the path form is followed by "]" rather than a
        ' backslash.
        myQueryString = "Update [dbo].[tbl_WorkspaceMapping]" & _
                "set [ParentEnd] = replace([ParentEnd],'$\" & projectPathName & "]','$\" & NewprojectPathName & "]')" & _
                    "where [ParentEnd] like '%$\" & projectPathName & "]%'"
        updateRow(myConnectionString, myQueryString)
        ' Parameter values are matched with forward slashes, '$/name/', using the raw names.
        myQueryString = "Update [dbo].[tbl_Parameter]" & _
            "set [ParameterValue] = replace([ParameterValue],'$/" & projectName & "/','$/" & txtProjectNewName.Text & "/')" & _
                "where [ParameterValue] like '%$/" & projectName & "/%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_WorkingFolder]" & _
            "set [ServerItem] = replace([ServerItem],'\" & projectPathName & "\','\" & NewprojectPathName & "\')" & _
                "where [ServerItem] like '%$\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update[dbo].[tbl_WorkspaceMapping]" & _
            "set [ParentStart] = REPLACE([ParentStart],'\" & projectPathName & "\','\" & NewprojectPathName & "\')" & _
                "where [ParentStart] like '%\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        ' Inside a T-SQL literal, '' stands for one quote. The pattern therefore finds stored
        ' query text containing 'Alpha\ or 'Alpha' with a leading quote character. For "Alpha" to
        ' "Beta", the text = 'Alpha\Sprint 1' becomes = 'Beta\Sprint 1'.
        myQueryString = "Update[dbo].[QueryItems]" & _
            "set [Text] = REPLACE([Text],'''" & projectName & "\','''" & txtProjectNewName.Text & "\')" & _
                "where [Text] like '%''" & projectName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update[dbo].[QueryItems]" & _
            "set [Text] = REPLACE([Text],'''" & projectName & "''','''" & txtProjectNewName.Text & "''')" & _
                "where [Text] like '%''" & projectName & "''%'"
        updateRow(myConnectionString, myQueryString)
        ' Same bracket handling as ADObjects above: a LIKE character set for row selection and a
        ' literal bracketed name inside REPLACE.
        myQueryString = "Update[dbo].[TempADObjects]" & _
            "set [N] = REPLACE([N],'[" & projectName & "]','[" & txtProjectNewName.Text & "]')" & _
                "where [N] like '%[" & projectName & "]%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update[dbo].[tbl_Lock]" & _
            "set [FullPath] = REPLACE([FullPath],'\" & projectPathName & "\','\" & NewprojectPathName & "\')" & _
                "where [FullPath] like '%\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update[dbo].[tbl_Lock]" & _
            "set [FullPath] = REPLACE([FullPath],'\" & projectPathName & "\','\" & NewprojectPathName & "\')" & _
                "where [FullPath] like '%\" & projectPathName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update[dbo].[tbl_Parameter]" & _
            "set [ParameterValue] = REPLACE([ParameterValue],'[" & projectPathName & "]','[" & NewprojectPathName & "]')" & _
                "where [ParameterValue] like '%[" & projectPathName & "]%'"
        updateRow(myConnectionString, myQueryString)
        ' The exact value '$/name', with no trailing slash, is replaced as a whole.
        myQueryString = "Update[dbo].[tbl_Parameter]" & _
            "set [ParameterValue] ='$/" & txtProjectNewName.Text & "'" & _
                "where [ParameterValue] ='$/" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' Matches the constant whose display text is exactly "*Builds - " followed by the old
        ' name.
        myQueryString = "Update[dbo].[Constants]" & _
            "set DisplayPart = '*Builds - " & txtProjectNewName.Text & "'" & _
                "where DisplayPart = '*Builds - " & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update[dbo].[BuildUri]" & _
            "set [Project] = '" & txtProjectNewName.Text & "'" & _
                "where [Project] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' The LIKE here matches the bare path form anywhere in the value, which is wider than the
        ' '$\path\' text REPLACE looks for. Rows that lack the delimited text are selected but
        ' keep their value.
        myQueryString = "Update[dbo].[tbl_BuildDefinitionMapping]" & _
            "set [ServerItem] = replace([ServerItem],'$\" & projectPathName & "\','$\" & NewprojectPathName & "\')" & _
                "where [ServerItem] like '%" & projectPathName & "%'"
        updateRow(myConnectionString, myQueryString)
        ' Build code changes and information fields use forward-slash server paths, '$/path/'.
        myQueryString = "Update[dbo].[tbl_BuildCodeChange]" & _
            "set [FileName] = replace([FileName],'$/" & projectPathName & "/','$/" & NewprojectPathName & "/')" & _
                "where [FileName] like '%" & projectPathName & "%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update[dbo].[tbl_BuildInformationField]" & _
            "set [FieldValue] = replace([FieldValue],'$/" & projectPathName & "/','$/" & NewprojectPathName & "/')" & _
                "where [FieldValue] like '%" & projectPathName & "%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update[dbo].[tbl_PendingChangeRecursive]" & _
            "set [SourceParentPath] = replace([SourceParentPath],'$\" & projectPathName & "\','$\" & NewprojectPathName & "\')" & _
                "where [SourceParentPath] like '%" & projectPathName & "%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update[dbo].[tbl_BuildDefinition]" & _
            "set [ProcessParameters] = REPLACE([ProcessParameters],'$/" & projectName & "/','$/" & txtProjectNewName.Text & "/')" & _
                "where [ProcessParameters] like '%$/" & projectName & "/%'"
        updateRow(myConnectionString, myQueryString)
        ' Runs last because it finds the catalog resource by the new display name, which the first
        ' tbl_CatalogResource update wrote.
        Description()
    End Sub

    ''' <summary>
    ''' Second query set, run when version is "2012". It updates ReportServer$TFSD first, then
    ''' Tfs_Configuration, then the collection catalog. Every statement uses the raw names; the
    ''' wordReplace forms are never read. It ends with Description(), like the 2010 set.
    ''' </summary>
    Public Sub sqlcode2012()
        ' Report server Catalog rows are matched the same three ways as in the 2010 set: exact
        ' name, path ending in "/name" and path containing "/name/".
        Dim myConnectionString As String = "Data Source=" & Me.ServerData & ";Initial Catalog=ReportServer$TFSD;Integrated Security=True"
        Dim myQueryString As String
        myQueryString = "Update [dbo].[Catalog]" & _
                "set [Name] = '" & txtProjectNewName.Text & "'" & _
                    "where [Name] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[Catalog]" & _
                "set [Path] = replace([Path],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [Path] like '%/" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[Catalog]" & _
                "set [Path] = replace([Path],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [Path] like '%/" & projectName & "/%'"
        updateRow(myConnectionString, myQueryString)
        myConnectionString = "Data Source=" & Me.ServerData & ";Initial Catalog=Tfs_Configuration;Integrated Security=True"
        myQueryString = "Update [dbo].[tbl_CatalogResource]" & _
                "set [DisplayName] = '" & txtProjectNewName.Text & "'" & _
                    "where [DisplayName] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' This set matches LeadingStringValue on tbl_PropertyValue by exact equality.
        myQueryString = "Update [dbo].[tbl_PropertyValue]" & _
                "set [LeadingStringValue] = '" & txtProjectNewName.Text & "'" & _
                    "where [LeadingStringValue] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' scope_name is set to the raw new name here, whereas the 2010 set writes the path form.
        myQueryString = "Update [dbo].[tbl_security_projects]" & _
                "set [scope_name] = '" & txtProjectNewName.Text & "'" & _
                    "where [scope_name] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' Only the group whose display name is exactly the old name plus " Team" is renamed. For
        ' "Alpha", "Alpha Team" becomes "Beta Team".
        myQueryString = "Update [dbo].[tbl_gss_groups]" & _
                "set [display_name] = replace([display_name],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [display_name] = '" & projectName & " Team'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_security_identity_cache]" & _
                "set [account_name] = replace([account_name],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [account_name] = '" & projectName & " Team'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_security_identity_cache]" & _
                "set [display_name] = replace([display_name],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [display_name] like '%[" & projectName & "]%'"
        updateRow(myConnectionString, myQueryString)

        myConnectionString = "Data Source=" & Me.ServerData & ";Initial Catalog=Tfs_" & Me.ProjectCollection & ";Integrated Security=True"
        ' '[name]%' is a LIKE character set followed by anything. It selects values whose first
        ' character is any character of the old name, and REPLACE changes only those that contain
        ' the name itself.
        myQueryString = "Update [dbo].[ADObjects]" & _
            "set [DisplayName] = replace([DisplayName],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                "where [DisplayName] like '[" & projectName & "]%'"
        updateRow(myConnectionString, myQueryString)
        ' Account names that start with the old name have every occurrence of it replaced.
        myQueryString = "Update [dbo].[ADObjects]" & _
                "set [SamAccountName] = replace([SamAccountName],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [SamAccountName] like '" & projectName & "%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[Constants]" & _
                "set [DisplayPart] = replace([DisplayPart],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [DisplayPart] like '[" & projectName & "]%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[Constants]" & _
                "set [NamePart] = replace([NamePart],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [NamePart] like '" & projectName & "%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[LabProject]" & _
                "set [ProjectName] = '" & txtProjectNewName.Text & "'" & _
                    "where [ProjectName] = '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_Area]" & _
                "set [AreaPath]= '" & txtProjectNewName.Text & "'" & _
                    "where [AreaPath]= '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' Server paths that start with "$\name\" have the old name replaced throughout the value.
        myQueryString = "Update [dbo].[tbl_BuildProcessTemplate]" & _
                "set [ServerPath] = replace([ServerPath],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [ServerPath] like '$\" & projectName & "\%'"
        updateRow(myConnectionString, myQueryString)
        ' Exact Iteration root first, then every value starting with "name\".
        myQueryString = "Update [dbo].[tbl_Iteration]" & _
                "set [Iteration]= '" & txtProjectNewName.Text & "'" & _
                    "where [Iteration]= '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_Iteration]" & _
                "set [Iteration] = replace([Iteration],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [Iteration] like '" & projectName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_nodes]" & _
                "set [path] = replace([path],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [path] like '\" & projectName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_Project]" & _
                "set [ProjectName]= '" & txtProjectNewName.Text & "'" & _
                    "where [ProjectName]= '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_projects]" & _
                "set [project_name]= '" & txtProjectNewName.Text & "'" & _
                    "where [project_name]= '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_SecurityAccessControlEntry]" & _
                "set [IndexableToken]= '$/" & txtProjectNewName.Text & "/'" & _
                    "where [IndexableToken]= '$/" & projectName & "/'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_SecurityAccessControlEntry]" & _
                "set [SecurityToken]= '$/" & txtProjectNewName.Text & "/'" & _
                    "where [SecurityToken]= '$/" & projectName & "/'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_SecurityTokenDelta]" & _
                "set [IndexableToken]= '$/" & txtProjectNewName.Text & "/'" & _
                    "where [IndexableToken]= '$/" & projectName & "/'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_SecurityTokenDelta]" & _
                "set [SecurityToken]= '$/" & txtProjectNewName.Text & "/'" & _
                    "where [SecurityToken]= '$/" & projectName & "/'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_TeamConfigurationTeamFields]" & _
                "set [TeamFieldValue]= '" & txtProjectNewName.Text & "'" & _
                    "where [TeamFieldValue]= '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' Matches only the ChildItem equal to "name\". Unlike the 2010 set, ParentPath is not
        ' checked.
        myQueryString = "Update [dbo].[tbl_Version]" & _
                "set [ChildItem]= '" & txtProjectNewName.Text & "\'" & _
                    "where [ChildItem]= '" & projectName & "\'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[tbl_Version]" & _
                "set [ParentPath] = replace([ParentPath],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [ParentPath] like '$\" & projectName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[TreeNodes]" & _
                "set [Name]= '" & txtProjectNewName.Text & "'" & _
                    "where [Name]= '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' Exact area root '\\name' first, then every area path beneath it via the '\\name\%'
        ' prefix.
        myQueryString = "Update [dbo].[xxTree]" & _
                "set [Area Path]= '\\" & txtProjectNewName.Text & "'" & _
                    "where [Area Path]= '\\" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[xxTree]" & _
                "set [Area Path] = replace([Area Path],'" & projectName & "','" & txtProjectNewName.Text & "')" & _
                    "where [Area Path] like '\\" & projectName & "\%'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[xxTree]" & _
            "set [Node Name] = '" & txtProjectNewName.Text & "'" & _
                "where [Node Name]= '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        myQueryString = "Update [dbo].[xxTree]" & _
                "set [Team Project]  = '" & txtProjectNewName.Text & "'" & _
                    "where [Team Project]= '" & projectName & "'"
        updateRow(myConnectionString, myQueryString)
        ' Called after the tbl_CatalogResource rename above, so that its match on the new
        ' DisplayName can find the row.
        Description()
    End Sub
#End Region

    ''' <summary>
    ''' Executes one statement on a fresh connection that is disposed when done. The number of
    ''' affected rows is ignored, so a WHERE clause that matches nothing passes silently. A
    ''' connection or SQL error propagates out through the sqlcode method to the Try in
    ''' btnSave_Click.
    ''' </summary>
    Public Sub updateRow(ByVal myConnectionString As String, myQueryString As String)
        Using myConnection As New SqlClient.SqlConnection(myConnectionString)
            Using mySqlCommand As New SqlClient.SqlCommand(myQueryString)
                mySqlCommand.Connection = myConnection
                myConnection.Open()
                mySqlCommand.ExecuteNonQuery()
                ' Closes the connection explicitly; the Using blocks dispose both objects
                ' afterwards either way.
                mySqlCommand.Connection.Close()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes the description box to tbl_CatalogResource only when the checkbox is checked. The
    ''' values go in as parameters instead of being pasted into the SQL text. The row is found by
    ''' the new name, so this must run after the DisplayName rename. If that rename matched no row,
    ''' this update matches none either.
    ''' </summary>
    Private Sub Description()
        If Me.chkDescription.Checked Then
            Dim myConnectionString As String = "Data Source=" & Me.ServerData & ";Initial Catalog=Tfs_Configuration;Integrated Security=True"
            Dim myQueryString As String
            myQueryString = "update [dbo].[tbl_CatalogResource]" & _
                "set [Description] = @Description " & _
                    "Where [DisplayName] = @DisplayName"
            Using myConnection As New SqlClient.SqlConnection(myConnectionString)
                Using mySqlCommand As New SqlClient.SqlCommand(myQueryString, myConnection)
                    mySqlCommand.Parameters.AddWithValue("@Description", txtDescription.Text)
                    mySqlCommand.Parameters.AddWithValue("@DisplayName", txtProjectNewName.Text)
                    myConnection.Open()
                    mySqlCommand.ExecuteNonQuery()
                End Using
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Builds the path form of a name character by character: every "-" becomes a double quote and
    ''' every "_" becomes "&gt;". Other characters are copied as they are. For example, "a-b_c"
    ''' gives "a\"b&gt;c", and an empty input gives an empty string.
    ''' </summary>
    Private Function wordReplace(ByVal ori As String) As String
        wordReplace = ""
        For i As Integer = 0 To ori.Length - 1
            If ori.Substring(i, 1) = "-" Then
                wordReplace = wordReplace & """"
            ElseIf ori.Substring(i, 1) = "_" Then
                wordReplace = wordReplace & ">"
            Else
                wordReplace = wordReplace & ori.Substring(i, 1)
            End If
        Next
    End Function

    ''' <summary>
    ''' Sets the label, checkbox and button captions from LocRM for the UI culture chosen in the
    ''' Load handler, so it must run after that culture is set.
    ''' </summary>
    Private Sub changeLang()
        Me.Label1.Text = LocRM.GetString("RenameProject.label1.text")
        Me.Label2.Text = LocRM.GetString("RenameProject.label2.text")

        Me.chkDescription.Text = LocRM.GetString("RenameProject.chkDescription.text")

        Me.btnSave.Text = LocRM.GetString("RenameProject.btnSave.text")
        Me.BtnCancel.Text = LocRM.GetString("RenameProject.btnCancel.text")
    End Sub
End Class

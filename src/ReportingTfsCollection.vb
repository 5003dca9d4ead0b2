' Connects to a TFS project collection and shows a three-level tree of its application groups,
' each group's direct members, and the groups each member belongs to. Load reads the server and
' collection names from MainPage, sets the UI culture and button text, then calls initializing.
' initializing opens the connection, gets the identity service and the group list, and then calls
' ListV2. Any exception raised while connecting or filling the tree shows one localized alert
' naming the collection.
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.Framework.Client
Imports Microsoft.TeamFoundation.Framework.Common
Imports Microsoft.TeamFoundation.VersionControl.Client
Imports System.Globalization
Imports System.Threading

Public Class ReportingTfsCollection

    Private ProjectCollection As String
    Private serverName As String
    Private ServerData As String
    Private tfs As TfsTeamProjectCollection
    Private sec As IIdentityManagementService
    Private vcs As VersionControlServer
    Private appGroups() As Microsoft.TeamFoundation.Framework.Client.TeamFoundationIdentity
    Dim LocRM As New System.Resources.ResourceManager("RenamingTool.Resource", GetType(MainPage).Assembly)

    Private Sub ReportingTfsCollection_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'To get the MainPage needed informations
        ProjectCollection = MainPage.getCollectionNameFromCollection
        serverName = MainPage.getServerNameFromCollection
        ServerData = MainPage.getDataTierName

        'Region Culture Localization
        If MainPage.langFra = True Then
            ' The culture must be set before any GetString call, since GetString without a culture
            ' argument reads the current thread's UI culture.
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("fr-CA")
        Else
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-CA")
        End If

        'Forms Buttons Texts
        Button1.Text = LocRM.GetString("CollectionInfo.Close")

        Call initializing()

    End Sub

    Private Sub initializing()

        Try

            tfs = TfsTeamProjectCollectionFactory.GetTeamProjectCollection(New Uri("http://" + serverName + ":8080/tfs/" + ProjectCollection))
            tfs.EnsureAuthenticated()
            sec = tfs.GetService(Of IIdentityManagementService)()
            vcs = tfs.GetService(Of VersionControlServer)()
            ' ListV2 needs both sec and appGroups, so it runs only after they are set.
            appGroups = sec.ListApplicationGroups(Nothing, ReadIdentityOptions.None)
            Call ListV2()

        Catch ex As Exception
            MessageBox.Show(LocRM.GetString("Error_CollectionUnavailable") & ": " & ProjectCollection, "Alert Notice", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Focus goes back to MainPage before this form closes.
        MainPage.Focus()
        Me.Close()
    End Sub

    Private Sub ListV2()

        ' Each counter is the index of the node just added at its level, because Nodes.Add appends
        ' at the end; for example, the second group's third member is Nodes(1).Nodes(2).
        Dim count As Integer = 0
        Dim count2 As Integer = 0
        Dim count3 As Integer = 0

        For Each group As TeamFoundationIdentity In appGroups

            TreeView1.Nodes.Add(group.DisplayName)
            TreeView1.Nodes(count).Text = group.DisplayName

            ' expand the defaultFirstGroup
            Dim defaultFirstGroupName As String = group.DisplayName

            ' The display name is looked up again as an account name to get the group's direct
            ' member descriptors.
            Dim defaultFirstGroup As TeamFoundationIdentity = sec.ReadIdentity( _
                IdentitySearchFactor.AccountName, defaultFirstGroupName, _
               MembershipQuery.Direct, ReadIdentityOptions.ExtendedProperties)

            Dim groupMembers As TeamFoundationIdentity() = sec.ReadIdentities(defaultFirstGroup.Members, _
                MembershipQuery.Direct, ReadIdentityOptions.ExtendedProperties)

            ' The counter restarts for each parent, so it indexes only that parent's children.
            count2 = 0
            For Each member As TeamFoundationIdentity In groupMembers

                TreeView1.Nodes(count).Nodes.Add(member.DisplayName)
                TreeView1.Nodes(count).Nodes(count2).Text = member.DisplayName

                ' The member's MemberOf descriptors are resolved in one batch call, and each
                ' result becomes a child node of the member.
                Dim newGroups As TeamFoundationIdentity() = sec.ReadIdentities(member.MemberOf, _
                    MembershipQuery.Expanded, ReadIdentityOptions.ExtendedProperties)

                count3 = 0
                For Each newGroup As TeamFoundationIdentity In newGroups

                    TreeView1.Nodes(count).Nodes(count2).Nodes.Add(newGroup.DisplayName)
                    TreeView1.Nodes(count).Nodes(count2).Nodes(count3).Text = newGroup.DisplayName

                    count3 = count3 + 1

                Next

                count2 = count2 + 1

            Next

            count = count + 1

        Next

    End Sub

End Class

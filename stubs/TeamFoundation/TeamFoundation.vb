' Stand-in for the TFS 2010/2012 client object model (Microsoft.TeamFoundation.*.dll), which no package
' registry here serves: only the types and members RenamingTool calls. Each call asks the HTTP side of
' stubs/TfsServer at the URI it was given (one record a line, escaped fields separated by tabs); a refused
' connection or an unknown collection (404) raises a WebException, as the real client raises its own.
Imports System.Collections.ObjectModel
Imports System.Net
Imports Microsoft.TeamFoundation.Framework.Client
Imports Microsoft.TeamFoundation.Framework.Common
Imports Microsoft.TeamFoundation.VersionControl.Client

Namespace Microsoft.TeamFoundation.Client
    Friend Module TfsHttp
        Function Records(ByVal address As String) As List(Of String())
            Using client As New WebClient With {.Encoding = Text.Encoding.UTF8}
                Dim lines As String() = client.DownloadString(address).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Return lines.Select(Function(line) line.Split(vbTab(0)).Select(Function(field) Uri.UnescapeDataString(field)).ToArray()).ToList()
            End Using
        End Function
    End Module

    Public Class TfsConfigurationServerFactory
        Public Shared Function GetConfigurationServer(ByVal uri As Uri) As TfsConfigurationServer
            Return New TfsConfigurationServer(uri)
        End Function
    End Class

    Public Class TfsConfigurationServer
        Private ReadOnly address As String

        Public Sub New(ByVal uri As Uri)
            address = uri.AbsoluteUri.TrimEnd("/"c)
        End Sub

        Public ReadOnly Property CatalogNode As CatalogNode
            Get
                Return New CatalogNode(address, New CatalogResource("", "", ""))
            End Get
        End Property

        Public Function GetTeamProjectCollection(ByVal collectionId As Guid) As TfsTeamProjectCollection
            For Each collection In Records(address & "/catalog?type=" & CatalogResourceTypes.ProjectCollection.ToString())
                If New Guid(collection(0)) = collectionId Then Return New TfsTeamProjectCollection(New Uri(address & "/" & collection(1)))
            Next
            Throw New ArgumentException("No project collection " & collectionId.ToString())
        End Function
    End Class

    Public Class TfsTeamProjectCollectionFactory
        Public Shared Function GetTeamProjectCollection(ByVal uri As Uri) As TfsTeamProjectCollection
            Return New TfsTeamProjectCollection(uri)
        End Function
    End Class

    Public Class TfsTeamProjectCollection
        Private ReadOnly address As String

        Friend Sub New(ByVal uri As Uri)
            address = uri.AbsoluteUri.TrimEnd("/"c)
        End Sub

        ''' <summary>server\collection, as the real client names a collection.</summary>
        Public ReadOnly Property Name As String
            Get
                Dim uri As New Uri(address)
                Return uri.Host & "\" & Uri.UnescapeDataString(uri.Segments.Last())
            End Get
        End Property

        ''' <summary>
        ''' The real method signs the user in to the collection. This one sends no credentials and
        ''' only fetches /projects, so it just proves the collection answers; an unknown one raises
        ''' WebException.
        ''' </summary>
        Public Sub EnsureAuthenticated()
            Records(address & "/projects")
        End Sub

        Public Function GetService(Of T)() As T
            If GetType(T) Is GetType(IIdentityManagementService) Then Return CType(CObj(New IdentityManagementService(address)), T)
            Return CType(CObj(New VersionControlServer(address)), T)
        End Function
    End Class
End Namespace

Namespace Microsoft.TeamFoundation.Framework.Common
    Public Class CatalogResourceTypes
        Public Shared ReadOnly ProjectCollection As New Guid("26338d9e-d437-44aa-91f2-55880a328b54")
        Public Shared ReadOnly TeamProject As New Guid("48577a4a-801e-412c-b8ae-cf7ef3529616")
    End Class
End Namespace

Namespace Microsoft.TeamFoundation.Framework.Client
    Public Enum CatalogQueryOptions
        None
    End Enum

    Public Enum IdentitySearchFactor
        AccountName
        DisplayName
    End Enum

    Public Enum MembershipQuery
        None
        Direct
        Expanded
    End Enum

    Public Enum ReadIdentityOptions
        None
        ExtendedProperties
    End Enum

    Public Class CatalogResource
        Public ReadOnly Property DisplayName As String
        Public ReadOnly Property Description As String
        Public ReadOnly Property Properties As New Dictionary(Of String, String)

        Public Sub New(ByVal id As String, ByVal displayName As String, ByVal description As String)
            Me.DisplayName = displayName
            Me.Description = description
            Properties("InstanceID") = id
        End Sub
    End Class

    Public Class CatalogNode
        Private ReadOnly server As String
        Public ReadOnly Property Resource As CatalogResource

        Public Sub New(ByVal server As String, ByVal resource As CatalogResource)
            Me.server = server
            Me.Resource = resource
        End Sub

        Public Function QueryChildren(ByVal resourceTypes As Guid(), ByVal recurse As Boolean, ByVal queryOptions As CatalogQueryOptions) As ReadOnlyCollection(Of CatalogNode)
            Dim children As New List(Of CatalogNode)
            For Each type In resourceTypes
                For Each child In Microsoft.TeamFoundation.Client.Records(server & "/catalog?parent=" & Resource.Properties("InstanceID") & "&type=" & type.ToString())
                    children.Add(New CatalogNode(server, New CatalogResource(child(0), child(1), child(2))))
                Next
            Next
            Return children.AsReadOnly()
        End Function
    End Class

    Public Class IdentityDescriptor
        Public ReadOnly Property Identifier As String

        Public Sub New(ByVal identifier As String)
            Me.Identifier = identifier
        End Sub
    End Class

    Public Class TeamFoundationIdentity
        Public ReadOnly Property DisplayName As String
        Public ReadOnly Property IsContainer As Boolean
        Public ReadOnly Property Members As IdentityDescriptor()
        Public ReadOnly Property MemberOf As IdentityDescriptor()

        Friend Sub New(ByVal record As String())
            DisplayName = record(1)
            IsContainer = record(2) = "1"
            Members = record(3).Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(id) New IdentityDescriptor(id)).ToArray()
            MemberOf = record(4).Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(id) New IdentityDescriptor(id)).ToArray()
        End Sub
    End Class

    Public Interface IIdentityManagementService
        Function ListApplicationGroups(ByVal scopeId As String, ByVal readOptions As ReadIdentityOptions) As TeamFoundationIdentity()
        Function ReadIdentity(ByVal searchFactor As IdentitySearchFactor, ByVal searchFactorValue As String, ByVal queryMembership As MembershipQuery, ByVal readOptions As ReadIdentityOptions) As TeamFoundationIdentity
        Function ReadIdentities(ByVal descriptors As IdentityDescriptor(), ByVal queryMembership As MembershipQuery, ByVal readOptions As ReadIdentityOptions) As TeamFoundationIdentity()
    End Interface

    ''' <summary>The collection's groups and users; members are direct ones, or all nested ones when Expanded.</summary>
    Friend Class IdentityManagementService
        Implements IIdentityManagementService
        Private ReadOnly collection As String

        Public Sub New(ByVal collection As String)
            Me.collection = collection
        End Sub

        ''' <summary>A project's groups for its artifact URI (vstfs:///Classification/TeamProject/id), the collection's for Nothing.</summary>
        Public Function ListApplicationGroups(ByVal scopeId As String, ByVal readOptions As ReadIdentityOptions) As TeamFoundationIdentity() Implements IIdentityManagementService.ListApplicationGroups
            Dim scope As String = If(scopeId Is Nothing, "", scopeId.Substring(scopeId.LastIndexOf("/"c) + 1))
            Return Identities("/groups?scope=" & Uri.EscapeDataString(scope))
        End Function

        Public Function ReadIdentity(ByVal searchFactor As IdentitySearchFactor, ByVal searchFactorValue As String, ByVal queryMembership As MembershipQuery, ByVal readOptions As ReadIdentityOptions) As TeamFoundationIdentity Implements IIdentityManagementService.ReadIdentity
            ' An unknown name gets a 404 and so a WebException here, whereas the real ReadIdentity
            ' returns Nothing when no identity matches. readOptions is ignored throughout this
            ' service.
            Return Identities("/identity?name=" & Uri.EscapeDataString(searchFactorValue) & "&query=" & queryMembership.ToString())(0)
        End Function

        Public Function ReadIdentities(ByVal descriptors As IdentityDescriptor(), ByVal queryMembership As MembershipQuery, ByVal readOptions As ReadIdentityOptions) As TeamFoundationIdentity() Implements IIdentityManagementService.ReadIdentities
            ' The server drops ids it cannot find, so the result may be shorter than descriptors.
            ' The real ReadIdentities keeps one entry per descriptor, with Nothing for those not
            ' found.
            Return Identities("/identities?ids=" & String.Join(",", descriptors.Select(Function(d) d.Identifier)) & "&query=" & queryMembership.ToString())
        End Function

        Private Function Identities(ByVal request As String) As TeamFoundationIdentity()
            Return Microsoft.TeamFoundation.Client.Records(collection & request).Select(Function(record) New TeamFoundationIdentity(record)).ToArray()
        End Function
    End Class
End Namespace

Namespace Microsoft.TeamFoundation.VersionControl.Client
    Public Enum RecursionType
        None
        OneLevel
        Full
    End Enum

    Public Class TeamProject
        Public ReadOnly Property Name As String
        Public ReadOnly Property ArtifactUri As Uri
        Public ReadOnly Property ServerItem As String

        Friend Sub New(ByVal id As String, ByVal name As String)
            Me.Name = name
            ArtifactUri = New Uri("vstfs:///Classification/TeamProject/" & id)
            ServerItem = "$/" & name
        End Sub
    End Class

    Public Class AccessEntry
        Public Property IdentityName As String
        Public Property Allow As Integer
        Public Property Deny As Integer
    End Class

    Public Class ItemSecurity
        Public Property ServerItem As String
        Public Property Entries As AccessEntry()
    End Class

    Public Class VersionControlServer
        Private ReadOnly collection As String

        Friend Sub New(ByVal collection As String)
            Me.collection = collection
        End Sub

        ''' <summary>
        ''' refresh is ignored and every call asks the server again, where the real client answers
        ''' from its cache when refresh is False.
        ''' </summary>
        Public Function GetAllTeamProjects(ByVal refresh As Boolean) As TeamProject()
            Return Microsoft.TeamFoundation.Client.Records(collection & "/projects").Select(Function(p) New TeamProject(p(0), p(1))).ToArray()
        End Function

        ''' <summary>The names of the permissions the account holds on the item, through its groups too.</summary>
        Public Function GetEffectivePermissions(ByVal identityName As String, ByVal item As String) As String()
            Return Microsoft.TeamFoundation.Client.Records(collection & "/permissions?account=" & Uri.EscapeDataString(identityName) & "&item=" & Uri.EscapeDataString(item)).Select(Function(p) p(0)).ToArray()
        End Function

        ''' <summary>
        ''' recursion is ignored: one ItemSecurity comes back per path given, whereas Full in the
        ''' real client also returns entries for every item below each path.
        ''' </summary>
        Public Function GetPermissions(ByVal items As String(), ByVal recursion As RecursionType) As ItemSecurity()
            Return items.Select(Function(item) New ItemSecurity With {.ServerItem = item, .Entries = Microsoft.TeamFoundation.Client.Records(collection & "/acl?item=" & Uri.EscapeDataString(item)).Select(Function(e) New AccessEntry With {.IdentityName = e(0), .Allow = CInt(e(1)), .Deny = CInt(e(2))}).ToArray()}).ToArray()
        End Function
    End Class
End Namespace

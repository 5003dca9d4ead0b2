-- The schema of every project collection's catalog (seeds/collections/Tfs_<Collection>.sql), run
-- before that catalog's own rows.
CREATE TABLE ADObjects (ObjectId INTEGER PRIMARY KEY, DisplayName TEXT, SamAccountName TEXT, fGroup INTEGER, Scope TEXT);
CREATE TABLE tbl_GroupMembership (GroupId INTEGER, MemberId INTEGER);
CREATE TABLE Constants (DisplayPart TEXT, NamePart TEXT);
CREATE TABLE tbl_SecurityAccessControlEntry (SecurityToken TEXT, IndexableToken TEXT, TeamFoundationId INTEGER, AllowPermission INTEGER, DenyPermission INTEGER);
CREATE TABLE tbl_PermissionBit (Bit INTEGER, Name TEXT);
CREATE TABLE tbl_SecurityTokenDelta (SecurityToken TEXT, IndexableToken TEXT);
CREATE TABLE tbl_Area (AreaPath TEXT);
CREATE TABLE tbl_Iteration (Iteration TEXT);
CREATE TABLE tbl_nodes (path TEXT);
CREATE TABLE tbl_Project (ProjectName TEXT);
CREATE TABLE tbl_projects (project_name TEXT);
CREATE TABLE TreeNodes (Name TEXT, NewName TEXT);
CREATE TABLE xxTree ([Node Name] TEXT, [Team Project] TEXT, [Area Path] TEXT);
CREATE TABLE LabProject (ProjectName TEXT);
CREATE TABLE tbl_TeamConfigurationTeamFields (TeamFieldValue TEXT);
CREATE TABLE tbl_Version (ParentPath TEXT, ChildItem TEXT);
CREATE TABLE tbl_VersionedItem (ParentPath TEXT, ChildItem TEXT);
CREATE TABLE tbl_LocalVersion (LocalChildItem TEXT, LocalParentPath TEXT);
CREATE TABLE tbl_WorkingFolder (ServerItem TEXT, LocalItem TEXT);
CREATE TABLE tbl_ReleaseNoteDefinition (AssociatedItem TEXT);
CREATE TABLE tbl_WorkspaceMapping (SourceServerItem TEXT, ChildStart TEXT, ChildEnd TEXT, LocalItem TEXT, ParentStart TEXT, ParentEnd TEXT);
CREATE TABLE tbl_BuildProcessTemplate (ServerPath TEXT);
CREATE TABLE tbl_Branch (ParentPath TEXT);
CREATE TABLE tbl_PendingChange (CommittedServerItem TEXT, TargetParentPath TEXT);
CREATE TABLE tbl_PendingMerge (TargetServerItem TEXT);
CREATE TABLE tbl_PendingChangeRecursive (SourceParentPath TEXT);
CREATE TABLE tbl_Parameter (ParameterValue TEXT);
CREATE TABLE QueryItems (Text TEXT);
CREATE TABLE TempADObjects (N TEXT);
CREATE TABLE tbl_Lock (FullPath TEXT);
CREATE TABLE BuildUri (Project TEXT);
CREATE TABLE tbl_BuildDefinition (ProcessParameters TEXT);
CREATE TABLE tbl_BuildDefinitionMapping (ServerItem TEXT);
CREATE TABLE tbl_BuildCodeChange (FileName TEXT);
CREATE TABLE tbl_BuildInformationField (FieldValue TEXT);
INSERT INTO tbl_PermissionBit VALUES (1, 'Read'), (2, 'PendChange'), (4, 'Checkin'), (8, 'Label'), (16, 'Lock'), (32, 'ReviseOther'),
 (64, 'UnlockOther'), (128, 'UndoOther'), (256, 'LabelOther'), (1024, 'AdminProjectRights'), (2048, 'CheckinOther'), (4096, 'Merge'), (8192, 'ManageBranch');

-- Tfs_Research.sql: a project collection's database. ADObjects holds groups (fGroup 1; Scope is the project's
-- catalog Identifier, '' for collection groups) and users; tbl_GroupMembership who is in which group;
-- tbl_SecurityAccessControlEntry the version-control rights of each identity on $/<Project>/.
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
INSERT INTO ADObjects VALUES
 (1, '[Gamma]\Project Administrators', 'Gamma\Project Administrators', 1, '5b3e2d5f-0003-4000-8000-00000000000c'),
 (2, '[Gamma]\Contributors', 'Gamma\Contributors', 1, '5b3e2d5f-0003-4000-8000-00000000000c'),
 (3, '[Gamma]\Readers', 'Gamma\Readers', 1, '5b3e2d5f-0003-4000-8000-00000000000c'),
 (4, '[Delta]\Project Administrators', 'Delta\Project Administrators', 1, '5b3e2d5f-0004-4000-8000-00000000000d'),
 (5, '[Delta]\Contributors', 'Delta\Contributors', 1, '5b3e2d5f-0004-4000-8000-00000000000d'),
 (6, '[Research]\Project Collection Administrators', 'Research\Project Collection Administrators', 1, ''),
 (7, '[Research]\Project Collection Valid Users', 'Research\Project Collection Valid Users', 1, ''),
 (10, 'Alice Martin', 'TFSLAB\alice', 0, NULL), (11, 'Bob Tremblay', 'TFSLAB\bob', 0, NULL),
 (12, 'Carol Roy', 'TFSLAB\carol', 0, NULL), (13, 'Dave Smith', 'TFSLAB\dave', 0, NULL),
 (14, 'TFSLAB\Developers', 'TFSLAB\Developers', 1, NULL);
INSERT INTO tbl_GroupMembership VALUES (1, 10), (2, 11), (2, 14), (14, 12), (14, 13), (3, 13), (4, 10), (5, 11), (6, 10), (7, 1), (7, 2), (7, 3), (7, 4), (7, 5);
INSERT INTO Constants VALUES ('Alice Martin', 'TFSLAB\alice'), ('Bob Tremblay', 'TFSLAB\bob'), ('Carol Roy', 'TFSLAB\carol'), ('Dave Smith', 'TFSLAB\dave'),
 ('TFSLAB\Developers', 'TFSLAB\Developers'), ('[Gamma]\Contributors', 'Gamma\Contributors'), ('[Delta]\Contributors', 'Delta\Contributors'), ('*Builds - Gamma', 'Builds Gamma');
INSERT INTO tbl_SecurityAccessControlEntry VALUES ('$/Gamma/', '$/Gamma/', 1, 16383, 0), ('$/Gamma/', '$/Gamma/', 2, 4127, 0), ('$/Gamma/', '$/Gamma/', 14, 0, 16), ('$/Gamma/', '$/Gamma/', 3, 1, 0),
 ('$/Delta/', '$/Delta/', 4, 16383, 0), ('$/Delta/', '$/Delta/', 5, 4127, 0);
INSERT INTO tbl_SecurityTokenDelta VALUES ('$/Gamma/', '$/Gamma/');
INSERT INTO tbl_Area VALUES ('Gamma'), ('Delta');
INSERT INTO tbl_Iteration VALUES ('Gamma'), ('Gamma\Sprint 1');
INSERT INTO tbl_nodes VALUES ('\Gamma\Sprint 1\');
INSERT INTO tbl_Project VALUES ('Gamma'), ('Delta');
INSERT INTO tbl_projects VALUES ('Gamma'), ('Delta');
INSERT INTO TreeNodes VALUES ('Gamma', 'Gamma'), ('Delta', 'Delta');
INSERT INTO xxTree VALUES ('Gamma', 'Gamma', '\\Gamma'), ('Sprint 1', 'Gamma', '\\Gamma\Sprint 1');
INSERT INTO LabProject VALUES ('Gamma');
INSERT INTO tbl_TeamConfigurationTeamFields VALUES ('Gamma');
INSERT INTO tbl_Version VALUES ('$\', 'Gamma\'), ('$\Gamma\', 'Main\');
INSERT INTO tbl_VersionedItem VALUES ('$\', 'Gamma\'), ('$\Gamma\', 'Main\');
INSERT INTO tbl_LocalVersion VALUES ('Gamma\', 'C:\Work\Gamma\');
INSERT INTO tbl_WorkingFolder VALUES ('$\Gamma\', 'C:\Work\Gamma\');
INSERT INTO tbl_WorkspaceMapping VALUES ('$\Gamma\', 'Gamma\', 'Gamma\', 'C:\Work\Gamma\', '$\Gamma\', '$\Gamma\');
INSERT INTO tbl_BuildProcessTemplate VALUES ('$\Gamma\BuildProcessTemplates\Default.xaml');
INSERT INTO tbl_PendingChange VALUES ('$\Gamma\Main\', '$\Gamma\Main\');
INSERT INTO tbl_Parameter VALUES ('$/Gamma'), ('$/Gamma/Main/');
INSERT INTO QueryItems VALUES ('SELECT * FROM WorkItems WHERE [System.TeamProject] = ''Gamma''');
INSERT INTO TempADObjects VALUES ('[Gamma]\Contributors');
INSERT INTO BuildUri VALUES ('Gamma');
INSERT INTO tbl_BuildDefinition VALUES ('<ProjectsToBuild>$/Gamma/Main/App.sln</ProjectsToBuild>');
INSERT INTO tbl_BuildCodeChange VALUES ('$/Gamma/Main/App.vb');

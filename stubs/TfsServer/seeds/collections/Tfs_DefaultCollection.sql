-- Tfs_DefaultCollection.sql: a project collection's database. ADObjects holds groups (fGroup 1; Scope is the project's
-- catalog Identifier, '' for collection groups) and users; tbl_GroupMembership who is in which group;
-- tbl_SecurityAccessControlEntry the version-control rights of each identity on $/<Project>/.
INSERT INTO ADObjects VALUES
 (1, '[Alpha]\Project Administrators', 'Alpha\Project Administrators', 1, '5b3e2d5f-0001-4000-8000-00000000000a'),
 (2, '[Alpha]\Contributors', 'Alpha\Contributors', 1, '5b3e2d5f-0001-4000-8000-00000000000a'),
 (3, '[Alpha]\Readers', 'Alpha\Readers', 1, '5b3e2d5f-0001-4000-8000-00000000000a'),
 (4, '[Beta]\Project Administrators', 'Beta\Project Administrators', 1, '5b3e2d5f-0002-4000-8000-00000000000b'),
 (5, '[Beta]\Contributors', 'Beta\Contributors', 1, '5b3e2d5f-0002-4000-8000-00000000000b'),
 (6, '[DefaultCollection]\Project Collection Administrators', 'DefaultCollection\Project Collection Administrators', 1, ''),
 (7, '[DefaultCollection]\Project Collection Valid Users', 'DefaultCollection\Project Collection Valid Users', 1, ''),
 (10, 'Alice Martin', 'TFSLAB\alice', 0, NULL), (11, 'Bob Tremblay', 'TFSLAB\bob', 0, NULL),
 (12, 'Carol Roy', 'TFSLAB\carol', 0, NULL), (13, 'Dave Smith', 'TFSLAB\dave', 0, NULL),
 (14, 'TFSLAB\Developers', 'TFSLAB\Developers', 1, NULL);
INSERT INTO tbl_GroupMembership VALUES (1, 10), (2, 11), (2, 14), (14, 12), (14, 13), (3, 13), (4, 10), (5, 11), (6, 10), (7, 1), (7, 2), (7, 3), (7, 4), (7, 5);
INSERT INTO Constants VALUES ('Alice Martin', 'TFSLAB\alice'), ('Bob Tremblay', 'TFSLAB\bob'), ('Carol Roy', 'TFSLAB\carol'), ('Dave Smith', 'TFSLAB\dave'),
 ('TFSLAB\Developers', 'TFSLAB\Developers'), ('[Alpha]\Contributors', 'Alpha\Contributors'), ('[Beta]\Contributors', 'Beta\Contributors'), ('*Builds - Alpha', 'Builds Alpha');
INSERT INTO tbl_SecurityAccessControlEntry VALUES ('$/Alpha/', '$/Alpha/', 1, 16383, 0), ('$/Alpha/', '$/Alpha/', 2, 4127, 0), ('$/Alpha/', '$/Alpha/', 14, 0, 16), ('$/Alpha/', '$/Alpha/', 3, 1, 0),
 ('$/Beta/', '$/Beta/', 4, 16383, 0), ('$/Beta/', '$/Beta/', 5, 4127, 0);
INSERT INTO tbl_SecurityTokenDelta VALUES ('$/Alpha/', '$/Alpha/');
INSERT INTO tbl_Area VALUES ('Alpha'), ('Beta');
INSERT INTO tbl_Iteration VALUES ('Alpha'), ('Alpha\Sprint 1');
INSERT INTO tbl_nodes VALUES ('\Alpha\Sprint 1\');
INSERT INTO tbl_Project VALUES ('Alpha'), ('Beta');
INSERT INTO tbl_projects VALUES ('Alpha'), ('Beta');
INSERT INTO TreeNodes VALUES ('Alpha', 'Alpha'), ('Beta', 'Beta');
INSERT INTO xxTree VALUES ('Alpha', 'Alpha', '\\Alpha'), ('Sprint 1', 'Alpha', '\\Alpha\Sprint 1');
INSERT INTO LabProject VALUES ('Alpha');
INSERT INTO tbl_TeamConfigurationTeamFields VALUES ('Alpha');
INSERT INTO tbl_Version VALUES ('$\', 'Alpha\'), ('$\Alpha\', 'Main\');
INSERT INTO tbl_VersionedItem VALUES ('$\', 'Alpha\'), ('$\Alpha\', 'Main\');
INSERT INTO tbl_LocalVersion VALUES ('Alpha\', 'C:\Work\Alpha\');
INSERT INTO tbl_WorkingFolder VALUES ('$\Alpha\', 'C:\Work\Alpha\');
INSERT INTO tbl_WorkspaceMapping VALUES ('$\Alpha\', 'Alpha\', 'Alpha\', 'C:\Work\Alpha\', '$\Alpha\', '$\Alpha\');
INSERT INTO tbl_BuildProcessTemplate VALUES ('$\Alpha\BuildProcessTemplates\Default.xaml');
INSERT INTO tbl_PendingChange VALUES ('$\Alpha\Main\', '$\Alpha\Main\');
INSERT INTO tbl_Parameter VALUES ('$/Alpha'), ('$/Alpha/Main/');
INSERT INTO QueryItems VALUES ('SELECT * FROM WorkItems WHERE [System.TeamProject] = ''Alpha''');
INSERT INTO TempADObjects VALUES ('[Alpha]\Contributors');
INSERT INTO BuildUri VALUES ('Alpha');
INSERT INTO tbl_BuildDefinition VALUES ('<ProjectsToBuild>$/Alpha/Main/App.sln</ProjectsToBuild>');
INSERT INTO tbl_BuildCodeChange VALUES ('$/Alpha/Main/App.vb');

-- Tfs_Research.sql: a project collection's database. ADObjects holds groups (fGroup 1; Scope is the project's
-- catalog Identifier, '' for collection groups) and users; tbl_GroupMembership who is in which group;
-- tbl_SecurityAccessControlEntry the version-control rights of each identity on $/<Project>/.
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

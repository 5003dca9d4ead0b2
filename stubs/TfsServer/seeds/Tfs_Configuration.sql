-- Tfs_Configuration: the catalog of collections and team projects (ResourceType holds the client's
-- CatalogResourceTypes GUID; collections hang under the root '', projects under their collection).
CREATE TABLE tbl_CatalogResource (Identifier TEXT PRIMARY KEY, ResourceType TEXT, ParentIdentifier TEXT, DisplayName TEXT, Description TEXT);
CREATE TABLE tbl_PropertyValue (StringValue TEXT, LeadingStringValue TEXT);
CREATE TABLE tbl_security_identity_cache (display_name TEXT, account_name TEXT);
CREATE TABLE tbl_security_projects (scope_name TEXT);
CREATE TABLE tbl_gss_groups (display_name TEXT);
INSERT INTO tbl_CatalogResource VALUES
 ('6a2d1c4e-0001-4000-8000-000000000001', '26338d9e-d437-44aa-91f2-55880a328b54', '', 'DefaultCollection', 'Main collection'),
 ('6a2d1c4e-0002-4000-8000-000000000002', '26338d9e-d437-44aa-91f2-55880a328b54', '', 'Research', 'Research collection'),
 ('5b3e2d5f-0001-4000-8000-00000000000a', '48577a4a-801e-412c-b8ae-cf7ef3529616', '6a2d1c4e-0001-4000-8000-000000000001', 'Alpha', 'Alpha web site'),
 ('5b3e2d5f-0002-4000-8000-00000000000b', '48577a4a-801e-412c-b8ae-cf7ef3529616', '6a2d1c4e-0001-4000-8000-000000000001', 'Beta', 'Beta billing service'),
 ('5b3e2d5f-0003-4000-8000-00000000000c', '48577a4a-801e-412c-b8ae-cf7ef3529616', '6a2d1c4e-0002-4000-8000-000000000002', 'Gamma', 'Gamma prototypes'),
 ('5b3e2d5f-0004-4000-8000-00000000000d', '48577a4a-801e-412c-b8ae-cf7ef3529616', '6a2d1c4e-0002-4000-8000-000000000002', 'Delta', 'Delta data analysis');
INSERT INTO tbl_PropertyValue VALUES ('Alpha', 'Alpha'), ('Beta', 'Beta'), ('Gamma', 'Gamma'), ('Delta', 'Delta');
INSERT INTO tbl_security_identity_cache VALUES ('[Alpha]\Contributors', 'Alpha Team'), ('[Beta]\Contributors', 'Beta Team'), ('[Gamma]\Contributors', 'Gamma Team');
INSERT INTO tbl_security_projects VALUES ('Alpha'), ('Beta'), ('Gamma'), ('Delta');
INSERT INTO tbl_gss_groups VALUES ('Alpha Team'), ('Beta Team'), ('Gamma Team');

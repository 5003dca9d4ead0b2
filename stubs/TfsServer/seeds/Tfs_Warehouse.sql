-- Tfs_Warehouse: the reporting warehouse tables a rename touches.
CREATE TABLE DimTeamProject (ProjectNodeName TEXT);
CREATE TABLE DimFile (FileName TEXT);
CREATE TABLE DimPerson (Name TEXT);
CREATE TABLE DimIteration (IterationName TEXT);
CREATE TABLE DimArea (AreaName TEXT);
CREATE TABLE _DimIterationOverlay (IterationPath TEXT);
INSERT INTO DimTeamProject VALUES ('Alpha'), ('Beta'), ('Gamma'), ('Delta');
INSERT INTO DimFile VALUES ('Alpha\'), ('Alpha'), ('Gamma\');
INSERT INTO DimPerson VALUES ('[Alpha]\Contributors'), ('[Gamma]\Contributors');
INSERT INTO DimIteration VALUES ('Alpha'), ('Gamma');
INSERT INTO DimArea VALUES ('Alpha'), ('Gamma');
INSERT INTO _DimIterationOverlay VALUES ('\Alpha'), ('\Alpha\Sprint 1'), ('\Gamma');

-- ReportServer$TFSD: the report server catalog, one folder per team project.
CREATE TABLE Catalog (Name TEXT, Path TEXT);
INSERT INTO Catalog VALUES ('Alpha', '/TfsReports/DefaultCollection/Alpha'), ('Bugs', '/TfsReports/DefaultCollection/Alpha/Bugs'),
 ('Beta', '/TfsReports/DefaultCollection/Beta'),
 ('Gamma', '/TfsReports/Research/Gamma'), ('Bugs', '/TfsReports/Research/Gamma/Bugs'), ('Delta', '/TfsReports/Research/Delta');

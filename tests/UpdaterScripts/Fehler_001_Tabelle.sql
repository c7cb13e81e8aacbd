-- OfficeLine 1.0.0.0
-- VERSION: 1
CREATE TABLE UpdaterFehler (Id int NOT NULL)
GO
INSERT INTO GibtEsNicht (Id) VALUES (1)

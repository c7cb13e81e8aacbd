-- OfficeLine 1.0.0.0
-- VERSION: 2
CREATE TABLE UpdaterTest
(
	Mandant smallint NOT NULL,
	Name varchar(50) NOT NULL
)
GO

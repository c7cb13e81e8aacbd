-- OfficeLine 9.0.0.0
-- VERSION: 1
CREATE TABLE TORVITECDatevEinstellungen
(
	Mandant smallint NOT NULL,
	Bereich varchar(50) NOT NULL,
	Name varchar(50) NOT NULL,
	ExternerWert nvarchar(50) NOT NULL,
	Wert nvarchar(255) NULL,
	PRIMARY KEY (Mandant, Bereich, Name, ExternerWert)
)

IF OBJECT_ID('TORVITECScriptVersion') IS NULL
CREATE TABLE TORVITECScriptVersion
(
	Modul nvarchar(255) NOT NULL,
	Script nvarchar(255) NOT NULL,
	ScriptVersion int NOT NULL,
	InstalliertAm datetime NOT NULL,
	Mandant smallint NOT NULL
)

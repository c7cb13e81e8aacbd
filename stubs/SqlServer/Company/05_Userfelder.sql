-- Stands in for SQL Server: the definitions of the user fields, extra columns of the company tables (Typ as UserFieldType, Auswahlliste: the allowed values separated by ';').
CREATE TABLE KHKUserfelder (Tabelle varchar(50) NOT NULL, Feldname varchar(50) NOT NULL, Typ smallint NOT NULL, Vorgabe varchar(255), IstNullable smallint NOT NULL DEFAULT -1,
    Groesse int NOT NULL DEFAULT 0, Beschreibung varchar(255), Auswahlliste varchar(1000), PRIMARY KEY (Tabelle, Feldname));

-- Stands in for SQL Server: the groups of every kind (languages, countries and posting circles are kept under company 0).
CREATE TABLE KHKGruppen (Typ int NOT NULL, Gruppe varchar(10) NOT NULL, GruppeInt int NOT NULL DEFAULT 0, Mandant smallint NOT NULL,
    Bezeichnung varchar(50), Tag varchar(50), Memo text, Timestamp timestamp NOT NULL, PRIMARY KEY (Typ, Gruppe, GruppeInt, Mandant));
INSERT INTO KHKGruppen (Typ, Gruppe, GruppeInt, Mandant, Bezeichnung) VALUES
    (2, 'D', 0, 0, 'Deutsch'), (2, 'E', 0, 0, 'Englisch'), (2, 'F', 0, 0, 'Französisch'),
    (4, 'Herr', 0, 0, 'Herr'), (4, 'Frau', 0, 0, 'Frau'), (4, 'Firma', 0, 0, 'Firma'),
    (6, 'D', 0, 0, 'Deutschland'), (6, 'A', 0, 0, 'Österreich'), (6, 'CH', 0, 0, 'Schweiz'), (6, 'F', 0, 0, 'Frankreich'),
    (10000, '1', 1, 0, 'Allgemein'), (10000, '2', 2, 0, 'Bank'),
    (10, 'ALLG', 0, 1, 'Allgemein'), (10, 'PRIV', 0, 1, 'Privatkunden'),
    (11, 'HANDEL', 0, 1, 'Handel'), (11, 'ENDK', 0, 1, 'Endkunden'),
    (12, 'ROH', 0, 1, 'Rohstoffe'), (12, 'DIENST', 0, 1, 'Dienstleister'),
    (14, 'VERW', 0, 1, 'Verwaltung'), (14, 'PROD', 0, 1, 'Produktion'),
    (16, 'PROJ', 0, 1, 'Projekte'), (16, 'AUFTR', 0, 1, 'Aufträge'),
    (40009, 'STD', 0, 1, 'Standard'), (40009, 'EN', 0, 1, 'Englisch'),
    (40012, 'NORD', 0, 1, 'Tour Nord'), (40012, 'SUED', 0, 1, 'Tour Süd'),
    (40013, 'A', 0, 1, 'Rabattgruppe A'), (40013, 'B', 0, 1, 'Rabattgruppe B');

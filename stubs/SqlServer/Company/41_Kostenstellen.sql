-- Stands in for SQL Server: the cost centres (KstPreset 'T') and cost units ('R') of company 1, and the cost allocations whose targets they are.
CREATE TABLE KHKKostenstellen (KstStelle varchar(20) NOT NULL, Mandant smallint NOT NULL, KstPreset char(1) NOT NULL, Bezeichnung varchar(90), Memo text,
    Bebuchbarkeit int, Gruppe varchar(10), Leiter varchar(50), Telefon varchar(32), Telefax varchar(32), EMail varchar(255), Verdichtung smallint NOT NULL DEFAULT 0,
    VerdichtungAuf varchar(20), Aktiv smallint NOT NULL DEFAULT -1, Timestamp timestamp NOT NULL, PRIMARY KEY (KstStelle, Mandant));
INSERT INTO KHKKostenstellen (KstStelle, Mandant, KstPreset, Bezeichnung, Gruppe, Leiter, Verdichtung, VerdichtungAuf, Aktiv) VALUES
    ('T1000', 1, 'T', 'Verwaltung gesamt', 'VERW', 'Frau Berg', -1, NULL, -1), ('T1100', 1, 'T', 'Buchhaltung', 'VERW', NULL, 0, 'T1000', -1),
    ('T2000', 1, 'T', 'Produktion', 'PROD', 'Herr Lang', 0, NULL, -1), ('T2100', 1, 'T', 'Montage', 'PROD', NULL, 0, NULL, -1),
    ('T9000', 1, 'T', 'Lager alt', NULL, NULL, 0, NULL, 0),
    ('R1000', 1, 'R', 'Projekte gesamt', 'PROJ', NULL, -1, NULL, -1), ('R1100', 1, 'R', 'Projekt Nord', 'PROJ', NULL, 0, 'R1000', -1),
    ('R2000', 1, 'R', 'Kundenaufträge', 'AUFTR', NULL, 0, NULL, -1);

CREATE TABLE KHKKostenumlagen (Umlage int NOT NULL, Mandant smallint NOT NULL, Quelle varchar(20) NOT NULL, Ziel varchar(20) NOT NULL, Anteil decimal(9, 4),
    PRIMARY KEY (Umlage, Mandant, Quelle, Ziel));
INSERT INTO KHKKostenumlagen (Umlage, Mandant, Quelle, Ziel, Anteil) VALUES (1, 1, 'T1100', 'T2100', 100);

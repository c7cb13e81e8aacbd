-- Stands in for SQL Server: the collection types and payment terms (day terms stored as '1;days').
CREATE TABLE KHKInkassoarten (Inkassoart varchar(10) NOT NULL PRIMARY KEY, Bezeichnung varchar(50), Zahlungsverkehr smallint NOT NULL DEFAULT 0,
    Mahnwesen smallint NOT NULL DEFAULT 0, Kreditkarte smallint NOT NULL DEFAULT 0, Web smallint NOT NULL DEFAULT 0, AusweisZKD smallint NOT NULL DEFAULT 0, Timestamp timestamp NOT NULL);
INSERT INTO KHKInkassoarten (Inkassoart, Bezeichnung, Zahlungsverkehr, Mahnwesen, Kreditkarte, Web, AusweisZKD) VALUES
    ('LS', 'Lastschrift', 1, 0, 0, 0, 1), ('UEB', 'Überweisung', 0, 1, 0, 0, 1), ('KK', 'Kreditkarte', 0, 0, 1, 1, 1);

CREATE TABLE KHKZahlungskonditionen (Zahlungskond varchar(10) NOT NULL PRIMARY KEY, Bezeichnung varchar(50), Nettobedingung varchar(20), Skontobedingung1 varchar(20),
    Skontobedingung2 varchar(20), Skontoprozent1 decimal(5, 2) NOT NULL DEFAULT 0, Skontoprozent2 decimal(5, 2) NOT NULL DEFAULT 0, Inkassoart varchar(10), Timestamp timestamp NOT NULL);
INSERT INTO KHKZahlungskonditionen (Zahlungskond, Bezeichnung, Nettobedingung, Skontobedingung1, Skontobedingung2, Skontoprozent1, Skontoprozent2, Inkassoart) VALUES
    ('30N', '30 Tage netto', '1;30', '1;0', '1;0', 0, 0, 'UEB'),
    ('14S30N', '14 Tage 2 % Skonto, 30 Tage netto', '1;30', '1;14', '1;0', 2, 0, 'UEB'),
    ('LS', 'Lastschrift 8 Tage 3 % Skonto', '1;8', '1;8', '1;0', 3, 0, 'LS');

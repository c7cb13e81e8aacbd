-- Stands in for SQL Server: the tax codes.
CREATE TABLE KHKSteuertabelle (Steuercode smallint NOT NULL PRIMARY KEY, Land varchar(4), Bezeichnung varchar(50), Steuertyp smallint, Steuerberechnung smallint,
    Steuerattribut smallint, Steuersatz decimal(5, 2), GueltigAb datetime, AltBuchenAuf smallint, AltBuchenVariante smallint, UVaUStUmsatz varchar(4), UVaUStSteuer varchar(4),
    UVaVStUmsatz varchar(4), UVaVStSteuer varchar(4), Lieferschwelle smallint NOT NULL DEFAULT 0, ZM smallint NOT NULL DEFAULT 0, Sonderfunktion smallint, Sortierung smallint,
    Moss smallint NOT NULL DEFAULT 0, Timestamp timestamp NOT NULL);
INSERT INTO KHKSteuertabelle (Steuercode, Land, Bezeichnung, Steuersatz, GueltigAb) VALUES
    (0, 'D', 'Steuerfrei', 0, '2000-01-01'), (1, 'D', 'Umsatzsteuer 19 %', 19, '2007-01-01'), (2, 'D', 'Umsatzsteuer 7 %', 7, '2000-01-01'),
    (11, 'D', 'Vorsteuer 19 %', 19, '2007-01-01'), (12, 'D', 'Vorsteuer 7 %', 7, '2000-01-01');

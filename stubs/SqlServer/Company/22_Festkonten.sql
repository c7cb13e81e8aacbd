-- Stands in for SQL Server: the fixed accounts of company 1 (collective accounts of debtors and creditors, revenue and payables by tax code; X is the code's place).
CREATE TABLE KHKFestkonten (Typ smallint NOT NULL, Steuercode smallint NOT NULL, GueltigAb datetime NOT NULL, Mandant smallint NOT NULL, Bezeichnung varchar(40),
    Kto varchar(20), KtoTyp smallint, Status smallint, Timestamp timestamp NOT NULL, PRIMARY KEY (Typ, Steuercode, GueltigAb, Mandant));
INSERT INTO KHKFestkonten (Typ, Steuercode, GueltigAb, Mandant, Bezeichnung, Kto) VALUES
    (11, 1, '2000-01-01', 1, 'Forderungen Inland', '1400'), (11, 2, '2000-01-01', 1, 'Forderungen Ausland', '1410'),
    (12, 1, '2000-01-01', 1, 'Verbindlichkeiten Inland', '1600'), (12, 2, '2000-01-01', 1, 'Verbindlichkeiten Ausland', '1610'),
    (1, 1, '2007-01-01', 1, 'Umsatzsteuer 19 %', '1776'), (4, 11, '2007-01-01', 1, 'Vorsteuer 19 %', '1576'),
    (20, 1, '2007-01-01', 1, 'Erlöse 19 % USt', '84XX'), (21, 11, '2007-01-01', 1, 'Wareneingang 19 % VSt', '34XX');

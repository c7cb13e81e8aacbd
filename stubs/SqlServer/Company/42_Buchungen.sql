-- Stands in for SQL Server: the posting sessions and postings of company 1, and the posting kinds.
-- A posting's accounts: KHKBuchungsjournal.KtoSoll / KtoHaben (KtoSollTyp / KtoHabenTyp: 1 debtor, 2 creditor, 3 ledger account, 4 cost centre, 5 cost unit),
-- and KHKSdivBuchungen.Sachkonto for its split lines; its cost centres and cost units: KHKKostenbuchungen.Kostenstelle / Kostentraeger
-- (and KHKSdivBuchungen.Kostenstelle / Kostentraeger). All by Mandant and Tan.
CREATE TABLE KHKBuchungsarten (Code varchar(4) NOT NULL PRIMARY KEY, MatrixCode varchar(2) NOT NULL, Beschreibung varchar(50), Buchungstext varchar(60),
    IsOpAnlage smallint NOT NULL DEFAULT 0, IsOpAusgleich smallint NOT NULL DEFAULT 0, IsOpVorzeichentausch smallint NOT NULL DEFAULT 0,
    IsSaldovortrag smallint NOT NULL DEFAULT 0, IsSummenvortrag smallint NOT NULL DEFAULT 0, Steuerauswahl smallint NOT NULL DEFAULT 0, Steuervorschlag smallint);
INSERT INTO KHKBuchungsarten (Code, MatrixCode, Beschreibung, Buchungstext, IsOpAnlage, IsOpAusgleich, Steuerauswahl, Steuervorschlag) VALUES
    ('AR', '13', 'Ausgangsrechnung', 'Rechnung', -1, 0, 2, 2), ('ZE', '31', 'Zahlungseingang', 'Zahlung', 0, -1, 0, NULL),
    ('ER', '32', 'Eingangsrechnung', 'Rechnung', -1, 0, 3, 3), ('ZA', '23', 'Zahlungsausgang', 'Zahlung', 0, -1, 0, NULL),
    ('SB', '33', 'Sachbuchung', NULL, 0, 0, 7, NULL);

CREATE TABLE KHKBuchungssitzungen (SitzungID int NOT NULL, Mandant smallint NOT NULL, Bezeichnung varchar(50) NOT NULL, Periode int NOT NULL, Buchungsdatum datetime,
    Journal smallint NOT NULL, Verarbeitet smallint NOT NULL DEFAULT 0, PRIMARY KEY (SitzungID, Mandant));
INSERT INTO KHKBuchungssitzungen VALUES (1, 1, 'Januar 2026', 2026001, '2026-01-31', 1, -1);

CREATE TABLE KHKBuchungsjournal (Tan int NOT NULL, Mandant smallint NOT NULL, SitzungID int NOT NULL, Benutzer varchar(20), Journal smallint NOT NULL, Periode int NOT NULL,
    Buchungsdatum datetime NOT NULL, KtoSoll varchar(20), KtoSollTyp smallint NOT NULL DEFAULT 0, KtoSollSammelkto smallint NOT NULL DEFAULT 0, KtoHaben varchar(20),
    KtoHabenTyp smallint NOT NULL DEFAULT 0, KtoHabenSammelkto smallint NOT NULL DEFAULT 0, Belegdatum datetime, Belegnummer varchar(20), Buchungstext varchar(60),
    Buchungsmemo text, Buchungsbetrag decimal(19, 4) NOT NULL DEFAULT 0, Buchungswaehrung varchar(3), BuchungsbetragEW decimal(19, 4) NOT NULL DEFAULT 0,
    Steuerart smallint NOT NULL DEFAULT 0, Steuercode smallint NOT NULL DEFAULT 0, Steuerbetrag decimal(19, 4) NOT NULL DEFAULT 0, Buchungsschluessel int NOT NULL DEFAULT 0,
    AdresseID int NOT NULL DEFAULT 0, EULand varchar(2), EUUStID varchar(15), EUDreiecksgeschaeft smallint NOT NULL DEFAULT 0, Steuernummer varchar(20),
    IsSdivBrutto smallint NOT NULL DEFAULT -1, Buchungsart varchar(4), PRIMARY KEY (Tan, Mandant));
INSERT INTO KHKBuchungsjournal (Tan, Mandant, SitzungID, Benutzer, Journal, Periode, Buchungsdatum, KtoSoll, KtoSollTyp, KtoHaben, KtoHabenTyp, Belegdatum, Belegnummer,
    Buchungstext, Buchungsbetrag, Buchungswaehrung, BuchungsbetragEW, Steuerart, Steuercode, Steuerbetrag, Buchungsschluessel, Buchungsart) VALUES
    (1, 1, 1, 'Admin', 1, 2026001, '2026-01-15', 'D100001', 1, '8400', 3, '2026-01-15', 'RE-1001', 'Rechnung', 1190, 'EUR', 1190, 2, 1, 190, 1, 'AR'),
    (2, 1, 1, 'Admin', 1, 2026001, '2026-01-20', '4200', 3, 'K100001', 2, '2026-01-18', 'ER-501', 'Rechnung Miete', 595, 'EUR', 595, 3, 11, 95, 1, 'ER');

CREATE TABLE KHKSdivBuchungen (Mandant smallint NOT NULL, Tan int NOT NULL, Position int NOT NULL, Sachkonto varchar(20), Gegenkonto varchar(20),
    Buchungsbetrag decimal(19, 4) NOT NULL DEFAULT 0, BuchungsbetragEW decimal(19, 4) NOT NULL DEFAULT 0, Buchungstext varchar(60), Steuerbetrag decimal(19, 4) NOT NULL DEFAULT 0,
    Steuercode smallint NOT NULL DEFAULT 0, Kostenstelle varchar(20), Kostentraeger varchar(20), PRIMARY KEY (Mandant, Tan, Position));

CREATE TABLE KHKKostenbuchungen (Mandant smallint NOT NULL, Tan int NOT NULL, Position int NOT NULL, Kostenstelle varchar(20), Kostentraeger varchar(20),
    Buchungsbetrag decimal(19, 4) NOT NULL DEFAULT 0, BuchungsbetragEW decimal(19, 4) NOT NULL DEFAULT 0, IsManuelleKursdifferenz smallint NOT NULL DEFAULT 0,
    PRIMARY KEY (Mandant, Tan, Position));
INSERT INTO KHKKostenbuchungen (Mandant, Tan, Position, Kostenstelle, Kostentraeger, Buchungsbetrag, BuchungsbetragEW) VALUES
    (1, 1, 1, 'T2000', 'R2000', 1000, 1000), (1, 2, 1, 'T1100', NULL, 500, 500);

CREATE TABLE KHKOffenePosten (Mandant smallint NOT NULL, Tan int NOT NULL, Position int NOT NULL, IsAusgleich smallint NOT NULL DEFAULT 0, OpNummer varchar(20),
    OpDatum datetime, Rechnungsbetrag decimal(19, 4) NOT NULL DEFAULT 0, Zahlungsbetrag decimal(19, 4) NOT NULL DEFAULT 0, Skontobetrag decimal(19, 4) NOT NULL DEFAULT 0,
    Wkz varchar(3), SepaMandatsNummer varchar(35), Memo text, ZKD varchar(10), InkassoartId varchar(10), Nettofaelligkeit datetime, Skontofaelligkeit1 datetime,
    Skontofaelligkeit2 datetime, Nettobedingung smallint NOT NULL DEFAULT 0, Skontobedingung1 smallint NOT NULL DEFAULT 0, Skontobedingung2 smallint NOT NULL DEFAULT 0,
    Skontoprozent1 decimal(5, 2) NOT NULL DEFAULT 0, Skontoprozent2 decimal(5, 2) NOT NULL DEFAULT 0, Vertreter varchar(10), Provisionsbetrag decimal(19, 4) NOT NULL DEFAULT 0,
    Referenznummer varchar(80), Kundeninformation varchar(255), Mahnstufe smallint NOT NULL DEFAULT 0, PRIMARY KEY (Mandant, Tan, Position));
INSERT INTO KHKOffenePosten (Mandant, Tan, Position, OpNummer, OpDatum, Rechnungsbetrag, Wkz, ZKD, Nettofaelligkeit, Skontofaelligkeit1, Skontofaelligkeit2, Nettobedingung) VALUES
    (1, 1, 1, 'RE-1001', '2026-01-15', 1190, 'EUR', '30N', '2026-02-14', '2026-01-15', '2026-01-15', 30),
    (1, 2, 1, 'ER-501', '2026-01-18', 595, 'EUR', '30N', '2026-02-17', '2026-01-18', '2026-01-18', 30);

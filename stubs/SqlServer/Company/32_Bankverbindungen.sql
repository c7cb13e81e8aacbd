-- Stands in for SQL Server: the bank accounts of the addresses (Attribut 1 domestic, 2 foreign) with their SEPA mandates, the mandates' versions and uses; and, in small stand-in tables, the banks by BLZ, the countries by IBAN key with their EU membership, and the open direct debits the checks query.
CREATE TABLE KHKBankverbindungenD (ID int NOT NULL, Mandant smallint NOT NULL, Adresse int NOT NULL, Zahlung smallint NOT NULL DEFAULT 0, Lastschrift smallint NOT NULL DEFAULT 0,
    Attribut smallint NOT NULL, Matchcode varchar(60), MatchcodeIBAN varchar(60), Bemerkung varchar(50), Konto varchar(35), BLZ varchar(8), IBAN varchar(34) NOT NULL DEFAULT '',
    Institut varchar(40), Lastschriftkennzeichen varchar(2), Swift varchar(11), Strasse varchar(40), Ort varchar(40), Laenderschluessel varchar(3),
    ZahlungStandard smallint NOT NULL DEFAULT 0, LastschriftStandard smallint NOT NULL DEFAULT 0, Entgeltregelung smallint NOT NULL DEFAULT 0, Transaktionsart smallint NOT NULL DEFAULT 0,
    Kontoinhaber varchar(27), KontoinhaberStrasse varchar(64), KontoinhaberPLZ varchar(24), KontoinhaberOrt varchar(40), KontoinhaberLand varchar(3), NameOptional varchar(70),
    Timestamp timestamp NOT NULL, PRIMARY KEY (ID, Mandant));
CREATE TABLE KHKSepaLsMandat (ID int NOT NULL, Mandant smallint NOT NULL, BankverbindungId int NOT NULL, Land smallint NOT NULL, SignierungsDatum datetime, LetzteAusfuehrungAm datetime,
    MandatsTyp smallint NOT NULL, AktivierungsStatus smallint NOT NULL DEFAULT 0, LastschriftTyp smallint NOT NULL DEFAULT 0, Memo text, Timestamp timestamp NOT NULL, PRIMARY KEY (ID, Mandant));
CREATE TABLE KHKSepaLsMandatVersion (ID int NOT NULL, Mandant smallint NOT NULL, MandatId int NOT NULL, DebitorName varchar(50), DebitorName2 varchar(50), DebitorKostenTraeger varchar(50),
    DebitorIBAN varchar(34), DebitorBIC varchar(11), UCI varchar(34), MandatsNummer varchar(50), Aktuell smallint NOT NULL DEFAULT 0, ErstelltAm datetime, GueltigBis datetime,
    DebitorStrasse varchar(64), DebitorPlz varchar(24), DebitorOrt varchar(40), DebitorLand varchar(3), CreditorName varchar(50), OriginalVersionId int, OriginalVersionState int,
    CreditorName2 varchar(50), Timestamp timestamp NOT NULL, PRIMARY KEY (ID, Mandant));
CREATE TABLE KHKSepaLsMandatVerwendung (ID int NOT NULL, Mandant smallint NOT NULL, MandatId int NOT NULL, LastschriftDatum datetime NOT NULL, LastschriftBetrag decimal(19, 4) NOT NULL,
    Verwendungszweck varchar(140), Timestamp timestamp NOT NULL, PRIMARY KEY (ID, Mandant));
CREATE TABLE KHKLsVorschlaege (ID int NOT NULL, Mandant smallint NOT NULL, Bankverbindung int NOT NULL, MandatId int NOT NULL, Land smallint NOT NULL, Betrag decimal(19, 4) NOT NULL,
    PRIMARY KEY (ID, Mandant));
CREATE TABLE KHKBanken (BLZ varchar(8) NOT NULL PRIMARY KEY, Institut varchar(40) NOT NULL, Swift varchar(11));
CREATE TABLE KHKLaender (Laenderschluessel varchar(3) NOT NULL PRIMARY KEY, Bezeichnung varchar(50) NOT NULL, EU smallint NOT NULL DEFAULT 0);

INSERT INTO KHKBanken (BLZ, Institut, Swift) VALUES ('10050000', 'Beispielbank Berlin', 'BSPBDEBBXXX'), ('20040000', 'Hansebank Hamburg', 'HNSBDEHHXXX'),
    ('37040044', 'Musterbank Köln', 'MSTBDEKKXXX');
INSERT INTO KHKLaender (Laenderschluessel, Bezeichnung, EU) VALUES ('DE', 'Deutschland', -1), ('AT', 'Österreich', -1), ('FR', 'Frankreich', -1), ('CH', 'Schweiz', 0);

-- Müller GmbH (address 1, debtor D100001): a domestic account with an active standard mandate, drawn on once and in an open direct debit.
-- IT-Service Süd (address 5, creditor K100002): a foreign account for EU standard transfers.
INSERT INTO KHKBankverbindungenD (ID, Mandant, Adresse, Zahlung, Lastschrift, Attribut, Matchcode, MatchcodeIBAN, Konto, BLZ, IBAN, Institut, Lastschriftkennzeichen, Swift,
    Ort, Laenderschluessel, ZahlungStandard, LastschriftStandard, Entgeltregelung, Transaktionsart, Kontoinhaber) VALUES
    (1, 1, 1, -1, -1, 1, 'Blz 10050000 Kto 0123456789', 'IBAN DE17100500000123456789 BIC BSPBDEBBXXX', '0123456789', '10050000', 'DE17100500000123456789', 'Beispielbank Berlin', '99', 'BSPBDEBBXXX',
        NULL, NULL, -1, -1, 0, 0, 'Müller GmbH'),
    (2, 1, 5, -1, 0, 2, NULL, 'IBAN AT792011100012345678 BIC BSPBATWWXXX', NULL, NULL, 'AT792011100012345678', NULL, NULL, 'BSPBATWWXXX',
        'Wien', 'AT', -1, 0, 0, 1, 'IT-Service Süd');
INSERT INTO KHKSepaLsMandat (ID, Mandant, BankverbindungId, Land, SignierungsDatum, LetzteAusfuehrungAm, MandatsTyp, AktivierungsStatus, LastschriftTyp) VALUES
    (1, 1, 1, 1, '2025-11-03', '2026-02-02', 2, 2, 0);
INSERT INTO KHKSepaLsMandatVersion (ID, Mandant, MandatId, DebitorName, DebitorIBAN, DebitorBIC, MandatsNummer, Aktuell, ErstelltAm, DebitorStrasse, DebitorPlz, DebitorOrt, DebitorLand) VALUES
    (1, 1, 1, 'Müller GmbH', 'DE17100500000123456789', 'BSPBDEBBXXX', 'D100001', -1, '2025-11-03', 'Hauptstraße 1', '10115', 'Berlin', 'DE');
INSERT INTO KHKSepaLsMandatVerwendung (ID, Mandant, MandatId, LastschriftDatum, LastschriftBetrag, Verwendungszweck) VALUES (1, 1, 1, '2026-02-02', 119.00, 'Rechnung 2026-0002');
INSERT INTO KHKLsVorschlaege (ID, Mandant, Bankverbindung, MandatId, Land, Betrag) VALUES (1, 1, 1, 1, 1, 250.00);

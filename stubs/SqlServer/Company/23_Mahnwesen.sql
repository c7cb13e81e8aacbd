-- Stands in for SQL Server: the dunning texts of company 1, one row for each level and language.
CREATE TABLE KHKMahntexte (Mandant smallint NOT NULL, Mahnstufe smallint NOT NULL, Sprache varchar(10) NOT NULL, Titel varchar(50), Ansprache varchar(100),
    Prolog text, Epilog text, PRIMARY KEY (Mandant, Mahnstufe, Sprache));
INSERT INTO KHKMahntexte VALUES
    (1, 1, 'D', 'Zahlungserinnerung', 'Sehr geehrte Damen und Herren,', 'sicher haben Sie übersehen, die folgenden Posten zu begleichen.', 'Mit freundlichen Grüßen'),
    (1, 2, 'D', '1. Mahnung', 'Sehr geehrte Damen und Herren,', 'die folgenden Posten sind noch offen.', 'Mit freundlichen Grüßen'),
    (1, 3, 'D', 'Letzte Mahnung', 'Sehr geehrte Damen und Herren,', 'wir bitten letztmalig um Ausgleich der folgenden Posten.', 'Mit freundlichen Grüßen');

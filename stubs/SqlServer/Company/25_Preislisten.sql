-- Stands in for SQL Server: the price lists.
CREATE TABLE KHKPreislisten (ID int NOT NULL, Mandant smallint NOT NULL, Bezeichnung varchar(20), DezimalstellenPreis smallint NOT NULL DEFAULT 2,
    GueltigVon datetime, GueltigBis datetime, Memo text, Wkz varchar(3), Aktiv smallint NOT NULL DEFAULT -1, IstAktion smallint NOT NULL DEFAULT 0,
    IstBruttopreis smallint NOT NULL DEFAULT 0, IstRabattfaehig smallint NOT NULL DEFAULT 0, Aktionsliste int NOT NULL DEFAULT 0,
    Basisliste int NOT NULL DEFAULT 0, Listentyp smallint NOT NULL DEFAULT 0, Timestamp timestamp NOT NULL, PRIMARY KEY (ID, Mandant));
INSERT INTO KHKPreislisten (ID, Mandant, Bezeichnung, Wkz, Aktiv, IstAktion, IstBruttopreis, IstRabattfaehig, Aktionsliste, Basisliste, Listentyp, GueltigVon, GueltigBis) VALUES
    (1, 1, 'Grundpreisliste', 'EUR', -1, 0, 0, -1, 3, 0, 0, NULL, NULL), (2, 1, 'Endkunden brutto', 'EUR', -1, 0, -1, -1, 0, 1, 0, NULL, NULL),
    (3, 1, 'Sommeraktion', 'EUR', -1, -1, 0, 0, 0, 1, 1, '2026-06-01', '2026-08-31'), (4, 1, 'Alte Liste', 'EUR', 0, 0, 0, 0, 0, 0, 0, NULL, NULL);

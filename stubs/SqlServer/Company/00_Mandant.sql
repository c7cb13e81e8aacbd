-- Stands in for SQL Server: the company's masks and posting periods (company 1, fiscal year 2026; a period is year * 1000 + number).
CREATE TABLE KHKMasken (Mandant smallint NOT NULL, Typ smallint NOT NULL, Maske varchar(20) NOT NULL, Presets varchar(50) NOT NULL, PresetNeu varchar(5) NOT NULL, PRIMARY KEY (Mandant, Typ));
INSERT INTO KHKMasken VALUES (1, 101, '°#####', 'D', 'D'), (1, 102, '°#####', 'K', 'K'), (1, 103, '°###', '', ''),
    (1, 104, '°###', 'T', 'T'), (1, 105, '°###', 'R', 'R'), (1, 400, '°###', 'V', 'V'), (1, 401, '°#####', '', '');

CREATE TABLE KHKPerioden (Mandant smallint NOT NULL, Jahr smallint NOT NULL, Periode int NOT NULL, Beginn datetime NOT NULL, Ende datetime NOT NULL, PRIMARY KEY (Mandant, Jahr, Periode));
INSERT INTO KHKPerioden VALUES (1, 2026, 2026001, '2026-01-01', '2026-01-31 23:59:59'), (1, 2026, 2026002, '2026-02-01', '2026-02-28 23:59:59'), (1, 2026, 2026003, '2026-03-01', '2026-03-31 23:59:59'),
    (1, 2026, 2026004, '2026-04-01', '2026-04-30 23:59:59'), (1, 2026, 2026005, '2026-05-01', '2026-05-31 23:59:59'), (1, 2026, 2026006, '2026-06-01', '2026-06-30 23:59:59'),
    (1, 2026, 2026007, '2026-07-01', '2026-07-31 23:59:59'), (1, 2026, 2026008, '2026-08-01', '2026-08-31 23:59:59'), (1, 2026, 2026009, '2026-09-01', '2026-09-30 23:59:59'),
    (1, 2026, 2026010, '2026-10-01', '2026-10-31 23:59:59'), (1, 2026, 2026011, '2026-11-01', '2026-11-30 23:59:59'), (1, 2026, 2026012, '2026-12-01', '2026-12-31 23:59:59');

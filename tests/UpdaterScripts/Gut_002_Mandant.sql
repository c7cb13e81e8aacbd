-- OfficeLine 1.0.0.0
-- VERSION: 1
-- Mandant: X
INSERT INTO UpdaterTest (Mandant, Name) VALUES (X, 'Mandant X')

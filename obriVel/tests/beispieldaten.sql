-- Example data for obriVel's reminders (PostgreSQL, behind the SQL Server stand-in): two users with
-- settings (AB by e-mail, CD by SMS), one without (EF), due activities and appointments.
-- Dates are relative to now. Apply after stubs/start.sh:
--   PGPASSWORD=obrivel psql -h 127.0.0.1 -U obrivel -d obrivel -f obriVel/tests/beispieldaten.sql
DELETE FROM GrdFelde WHERE GrdNummer LIKE 'ICRemind%' OR GrdNummer IN ('WebPortalAccount', 'WFLOWAutoSys');
INSERT INTO GrdFelde (GrdNummer, GrdInhalt) VALUES
    ('WebPortalAccount', 'kunde,geheim'), ('WFLOWAutoSys', 'True'),
    ('ICRemindAktAB', '1;AB;2;ab@example.org;00:00;23:59;0;0;;1;;1'),
    ('ICRemindAktCD', '1;CD;1;0171 1234567;00:00;23:59;0;0;;1;;1'),
    ('ICRemindTerAB', '1,AB,2,ab@example.org,00:00,23:59,0');
TRUNCATE wflowArten, wflowPrioritaeten, wflowAktivitaeten, wflowInfos, wflowUsers, adrOrte, adrBriefAnreden, adrKontakte,
    adrAdressen, Personal, MontStrgTermine, MontStrgPers;
DROP TABLE IF EXISTS wflowErinnert;
INSERT INTO wflowArten VALUES (1, 'Anruf'), (2, 'Angebot');
INSERT INTO wflowPrioritaeten VALUES (1, 53), (2, 55);
INSERT INTO adrOrte VALUES (1, '10115', 'Berlin');
INSERT INTO adrBriefAnreden VALUES (1, 'Sehr geehrte Damen und Herren');
INSERT INTO adrKontakte VALUES (1, '030 123456', 'Zentrale', 'werktags', 0), (2, 'info@muster.example', 'Info', NULL, 2);
INSERT INTO adrAdressen VALUES ('K1000', 'Muster GmbH', '', 'Hauptstr. 1', 1, 1, 1, 2, NULL);
INSERT INTO wflowAktivitaeten (AktivitaetenId, Art, Status, Betreff, DatumErfasst, UserErfasst, DatumWiedervorlage, Eigentuemer, AdrNrGes, Prioritaet) VALUES
    (1, 1, 100, 'Rückruf Muster GmbH', LOCALTIMESTAMP(0) - interval '3 hours', 'CD', LOCALTIMESTAMP(0) - interval '1 hour', 'AB', 'K1000', 1),
    (2, 2, 100, 'Angebot nachfassen', LOCALTIMESTAMP(0) - interval '3 hours', 'AB', LOCALTIMESTAMP(0) - interval '30 minutes', 'CD', 'K1000', 2),
    (3, 1, 100, 'Ohne Einstellungen', LOCALTIMESTAMP(0) - interval '3 hours', 'AB', LOCALTIMESTAMP(0) - interval '10 minutes', 'EF', NULL, 1),
    (4, 1, 210, 'Schon erledigt', LOCALTIMESTAMP(0) - interval '3 hours', 'CD', LOCALTIMESTAMP(0) - interval '10 minutes', 'AB', NULL, 1);
INSERT INTO wflowInfos (AktivitaetenId, Info, InfoDatum, InfoUser, InfoArt) VALUES (1, 'Kunde bittet um Rückruf', LOCALTIMESTAMP(0) - interval '2 hours', 'CD', 0);
INSERT INTO wflowUsers VALUES (1, 2, 'AB', LOCALTIMESTAMP(0) - interval '20 minutes', 0);
INSERT INTO Personal VALUES ('12', 'AB', 'Anton Berg'), ('13', 'CD', 'Clara Dorn');
INSERT INTO MontStrgTermine (TerminID, Typ, TypNr, Status, Kurzbezeichnung, WV, WVDatum, TerminVon, TerminBis, Adresse, TerminArt,
        KundenTerminErinnerungAktiv, KundenTerminErinnerungDatum, KundenTerminErinnerungEmpfaenger) VALUES
    (1, 'R', 'A-4711', 1, 'Wartung Heizung', 1, LOCALTIMESTAMP(0) - interval '1 minute', LOCALTIMESTAMP(0) + interval '1 day', LOCALTIMESTAMP(0) + interval '1 day 2 hours', 'K1000', 'X',
        1, LOCALTIMESTAMP(0) - interval '1 minute', '0171 / 555-66');
INSERT INTO MontStrgPers VALUES (1, 'AB', 0), (1, '13', 1);

-- Grunddaten.db (SQLite): base data values, such as GLOBAL_ABTNR and the status sort indexes ProjSort1…9, REGSort1…4.
CREATE TABLE IF NOT EXISTS GrdFelde (GrdNummer TEXT PRIMARY KEY, GrdInhalt TEXT);

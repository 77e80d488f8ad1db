-- Personal.db (SQLite): the wage types that fenlaVioLohnArt lists.
CREATE TABLE IF NOT EXISTS Lohnarten (LohnArt INTEGER PRIMARY KEY, Beschriftung TEXT, Unproduktiv INTEGER NOT NULL DEFAULT 0, Inaktiv INTEGER NOT NULL DEFAULT 0);

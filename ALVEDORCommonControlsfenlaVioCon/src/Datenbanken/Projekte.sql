-- Projekte.db (SQLite): user-defined project statuses, each below the built-in status ProjektstatusID.
CREATE TABLE IF NOT EXISTS Projektstatus (ID INTEGER PRIMARY KEY, ProjektstatusID INTEGER, ProjektstatusText TEXT, SortIndex INTEGER);

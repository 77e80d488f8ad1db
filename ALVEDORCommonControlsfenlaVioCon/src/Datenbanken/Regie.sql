-- Regie.db (SQLite): user-defined Regie statuses, each below the built-in status RegiestatusID.
CREATE TABLE IF NOT EXISTS Regiestatus (ID INTEGER PRIMARY KEY, RegiestatusID INTEGER, RegiestatusText TEXT, SortIndex INTEGER);

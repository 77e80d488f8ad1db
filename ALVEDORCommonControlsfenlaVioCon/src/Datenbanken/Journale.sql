-- The journal database (SQLite) whose path bnNETcboAbteilung.bnFill is given: the departments.
CREATE TABLE IF NOT EXISTS ErlGrp (AbtNr INTEGER PRIMARY KEY, AbtText TEXT);

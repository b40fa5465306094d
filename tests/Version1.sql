CREATE TABLE Project (DBVersionMajor INTEGER, DBVersionMinor INTEGER, Created DATETIME);
INSERT INTO Project VALUES (1, 0, '2001-02-03 10:00:00');
CREATE TABLE Document (DocName TEXT, Comments TEXT);
INSERT INTO Document VALUES ('Interview', 'First talk'), ('Notes', NULL);
CREATE TABLE DocLine (DocName TEXT, Line INTEGER, Text TEXT);
INSERT INTO DocLine VALUES ('Interview', 1, 'I like the garden.'), ('Interview', 2, 'The house is cold.'), ('Notes', 1, 'Short note');
CREATE TABLE DocLineCode (DocName TEXT, Line INTEGER, Code TEXT);
INSERT INTO DocLineCode VALUES ('Interview', 1, 'Nature'), ('Interview', 2, 'Home'), ('Notes', 1, 'Nature');

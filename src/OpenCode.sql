-- Schema of a project file. The build makes the template OpenCode.tpl from it, and every new
-- project is a copy of that template. Names compare and sort without regard to case; deleting a
-- document, line, code, category or memo removes its links; a link table skips a pair it holds.
PRAGMA foreign_keys = ON;

CREATE TABLE Project (
    DBVersionMajor INTEGER NOT NULL,
    DBVersionMinor INTEGER NOT NULL,
    Created DATETIME
);
INSERT INTO Project (DBVersionMajor, DBVersionMinor, Created) VALUES (2, 0, CURRENT_TIMESTAMP);

CREATE TABLE Document (
    DocumentId INTEGER PRIMARY KEY AUTOINCREMENT,
    DocumentName TEXT COLLATE NOCASE,
    Created DATETIME,
    CreatedFromFile TEXT,
    Comments TEXT
);

CREATE TABLE DocLine (
    DocLineId INTEGER PRIMARY KEY AUTOINCREMENT,
    DocumentId INTEGER NOT NULL REFERENCES Document (DocumentId) ON DELETE CASCADE,
    LineNo INTEGER,
    Text TEXT
);

CREATE TABLE Code (
    CodeId INTEGER PRIMARY KEY AUTOINCREMENT,
    Code TEXT COLLATE NOCASE
);

CREATE TABLE DocLineCode (
    DocLineId INTEGER NOT NULL REFERENCES DocLine (DocLineId) ON DELETE CASCADE,
    CodeId INTEGER NOT NULL REFERENCES Code (CodeId) ON DELETE CASCADE,
    PRIMARY KEY (DocLineId, CodeId) ON CONFLICT IGNORE
);

CREATE TABLE Category (
    CategoryId INTEGER PRIMARY KEY AUTOINCREMENT,
    Category TEXT COLLATE NOCASE
);

CREATE TABLE CodeCategory (
    CodeId INTEGER NOT NULL REFERENCES Code (CodeId) ON DELETE CASCADE,
    CategoryId INTEGER NOT NULL REFERENCES Category (CategoryId) ON DELETE CASCADE,
    PRIMARY KEY (CodeId, CategoryId) ON CONFLICT IGNORE
);

CREATE TABLE Comment (
    CommentId INTEGER PRIMARY KEY AUTOINCREMENT,
    CommentName TEXT COLLATE NOCASE,
    Comment TEXT
);

CREATE TABLE DocLineComment (
    DocLineId INTEGER NOT NULL REFERENCES DocLine (DocLineId) ON DELETE CASCADE,
    CommentId INTEGER NOT NULL REFERENCES Comment (CommentId) ON DELETE CASCADE,
    PRIMARY KEY (DocLineId, CommentId) ON CONFLICT IGNORE
);

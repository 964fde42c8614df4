-- Data\TrackLog.mdb: the log of reports and alerts, empty; its backups are Log_<date> copies made by
-- SELECT * INTO. Kept as SQLite for stubs/JetOleDb: sqlite3 TrackLog.mdb < TrackLog.sql (types as in
-- TheTrackedObjects.sql).
CREATE TABLE Log (
    EntryNum INTEGER PRIMARY KEY AUTOINCREMENT,
    EntryTime DATETIME,
    EntryType TEXT COLLATE NOCASE,
    ID INT,
    Name TEXT COLLATE NOCASE,
    Description TEXT COLLATE NOCASE,
    RuleName TEXT COLLATE NOCASE,
    Comment TEXT COLLATE NOCASE,
    Latitude DOUBLE,
    Longitude DOUBLE,
    Speed REAL,
    Altitude REAL,
    Direction INT,
    Satellites INT,
    UTCTime INT,
    Inputs INT,
    Outputs INT,
    Voltage REAL,
    Temperature INT,
    RSSI INT,
    Location TEXT COLLATE NOCASE,
    MessagePriority TEXT COLLATE NOCASE,
    MessageText TEXT COLLATE NOCASE,
    Status TEXT COLLATE NOCASE,
    Alerts TEXT COLLATE NOCASE,
    Spare1 TEXT COLLATE NOCASE,
    Spare2 TEXT COLLATE NOCASE
);

-- Data\TheTrackedObjects.mdb: the tracked objects, their reverse-geocoded places and the user groups, empty but for
-- the Everyone group. The program opens it through stubs/JetOleDb, which keeps the Access files as SQLite databases:
-- sqlite3 TheTrackedObjects.mdb < TheTrackedObjects.sql. Jet's types: INT Long, REAL Single, DOUBLE Double, BIT Yes/No,
-- INTEGER ... AUTOINCREMENT AutoNumber; text compares without regard to case, as in Jet.
CREATE TABLE ObjectData (
    ID INT PRIMARY KEY,
    Name TEXT COLLATE NOCASE,
    UserGroup TEXT COLLATE NOCASE,
    Status TEXT COLLATE NOCASE,
    SatPrecision DOUBLE,
    IconName TEXT COLLATE NOCASE,
    TrackColor INT,
    Enabled BIT,
    Tracked BIT,
    Rotate BIT,
    Displayed BIT,
    Bitsused INT,
    MDT TEXT COLLATE NOCASE,
    Longitude DOUBLE,
    Latitude DOUBLE,
    LastUpdateTime DATETIME,
    Alerts TEXT COLLATE NOCASE,
    LastMovement DATETIME,
    LastPositionTime DATETIME,
    LastModifyTime DATETIME,
    Speed INT,
    Altitude INT,
    Direction DOUBLE,
    Sattelites INT,
    Voltage DOUBLE,
    Temperature DOUBLE,
    RSSI DOUBLE,
    UTCdate INT,
    UTCtime INT,
    Inputs INT,
    Outputs INT,
    PortNum INT,
    DistanceMoved INT,
    Logged BIT,
    ClosestPOIname TEXT COLLATE NOCASE,
    ClosestPOIdistance DOUBLE,
    TotalDxMoved REAL,
    IgnitionHours DOUBLE
);
CREATE TABLE LocationInfo (
    ID INT PRIMARY KEY,
    Building TEXT COLLATE NOCASE,
    Street TEXT COLLATE NOCASE,
    City TEXT COLLATE NOCASE,
    State TEXT COLLATE NOCASE,
    PostalCodeNumber TEXT COLLATE NOCASE,
    Country TEXT COLLATE NOCASE,
    LocationName TEXT COLLATE NOCASE,
    GeoTime DATETIME,
    NeedUpdate BIT,
    Latitude DOUBLE,
    Longitude DOUBLE,
    Radius REAL,
    LastLat DOUBLE,
    LastLon DOUBLE,
    LastValidGeoTime DATETIME,
    GeoCoder TEXT COLLATE NOCASE
);
-- TableViewer hides column 0 of Groups; Sub1.UpdateTheGroupTable finds rows by GroupName.
CREATE TABLE Groups (
    ID INT,
    GroupName TEXT COLLATE NOCASE PRIMARY KEY
);
INSERT INTO Groups (GroupName) VALUES ('Everyone');

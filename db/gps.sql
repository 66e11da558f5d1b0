-- The GPS database that smsParser reads and writes, in MariaDB's dialect (the program reaches it
-- through stubs/sqlserver): only the tables, views and procedures that src/ uses, and the rows it
-- needs to start. MariaDB runs with lower_case_table_names=1, as the program spells names in
-- either case. A procedure that the program calls for its RETURN value is a function here.
DROP DATABASE IF EXISTS GPS;
CREATE DATABASE GPS CHARACTER SET utf8mb4;
USE GPS;
CREATE USER IF NOT EXISTS 'gps'@'localhost' IDENTIFIED BY 'gps';
GRANT ALL ON GPS.* TO 'gps'@'localhost';

CREATE TABLE Messages (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    sysCreator INT,
    DirectionID INT,
    SendReceiveDateTime DATETIME,
    PhoneNumber VARCHAR(30),
    Body VARCHAR(2000),
    ReceivedBy VARCHAR(50),
    Parsed INT NULL
);

CREATE TABLE GPS (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    CarID INT,
    PhoneNumber VARCHAR(30),
    GPSTime DATETIME,
    Latitude DOUBLE,
    Longitude DOUBLE,
    Speed INT,
    Power INT,
    ACC INT,
    Door INT,
    Direction INT,
    MessageID INT,
    CityID INT,
    BarangayID INT,
    StreetID INT,
    Street VARCHAR(200),
    Barangay VARCHAR(200),
    City VARCHAR(200),
    GeoLocationSource INT,
    GeoCodeLocationDistance DOUBLE
);

CREATE TABLE gpsDevice (
    ID INT PRIMARY KEY,
    Name VARCHAR(50),
    vwSQL VARCHAR(100)
);

CREATE TABLE CARS (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    PlateNumber VARCHAR(20),
    PhoneNumber VARCHAR(30),
    GPSModel INT,
    UserType INT NOT NULL DEFAULT 1,
    SWITCH INT NOT NULL DEFAULT 1,
    ValidTo DATETIME,
    `Interval` INT,
    CurrentInterval INT,
    LastKnownLatLonDate DATETIME NOT NULL DEFAULT '1900-01-01',
    LastKnownLatitude DOUBLE NOT NULL DEFAULT 0,
    LastKnownLongitude DOUBLE NOT NULL DEFAULT 0,
    LastKnownID INT NOT NULL DEFAULT 0,
    LastKnownStreet VARCHAR(200) NOT NULL DEFAULT '',
    LastKnownBarangay VARCHAR(200) NOT NULL DEFAULT '',
    LastKnownCity VARCHAR(200) NOT NULL DEFAULT '',
    LastKnownCityID INT NOT NULL DEFAULT 0,
    LastKnownBarangayID INT NOT NULL DEFAULT 0,
    LastKnownStreetID INT NOT NULL DEFAULT 0,
    LastKnownSpeed DOUBLE NOT NULL DEFAULT 0,
    LastKnownACC INT NOT NULL DEFAULT 0,
    LastKnownPower INT NOT NULL DEFAULT 0,
    LastKnownDoor INT NOT NULL DEFAULT 0,
    ReceivedBy VARCHAR(50),
    LastKnownGeoCodeLocationDistance DOUBLE NOT NULL DEFAULT 0
);

CREATE TABLE logSystem (
    logName VARCHAR(50) PRIMARY KEY,
    logDate DATETIME
);

CREATE TABLE GeoCodeServer (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    Server VARCHAR(50) NOT NULL,
    Proportion INT NOT NULL DEFAULT 0,
    Activate BIT NOT NULL DEFAULT 0,
    SortOrder INT NOT NULL DEFAULT 0,
    ServerBackup VARCHAR(200) NOT NULL DEFAULT ''
);

CREATE TABLE GeoCodeTransaction (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    TransactionDate DATE,
    GeocodeCount INT,
    GeoCodeLimit INT,
    Devicecount INT,
    Server VARCHAR(50)
);

CREATE TABLE GoogleGeocodeRequest (
    EntryName VARCHAR(8),
    DateSaved DATETIME,
    RequestCount INT
);

CREATE TABLE mapPlaceName (
    id INT AUTO_INCREMENT PRIMARY KEY,
    PlaceType INT,
    WrongPlaceName VARCHAR(200),
    CorrectPlaceName VARCHAR(200)
);

CREATE TABLE libStreet (
    id INT AUTO_INCREMENT PRIMARY KEY,
    Street VARCHAR(200),
    GeoCodeSource VARCHAR(50)
);

CREATE TABLE libBarangay (
    id INT AUTO_INCREMENT PRIMARY KEY,
    Barangay VARCHAR(200),
    GeoCodeSource VARCHAR(50)
);

CREATE TABLE libCity (
    id INT AUTO_INCREMENT PRIMARY KEY,
    City VARCHAR(200),
    GeoCodeSource VARCHAR(50)
);

CREATE TABLE GeoCodeLookupDisperse_TableList (
    TableNumber INT PRIMARY KEY,
    Latitude_Start DOUBLE,
    TableName VARCHAR(100),
    ValidTo DATETIME
);

-- The geocoded points saved in GPS, with their names read from the lib tables.
CREATE VIEW vw_gpsGeoCodeLookup AS
SELECT G.Latitude AS latitude, G.Longitude AS longitude, G.StreetID, S.Street, G.BarangayID, B.Barangay,
       G.CityID, C.City, G.GeoCodeLocationDistance, G.GeoLocationSource
FROM GPS G
LEFT JOIN libStreet S ON S.id = G.StreetID
LEFT JOIN libBarangay B ON B.id = G.BarangayID
LEFT JOIN libCity C ON C.id = G.CityID;

CREATE VIEW gpsGeoCodeLookup AS SELECT * FROM vw_gpsGeoCodeLookup;

-- The latitude bands of GeoCodeLookupDisperse_TableList, each from its Latitude_Start to the next.
CREATE VIEW gpsGeoCodeLookup_1 AS SELECT * FROM vw_gpsGeoCodeLookup WHERE latitude < 14.55;
CREATE VIEW gpsGeoCodeLookup_2 AS SELECT * FROM vw_gpsGeoCodeLookup WHERE latitude >= 14.55 AND latitude < 14.65;
CREATE VIEW gpsGeoCodeLookup_3 AS SELECT * FROM vw_gpsGeoCodeLookup WHERE latitude >= 14.65;

DELIMITER //

-- The text of a body from after Tag up to EndTag (or the end). A body without Tag can't be
-- read, and raises the error that SQL Server gives for it.
CREATE FUNCTION fn_BodyField(Body VARCHAR(2000), Tag VARCHAR(20), EndTag VARCHAR(20)) RETURNS VARCHAR(2000)
DETERMINISTIC
BEGIN
    DECLARE s INT DEFAULT LOCATE(Tag, Body);
    DECLARE e INT;
    IF s = 0 THEN
        SIGNAL SQLSTATE '22001' SET MESSAGE_TEXT = 'Invalid length parameter passed to the LEFT or SUBSTRING function.';
    END IF;
    SET s = s + CHAR_LENGTH(Tag);
    SET e = LOCATE(EndTag, Body, s);
    IF e = 0 THEN
        SET e = CHAR_LENGTH(Body) + 1;
    END IF;
    RETURN TRIM(SUBSTRING(Body, s, e - s));
END//

CREATE FUNCTION sp_Insert_libStreet(Street VARCHAR(200), GeoCodeSource VARCHAR(50)) RETURNS INT
MODIFIES SQL DATA
BEGIN
    INSERT INTO libStreet (Street, GeoCodeSource) VALUES (Street, GeoCodeSource);
    RETURN LAST_INSERT_ID();
END//

CREATE FUNCTION sp_Insert_libBarangay(Barangay VARCHAR(200), GeoCodeSource VARCHAR(50)) RETURNS INT
MODIFIES SQL DATA
BEGIN
    INSERT INTO libBarangay (Barangay, GeoCodeSource) VALUES (Barangay, GeoCodeSource);
    RETURN LAST_INSERT_ID();
END//

CREATE FUNCTION sp_Insert_libCity(City VARCHAR(200), GeoCodeSource VARCHAR(50)) RETURNS INT
MODIFIES SQL DATA
BEGIN
    INSERT INTO libCity (City, GeoCodeSource) VALUES (City, GeoCodeSource);
    RETURN LAST_INSERT_ID();
END//

-- A new GPS row, its names read from the lib tables by their IDs ('0' when there is none).
CREATE FUNCTION sp_Insert_gps_Row(CarID INT, PhoneNumber VARCHAR(30), gpsTime DATETIME, Latitude DOUBLE,
    Longitude DOUBLE, Speed INT, Power INT, Acc INT, Door INT, Direction INT, MessageID INT, CityID INT,
    BarangayID INT, StreetID INT, GeoLocationSource INT, GeoCodeLocationDistance DOUBLE) RETURNS INT
MODIFIES SQL DATA
BEGIN
    INSERT INTO GPS (CarID, PhoneNumber, GPSTime, Latitude, Longitude, Speed, Power, ACC, Door, Direction,
                     MessageID, CityID, BarangayID, StreetID, Street, Barangay, City, GeoLocationSource,
                     GeoCodeLocationDistance)
    VALUES (CarID, PhoneNumber, gpsTime, Latitude, Longitude, Speed, Power, Acc, Door, Direction,
            MessageID, CityID, BarangayID, StreetID,
            IFNULL((SELECT L.Street FROM libStreet L WHERE L.id = StreetID), '0'),
            IFNULL((SELECT L.Barangay FROM libBarangay L WHERE L.id = BarangayID), '0'),
            IFNULL((SELECT L.City FROM libCity L WHERE L.id = CityID), '0'),
            GeoLocationSource, GeoCodeLocationDistance);
    RETURN LAST_INSERT_ID();
END//

DELIMITER ;

-- A TK103A tracker's position message, as GetGPSSignalDataFromAPP also writes it:
-- "lat:<lat> long:<lon> speed:<n>", a line feed, "T:yy/MM/dd HH:mm:ss http:// Pwr:ON Door:OFF ACC:ON".
CREATE VIEW vw_signalTK103A AS
SELECT M.ID AS id,
       CAST(fn_BodyField(M.Body, 'lat:', ' ') AS DOUBLE) AS Latitude,
       CAST(fn_BodyField(M.Body, 'long:', ' ') AS DOUBLE) AS Longitude,
       CAST(fn_BodyField(M.Body, 'speed:', CHAR(10)) AS DOUBLE) AS Speed,
       0 AS Direction,
       STR_TO_DATE(fn_BodyField(M.Body, CONCAT(CHAR(10), 'T:'), ' http'), '%y/%m/%d %H:%i:%s') AS gpsTime,
       IF(fn_BodyField(M.Body, 'Pwr:', ' ') = 'ON', 1, 0) AS Power,
       IF(fn_BodyField(M.Body, 'Door:', ' ') = 'ON', 1, 0) AS Door,
       IF(fn_BodyField(M.Body, 'ACC:', ' ') = 'ON', 1, 0) AS ACC,
       M.PhoneNumber
FROM Messages M;

CREATE VIEW vw_signalTK103A_Power AS SELECT * FROM vw_signalTK103A;
CREATE VIEW vw_signalTK103A_Help AS SELECT * FROM vw_signalTK103A;

INSERT INTO gpsDevice (ID, Name, vwSQL) VALUES (1, 'TK103A', 'vw_signalTK103A'), (2, 'APP', 'APP');

INSERT INTO logSystem (logName, logDate) VALUES ('SMSPARSER', NOW());

INSERT INTO GeoCodeServer (Server, Proportion, Activate, SortOrder, ServerBackup) VALUES
    ('DB05', 2, 1, 1, 'DB10, GOOGLE'),
    ('DB10', 0, 0, 2, ''),
    ('DB15', 0, 0, 3, ''),
    ('DB20', 0, 0, 4, ''),
    ('DB25', 0, 0, 5, ''),
    ('GOOGLE', 1, 1, 6, 'DB25'),
    ('YAHOO', 1, 1, 7, 'GOOGLE'),
    ('BING', 1, 1, 8, 'GOOGLE'),
    ('GEOCODEFARM', 1, 1, 9, 'GOOGLE');

INSERT INTO GeoCodeLookupDisperse_TableList (TableNumber, Latitude_Start, TableName, ValidTo) VALUES
    (1, -90, 'gpsGeoCodeLookup_1', '2099-12-31'),
    (2, 14.55, 'gpsGeoCodeLookup_2', '2099-12-31'),
    (3, 14.65, 'gpsGeoCodeLookup_3', '2099-12-31');

-- Tables of the core service's database (columns as in the data contracts of RenleTroMelrefenCore).
CREATE TABLE StationMaster (
    RecId INT IDENTITY(1,1) PRIMARY KEY,
    Name NVARCHAR(50) NOT NULL,
    StationType NVARCHAR(50),
    Description NVARCHAR(255),
    CreationDate DATETIME,
    ActivationKey NVARCHAR(255),
    IPAddress NVARCHAR(50),
    AuthToken NVARCHAR(64),
    AuthTimestamp DATETIME,
    LicenseKey NVARCHAR(255)
);
CREATE TABLE AntennaMaster (
    RecId INT IDENTITY(1,1) PRIMARY KEY,
    StationName NVARCHAR(50) NOT NULL,
    PortalName NVARCHAR(50),
    AntennaID INT NOT NULL,
    RFIDAntenna INT,
    TxPower FLOAT,
    RxSensitivity INT,
    Enabled BIT,
    TagMgrTimeOut INT,
    TagMgrDupTime INT,
    TimeStamp DATETIME,
    UNIQUE (StationName, AntennaID)
);
CREATE TABLE ObservationLog (
    RecordId BIGINT IDENTITY(1,1) PRIMARY KEY,
    ObservationTime DATETIME,
    EPCData NVARCHAR(64),
    SerializedTID NVARCHAR(64),
    Antenna INT,
    RSSI INT,
    StationName NVARCHAR(50),
    Portal NVARCHAR(50),
    ObsType INT,
    UserId NVARCHAR(50),
    TagFilterValue INT,
    TagType INT,
    ErrorCode INT,
    Code1 NVARCHAR(50),
    FieldValue NVARCHAR(255),
    Notes NVARCHAR(255)
);
CREATE TABLE AssetMaster (
    RecordId BIGINT IDENTITY(1,1) PRIMARY KEY,
    AssetId NVARCHAR(50),
    RFIDEPC NVARCHAR(64),
    RFIDTID NVARCHAR(64),
    TagFilterValue INT,
    TagType NVARCHAR(50),
    CreateDate DATETIME,
    LastSeenStation NVARCHAR(50),
    LastSeen DATETIME,
    Status NVARCHAR(50),
    LoadDate DATETIME,
    LoadStatus NVARCHAR(50),
    TimeStamp DATETIME,
    Field1Name NVARCHAR(50),
    Field1Value NVARCHAR(255),
    Field2Name NVARCHAR(50),
    Field2Value NVARCHAR(255)
);
CREATE TABLE TagInit2020 (
    RecId BIGINT IDENTITY(1,1) PRIMARY KEY,
    MelrefenId NVARCHAR(50),
    StationId NVARCHAR(50),
    Status2020 NVARCHAR(50),
    StatusCabTrk NVARCHAR(50),
    TimeStamp DATETIME
);

-- DormeTro database: every table and column the program reads and writes, with the keys it relies on,
-- and the rows a first start needs. Run it once in an empty database whose collation is
-- case-insensitive (e.g. SQL_Latin1_General_CP1_CI_AS): the code spells column names in mixed case
-- (ToolID/ToolId, EmployeeID/EmployeeId, DateOUT/DateOut …) and sends dates as month/day/year text
-- (a us_english login). Flags the code writes as 0/1 and reads back as "1" are tinyint, not bit.

CREATE TABLE Tools (
    ToolID varchar(50) NOT NULL PRIMARY KEY,
    Description varchar(100) NOT NULL,
    SerialNumber varchar(50) NULL,
    CatID varchar(50) NULL,
    MFRName varchar(50) NULL,
    MFRPart varchar(50) NULL,
    Model varchar(50) NULL,
    Cost decimal(18,2) NULL,
    InServiceDate datetime NULL,
    OutServiceDate datetime NULL,
    Capacity varchar(50) NULL,
    Category varchar(50) NULL,
    Bin varchar(50) NULL,
    DedicatedUse tinyint NOT NULL DEFAULT 0,
    DedicatedUseDesc varchar(50) NULL,
    RecordLastUpdated datetime NOT NULL,
    ToolRemoved tinyint NOT NULL DEFAULT 0,
    BaseLocation varchar(50) NULL,
    VScanOnChkOut tinyint NOT NULL DEFAULT 0,
    VScanOnChkIn tinyint NOT NULL DEFAULT 0,
    Consumable tinyint NOT NULL DEFAULT 0,
    LastMaintDate datetime NULL,
    MaintDueDate datetime NULL,
    MaintInterval int NULL,
    MaintIntervalUnit varchar(50) NULL,
    MaintLocation varchar(50) NULL,
    Disposition int NOT NULL DEFAULT 0,
    Notes varchar(2000) NULL,
    UTCNumber varchar(50) NULL,
    LastCheckedOutZoneDate datetime NULL DEFAULT GETDATE()
);

-- One current row per tool; no foreign key to Tools (InsertTool writes ToolStatus first).
CREATE TABLE ToolStatus (
    RecordID int IDENTITY(1,1) NOT NULL,
    ToolID varchar(50) NOT NULL PRIMARY KEY,
    TimeStamp datetime NOT NULL,
    EmployeeID varchar(50) NULL,
    CurrentStatus char(1) NOT NULL,
    CurrentZone varchar(50) NULL,
    CurrentWorkGroup varchar(50) NULL,
    Quantity int NULL,
    CurrentWorkOrder varchar(50) NOT NULL DEFAULT '',
    ExpectedReturnDate datetime NULL
);

CREATE TABLE TagAssoc (
    TagId varchar(128) NOT NULL PRIMARY KEY,
    AssetType char(1) NOT NULL,
    AssetId varchar(50) NOT NULL
);

CREATE TABLE Employees (
    EmployeeId varchar(20) NOT NULL PRIMARY KEY,
    LastName varchar(50) NOT NULL,
    FirstName varchar(50) NOT NULL,
    TagID varchar(50) NULL,
    EmployeeSecurity int NOT NULL DEFAULT 0,
    Active int NOT NULL DEFAULT 1,
    EmailAddr varchar(100) NULL
);

-- History keeps no foreign keys: it outlives renamed and deleted tools.
CREATE TABLE ActivityLog (
    EntryID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ActionCode char(1) NOT NULL,
    CartID varchar(20) NOT NULL,
    Zone varchar(20) NOT NULL,
    FirstName varchar(50) NULL,
    LastName varchar(50) NULL,
    PCWO varchar(20) NOT NULL DEFAULT '',
    TimeStamp datetime NOT NULL,
    ToolID varchar(50) NOT NULL,
    TagID varchar(128) NOT NULL,
    Remarks varchar(250) NULL,
    Disposition int NOT NULL,
    CheckOutScanPerformed tinyint NOT NULL DEFAULT 0,
    CheckInScanPerformed tinyint NOT NULL DEFAULT 0,
    CheckOutScanPassed tinyint NOT NULL DEFAULT 0,
    CheckInScanPassed tinyint NOT NULL DEFAULT 0,
    Quantity int NULL,
    DateIN datetime NULL,
    DateOUT datetime NULL,
    EmployeeIDOut varchar(20) NULL,
    EmployeeIDIn varchar(20) NULL
);

CREATE TABLE UserActivity (
    UserActivityID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    UserName varchar(101) NOT NULL,
    UserID varchar(20) NOT NULL,
    TimeStamp datetime NOT NULL,
    ActionCode char(1) NOT NULL
);

CREATE TABLE Zones (
    Zone varchar(20) NOT NULL PRIMARY KEY,
    Active tinyint NOT NULL DEFAULT 1
);

CREATE TABLE DeviceTypes (
    DeviceType varchar(20) NOT NULL PRIMARY KEY,
    Active tinyint NOT NULL DEFAULT 1
);

CREATE TABLE Remarks (
    RemarkID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RemarkText varchar(250) NOT NULL UNIQUE
);

CREATE TABLE ToolDescriptionList (
    ToolDescription varchar(150) NOT NULL PRIMARY KEY
);

CREATE TABLE InventoryMaster (
    InventoryID varchar(25) NOT NULL PRIMARY KEY,
    InventoryDate datetime NOT NULL,
    InventoriedBy varchar(20) NOT NULL,
    Location varchar(50) NOT NULL
);

-- One row per expected tool not found by an inventory.
CREATE TABLE InventoryDetail (
    InventoryDetailID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TagID varchar(128) NOT NULL,
    InventoryID varchar(25) NOT NULL REFERENCES InventoryMaster (InventoryID),
    ItemID varchar(50) NOT NULL
);

CREATE TABLE WorkGroups (
    WorkGroup varchar(50) NOT NULL,
    Zone varchar(50) NULL
);

-- First start: employee 0 signs in automatically and must be an active administrator to create the
-- others; the zone the default settings name (LastZone); a device type, since an asset needs one.
INSERT INTO Employees (EmployeeId, LastName, FirstName, EmployeeSecurity, Active) VALUES ('0', 'Admin', 'Default', 1, 1);
INSERT INTO Zones (Zone, Active) VALUES ('Zone', 1);
INSERT INTO DeviceTypes (DeviceType, Active) VALUES ('General', 1);

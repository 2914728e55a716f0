-- The calbeVel database, in SQL Server's dialect (SQLite takes it too). Columns are named as the
-- model's properties; every key is a GUID the client makes. GUIDs are kept in lower case, datetimes
-- as 'yyyy-MM-dd HH:mm:ss.fff'.
CREATE TABLE Warehouses (
    WarehouseID uniqueidentifier NOT NULL PRIMARY KEY,
    Description nvarchar(100) NULL,
    Location nvarchar(100) NULL,
    Notes nvarchar(4000) NULL
);
CREATE TABLE LoadingDocks (
    LoadingDockID uniqueidentifier NOT NULL PRIMARY KEY,
    WarehouseID uniqueidentifier NOT NULL,
    Description nvarchar(100) NULL,
    WarehouseOrdinal bigint NULL,
    Notes nvarchar(4000) NULL
);
CREATE TABLE Shipments (
    ShipmentID uniqueidentifier NOT NULL PRIMARY KEY,
    LoadingDockID uniqueidentifier NULL,
    Description nvarchar(100) NULL,
    SchedStartTime datetime NULL,
    SchedEndTime datetime NULL,
    ShipmentType int NULL,
    BreakoutDockQty bigint NULL,
    EquipmentID nvarchar(50) NULL,
    CarrierID nvarchar(50) NULL,
    Priority int NULL,
    Notes nvarchar(4000) NULL
);
CREATE TABLE OrderHeaders (
    OrderID uniqueidentifier NOT NULL PRIMARY KEY,
    ShipmentID uniqueidentifier NULL,
    OrderEntryID nvarchar(50) NULL,
    OrderEntryType nvarchar(50) NULL,
    VendorID nvarchar(50) NULL,
    CustomerID nvarchar(50) NULL,
    Notes nvarchar(4000) NULL
);
CREATE TABLE OrderDetails (
    OrderDetailID uniqueidentifier NOT NULL PRIMARY KEY,
    OrderID uniqueidentifier NULL,
    LineNumber bigint NULL,
    CargoTypeID uniqueidentifier NULL,
    UnitWeight nvarchar(50) NULL,
    UnitOfMeasure nvarchar(50) NULL,
    UnitVolume nvarchar(50) NULL,
    Quantity float NULL,
    Notes nvarchar(4000) NULL
);
CREATE TABLE CargoTypes (
    CargoID uniqueidentifier NOT NULL PRIMARY KEY,
    Description nvarchar(100) NOT NULL UNIQUE,
    Icon image NULL,
    Notes nvarchar(4000) NOT NULL DEFAULT ''
);
CREATE TABLE LoadingDockExceptions (
    LoadingDockExceptionID uniqueidentifier NOT NULL PRIMARY KEY,
    StartDate datetime NULL,
    EndDate datetime NULL,
    Description nvarchar(100) NULL,
    Notes nvarchar(4000) NULL
);
CREATE TABLE ExceptionDockKeys (
    ExceptionDockID uniqueidentifier NOT NULL PRIMARY KEY,
    LoadingDockExceptionID uniqueidentifier NOT NULL,
    LoadingDockID uniqueidentifier NOT NULL
);
CREATE TABLE Recurrence (
    RecurrenceID uniqueidentifier NOT NULL PRIMARY KEY,
    RecurringStartDate datetime NULL,
    RecurringEndDate datetime NULL,
    ObjectStartDate datetime NULL,
    ObjectEndDate datetime NULL,
    ObjectType int NULL,
    Description nvarchar(100) NULL,
    RecurrenceType int NULL,
    Frequency int NULL,
    DaysOfWeek varbinary(7) NULL,
    Notes nvarchar(4000) NULL
);
CREATE TABLE RecurrenceObjectKeys (
    RecurrenceObjectID uniqueidentifier NOT NULL PRIMARY KEY,
    RecurrenceID uniqueidentifier NOT NULL,
    ObjectID uniqueidentifier NOT NULL
);
CREATE TABLE LoadingDockCargoKeys (
    LoadingDockCargoID uniqueidentifier NOT NULL PRIMARY KEY,
    LoadingDockID uniqueidentifier NOT NULL,
    CargoTypeID uniqueidentifier NOT NULL
);

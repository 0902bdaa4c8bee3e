-- expro4.mdb: the program's database, kept by SQLite behind stubs/OleDb*.vb.
-- Declared types name Jet's: BIT yes/no (True is -1), DATETIME date/time (stored as text
-- 'yyyy-MM-dd HH:mm:ss'), CURRENCY currency, INTEGER long, SMALLINT integer, DOUBLE double,
-- VARCHAR/LONGTEXT text/memo (compared without regard to case, as in Jet), BLOB OLE object,
-- GUID replication id. Items.VisibleFlag and the Membership table are left to FmStart, which
-- adds them on the first start.

CREATE TABLE Practitioner (
    Practitioner_Code INTEGER PRIMARY KEY,
    Practitioner_Name VARCHAR(50) COLLATE NOCASE,
    PractitionerType VARCHAR(1) COLLATE NOCASE,
    PractitionerLogin VARCHAR(50) COLLATE NOCASE,
    PractitionerPassword VARCHAR(50) COLLATE NOCASE,
    Question VARCHAR(255) COLLATE NOCASE,
    Email VARCHAR(255) COLLATE NOCASE,
    Visible BIT NOT NULL DEFAULT -1,
    Address1 VARCHAR(50) COLLATE NOCASE,
    Address2 VARCHAR(50) COLLATE NOCASE,
    City VARCHAR(50) COLLATE NOCASE,
    State VARCHAR(50) COLLATE NOCASE,
    Zip VARCHAR(20) COLLATE NOCASE,
    EmergencyContact VARCHAR(50) COLLATE NOCASE,
    EmergencyPhone VARCHAR(50) COLLATE NOCASE,
    DOB DATETIME,
    SSN VARCHAR(20) COLLATE NOCASE,
    GenderCode VARCHAR(1) COLLATE NOCASE,
    Notes LONGTEXT COLLATE NOCASE,
    Phone VARCHAR(50) COLLATE NOCASE,
    CalendarColor INTEGER,
    StartDate DATETIME,
    EndDate DATETIME,
    FrontOfficeFlag BIT NOT NULL DEFAULT 0,
    DeleteFlag BIT NOT NULL DEFAULT 0,
    AllProperties BLOB
);

CREATE TABLE PractitionerHours (
    PractitionerCode INTEGER NOT NULL,
    HourId SMALLINT NOT NULL,
    StartHour DATETIME,
    EndHour DATETIME,
    WorkDay SMALLINT,
    PRIMARY KEY (PractitionerCode, HourId)
);

CREATE TABLE ManageNetwork (
    NetworkCode VARCHAR(50) COLLATE NOCASE,
    WSFlag BIT NOT NULL DEFAULT 0
);

CREATE TABLE Items (
    ItemId INTEGER PRIMARY KEY,
    Name VARCHAR(50) COLLATE NOCASE,
    CancelFee CURRENCY,
    CalendarColor INTEGER,
    ItemCode VARCHAR(1) COLLATE NOCASE,
    AttendanceCode VARCHAR(1) COLLATE NOCASE,
    SalesTax DOUBLE,
    SalesTaxType VARCHAR(1) COLLATE NOCASE,
    Duration INTEGER,
    MaxSize SMALLINT,
    MinSize SMALLINT
);

CREATE TABLE ItemPrices (
    ItemId INTEGER NOT NULL,
    PriceId SMALLINT NOT NULL,
    Quantity SMALLINT,
    Price CURRENCY,
    PRIMARY KEY (ItemId, PriceId)
);

CREATE TABLE ItemsStaff (
    ItemId INTEGER NOT NULL,
    Practitioner_Code INTEGER NOT NULL,
    PRIMARY KEY (ItemId, Practitioner_Code)
);

CREATE TABLE Client (
    ClientId INTEGER PRIMARY KEY,
    ClientPTId VARCHAR(50) COLLATE NOCASE,
    Name VARCHAR(100) COLLATE NOCASE,
    Address1 VARCHAR(50) COLLATE NOCASE,
    Address2 VARCHAR(50) COLLATE NOCASE,
    City VARCHAR(50) COLLATE NOCASE,
    State VARCHAR(50) COLLATE NOCASE,
    Zip VARCHAR(20) COLLATE NOCASE,
    Country VARCHAR(50) COLLATE NOCASE,
    Occupation VARCHAR(50) COLLATE NOCASE,
    BeforePicDate DATETIME,
    AfterPicDate DATETIME,
    EmergencyContact VARCHAR(50) COLLATE NOCASE,
    ContactPhone VARCHAR(50) COLLATE NOCASE,
    ReferredBy VARCHAR(50) COLLATE NOCASE,
    DOB DATETIME,
    Gender VARCHAR(1) COLLATE NOCASE,
    Height DOUBLE,
    HeightUnitsCode SMALLINT,
    Status VARCHAR(1) COLLATE NOCASE,
    CreateDate DATETIME,
    Notes LONGTEXT COLLATE NOCASE,
    DoNotContact BIT NOT NULL DEFAULT 0,
    Practitioner_Code INTEGER,
    ClientFee CURRENCY DEFAULT 0,
    StartDate DATETIME
);

CREATE TABLE ClientLists (
    ClientId INTEGER NOT NULL,
    ListId SMALLINT NOT NULL,
    ListType VARCHAR(1) COLLATE NOCASE NOT NULL,
    Value1 VARCHAR(255) COLLATE NOCASE,
    Value2 VARCHAR(255) COLLATE NOCASE,
    Value3 VARCHAR(255) COLLATE NOCASE,
    CreateDate DATETIME,
    PRIMARY KEY (ClientId, ListType, ListId)
);

CREATE TABLE ListCode (
    ListCode SMALLINT NOT NULL,
    Code SMALLINT NOT NULL,
    Description VARCHAR(255) COLLATE NOCASE,
    LanguageCode SMALLINT NOT NULL DEFAULT 0,
    SubList SMALLINT,
    Conversion DOUBLE,
    [Default] BIT NOT NULL DEFAULT 0,
    PRIMARY KEY (ListCode, Code, LanguageCode)
);

CREATE TABLE Purchases (
    PurchaseId INTEGER NOT NULL,
    ClientId INTEGER NOT NULL,
    ItemId INTEGER,
    PriceId INTEGER,
    InvoiceId INTEGER,
    [DateTime] DATETIME,
    Description VARCHAR(255) COLLATE NOCASE,
    Price CURRENCY,
    Quantity INTEGER,
    Tax DOUBLE,
    MembershipDate DATETIME,
    PRIMARY KEY (ClientId, PurchaseId)
);

CREATE TABLE Invoices (
    InvoiceId INTEGER PRIMARY KEY,
    CreateDate DATETIME,
    LastPrintDate DATETIME,
    ClientId INTEGER,
    InvoiceStatus VARCHAR(1) COLLATE NOCASE,
    Amount CURRENCY,
    PartialPayment CURRENCY DEFAULT 0
);

CREATE TABLE Payments (
    PaymentId INTEGER NOT NULL,
    ClientId INTEGER NOT NULL,
    Amount CURRENCY,
    PaymentCode VARCHAR(1) COLLATE NOCASE,
    CheckNumber VARCHAR(50) COLLATE NOCASE,
    PaymentDate DATETIME,
    PRIMARY KEY (ClientId, PaymentId)
);

-- The calendar's own store. Key is an autonumber that is never used again (CCalSync takes a
-- vanished Key for a deleted appointment).
CREATE TABLE Appointments (
    [Key] INTEGER PRIMARY KEY AUTOINCREMENT,
    Subject VARCHAR(255) COLLATE NOCASE,
    Description VARCHAR(255) COLLATE NOCASE,
    StartDateTime DATETIME,
    EndDateTime DATETIME,
    AllDayEvent BIT NOT NULL DEFAULT 0,
    ReminderEnabled BIT NOT NULL DEFAULT 0,
    ReminderInterval INTEGER,
    ReminderUnits INTEGER,
    OwnerKey VARCHAR(50) COLLATE NOCASE,
    RecurrenceId GUID COLLATE NOCASE,
    Recurrence BLOB,
    OriginalStartDateTime DATETIME,
    AllProperties BLOB,
    DataKey VARCHAR(50) COLLATE NOCASE
);
CREATE INDEX Appointments_DataKey ON Appointments (DataKey);

CREATE TABLE AppointmentData (
    DataKey VARCHAR(50) COLLATE NOCASE PRIMARY KEY,
    ItemId INTEGER
);

CREATE TABLE AppointmentStaff (
    DataKey VARCHAR(50) COLLATE NOCASE NOT NULL,
    Practitioner_Code INTEGER NOT NULL,
    PRIMARY KEY (DataKey, Practitioner_Code)
);

CREATE TABLE AppointmentClients (
    DataKey VARCHAR(50) COLLATE NOCASE NOT NULL,
    ClientId INTEGER NOT NULL,
    StartDate DATETIME,
    EndDate DATETIME
);
CREATE INDEX AppointmentClients_DataKey ON AppointmentClients (DataKey, ClientId);

CREATE TABLE AppointmentStatus (
    StartDateTime DATETIME NOT NULL,
    DataKey VARCHAR(50) COLLATE NOCASE NOT NULL,
    ClientId INTEGER NOT NULL,
    StatusId SMALLINT,
    PRIMARY KEY (DataKey, ClientId, StartDateTime)
);

-- Tables the client merge (FmMain.AdminPages) moves rows in.
CREATE TABLE ClientTests (
    TestId INTEGER NOT NULL,
    TestCode VARCHAR(50) COLLATE NOCASE NOT NULL,
    ClientId INTEGER NOT NULL,
    [Key] INTEGER NOT NULL,
    CreateDate DATETIME,
    [Value] DOUBLE,
    Value2 DOUBLE,
    Notes LONGTEXT COLLATE NOCASE,
    Goal DOUBLE,
    Goal2 DOUBLE,
    TestDirectionUp BIT NOT NULL DEFAULT 0,
    TestUnitsCode SMALLINT,
    PRIMARY KEY (TestId, TestCode, ClientId, [Key])
);
CREATE TABLE ClientForms (ClientId INTEGER);
CREATE TABLE ClientGoals (ClientId INTEGER);
CREATE TABLE ClientHistory (ClientId INTEGER);
CREATE TABLE History (ClientId INTEGER);
CREATE TABLE [Plan] (ClientId INTEGER);

-- The unassigned column (-1) and the demonstration copy's user (login DEMO, password DEMO).
INSERT INTO Practitioner (Practitioner_Code, Practitioner_Name, CalendarColor)
    VALUES (-1, 'Unassigned', -2894893);
INSERT INTO Practitioner (Practitioner_Code, Practitioner_Name, PractitionerType, PractitionerLogin,
    PractitionerPassword, Question, CalendarColor, StartDate, FrontOfficeFlag)
    VALUES (1, 'Demo', 'A', 'DEMO', 'DEMO', 'DEMO', -5383962, '2000-01-01 00:00:00', 0);

-- The network row (WSFlag False) with the program's own reset value (FmStart.CheckNetwork).
INSERT INTO ManageNetwork (NetworkCode, WSFlag) VALUES ('6E525354', 0);

-- List 1: height units (CClient, FmMain.CalendarAndClientInfo).
INSERT INTO ListCode (ListCode, Code, Description, LanguageCode, SubList, Conversion, [Default])
    VALUES (1, 1, 'Inches', 0, 0, 1, -1);
INSERT INTO ListCode (ListCode, Code, Description, LanguageCode, SubList, Conversion, [Default])
    VALUES (1, 2, 'Centimeters', 0, 0, 0.3937, 0);

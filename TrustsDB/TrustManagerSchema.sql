-- Trust Manager database template. The build turns this script into
-- <install>/Data/TrustManagerSchema.bbdschema (an SQLite file read through the OleDb stand-in);
-- a new database is a copy of it. The _Settings version row must equal TrustManager's major.minor.
-- Types: INTEGER PRIMARY KEY AUTOINCREMENT for autonumbers, INT for whole numbers, DOUBLE for
-- money, BOOLEAN NOT NULL DEFAULT 0 for Yes/No, DATETIME for dates, TEXT(n) for text and TEXT
-- for memo, compared ignoring case as Jet does.

CREATE TABLE Person (
    PersonID INTEGER PRIMARY KEY AUTOINCREMENT,
    FirstName TEXT(255) COLLATE NOCASE,
    MiddleName TEXT(255) COLLATE NOCASE,
    LastName TEXT(255) COLLATE NOCASE,
    ShortName TEXT(255) COLLATE NOCASE,
    Salutation TEXT(255) COLLATE NOCASE,
    PreferredName TEXT(255) COLLATE NOCASE,
    BirthDate DATETIME,
    Email TEXT(255) COLLATE NOCASE,
    PhoneDay TEXT(255) COLLATE NOCASE,
    PhoneNight TEXT(255) COLLATE NOCASE,
    Fax TEXT(255) COLLATE NOCASE,
    Mobile TEXT(255) COLLATE NOCASE,
    Street TEXT(255) COLLATE NOCASE,
    Town TEXT(255) COLLATE NOCASE,
    City TEXT(255) COLLATE NOCASE,
    Country TEXT(255) COLLATE NOCASE,
    IRDNumber TEXT(255) COLLATE NOCASE,
    Occupation TEXT(255) COLLATE NOCASE,
    FileRef TEXT(255) COLLATE NOCASE,
    IsGSTRegistered BOOLEAN NOT NULL DEFAULT 0,
    IsEmployee BOOLEAN NOT NULL DEFAULT 0,
    Deleted BOOLEAN NOT NULL DEFAULT 0,
    WhenLastEdited DATETIME
);

CREATE TABLE Trust (
    TrustID INTEGER PRIMARY KEY AUTOINCREMENT,
    Name TEXT COLLATE NOCASE,
    Description TEXT COLLATE NOCASE,
    CreatedByPersonID INT,
    IsGSTRegistered BOOLEAN NOT NULL DEFAULT 0,
    AccountantName TEXT(255) COLLATE NOCASE,
    AccountantAddress TEXT COLLATE NOCASE,
    IRDNumber TEXT(255) COLLATE NOCASE,
    WhenLastEdited DATETIME,
    Precis TEXT COLLATE NOCASE,
    BankAccount TEXT(255) COLLATE NOCASE,
    BankBranch TEXT(255) COLLATE NOCASE,
    WhenAccountBalance DATETIME,
    ClientID1 INT,
    ClientID2 INT,
    Deleted BOOLEAN NOT NULL DEFAULT 0,
    Beneficiaries TEXT COLLATE NOCASE,
    Settlors TEXT COLLATE NOCASE,
    WhenLastWillClient1 DATETIME,
    WhenWillPowerOfAttorneyClient1 DATETIME,
    WhenLastWillClient2 DATETIME,
    WhenWillPowerOfAttorneyClient2 DATETIME,
    WhenWillWishes DATETIME,
    WhenCreated DATETIME,
    PartnerTrustID INT
);

CREATE TABLE PersonTrust (
    PersonTrustID INTEGER PRIMARY KEY AUTOINCREMENT,
    PersonID INT,
    TrustID INT,
    Relationship TEXT(50) COLLATE NOCASE
);

CREATE TABLE TrustItem (
    TrustItemID INTEGER PRIMARY KEY AUTOINCREMENT,
    TrustID INT,
    ItemDescription TEXT(255) COLLATE NOCASE,
    ItemValueForPerson1 DOUBLE,
    ItemValueForPerson2 DOUBLE,
    WhenCreated DATETIME
);

CREATE TABLE TrustGift (
    TrustGiftID INTEGER PRIMARY KEY AUTOINCREMENT,
    TrustID INT,
    ItemDescription TEXT(255) COLLATE NOCASE,
    ItemValueForPerson1 DOUBLE,
    ItemValueForPerson2 DOUBLE,
    WhenCreated DATETIME
);

CREATE TABLE Document (
    DocumentID INTEGER PRIMARY KEY AUTOINCREMENT,
    FileName TEXT(255) COLLATE NOCASE,
    CreatedByPersonID INT,
    DocumentTypeRef TEXT(255) COLLATE NOCASE,
    DocDesc TEXT COLLATE NOCASE,
    TrustID INT,
    PersonID INT,
    PathOfExistingFile TEXT COLLATE NOCASE,
    WhenLastAccessed DATETIME,
    SavedByComputerName TEXT(255) COLLATE NOCASE,
    WhenCreated DATETIME,
    Deleted BOOLEAN NOT NULL DEFAULT 0
);

CREATE TABLE DocumentField (
    DocumentFieldID INTEGER PRIMARY KEY AUTOINCREMENT,
    DocumentType TEXT(255) COLLATE NOCASE,
    FieldDesc TEXT(255) COLLATE NOCASE,
    FieldValue TEXT COLLATE NOCASE
);

CREATE TABLE Alert (
    AlertItemRef TEXT(50) COLLATE NOCASE PRIMARY KEY,
    AlertName TEXT(255) COLLATE NOCASE,
    AlertDescription TEXT(255) COLLATE NOCASE,
    RequiresDocumentation BOOLEAN NOT NULL DEFAULT 0
);

CREATE TABLE Calendar (
    CalendarID INTEGER PRIMARY KEY AUTOINCREMENT,
    TrustID INT,
    PersonID INT,
    AlertItemRef TEXT(50) COLLATE NOCASE,
    Notes TEXT COLLATE NOCASE,
    WhenOccurs DATETIME,
    Deleted BOOLEAN NOT NULL DEFAULT 0,
    HasGeneratedDocumentation BOOLEAN NOT NULL DEFAULT 0,
    WhenProcessed DATETIME
);

CREATE TABLE _Settings (
    SettingName TEXT(255) COLLATE NOCASE PRIMARY KEY,
    SettingValue TEXT(255) COLLATE NOCASE
);

INSERT INTO _Settings (SettingName, SettingValue) VALUES ('ApplicationVersion', '1.0');

INSERT INTO Alert (AlertItemRef, AlertName, AlertDescription, RequiresDocumentation) VALUES
    ('ToAction', 'To action', 'Meet the trustees and action the trust', 1),
    ('Interview', 'Interview', 'Interview the clients', 1),
    ('PatientCall', 'Patient call', 'Call the clients to follow up', 0),
    ('InvestigateTrust', 'Investigate trust', 'Review the trust''s affairs', 0),
    ('ForwardMental', 'Forward mental capacity', 'Forward the mental capacity assessment', 0),
    ('BreachOfTrust', 'Breach of trust', 'Follow up a breach of trust', 0);

-- Stand-in for the VALNEVIK company file and ODBC driver: the schema of the company file.
-- The VALNEVIK accounting program cannot run here. Its company file is stood in for by a SQLite
-- database made from this file (stubs/valnevik/setup.sh does that), reached through the Debian
-- SQLite ODBC driver registered under the VALNEVIK driver name. It holds the tables that
-- src/clsValnevik.vb reads and writes. Whole numbers are INTEGER (the driver under Mono cannot
-- read BIGINT), money and quantities REAL, dates DATETIME, text TEXT.

-- Chart of accounts. AccountNumber has the form "1-1110". Bank accounts (AccountType "Bank")
-- are the deposit accounts that payments are received into.
CREATE TABLE Accounts (
    AccountID INTEGER PRIMARY KEY,
    AccountNumber TEXT NOT NULL UNIQUE,
    AccountName TEXT NOT NULL,
    AccountType TEXT NOT NULL
);

-- Customer cards. Street may hold several lines.
CREATE TABLE Customers (
    CardRecordID INTEGER PRIMARY KEY,
    CardIdentification TEXT NOT NULL DEFAULT '',
    Name TEXT NOT NULL,
    FirstName TEXT NOT NULL DEFAULT '',
    LastName TEXT NOT NULL DEFAULT '',
    Salutation TEXT NOT NULL DEFAULT '',
    Street TEXT NOT NULL DEFAULT '',
    City TEXT NOT NULL DEFAULT '',
    State TEXT NOT NULL DEFAULT '',
    Postcode TEXT NOT NULL DEFAULT '',
    Country TEXT NOT NULL DEFAULT '',
    Phone TEXT NOT NULL DEFAULT '',
    Fax TEXT NOT NULL DEFAULT '',
    Email TEXT NOT NULL DEFAULT '',
    CurrentBalance REAL NOT NULL DEFAULT 0
);

-- Supplier cards.
CREATE TABLE Suppliers (
    CardRecordID INTEGER PRIMARY KEY,
    CardIdentification TEXT NOT NULL DEFAULT '',
    Name TEXT NOT NULL,
    FirstName TEXT NOT NULL DEFAULT '',
    LastName TEXT NOT NULL DEFAULT '',
    Street TEXT NOT NULL DEFAULT '',
    City TEXT NOT NULL DEFAULT '',
    State TEXT NOT NULL DEFAULT '',
    Postcode TEXT NOT NULL DEFAULT '',
    Country TEXT NOT NULL DEFAULT '',
    Phone TEXT NOT NULL DEFAULT '',
    Fax TEXT NOT NULL DEFAULT '',
    Email TEXT NOT NULL DEFAULT ''
);

-- Employee cards: the salespeople of sales.
CREATE TABLE Employees (
    CardRecordID INTEGER PRIMARY KEY,
    CardIdentification TEXT NOT NULL DEFAULT '',
    FirstName TEXT NOT NULL DEFAULT '',
    LastName TEXT NOT NULL DEFAULT ''
);

-- Jobs that sale lines can be allocated to.
CREATE TABLE Jobs (
    JobID INTEGER PRIMARY KEY,
    JobNumber TEXT NOT NULL UNIQUE,
    JobName TEXT NOT NULL DEFAULT ''
);

-- Items, with the income account their sales are posted to.
CREATE TABLE Items (
    ItemID INTEGER PRIMARY KEY,
    ItemNumber TEXT NOT NULL UNIQUE,
    ItemName TEXT NOT NULL DEFAULT '',
    IncomeAccountNumber TEXT NOT NULL DEFAULT ''
);

-- Item sales. A sale is open while OutstandingBalance is above zero.
CREATE TABLE Sales (
    SaleID INTEGER PRIMARY KEY,
    InvoiceNumber TEXT NOT NULL,
    CardRecordID INTEGER NOT NULL,
    SaleDate DATETIME NOT NULL,
    PromisedDate DATETIME,
    CustomerPONumber TEXT NOT NULL DEFAULT '',
    ShipToAddressLine1 TEXT NOT NULL DEFAULT '',
    ShipToAddressLine2 TEXT NOT NULL DEFAULT '',
    ShipToAddressLine3 TEXT NOT NULL DEFAULT '',
    ShipToAddressLine4 TEXT NOT NULL DEFAULT '',
    SalespersonID INTEGER,
    Comment TEXT NOT NULL DEFAULT '',
    Memo TEXT NOT NULL DEFAULT '',
    FreightAmount REAL NOT NULL DEFAULT 0,
    TotalTax REAL NOT NULL DEFAULT 0,
    TotalAmount REAL NOT NULL DEFAULT 0,
    AmountPaid REAL NOT NULL DEFAULT 0,
    PaymentMethod TEXT NOT NULL DEFAULT '',
    OutstandingBalance REAL NOT NULL DEFAULT 0
);

CREATE TABLE SaleLines (
    SaleLineID INTEGER PRIMARY KEY,
    SaleID INTEGER NOT NULL,
    LineNumber INTEGER NOT NULL,
    ItemNumber TEXT NOT NULL DEFAULT '',
    Description TEXT NOT NULL DEFAULT '',
    Quantity REAL NOT NULL DEFAULT 0,
    UnitPriceExTax REAL NOT NULL DEFAULT 0,
    TaxAmount REAL NOT NULL DEFAULT 0,
    TaxCode TEXT NOT NULL DEFAULT '',
    JobNumber TEXT NOT NULL DEFAULT ''
);

-- Payments received against a sale into a deposit account.
CREATE TABLE CustomerPayments (
    PaymentID INTEGER PRIMARY KEY,
    PaymentNumber TEXT NOT NULL DEFAULT '',
    SaleID INTEGER NOT NULL,
    CardRecordID INTEGER NOT NULL,
    DepositAccountNumber TEXT NOT NULL,
    PaymentDate DATETIME NOT NULL,
    AmountApplied REAL NOT NULL DEFAULT 0,
    PaymentMethod TEXT NOT NULL DEFAULT ''
);

-- Item purchases.
CREATE TABLE Purchases (
    PurchaseID INTEGER PRIMARY KEY,
    PurchaseNumber TEXT NOT NULL DEFAULT '',
    CardRecordID INTEGER NOT NULL,
    PurchaseDate DATETIME NOT NULL,
    ShipToAddressLine1 TEXT NOT NULL DEFAULT '',
    ShipToAddressLine2 TEXT NOT NULL DEFAULT '',
    ShipToAddressLine3 TEXT NOT NULL DEFAULT '',
    ShipToAddressLine4 TEXT NOT NULL DEFAULT '',
    Comment TEXT NOT NULL DEFAULT '',
    FreightAmount REAL NOT NULL DEFAULT 0,
    TotalTax REAL NOT NULL DEFAULT 0,
    TotalAmount REAL NOT NULL DEFAULT 0
);

CREATE TABLE PurchaseLines (
    PurchaseLineID INTEGER PRIMARY KEY,
    PurchaseID INTEGER NOT NULL,
    LineNumber INTEGER NOT NULL,
    ItemNumber TEXT NOT NULL DEFAULT '',
    Description TEXT NOT NULL DEFAULT '',
    Quantity REAL NOT NULL DEFAULT 0,
    UnitPriceExTax REAL NOT NULL DEFAULT 0,
    TaxAmount REAL NOT NULL DEFAULT 0,
    TaxCode TEXT NOT NULL DEFAULT '',
    JobNumber TEXT NOT NULL DEFAULT ''
);

-- Stand-in for the VALNEVIK company file and ODBC driver: sample records for a new company file.
-- stubs/valnevik/setup.sh loads this after company-schema.sql when it is named on its command
-- line: a small chart of accounts, a cash-sale customer, a customer, a supplier, an employee,
-- a job and the item that RMS sales are posted under.

INSERT INTO Accounts (AccountNumber, AccountName, AccountType) VALUES ('1-1110', 'Cheque Account', 'Bank');
INSERT INTO Accounts (AccountNumber, AccountName, AccountType) VALUES ('1-1180', 'Cash Drawer', 'Bank');
INSERT INTO Accounts (AccountNumber, AccountName, AccountType) VALUES ('1-1190', 'Undeposited Funds', 'Bank');
INSERT INTO Accounts (AccountNumber, AccountName, AccountType) VALUES ('1-1200', 'Trade Debtors', 'Accounts Receivable');
INSERT INTO Accounts (AccountNumber, AccountName, AccountType) VALUES ('4-1000', 'Sales', 'Income');
INSERT INTO Accounts (AccountNumber, AccountName, AccountType) VALUES ('4-2000', 'Other Sales', 'Income');

INSERT INTO Customers (CardIdentification, Name) VALUES ('CASH', 'Cash Sales');
INSERT INTO Customers (CardIdentification, Name, FirstName, LastName, Salutation, Street, City, State, Postcode, Country, Phone, Fax, Email, CurrentBalance)
    VALUES ('C0001', 'Harbour Cafe', 'Anna', 'Berg', 'Ms', '12 Quay Street', 'Sydney', 'NSW', '2000', 'Australia', '02 9000 0001', '02 9000 0002', 'anna@harbourcafe.example', 150.5);

INSERT INTO Suppliers (CardIdentification, Name, FirstName, LastName, Street, City, State, Postcode, Country, Phone, Fax, Email)
    VALUES ('S0001', 'Coastal Wholesale', 'Tom', 'Reid', '3 Depot Road', 'Newcastle', 'NSW', '2300', 'Australia', '02 4900 0001', '02 4900 0002', 'orders@coastal.example');

INSERT INTO Employees (CardIdentification, FirstName, LastName) VALUES ('E0001', 'Sam', 'Lee');

INSERT INTO Jobs (JobNumber, JobName) VALUES ('J100', 'Shop floor');

INSERT INTO Items (ItemNumber, ItemName, IncomeAccountNumber) VALUES ('RMS-SALE', 'RMS sale', '4-1000');

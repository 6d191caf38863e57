-- Creates the program's database with its tables and a little starting data. Run again, it adds
-- no row twice.
-- sqlcmd -S "<computer>\<the instance that dbServerBrowser probes>" -i attachDB.sql
CREATE DATABASE [POSDATABASE.MDF]
GO
USE [POSDATABASE.MDF]
GO
CREATE TABLE tblCustomers (
    CustomerID decimal(18,0) IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CustomerPhone nvarchar(20) NULL,
    CustomerName nvarchar(50) NULL,
    CustomerLastName nvarchar(50) NULL,
    CustomerAddress nvarchar(100) NULL,
    CustomerCity nvarchar(50) NULL,
    CustomerPostalCode nvarchar(10) NULL,
    CustomerNotes nvarchar(200) NULL,
    CustomerDeliveryCharge decimal(18,2) NULL,
    CustomerCreatedDate datetime NULL,
    Visible bit NULL,
    TotalCount int NULL,
    TotalSpend nvarchar(20) NULL,
    LastOrderDate datetime NULL,
    LastOrderAmount nvarchar(20) NULL)
GO
CREATE TABLE tblZipCity (
    ZipCityID decimal(18,0) IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CustomerPostalCode nvarchar(10) NOT NULL,
    CustomerCity nvarchar(50) NOT NULL)
GO
CREATE TABLE tblEmployees (
    EmployeeID decimal(18,0) IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FirstName nvarchar(50) NOT NULL,
    LastName nvarchar(50) NOT NULL,
    EmployeePIN nvarchar(10) NOT NULL,
    SecurityLevel int NOT NULL,
    IsCashier bit NOT NULL)
GO
CREATE TABLE tblTables (
    TableID decimal(18,0) IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TableName nvarchar(50) NOT NULL)
GO
CREATE TABLE tblItems (
    ItemID decimal(18,0) IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ItemName nvarchar(50) NOT NULL,
    ItemPrice decimal(18,2) NOT NULL)
GO
CREATE TABLE tblModifiers (
    modifierID decimal(18,0) IDENTITY(1,1) NOT NULL PRIMARY KEY,
    modifierName nvarchar(50) NOT NULL,
    modifierPrice decimal(18,2) NOT NULL)
GO
CREATE TABLE tblModifiersPopUp (
    modifierPopupID decimal(18,0) IDENTITY(1,1) NOT NULL PRIMARY KEY,
    itemID decimal(18,0) NOT NULL,
    modifierID decimal(18,0) NOT NULL,
    popUpOrder decimal(18,0) NULL)
GO
CREATE TABLE tblOrders (
    OrderID decimal(18,0) IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TicketNumber int NOT NULL,
    OrderDate datetime NOT NULL,
    CustomerID decimal(18,0) NULL,
    EmployeeID decimal(18,0) NULL,
    TableID decimal(18,0) NULL,
    AmoutDue decimal(18,2) NOT NULL,
    Notes nvarchar(200) NULL,
    OrderOpen bit NOT NULL)
GO
CREATE TABLE tblOrderDetails (
    OrderDetailID decimal(18,0) IDENTITY(1,1) NOT NULL PRIMARY KEY,
    OrderID decimal(18,0) NOT NULL,
    ItemID decimal(18,0) NOT NULL,
    ItemName nvarchar(50) NOT NULL,
    Quantity int NOT NULL,
    Price decimal(18,2) NOT NULL)
GO
CREATE TABLE tblPayments (
    PaymentID decimal(18,0) IDENTITY(1,1) NOT NULL PRIMARY KEY,
    OrderID decimal(18,0) NOT NULL,
    CashierID decimal(18,0) NOT NULL,
    PaymentMethod int NOT NULL,
    AmountTendered decimal(18,2) NOT NULL,
    AmountPaid decimal(18,2) NOT NULL,
    PaymentDate datetime NOT NULL,
    GratuityAmount decimal(18,2) NULL,
    PaymentReference nvarchar(20) NULL,
    StationNumber int NULL)
GO
CREATE TABLE tblCCTransactionLog (
    TransactionID decimal(18,0) IDENTITY(1,1) NOT NULL PRIMARY KEY,
    PaymetID decimal(18,0) NOT NULL,
    TransDetails nvarchar(max) NULL)
GO
INSERT INTO tblZipCity (CustomerPostalCode, CustomerCity) SELECT N'10001', N'New York' WHERE NOT EXISTS (SELECT * FROM tblZipCity WHERE CustomerPostalCode = N'10001' AND CustomerCity = N'New York')
INSERT INTO tblZipCity (CustomerPostalCode, CustomerCity) SELECT N'33101', N'Miami' WHERE NOT EXISTS (SELECT * FROM tblZipCity WHERE CustomerPostalCode = N'33101' AND CustomerCity = N'Miami')
INSERT INTO tblZipCity (CustomerPostalCode, CustomerCity) SELECT N'90210', N'Beverly Hills' WHERE NOT EXISTS (SELECT * FROM tblZipCity WHERE CustomerPostalCode = N'90210' AND CustomerCity = N'Beverly Hills')
INSERT INTO tblZipCity (CustomerPostalCode, CustomerCity) SELECT N'90210', N'West Hollywood' WHERE NOT EXISTS (SELECT * FROM tblZipCity WHERE CustomerPostalCode = N'90210' AND CustomerCity = N'West Hollywood')
GO
INSERT INTO tblEmployees (FirstName, LastName, EmployeePIN, SecurityLevel, IsCashier) SELECT N'Maria', N'Manager', N'1234', 3, 1 WHERE NOT EXISTS (SELECT * FROM tblEmployees WHERE FirstName = N'Maria' AND LastName = N'Manager')
INSERT INTO tblEmployees (FirstName, LastName, EmployeePIN, SecurityLevel, IsCashier) SELECT N'Sam', N'Server', N'1111', 1, 0 WHERE NOT EXISTS (SELECT * FROM tblEmployees WHERE FirstName = N'Sam' AND LastName = N'Server')
INSERT INTO tblEmployees (FirstName, LastName, EmployeePIN, SecurityLevel, IsCashier) SELECT N'Carla', N'Cashier', N'2222', 2, 1 WHERE NOT EXISTS (SELECT * FROM tblEmployees WHERE FirstName = N'Carla' AND LastName = N'Cashier')
GO
-- Restaurant sample data: Retail mode deletes it (systemUtils.deleteSampleData).
INSERT INTO tblTables (TableName) SELECT N'Table 1' WHERE NOT EXISTS (SELECT * FROM tblTables WHERE TableName = N'Table 1')
INSERT INTO tblTables (TableName) SELECT N'Table 2' WHERE NOT EXISTS (SELECT * FROM tblTables WHERE TableName = N'Table 2')
INSERT INTO tblItems (ItemName, ItemPrice) SELECT N'Burger', 8.50 WHERE NOT EXISTS (SELECT * FROM tblItems WHERE ItemName = N'Burger' AND ItemPrice = 8.50)
INSERT INTO tblItems (ItemName, ItemPrice) SELECT N'Pizza', 12.00 WHERE NOT EXISTS (SELECT * FROM tblItems WHERE ItemName = N'Pizza' AND ItemPrice = 12.00)
INSERT INTO tblItems (ItemName, ItemPrice) SELECT N'Fries', 3.25 WHERE NOT EXISTS (SELECT * FROM tblItems WHERE ItemName = N'Fries' AND ItemPrice = 3.25)
INSERT INTO tblItems (ItemName, ItemPrice) SELECT N'Soda', 1.75 WHERE NOT EXISTS (SELECT * FROM tblItems WHERE ItemName = N'Soda' AND ItemPrice = 1.75)
INSERT INTO tblModifiers (modifierName, modifierPrice) SELECT N'Extra Cheese', 0.75 WHERE NOT EXISTS (SELECT * FROM tblModifiers WHERE modifierName = N'Extra Cheese' AND modifierPrice = 0.75)
INSERT INTO tblModifiers (modifierName, modifierPrice) SELECT N'Bacon', 1.50 WHERE NOT EXISTS (SELECT * FROM tblModifiers WHERE modifierName = N'Bacon' AND modifierPrice = 1.50)
INSERT INTO tblModifiersPopUp (itemID, modifierID, popUpOrder) SELECT 1, 1, 1 WHERE NOT EXISTS (SELECT * FROM tblModifiersPopUp WHERE itemID = 1 AND modifierID = 1)
INSERT INTO tblModifiersPopUp (itemID, modifierID, popUpOrder) SELECT 1, 2, 2 WHERE NOT EXISTS (SELECT * FROM tblModifiersPopUp WHERE itemID = 1 AND modifierID = 2)
GO

-- Tables and stored procedures of the customer-data import database (the database that the
-- ConnectSQLString setting names). Run it once against an empty database; batches end at GO.

CREATE TABLE Customer (
    CustomerID   varchar(16)  NOT NULL PRIMARY KEY,
    CustomerName varchar(20)  NOT NULL,
    TEL1         varchar(20)  NULL,
    TEL2         varchar(20)  NULL,
    Mobile       varchar(10)  NULL,
    Email        varchar(100) NULL,
    Address1     varchar(100) NULL,
    Address2     varchar(100) NULL
)
GO

CREATE TABLE EmailGroupMember (
    Group_ID   nvarchar(30) NOT NULL,
    User_Email nvarchar(75) NOT NULL,
    User_Name  nvarchar(50) NULL,
    PRIMARY KEY (Group_ID, User_Email)
)
GO

CREATE TABLE UserAccount (
    UserID   nvarchar(20) NOT NULL PRIMARY KEY,
    Password nvarchar(20) NOT NULL
)
GO

-- Adds one customer unless one with the same CustomerID is there: one row affected, or none.
CREATE PROCEDURE sp_ImportCustData
    @CustomerID varchar(16), @CustomerName varchar(20), @TEL1 varchar(20), @TEL2 varchar(20),
    @Mobile varchar(10), @Email varchar(100), @Address1 varchar(100), @Address2 varchar(100)
AS
INSERT INTO Customer (CustomerID, CustomerName, TEL1, TEL2, Mobile, Email, Address1, Address2)
SELECT @CustomerID, @CustomerName, @TEL1, @TEL2, @Mobile, @Email, @Address1, @Address2
WHERE NOT EXISTS (SELECT 1 FROM Customer WHERE CustomerID = @CustomerID)
GO

-- Adds one member to a mailing group unless the e-mail is in the group already.
CREATE PROCEDURE sp_InsertEmailGroupMember
    @Group_ID nvarchar(30), @User_Email nvarchar(75), @User_Name nvarchar(50)
AS
INSERT INTO EmailGroupMember (Group_ID, User_Email, User_Name)
SELECT @Group_ID, @User_Email, @User_Name
WHERE NOT EXISTS (SELECT 1 FROM EmailGroupMember WHERE Group_ID = @Group_ID AND User_Email = @User_Email)
GO

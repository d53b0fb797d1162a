-- Stand-in for SQL Server, used because no SQL Server can be had on this machine.
-- Sample data for the program's own database CustData (after Database/ImportCustData.sql):
-- the user to log in with.
INSERT INTO UserAccount (UserID, Password) VALUES (N'demo', N'demo1234')
GO

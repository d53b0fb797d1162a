-- Stand-in for SQL Server, used because no SQL Server can be had on this machine.
-- Sample source database SampleSource: a customer table under other column names, for the
-- program's SQL Server import (frmSQLServer2/frmSQLServer3).
CREATE TABLE Clients (
    ClientNo   varchar(10)  NOT NULL PRIMARY KEY,
    ClientName nvarchar(20) NOT NULL,
    Phone      varchar(20)  NULL,
    [Fax No]   varchar(20)  NULL,
    CellPhone  varchar(10)  NULL,
    MailAddr   varchar(100) NULL,
    Addr       nvarchar(100) NULL,
    Addr2      nvarchar(100) NULL
)
GO

INSERT INTO Clients (ClientNo, ClientName, Phone, [Fax No], CellPhone, MailAddr, Addr, Addr2) VALUES
    ('C001', N'王小明', '02-2345-6789', '02-2345-6790', '0912345678', 'wang@example.com', N'台北市信義區松仁路100號', N'12樓'),
    ('C002', N'陳美玲', '04-2233-4455', NULL, '0922333444', 'chen.ml@example.com', N'台中市西屯區台灣大道三段99號', NULL),
    ('C003', N'林志豪', '07-3456-7890', '07-3456-7891', '0933456789', 'lin.zh@example.com', N'高雄市前鎮區中山二路2號', N'5樓之1'),
    ('C004', 'John Smith', '02-8765-4321', NULL, '0955123456', 'john.smith@example.com', '1 Main Street', 'Taipei'),
    ('C005', N'張雅婷', '03-5678-1234', NULL, '0988765432', 'chang.yt@example.com', N'新竹市東區光復路二段101號', NULL)
GO

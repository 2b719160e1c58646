-- The price-list table of database QuadaVik that ThisWorkbook imports into.
CREATE TABLE dbo.MegaShop (
    i integer IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Code nvarchar(50) NULL,
    Firm nvarchar(100) NULL,
    Name nvarchar(255) NULL,
    URL nvarchar(255) NULL,
    Cost money NULL,
    Date smalldatetime NULL,
    P1 nvarchar(50) NULL,
    P2 nvarchar(50) NULL,
    P3 nvarchar(50) NULL,
    P4 nvarchar(50) NULL,
    P5 nvarchar(50) NULL,
    P6 nvarchar(50) NULL
);

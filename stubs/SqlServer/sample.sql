CREATE DATABASE cyvofen
GO
USE cyvofen
GO
CREATE TABLE Units (UnitID int NOT NULL, Name nvarchar(50) NOT NULL)
GO
CREATE VIEW UnitNames AS
SELECT Name FROM Units
GO
CREATE PROCEDURE GetUnits AS
SELECT UnitID, Name
FROM Units
ORDER BY Name
GO
CREATE PROCEDURE GetUnitSales @StartDate datetime, @EndDate datetime AS
SELECT UnitID, Name FROM Units
GO

-- FenriVex server database (MariaDB, the SQL Server stand-in): the tables and stored procedures
-- the server business objects call (018 MZRole; 004 Prospect and MMUser, which 010/017 use).
-- Each sp_Add* returns the new Id as its one-row result.

CREATE TABLE MZRole (
  Id INT AUTO_INCREMENT PRIMARY KEY,
  Name NVARCHAR(50),
  Description NVARCHAR(255)
);

-- MMUser reads its role name through MMRole; in FenriVex the roles are MZRole.
CREATE VIEW MMRole AS SELECT Id, Name, Description FROM MZRole;

CREATE TABLE MMUser (
  Id INT AUTO_INCREMENT PRIMARY KEY,
  Username NVARCHAR(50),
  FirstName NVARCHAR(50),
  LastName NVARCHAR(50),
  Email NVARCHAR(255),
  Password NVARCHAR(100),
  RoleId INT
);

CREATE TABLE Prospect (
  Id INT AUTO_INCREMENT PRIMARY KEY,
  FirstName NVARCHAR(50),
  LastName NVARCHAR(50),
  MiddleInitial NVARCHAR(50),
  Address NVARCHAR(50),
  Apartment NVARCHAR(50),
  City NVARCHAR(50),
  State NVARCHAR(50),
  Zip NVARCHAR(50),
  Country NVARCHAR(50),
  DaytimePhone NVARCHAR(50),
  EmailAddress NVARCHAR(255),
  GiftAmount NVARCHAR(50),
  DataComplete BOOLEAN,
  AccountNumber NVARCHAR(50),
  CreditCard NVARCHAR(50),
  ExpDateMonth INT,
  ExpDateYear INT,
  LastUpdateDate DATETIME
);

DELIMITER //

CREATE PROCEDURE sp_AddMZRole(IN pName NVARCHAR(50), IN pDescription NVARCHAR(255))
BEGIN
  INSERT INTO MZRole (Name, Description) VALUES (pName, pDescription);
  SELECT LAST_INSERT_ID() AS Id;
END //

CREATE PROCEDURE sp_UpdateMZRole(IN pId INT, IN pName NVARCHAR(50), IN pDescription NVARCHAR(255))
BEGIN
  UPDATE MZRole SET Name = pName, Description = pDescription WHERE Id = pId;
END //

CREATE PROCEDURE sp_AddMMUser(IN pUsername NVARCHAR(50), IN pFirstName NVARCHAR(50), IN pLastName NVARCHAR(50),
  IN pEmail NVARCHAR(255), IN pPassword NVARCHAR(100), IN pRoleId INT)
BEGIN
  INSERT INTO MMUser (Username, FirstName, LastName, Email, Password, RoleId)
    VALUES (pUsername, pFirstName, pLastName, pEmail, pPassword, pRoleId);
  SELECT LAST_INSERT_ID() AS Id;
END //

CREATE PROCEDURE sp_UpdateMMUser(IN pId INT, IN pUsername NVARCHAR(50), IN pFirstName NVARCHAR(50), IN pLastName NVARCHAR(50),
  IN pEmail NVARCHAR(255), IN pPassword NVARCHAR(100), IN pRoleId INT)
BEGIN
  UPDATE MMUser SET Username = pUsername, FirstName = pFirstName, LastName = pLastName, Email = pEmail,
    Password = pPassword, RoleId = pRoleId WHERE Id = pId;
END //

CREATE PROCEDURE sp_AddProspect(IN pFirstName NVARCHAR(50), IN pLastName NVARCHAR(50), IN pMiddleInitial NVARCHAR(50),
  IN pAddress NVARCHAR(50), IN pApartment NVARCHAR(50), IN pCity NVARCHAR(50), IN pState NVARCHAR(50),
  IN pZip NVARCHAR(50), IN pCountry NVARCHAR(50), IN pDaytimePhone NVARCHAR(50), IN pEmailAddress NVARCHAR(255),
  IN pGiftAmount NVARCHAR(50), IN pDataComplete BOOLEAN, IN pAccountNumber NVARCHAR(50), IN pCreditCard NVARCHAR(50),
  IN pExpDateMonth INT, IN pExpDateYear INT, IN pLastUpdateDate DATETIME)
BEGIN
  INSERT INTO Prospect (FirstName, LastName, MiddleInitial, Address, Apartment, City, State, Zip, Country,
    DaytimePhone, EmailAddress, GiftAmount, DataComplete, AccountNumber, CreditCard, ExpDateMonth, ExpDateYear, LastUpdateDate)
    VALUES (pFirstName, pLastName, pMiddleInitial, pAddress, pApartment, pCity, pState, pZip, pCountry,
    pDaytimePhone, pEmailAddress, pGiftAmount, pDataComplete, pAccountNumber, pCreditCard, pExpDateMonth, pExpDateYear, pLastUpdateDate);
  SELECT LAST_INSERT_ID() AS Id;
END //

CREATE PROCEDURE sp_UpdateProspect(IN pId INT, IN pFirstName NVARCHAR(50), IN pLastName NVARCHAR(50), IN pMiddleInitial NVARCHAR(50),
  IN pAddress NVARCHAR(50), IN pApartment NVARCHAR(50), IN pCity NVARCHAR(50), IN pState NVARCHAR(50),
  IN pZip NVARCHAR(50), IN pCountry NVARCHAR(50), IN pDaytimePhone NVARCHAR(50), IN pEmailAddress NVARCHAR(255),
  IN pGiftAmount NVARCHAR(50), IN pDataComplete BOOLEAN, IN pAccountNumber NVARCHAR(50), IN pCreditCard NVARCHAR(50),
  IN pExpDateMonth INT, IN pExpDateYear INT, IN pLastUpdateDate DATETIME)
BEGIN
  UPDATE Prospect SET FirstName = pFirstName, LastName = pLastName, MiddleInitial = pMiddleInitial, Address = pAddress,
    Apartment = pApartment, City = pCity, State = pState, Zip = pZip, Country = pCountry, DaytimePhone = pDaytimePhone,
    EmailAddress = pEmailAddress, GiftAmount = pGiftAmount, DataComplete = pDataComplete, AccountNumber = pAccountNumber,
    CreditCard = pCreditCard, ExpDateMonth = pExpDateMonth, ExpDateYear = pExpDateYear, LastUpdateDate = pLastUpdateDate
    WHERE Id = pId;
END //

DELIMITER ;

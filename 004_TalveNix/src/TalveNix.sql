-- TalveNix database (MariaDB, the SQL Server stand-in): the tables the business objects read and
-- write and the stored procedures they call (values bound in the order the code passes them;
-- each sp_Add* returns the new Id). No screen adds galleries, paintings or users, so a few rows
-- of each ship here; the user to log in with is admin / admin.

CREATE TABLE MMRole (
  Id INT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(50),
  Description VARCHAR(255)
);

CREATE TABLE MMUser (
  Id INT AUTO_INCREMENT PRIMARY KEY,
  Username VARCHAR(50),
  FirstName VARCHAR(50),
  LastName VARCHAR(50),
  Email VARCHAR(100),
  Password VARCHAR(100),
  RoleId INT
);

CREATE TABLE Gallery (
  Id INT AUTO_INCREMENT PRIMARY KEY,
  Number VARCHAR(10),
  Name VARCHAR(100),
  MainImage VARCHAR(100),
  SmallImage VARCHAR(100)
);

CREATE TABLE Painting (
  Id INT AUTO_INCREMENT PRIMARY KEY,
  GalleryId INT,
  Number VARCHAR(10),
  Title VARCHAR(100),
  Painter VARCHAR(100),
  Dates VARCHAR(50),
  Description TEXT,
  MainImage VARCHAR(100),
  SmallImage VARCHAR(100)
);

CREATE TABLE Prospect (
  Id INT AUTO_INCREMENT PRIMARY KEY,
  FirstName VARCHAR(50),
  LastName VARCHAR(50),
  MiddleInitial VARCHAR(5),
  Address VARCHAR(100),
  Apartment VARCHAR(50),
  City VARCHAR(50),
  State VARCHAR(50),
  Zip VARCHAR(20),
  Country VARCHAR(50),
  DaytimePhone VARCHAR(30),
  EmailAddress VARCHAR(100),
  GiftAmount VARCHAR(20),
  DataComplete TINYINT(1),
  AccountNumber VARCHAR(50),
  CreditCard VARCHAR(20),
  ExpDateMonth INT,
  ExpDateYear INT,
  LastUpdateDate DATETIME
);

DELIMITER //

CREATE PROCEDURE sp_AddMMRole(IN pName VARCHAR(50), IN pDescription VARCHAR(255))
BEGIN
  INSERT INTO MMRole (Name, Description) VALUES (pName, pDescription);
  SELECT LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_UpdateMMRole(IN pId INT, IN pName VARCHAR(50), IN pDescription VARCHAR(255))
BEGIN
  UPDATE MMRole SET Name = pName, Description = pDescription WHERE Id = pId;
END //

CREATE PROCEDURE sp_AddMMUser(IN pUsername VARCHAR(50), IN pFirstName VARCHAR(50), IN pLastName VARCHAR(50),
  IN pEmail VARCHAR(100), IN pPassword VARCHAR(100), IN pRoleId INT)
BEGIN
  INSERT INTO MMUser (Username, FirstName, LastName, Email, Password, RoleId)
  VALUES (pUsername, pFirstName, pLastName, pEmail, pPassword, pRoleId);
  SELECT LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_UpdateMMUser(IN pId INT, IN pUsername VARCHAR(50), IN pFirstName VARCHAR(50), IN pLastName VARCHAR(50),
  IN pEmail VARCHAR(100), IN pPassword VARCHAR(100), IN pRoleId INT)
BEGIN
  UPDATE MMUser SET Username = pUsername, FirstName = pFirstName, LastName = pLastName, Email = pEmail,
    Password = pPassword, RoleId = pRoleId WHERE Id = pId;
END //

CREATE PROCEDURE sp_AddGallery(IN pNumber VARCHAR(10), IN pName VARCHAR(100), IN pMainImage VARCHAR(100), IN pSmallImage VARCHAR(100))
BEGIN
  INSERT INTO Gallery (Number, Name, MainImage, SmallImage) VALUES (pNumber, pName, pMainImage, pSmallImage);
  SELECT LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_UpdateGallery(IN pId INT, IN pNumber VARCHAR(10), IN pName VARCHAR(100), IN pMainImage VARCHAR(100), IN pSmallImage VARCHAR(100))
BEGIN
  UPDATE Gallery SET Number = pNumber, Name = pName, MainImage = pMainImage, SmallImage = pSmallImage WHERE Id = pId;
END //

CREATE PROCEDURE sp_AddPainting(IN pGalleryId INT, IN pNumber VARCHAR(10), IN pTitle VARCHAR(100), IN pPainter VARCHAR(100),
  IN pDates VARCHAR(50), IN pDescription TEXT, IN pMainImage VARCHAR(100), IN pSmallImage VARCHAR(100))
BEGIN
  INSERT INTO Painting (GalleryId, Number, Title, Painter, Dates, Description, MainImage, SmallImage)
  VALUES (pGalleryId, pNumber, pTitle, pPainter, pDates, pDescription, pMainImage, pSmallImage);
  SELECT LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_UpdatePainting(IN pId INT, IN pGalleryId INT, IN pNumber VARCHAR(10), IN pTitle VARCHAR(100), IN pPainter VARCHAR(100),
  IN pDates VARCHAR(50), IN pDescription TEXT, IN pMainImage VARCHAR(100), IN pSmallImage VARCHAR(100))
BEGIN
  UPDATE Painting SET GalleryId = pGalleryId, Number = pNumber, Title = pTitle, Painter = pPainter, Dates = pDates,
    Description = pDescription, MainImage = pMainImage, SmallImage = pSmallImage WHERE Id = pId;
END //

CREATE PROCEDURE sp_AddProspect(IN pFirstName VARCHAR(50), IN pLastName VARCHAR(50), IN pMiddleInitial VARCHAR(5),
  IN pAddress VARCHAR(100), IN pApartment VARCHAR(50), IN pCity VARCHAR(50), IN pState VARCHAR(50), IN pZip VARCHAR(20),
  IN pCountry VARCHAR(50), IN pDaytimePhone VARCHAR(30), IN pEmailAddress VARCHAR(100), IN pGiftAmount VARCHAR(20),
  IN pDataComplete TINYINT(1), IN pAccountNumber VARCHAR(50), IN pCreditCard VARCHAR(20), IN pExpDateMonth INT,
  IN pExpDateYear INT, IN pLastUpdateDate DATETIME)
BEGIN
  INSERT INTO Prospect (FirstName, LastName, MiddleInitial, Address, Apartment, City, State, Zip, Country, DaytimePhone,
    EmailAddress, GiftAmount, DataComplete, AccountNumber, CreditCard, ExpDateMonth, ExpDateYear, LastUpdateDate)
  VALUES (pFirstName, pLastName, pMiddleInitial, pAddress, pApartment, pCity, pState, pZip, pCountry, pDaytimePhone,
    pEmailAddress, pGiftAmount, pDataComplete, pAccountNumber, pCreditCard, pExpDateMonth, pExpDateYear, pLastUpdateDate);
  SELECT LAST_INSERT_ID();
END //

CREATE PROCEDURE sp_UpdateProspect(IN pId INT, IN pFirstName VARCHAR(50), IN pLastName VARCHAR(50), IN pMiddleInitial VARCHAR(5),
  IN pAddress VARCHAR(100), IN pApartment VARCHAR(50), IN pCity VARCHAR(50), IN pState VARCHAR(50), IN pZip VARCHAR(20),
  IN pCountry VARCHAR(50), IN pDaytimePhone VARCHAR(30), IN pEmailAddress VARCHAR(100), IN pGiftAmount VARCHAR(20),
  IN pDataComplete TINYINT(1), IN pAccountNumber VARCHAR(50), IN pCreditCard VARCHAR(20), IN pExpDateMonth INT,
  IN pExpDateYear INT, IN pLastUpdateDate DATETIME)
BEGIN
  UPDATE Prospect SET FirstName = pFirstName, LastName = pLastName, MiddleInitial = pMiddleInitial, Address = pAddress,
    Apartment = pApartment, City = pCity, State = pState, Zip = pZip, Country = pCountry, DaytimePhone = pDaytimePhone,
    EmailAddress = pEmailAddress, GiftAmount = pGiftAmount, DataComplete = pDataComplete, AccountNumber = pAccountNumber,
    CreditCard = pCreditCard, ExpDateMonth = pExpDateMonth, ExpDateYear = pExpDateYear, LastUpdateDate = pLastUpdateDate
  WHERE Id = pId;
END //

DELIMITER ;

INSERT INTO MMRole (Name, Description) VALUES ('Admin', 'Edits galleries and paintings');
-- The built-in staff login admin / admin; the password kept as base64(salt):base64(hash).
INSERT INTO MMUser (Username, FirstName, LastName, Email, Password, RoleId)
  VALUES ('admin', 'Museum', 'Administrator', 'admin@localhost', 'n/6lyglIzXGT/9nFK6dlBw==:vHgm2SKVOltsN1gkbY/sTR8VQfM=', 1);

INSERT INTO Gallery (Number, Name, MainImage, SmallImage) VALUES
  ('1', 'Dutch Masters', 'gallery1.jpg', 'gallery1_sm.jpg'),
  ('2', 'Impressionists', 'gallery2.jpg', 'gallery2_sm.jpg');

INSERT INTO Painting (GalleryId, Number, Title, Painter, Dates, Description, MainImage, SmallImage) VALUES
  (1, '101', 'The Milkmaid', 'Johannes Vermeer', '1657-1658', 'A maid pouring milk.', 'painting101.jpg', 'painting101_sm.jpg'),
  (1, '102', 'The Night Watch', 'Rembrandt van Rijn', '1642', 'A militia company.', 'painting102.jpg', 'painting102_sm.jpg'),
  (2, '201', 'Water Lilies', 'Claude Monet', '1906', 'A pond at Giverny.', 'painting201.jpg', 'painting201_sm.jpg'),
  (2, '202', 'Dance at Le Moulin de la Galette', 'Pierre-Auguste Renoir', '1876', 'A Sunday afternoon dance.', 'painting202.jpg', 'painting202_sm.jpg');

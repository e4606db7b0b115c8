-- GaldaVex schema (MariaDB): the tables the business objects read and write, and the stored
-- procedures they call, with parameters in the order the code passes its values.
CREATE TABLE MBRole (
  Id INT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(50),
  Description VARCHAR(255)
);
INSERT INTO MBRole (Name, Description) VALUES ('DEFAULT', 'Role given to newly registered users');

CREATE TABLE MBUser (
  Id INT AUTO_INCREMENT PRIMARY KEY,
  Username VARCHAR(50),
  FirstName VARCHAR(50),
  LastName VARCHAR(50),
  Email VARCHAR(255),
  Password VARCHAR(100),
  RoleId INT
);

CREATE TABLE WaterSource (
  Id INT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(255),
  Location VARCHAR(255),
  Latitude VARCHAR(50),
  Longitude VARCHAR(50),
  ImageName VARCHAR(255),
  ImageFile LONGBLOB
);

CREATE TABLE Sample (
  Id INT AUTO_INCREMENT PRIMARY KEY,
  WaterSourceId INT,
  SampleDate VARCHAR(50),
  Temperature DOUBLE,
  pH DOUBLE,
  Ammonia DOUBLE,
  Nitrate DOUBLE,
  Nitrite DOUBLE,
  Notes TEXT,
  ImageNotes LONGBLOB
);

DELIMITER //
CREATE PROCEDURE sp_AddMBRole(IN pName VARCHAR(50), IN pDescription VARCHAR(255))
BEGIN
  INSERT INTO MBRole (Name, Description) VALUES (pName, pDescription);
  SELECT LAST_INSERT_ID() AS Id;
END //
CREATE PROCEDURE sp_UpdateMBRole(IN pId INT, IN pName VARCHAR(50), IN pDescription VARCHAR(255))
BEGIN
  UPDATE MBRole SET Name = pName, Description = pDescription WHERE Id = pId;
END //
CREATE PROCEDURE sp_AddMBUser(IN pUsername VARCHAR(50), IN pFirstName VARCHAR(50), IN pLastName VARCHAR(50),
  IN pEmail VARCHAR(255), IN pPassword VARCHAR(100), IN pRoleId INT)
BEGIN
  INSERT INTO MBUser (Username, FirstName, LastName, Email, Password, RoleId)
    VALUES (pUsername, pFirstName, pLastName, pEmail, pPassword, pRoleId);
  SELECT LAST_INSERT_ID() AS Id;
END //
CREATE PROCEDURE sp_UpdateMBUser(IN pId INT, IN pUsername VARCHAR(50), IN pFirstName VARCHAR(50), IN pLastName VARCHAR(50),
  IN pEmail VARCHAR(255), IN pPassword VARCHAR(100), IN pRoleId INT)
BEGIN
  UPDATE MBUser SET Username = pUsername, FirstName = pFirstName, LastName = pLastName, Email = pEmail,
    Password = pPassword, RoleId = pRoleId WHERE Id = pId;
END //
CREATE PROCEDURE sp_AddWaterSource(IN pName VARCHAR(255), IN pLocation VARCHAR(255), IN pLatitude VARCHAR(50),
  IN pLongitude VARCHAR(50), IN pImageName VARCHAR(255), IN pImageFile LONGBLOB)
BEGIN
  INSERT INTO WaterSource (Name, Location, Latitude, Longitude, ImageName, ImageFile)
    VALUES (pName, pLocation, pLatitude, pLongitude, pImageName, pImageFile);
  SELECT LAST_INSERT_ID() AS Id;
END //
CREATE PROCEDURE sp_UpdateWaterSource(IN pId INT, IN pName VARCHAR(255), IN pLocation VARCHAR(255), IN pLatitude VARCHAR(50),
  IN pLongitude VARCHAR(50), IN pImageName VARCHAR(255), IN pImageFile LONGBLOB)
BEGIN
  UPDATE WaterSource SET Name = pName, Location = pLocation, Latitude = pLatitude, Longitude = pLongitude,
    ImageName = pImageName, ImageFile = pImageFile WHERE Id = pId;
END //
CREATE PROCEDURE sp_AddSample(IN pWaterSourceId INT, IN pSampleDate VARCHAR(50), IN pTemperature DOUBLE, IN pPH DOUBLE,
  IN pAmmonia DOUBLE, IN pNitrate DOUBLE, IN pNitrite DOUBLE, IN pNotes TEXT, IN pImageNotes LONGBLOB)
BEGIN
  INSERT INTO Sample (WaterSourceId, SampleDate, Temperature, pH, Ammonia, Nitrate, Nitrite, Notes, ImageNotes)
    VALUES (pWaterSourceId, pSampleDate, pTemperature, pPH, pAmmonia, pNitrate, pNitrite, pNotes, pImageNotes);
  SELECT LAST_INSERT_ID() AS Id;
END //
CREATE PROCEDURE sp_UpdateSample(IN pId INT, IN pWaterSourceId INT, IN pSampleDate VARCHAR(50), IN pTemperature DOUBLE,
  IN pPH DOUBLE, IN pAmmonia DOUBLE, IN pNitrate DOUBLE, IN pNitrite DOUBLE, IN pNotes TEXT, IN pImageNotes LONGBLOB)
BEGIN
  UPDATE Sample SET WaterSourceId = pWaterSourceId, SampleDate = pSampleDate, Temperature = pTemperature, pH = pPH,
    Ammonia = pAmmonia, Nitrate = pNitrate, Nitrite = pNitrite, Notes = pNotes, ImageNotes = pImageNotes WHERE Id = pId;
END //
DELIMITER ;

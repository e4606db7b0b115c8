-- GaldaVex Tablet local database (MariaDB): the tables the Tablet client's business objects read
-- and write, and its stored procedures with parameters in the order the client passes its values.
-- Ids are not identities: they come from the server, or are negative until a sample is uploaded.
CREATE TABLE Security (
  Username VARCHAR(50),
  Pwd VARCHAR(100)
);

CREATE TABLE WaterSource (
  Id INT PRIMARY KEY,
  Name VARCHAR(255),
  Location VARCHAR(255),
  Latitude VARCHAR(50),
  Longitude VARCHAR(50),
  ImageName VARCHAR(255),
  ImageFile LONGBLOB
);

CREATE TABLE Sample (
  Id INT PRIMARY KEY,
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
CREATE PROCEDURE sp_AddWaterSource(IN pId INT, IN pName VARCHAR(255), IN pLocation VARCHAR(255), IN pLatitude VARCHAR(50),
  IN pLongitude VARCHAR(50), IN pImageName VARCHAR(255), IN pImageFile LONGBLOB)
BEGIN
  INSERT INTO WaterSource (Id, Name, Location, Latitude, Longitude, ImageName, ImageFile)
    VALUES (pId, pName, pLocation, pLatitude, pLongitude, pImageName, pImageFile);
  SELECT pId AS Id;
END //
CREATE PROCEDURE sp_AddSample(IN pId INT, IN pWaterSourceId INT, IN pSampleDate VARCHAR(50), IN pTemperature DOUBLE,
  IN pPH DOUBLE, IN pAmmonia DOUBLE, IN pNitrate DOUBLE, IN pNitrite DOUBLE, IN pNotes TEXT, IN pImageNotes LONGBLOB)
BEGIN
  INSERT INTO Sample (Id, WaterSourceId, SampleDate, Temperature, pH, Ammonia, Nitrate, Nitrite, Notes, ImageNotes)
    VALUES (pId, pWaterSourceId, pSampleDate, pTemperature, pPH, pAmmonia, pNitrate, pNitrite, pNotes, pImageNotes);
  SELECT pId AS Id;
END //
CREATE PROCEDURE sp_UpdateSample(IN pId INT, IN pWaterSourceId INT, IN pSampleDate VARCHAR(50), IN pTemperature DOUBLE,
  IN pPH DOUBLE, IN pAmmonia DOUBLE, IN pNitrate DOUBLE, IN pNitrite DOUBLE, IN pNotes TEXT, IN pImageNotes LONGBLOB)
BEGIN
  UPDATE Sample SET WaterSourceId = pWaterSourceId, SampleDate = pSampleDate, Temperature = pTemperature, pH = pPH,
    Ammonia = pAmmonia, Nitrate = pNitrate, Nitrite = pNitrite, Notes = pNotes, ImageNotes = pImageNotes WHERE Id = pId;
END //
DELIMITER ;

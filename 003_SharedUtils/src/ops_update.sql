-- The exceptions store that SharedUtils' table adapters use (database ops_update).
-- The procedures end with SELECT ROW_COUNT(): ExceptionsDAL reads that scalar as rows affected.
CREATE DATABASE IF NOT EXISTS ops_update;
USE ops_update;

CREATE TABLE IF NOT EXISTS tblexceptions (
  eventID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  logDateTime DATETIME NOT NULL,
  exSource TEXT NULL,
  exMessage TEXT NULL,
  pageOrform TEXT NULL,
  targetSite TEXT NULL,
  stackTrace TEXT NULL
);

CREATE TABLE IF NOT EXISTS copy_datasets (
  source VARCHAR(255) NOT NULL,
  dest VARCHAR(255) NOT NULL,
  validator VARCHAR(255) NOT NULL,
  extension VARCHAR(32) NOT NULL,
  active CHAR(1) NOT NULL
);

DELIMITER //
CREATE OR REPLACE PROCEDURE DeleteAllExceptions()
BEGIN
  DELETE FROM tblexceptions;
  SELECT ROW_COUNT();
END //

CREATE OR REPLACE PROCEDURE GetExceptionsByDate(IN searchdate DATE)
BEGIN
  SELECT eventID, logDateTime, exSource, exMessage, pageOrform, targetSite, stackTrace
  FROM tblexceptions WHERE DATE(logDateTime) = searchdate;
END //

CREATE OR REPLACE PROCEDURE InsertException(IN p_exmessage TEXT, IN p_exsource TEXT, IN p_logdatetime DATETIME,
  IN p_pageorform TEXT, IN p_stacktrace TEXT, IN p_targetsite TEXT)
BEGIN
  INSERT INTO tblexceptions (logDateTime, exSource, exMessage, pageOrform, targetSite, stackTrace)
  VALUES (p_logdatetime, p_exsource, p_exmessage, p_pageorform, p_targetsite, p_stacktrace);
  SELECT ROW_COUNT();
END //
DELIMITER ;

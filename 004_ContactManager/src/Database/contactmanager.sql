-- The contactmanager database of ContactManager (MariaDB), with the procedures Contacts.vb calls.
CREATE DATABASE IF NOT EXISTS contactmanager;
USE contactmanager;

CREATE TABLE IF NOT EXISTS Contacts (
  ContactId INT AUTO_INCREMENT PRIMARY KEY,
  LName VARCHAR(50) NOT NULL,
  FName VARCHAR(50) NOT NULL,
  Address VARCHAR(70) NOT NULL,
  City VARCHAR(50) NOT NULL,
  State VARCHAR(2) NOT NULL,
  Zip VARCHAR(10) NOT NULL,
  Phone VARCHAR(50) NOT NULL,
  Email VARCHAR(50) NOT NULL
);

DELIMITER //

CREATE OR REPLACE PROCEDURE ContactsListByLetter(IN Letter VARCHAR(1))
  SELECT ContactId, LName, FName, Address, City, State, Zip, Phone, Email
  FROM Contacts WHERE Contacts.LName LIKE CONCAT(Letter, '%') ORDER BY LName, FName//

CREATE OR REPLACE PROCEDURE ContactsGetDetailsById(IN ContactId INT)
  SELECT c.ContactId, c.LName, c.FName, c.Address, c.City, c.State, c.Zip, c.Phone, c.Email
  FROM Contacts c WHERE c.ContactId = ContactId//

CREATE OR REPLACE PROCEDURE ContactsGetBlankContact()
  SELECT 0 AS ContactId, '' AS LName, '' AS FName, '' AS Address, '' AS City, '' AS State,
    '' AS Zip, '' AS Phone, '' AS Email//

CREATE OR REPLACE PROCEDURE ContactsAdd(IN LName VARCHAR(50), IN FName VARCHAR(50),
  IN Address VARCHAR(70), IN City VARCHAR(50), IN State VARCHAR(2), IN Zip VARCHAR(10),
  IN Email VARCHAR(50), IN Phone VARCHAR(50), OUT ContactId INT)
BEGIN
  INSERT INTO Contacts (LName, FName, Address, City, State, Zip, Phone, Email)
    VALUES (LName, FName, Address, City, State, Zip, Phone, Email);
  SET ContactId = LAST_INSERT_ID();
END//

CREATE OR REPLACE PROCEDURE ContactsUpdate(IN ID INT, IN LName VARCHAR(50), IN FName VARCHAR(50),
  IN Address VARCHAR(70), IN City VARCHAR(50), IN State VARCHAR(2), IN Zip VARCHAR(10),
  IN Email VARCHAR(50), IN Phone VARCHAR(50))
  UPDATE Contacts c SET c.LName = LName, c.FName = FName, c.Address = Address, c.City = City,
    c.State = State, c.Zip = Zip, c.Phone = Phone, c.Email = Email
  WHERE c.ContactId = ID//

DELIMITER ;

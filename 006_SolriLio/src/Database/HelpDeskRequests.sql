-- The HelpDeskRequests database of SolriLio (MariaDB): the requests and spSubmitRequest, which
-- both request writers call. The start script loads it into the new and the legacy database.
CREATE TABLE IF NOT EXISTS Requests (
  RequestId INT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(50) NOT NULL,
  InitDate DATETIME NOT NULL,
  Description VARCHAR(100) NOT NULL,
  Category TINYINT UNSIGNED NOT NULL
);

CREATE OR REPLACE PROCEDURE spSubmitRequest(IN name VARCHAR(50), IN date DATETIME,
  IN description VARCHAR(100), IN category TINYINT UNSIGNED)
  INSERT INTO Requests (Name, InitDate, Description, Category)
    VALUES (name, date, description, category);

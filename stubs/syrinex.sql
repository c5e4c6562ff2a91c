-- Stand-in for the SYRINEX merchandise-management database. SYRINEX is another
-- product's database and is not part of this tree; this holds just enough invented
-- data for FenneVex to connect, list the companies and browse a table.
-- Load as MariaDB root (stubs/services.sh does this): mysql < stubs/syrinex.sql
-- Loading it again resets the tables, login and grants to this state.

CREATE DATABASE IF NOT EXISTS SYRINEX_WAWI_DB CHARACTER SET utf8mb4;
USE SYRINEX_WAWI_DB;

DROP TABLE IF EXISTS mandant;
CREATE TABLE mandant (
  Mandant INT NOT NULL PRIMARY KEY,
  Firma1  VARCHAR(80) NOT NULL,
  Zusatz2 TEXT
);
INSERT INTO mandant (Mandant, Firma1, Zusatz2) VALUES
  (1, 'Alpha Handel GmbH', '[Mandant]\r\nName=Alpha Handel GmbH\r\nNummer=1\r\n'),
  (2, 'Beta Versand KG',   '[Mandant]\r\nName=Beta Versand KG\r\nNummer=2\r\n');

DROP TABLE IF EXISTS artikel;
CREATE TABLE artikel (
  Artikel     INT NOT NULL PRIMARY KEY,
  Bezeichnung VARCHAR(80) NOT NULL,
  Preis       DOUBLE,
  Aktiv       TINYINT,
  Angelegt    DATE
);
INSERT INTO artikel (Artikel, Bezeichnung, Preis, Aktiv, Angelegt) VALUES
  (1001, 'Schraube M6',     0.15, 1, '2023-01-10'),
  (1002, 'Schraubendreher', 7.90, 1, '2023-02-14'),
  (1003, 'Schlauch 10 m',  24.50, 1, '2023-03-01'),
  (1004, 'Hammer',         12.95, 1, '2023-04-20'),
  (1005, 'Zange',           9.49, 0, '2023-05-05');

-- A second database on the same server with a table of the same name; the program keeps to
-- the database its settings name.
CREATE DATABASE IF NOT EXISTS SYRINEX_ARCHIV_DB CHARACTER SET utf8mb4;
DROP TABLE IF EXISTS SYRINEX_ARCHIV_DB.artikel;
CREATE TABLE SYRINEX_ARCHIV_DB.artikel (
  Artikel INT NOT NULL PRIMARY KEY,
  Lager   VARCHAR(20)
);

-- The program's login; it may change this database and read the second one.
CREATE OR REPLACE USER 'syrinex'@'localhost' IDENTIFIED BY 'syrinex';
CREATE OR REPLACE USER 'syrinex'@'127.0.0.1' IDENTIFIED BY 'syrinex';
GRANT ALL ON SYRINEX_WAWI_DB.* TO 'syrinex'@'localhost';
GRANT ALL ON SYRINEX_WAWI_DB.* TO 'syrinex'@'127.0.0.1';
GRANT SELECT ON SYRINEX_ARCHIV_DB.* TO 'syrinex'@'localhost';
GRANT SELECT ON SYRINEX_ARCHIV_DB.* TO 'syrinex'@'127.0.0.1';

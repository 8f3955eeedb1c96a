-- Schema of the project database of cloud mode (-DB): mysql -uroot < AsbestProjectenDB.sql
CREATE DATABASE IF NOT EXISTS asbestprojecten CHARACTER SET utf8;
CREATE USER IF NOT EXISTS 'asbest'@'localhost' IDENTIFIED BY 'asbest';
CREATE USER IF NOT EXISTS 'asbest'@'%' IDENTIFIED BY 'asbest';
GRANT ALL ON asbestprojecten.* TO 'asbest'@'localhost';
GRANT ALL ON asbestprojecten.* TO 'asbest'@'%';
USE asbestprojecten;

CREATE TABLE IF NOT EXISTS Projecten (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ProjectCode VARCHAR(50),
  InvPlan VARCHAR(255),
  InvPlanCode VARCHAR(255),
  Status VARCHAR(50),
  Complex VARCHAR(50),
  Pre2017 VARCHAR(10),
  Type VARCHAR(50),
  Opdrachtgever VARCHAR(50),
  Locatie VARCHAR(50),
  Plaatsnaam VARCHAR(50),
  Inspecteur VARCHAR(50),
  Rapporteur VARCHAR(50),
  Startdatum VARCHAR(50),
  Rapportagedatum VARCHAR(50),
  LAVSZaaknummer VARCHAR(50),
  APRFile VARCHAR(255),
  APRFileLocation VARCHAR(255),
  Archief VARCHAR(1),
  ArchiefFolder VARCHAR(255)
);

CREATE TABLE IF NOT EXISTS ProjectVersies (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ProjectCode VARCHAR(50),
  Opgeslagen DATETIME
);

CREATE TABLE IF NOT EXISTS ProjectDelen (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  VersieID INT,
  Deel VARCHAR(50),
  Data LONGTEXT
);

CREATE TABLE IF NOT EXISTS ProjectBestanden (
  ProjectCode VARCHAR(50),
  Naam VARCHAR(255),
  Gewijzigd DATETIME,
  Inhoud LONGBLOB
);

-- The KIS list reads its headers, widths and shown columns by position from KISCFG.INI's [KIS]: same order.
CREATE TABLE IF NOT EXISTS Klanten (
  ID_Relatie INT AUTO_INCREMENT PRIMARY KEY,
  Klantnummer VARCHAR(50),
  Crediteurnummer VARCHAR(50),
  Bedrijf VARCHAR(255),
  Correspondentie_adres VARCHAR(255),
  Postcode VARCHAR(50),
  Plaats VARCHAR(255),
  Telefoon_Bedrijf VARCHAR(50),
  Fax_Bedrijf VARCHAR(50),
  Land VARCHAR(255),
  Rechtspersoon VARCHAR(255),
  Initialen VARCHAR(50),
  Voorvoegsel VARCHAR(50),
  Achternaam VARCHAR(255),
  Geslacht VARCHAR(10),
  Afdeling VARCHAR(255),
  Email_bedrijf VARCHAR(255),
  Bezoek_Adres VARCHAR(255),
  Bezoek_Postcode VARCHAR(50),
  Bezoek_Plaats VARCHAR(255),
  Type_Bedrijf VARCHAR(255),
  Email_Cont VARCHAR(255),
  Telefoon_Cont VARCHAR(50),
  Logo LONGBLOB,
  LogoName VARCHAR(255),
  ProjectCode VARCHAR(50)
);

-- The table of location GUIDs that RALVORIA_QRDownload_Functions.GetGUIDQRDownload reads and fills
-- (GUIDTechnique=2; its name is the GUIDTable setting of the QR ini). The database hands out the uuid.
CREATE TABLE IF NOT EXISTS QRDownload (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  uuid CHAR(36) NOT NULL DEFAULT (UUID()),
  Street VARCHAR(255),
  Number VARCHAR(20),
  Letter VARCHAR(10),
  Addition VARCHAR(20),
  Postcode VARCHAR(10),
  City VARCHAR(255)
);

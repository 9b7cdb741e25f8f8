-- Stand-in for the Miridor SQL Server database (stubs/SqlServer): the objects that the document
-- store dialogs (002) call, written from their callers. The store's root folder and default
-- folders are cabinet parameters of section Intradoc (see GestDoc).
USE dbo;

-- Folders of the store: idt_GetTree gives the tree (key, parent key, label); GestDoc reads the
-- keywords of a folder.
CREATE TABLE IF NOT EXISTS idt (
  idt_Code VARCHAR(50) NOT NULL PRIMARY KEY, idt_Relation VARCHAR(50), idt_Lib VARCHAR(200) NOT NULL, idt_KeyWords TEXT);

DELIMITER //
CREATE OR REPLACE PROCEDURE idt_GetTree()
BEGIN
  SELECT idt_Code, idt_Relation, idt_Lib FROM idt ORDER BY idt_Lib;
END //
DELIMITER ;

-- The files of the store, one row each (GestDoc writes them, FrmOpenDoc lists them).
CREATE TABLE IF NOT EXISTS Intradoc (
  id_Code INT AUTO_INCREMENT PRIMARY KEY, aff_code VARCHAR(50) NOT NULL, id_location VARCHAR(500) NOT NULL,
  id_filename VARCHAR(255) NOT NULL, id_comment TEXT, id_outlook BOOLEAN NOT NULL DEFAULT 0,
  id_public BOOLEAN NOT NULL DEFAULT 0, us_code VARCHAR(50), dCreate DATETIME, dUpdate DATETIME,
  KEY (aff_code));

-- Cases, contacts (the clients of a case), collaborators and tariffs.
CREATE TABLE IF NOT EXISTS Affaire (aff_Code VARCHAR(50) NOT NULL PRIMARY KEY, aff_Name VARCHAR(200) NOT NULL);
CREATE TABLE IF NOT EXISTS Contact (co_Code VARCHAR(50) NOT NULL PRIMARY KEY, co_Full VARCHAR(200) NOT NULL);
CREATE TABLE IF NOT EXISTS AffaireClient (aff_Code VARCHAR(50) NOT NULL, co_Code VARCHAR(50) NOT NULL, PRIMARY KEY (aff_Code, co_Code));
CREATE TABLE IF NOT EXISTS Collabo (col_Code VARCHAR(50) NOT NULL PRIMARY KEY, col_Name VARCHAR(200) NOT NULL);
CREATE TABLE IF NOT EXISTS Tarif (tar_Code VARCHAR(50) NOT NULL PRIMARY KEY, tar_Name VARCHAR(200) NOT NULL,
  tar_Unit VARCHAR(50) NOT NULL DEFAULT '', tar_Price DECIMAL(12,2) NOT NULL DEFAULT 0);

-- The named searches of the search controls: the matches of a typed value.
DELIMITER //
CREATE OR REPLACE PROCEDURE `PELSAVAN-AFF`(value VARCHAR(200), Lg VARCHAR(10), `User` VARCHAR(50), SysDep VARCHAR(10))
BEGIN
  SELECT aff_Code, aff_Name FROM Affaire
  WHERE aff_Code LIKE CONCAT(value, '%') OR aff_Name LIKE CONCAT('%', value, '%') ORDER BY aff_Code;
END //
CREATE OR REPLACE PROCEDURE `PELSAVAN-CO`(value VARCHAR(200), Lg VARCHAR(10), `User` VARCHAR(50), SysDep VARCHAR(10))
BEGIN
  SELECT co_Code, co_Full FROM Contact
  WHERE co_Code LIKE CONCAT(value, '%') OR co_Full LIKE CONCAT('%', value, '%') ORDER BY co_Code;
END //
CREATE OR REPLACE PROCEDURE `PELSAVAN-TAR`(value VARCHAR(200), Lg VARCHAR(10), `User` VARCHAR(50), SysDep VARCHAR(10))
BEGIN
  SELECT tar_Code, tar_Name, tar_Unit FROM Tarif
  WHERE tar_Code LIKE CONCAT(value, '%') OR tar_Name LIKE CONCAT('%', value, '%') ORDER BY tar_Code;
END //

-- Lists of the services form: key, then text.
CREATE OR REPLACE PROCEDURE col_GetList()
BEGIN
  SELECT col_Code, col_Name FROM Collabo ORDER BY col_Name;
END //
CREATE OR REPLACE PROCEDURE tar_getdataForPrest()
BEGIN
  SELECT tar_Code, tar_Name FROM Tarif ORDER BY tar_Code;
END //
DELIMITER ;

USE pelsavan;

-- Services (prestations) of a case: one line per service.
CREATE TABLE IF NOT EXISTS Prestation (
  pre_Code INT AUTO_INCREMENT PRIMARY KEY, sys_Dep VARCHAR(10), sys_Year VARCHAR(10), aff_Code VARCHAR(50) NOT NULL,
  co_Code VARCHAR(50), col_Code VARCHAR(50), pre_Date DATETIME, tar_Code VARCHAR(50), pre_Tarif SMALLINT,
  pre_Urgent BOOLEAN NOT NULL DEFAULT 0, pre_Urgency DECIMAL(12,2), pre_Qty DECIMAL(12,2), pre_Amount DECIMAL(12,2),
  pre_Memo TEXT, pre_To_Bill BOOLEAN NOT NULL DEFAULT 1, pre_Method_Tarif VARCHAR(10));

-- Pricing methods: 1 the tariff's price, 2 a set amount, 3 the price given as the tariff number.
CREATE TABLE IF NOT EXISTS MethodTarif (mt_Code INT NOT NULL, lg_Code VARCHAR(10) NOT NULL, mt_Label VARCHAR(100) NOT NULL, PRIMARY KEY (mt_Code, lg_Code));
INSERT IGNORE INTO MethodTarif VALUES (1, 'FR', 'Tarif'), (2, 'FR', 'Forfait'), (3, 'FR', 'Prix unitaire'),
  (1, 'NL', 'Tarief'), (2, 'NL', 'Forfait'), (3, 'NL', 'Eenheidsprijs'), (1, 'EN', 'Tariff'), (2, 'EN', 'Flat fee'), (3, 'EN', 'Unit price');

DELIMITER //
CREATE OR REPLACE PROCEDURE PrestFormGetClient(affCode VARCHAR(50))
BEGIN
  SELECT c.co_Code, c.co_Full FROM dbo.AffaireClient a JOIN dbo.Contact c ON c.co_Code = a.co_Code
  WHERE a.aff_Code = affCode ORDER BY c.co_Full;
END //

CREATE OR REPLACE PROCEDURE PrestFormGetMethodTarif(Lg VARCHAR(10))
BEGIN
  SELECT mt_Code, mt_Label FROM MethodTarif
  WHERE lg_Code = IF(EXISTS (SELECT 1 FROM MethodTarif WHERE lg_Code = Lg), Lg, 'FR') ORDER BY mt_Code;
END //

-- The state of the services form after a change of itemChanged ('init' at first): the client
-- (the case's first when none), the tariff's unit, and the amount for the pricing method.
CREATE OR REPLACE PROCEDURE PrestFormExecV2(mode VARCHAR(10), itemChanged VARCHAR(50), sysDep VARCHAR(10), sysYear VARCHAR(10),
  affCode VARCHAR(50), coCode VARCHAR(50), colCode VARCHAR(50), preDate DATETIME, tarCode VARCHAR(50), MethodTarif VARCHAR(10),
  preMemo TEXT, preTarif SMALLINT, preUrgent BOOLEAN, preQty DECIMAL(12,2), preAmount DECIMAL(12,2), preToBill BOOLEAN)
BEGIN
  DECLARE client VARCHAR(50) DEFAULT NULLIF(coCode, '');
  DECLARE method VARCHAR(10) DEFAULT COALESCE(NULLIF(MethodTarif, ''), '1');
  DECLARE qty DECIMAL(12,2) DEFAULT COALESCE(preQty, 0);
  DECLARE price DECIMAL(12,2) DEFAULT COALESCE((SELECT tar_Price FROM dbo.Tarif WHERE tar_Code = tarCode), 0);
  IF client IS NULL THEN
    SELECT MIN(co_Code) INTO client FROM dbo.AffaireClient WHERE aff_Code = affCode;
  END IF;
  SELECT client AS co_Code, COALESCE((SELECT co_Full FROM dbo.Contact WHERE co_Code = client), '') AS co_Full,
    COALESCE(colCode, '') AS col_Code, COALESCE(preDate, NOW()) AS pre_Date, COALESCE(tarCode, '') AS tar_Code,
    COALESCE((SELECT tar_Unit FROM dbo.Tarif WHERE tar_Code = tarCode), '') AS tar_Unit,
    method AS pre_Method_Tarif, '0' AS pre_Method_Tarif_Lock, COALESCE(preTarif, 0) AS pre_Tarif,
    IF(preUrgent, 'O', 'N') AS pre_Urgent, IF(itemChanged = 'init' OR preToBill, 'O', 'N') AS pre_To_Bill,
    qty AS pre_Qty,
    CASE WHEN itemChanged = 'pre_Amount' OR method = '2' THEN COALESCE(preAmount, 0)
         WHEN method = '3' THEN qty * COALESCE(preTarif, 0) ELSE qty * price END AS pre_Amount,
    COALESCE(preMemo, '') AS pre_Memo;
END //

CREATE OR REPLACE PROCEDURE PrestFormInsert(sysDep VARCHAR(10), sysYear VARCHAR(10), affCode VARCHAR(50), coCode VARCHAR(50),
  colCode VARCHAR(50), preDate DATETIME, tarCode VARCHAR(50), preTarif SMALLINT, preUrgent BOOLEAN, preUrgency DECIMAL(12,2),
  preQty DECIMAL(12,2), preAmount DECIMAL(12,2), preMemo TEXT, preToBill BOOLEAN, preMethodTarif VARCHAR(10))
BEGIN
  INSERT INTO Prestation (sys_Dep, sys_Year, aff_Code, co_Code, col_Code, pre_Date, tar_Code, pre_Tarif, pre_Urgent,
    pre_Urgency, pre_Qty, pre_Amount, pre_Memo, pre_To_Bill, pre_Method_Tarif)
  VALUES (sysDep, sysYear, affCode, coCode, colCode, preDate, tarCode, preTarif, COALESCE(preUrgent, 0),
    preUrgency, preQty, preAmount, preMemo, COALESCE(preToBill, 1), preMethodTarif);
END //

-- The lines of a case (of its client and collaborator when given); the first column is the line's code.
CREATE OR REPLACE PROCEDURE PrestFormList(affCode VARCHAR(50), coCode VARCHAR(50), colCode VARCHAR(50), Lg VARCHAR(10))
BEGIN
  SELECT pre_Code, DATE(pre_Date) AS pre_Date, co_Code, col_Code, tar_Code, pre_Qty, pre_Amount, pre_Memo FROM Prestation
  WHERE aff_Code = affCode AND (NULLIF(coCode, '') IS NULL OR co_Code = coCode) AND (NULLIF(colCode, '') IS NULL OR col_Code = colCode)
  ORDER BY pre_Date, pre_Code;
END //
DELIMITER ;

USE dbo;
DELIMITER //
CREATE OR REPLACE PROCEDURE pre_DeleteById(preCode INT)
BEGIN
  DELETE FROM pelsavan.Prestation WHERE pre_Code = preCode;
END //
DELIMITER ;

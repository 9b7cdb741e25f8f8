-- Stand-in for the Miridor SQL Server database (stubs/SqlServer): the objects that the Word add-in
-- (001) calls for its fields, written from their callers. A merge field's code is its type's code,
-- the type's index and a name ("par1_Nom"); a field of the list stands for every index with "#"
-- ("par#_Nom").
USE pelsavan;

CREATE TABLE IF NOT EXISTS Language (lg_Code VARCHAR(10) NOT NULL PRIMARY KEY, lg_Name VARCHAR(100) NOT NULL);
CREATE TABLE IF NOT EXISTS FieldType (fldt_Id VARCHAR(20) NOT NULL, lg_Code VARCHAR(10) NOT NULL, fldt_Code VARCHAR(20) NOT NULL,
  fldt_Name VARCHAR(100) NOT NULL, fldt_MaxNumber INT NOT NULL DEFAULT 1, PRIMARY KEY (fldt_Id, lg_Code));
CREATE TABLE IF NOT EXISTS Field (fld_Code VARCHAR(100) NOT NULL, lg_Code VARCHAR(10) NOT NULL, fldt_Code VARCHAR(20) NOT NULL,
  fld_Label VARCHAR(200) NOT NULL, fld_Description TEXT, PRIMARY KEY (fld_Code, lg_Code));

DELIMITER //
-- The languages of the fields, each named in its own language.
CREATE OR REPLACE PROCEDURE GetLg(LgCode VARCHAR(10))
BEGIN
  SELECT lg_Name AS Name, lg_Code AS Code FROM Language ORDER BY lg_Code;
END //

-- The kinds of field (parties, contacts ...) with the number of each the documents may hold.
CREATE OR REPLACE PROCEDURE GetFieldType(Lg VARCHAR(10))
BEGIN
  SELECT fldt_Id AS Id, fldt_Code AS Code, fldt_Name AS Name, fldt_MaxNumber AS MaxNumber FROM FieldType
  WHERE lg_Code = Lg ORDER BY fldt_Id;
END //

-- The fields of a kind, with their codes for the index asked.
CREATE OR REPLACE PROCEDURE GetField(Lg VARCHAR(10), FieldType VARCHAR(20), FieldIndice INT)
BEGIN
  SELECT fld_Label AS Champ, COALESCE(fld_Description, '') AS Libelle, REPLACE(fld_Code, '#', COALESCE(FieldIndice, 1)) AS Code,
    COALESCE(fld_Description, '') AS Description
  FROM Field WHERE lg_Code = Lg AND fldt_Code = FieldType ORDER BY fld_Label;
END //

-- The fields that a document uses ("/par1_Nom/Ville/"), with their labels where they are known.
CREATE OR REPLACE PROCEDURE GetFieldUsed(Lg VARCHAR(10), FieldSelection TEXT)
BEGIN
  WITH RECURSIVE used (name, rest) AS (
    SELECT SUBSTRING_INDEX(TRIM(BOTH '/' FROM FieldSelection), '/', 1), SUBSTRING(TRIM(BOTH '/' FROM FieldSelection), LOCATE('/', TRIM(BOTH '/' FROM FieldSelection)) + 1)
    FROM DUAL WHERE TRIM(BOTH '/' FROM COALESCE(FieldSelection, '')) <> ''
    UNION ALL
    SELECT SUBSTRING_INDEX(rest, '/', 1), IF(LOCATE('/', rest) > 0, SUBSTRING(rest, LOCATE('/', rest) + 1), '')
    FROM used WHERE rest <> '' AND rest <> name)
  SELECT u.name AS Code, COALESCE(MIN(f.fld_Label), '') AS Champ FROM used u
  LEFT JOIN Field f ON f.lg_Code = Lg AND u.name REGEXP CONCAT('^', REPLACE(f.fld_Code, '#', '[0-9]+'), '$')
  GROUP BY u.name ORDER BY u.name;
END //
DELIMITER ;

-- The data of a merge: the parties of a case or a contact loaded under a key, as the tree of the
-- merge pane shows them (one section per kind of field, every row checked), with the choice and
-- order made there.
CREATE TABLE IF NOT EXISTS TempData (tmpd_Id INT AUTO_INCREMENT PRIMARY KEY, tmpd_Key VARCHAR(100) NOT NULL,
  fldt_Code VARCHAR(20) NOT NULL, co_Code VARCHAR(50) NOT NULL, co_Name VARCHAR(200) NOT NULL,
  tmpd_visible BOOLEAN NOT NULL DEFAULT 1, tmpd_Selected BOOLEAN NOT NULL DEFAULT 0, tmpd_Indice INT NOT NULL DEFAULT 0,
  KEY (tmpd_Key));

DELIMITER //
-- The rows loaded under a key cleared, before a merge source loads them again.
CREATE OR REPLACE PROCEDURE TempDataReset(`Key` VARCHAR(100))
BEGIN
  DELETE FROM TempData WHERE tmpd_Key = `Key`;
END //

-- The label of a case or a contact ("code - name").
CREATE OR REPLACE PROCEDURE LetParamGetAffData(sysDep VARCHAR(10), LgCode VARCHAR(10), affCode VARCHAR(50))
BEGIN
  SELECT CONCAT(aff_Code, ' - ', aff_Name) FROM dbo.Affaire WHERE aff_Code = affCode;
END //
CREATE OR REPLACE PROCEDURE LetParamGetContData(sysDep VARCHAR(10), LgCode VARCHAR(10), coCode VARCHAR(50))
BEGIN
  SELECT CONCAT(co_Code, ' - ', co_Full) FROM dbo.Contact WHERE co_Code = coCode;
END //

-- The tree of a letter: its case first (the root), the clients of the case as parties ("par"),
-- and the contact asked ("cont"); a letter to a contact alone has the contact as its root.
CREATE OR REPLACE PROCEDURE LetParamGetData(`Key` VARCHAR(100), sysDep VARCHAR(10), Lg VARCHAR(10), affCode VARCHAR(50),
  coCode VARCHAR(50), FieldSelection TEXT)
BEGIN
  CALL TempDataReset(`Key`);
  INSERT INTO TempData (tmpd_Selected, tmpd_Key, fldt_Code, co_Code, co_Name) SELECT 1, `Key`, 'aff', aff_Code, aff_Name FROM dbo.Affaire WHERE aff_Code = affCode;
  INSERT INTO TempData (tmpd_Selected, tmpd_Key, fldt_Code, co_Code, co_Name) SELECT 1, `Key`, 'par', c.co_Code, c.co_Full
    FROM dbo.AffaireClient ac JOIN dbo.Contact c ON c.co_Code = ac.co_Code WHERE ac.aff_Code = affCode ORDER BY c.co_Full;
  INSERT INTO TempData (tmpd_Selected, tmpd_Key, fldt_Code, co_Code, co_Name) SELECT 1, `Key`, 'cont', co_Code, co_Full FROM dbo.Contact WHERE co_Code = coCode;
  CALL TempDataTree(`Key`, Lg);
END //

-- The rows loaded under a key, as the merge pane's tree reads them (the first is the root).
CREATE OR REPLACE PROCEDURE TempDataTree(`Key` VARCHAR(100), Lg VARCHAR(10))
BEGIN
  SELECT t.tmpd_Id AS Id, t.fldt_Code, COALESCE(MIN(ft.fldt_Name), t.fldt_Code) AS fldt_Name, t.co_Name, t.tmpd_visible, t.co_Code AS tmpd_Tooltip,
    t.tmpd_template
  FROM TempData t LEFT JOIN FieldType ft ON ft.fldt_Code = t.fldt_Code AND ft.lg_Code = Lg
  WHERE t.tmpd_Key = `Key` GROUP BY t.tmpd_Id ORDER BY t.tmpd_Id;
END //

-- A node of the tree checked or moved.
CREATE OR REPLACE PROCEDURE TempDataSetParties(id INT, Selected BOOLEAN, indice INT)
BEGIN
  UPDATE TempData SET tmpd_Selected = Selected, tmpd_Indice = indice WHERE tmpd_Id = id;
END //

-- One record for a letter: the root of the tree (aff_Code, aff_Name, fac_ for an invoice, or cont1_ for a contact)
-- and each checked row, numbered in its kind in the order of the tree (par1_Nom, par1_Code ...).
CREATE OR REPLACE PROCEDURE GetDataLetter(`Key` VARCHAR(100), Lg VARCHAR(10), FieldSelection TEXT)
BEGIN
  DECLARE root INT;
  SELECT MIN(tmpd_Id) INTO root FROM TempData WHERE tmpd_Key = `Key`;
  SELECT CONCAT('SELECT ', GROUP_CONCAT(CONCAT(QUOTE(v), ' AS `', c, '`') ORDER BY o SEPARATOR ', ')) INTO @letter FROM (
    SELECT tmpd_Id AS o, IF(fldt_Code = 'cont', 'cont1_Code', CONCAT(fldt_Code, '_Code')) AS c, co_Code AS v FROM TempData WHERE tmpd_Id = root
    UNION ALL SELECT tmpd_Id + 0.5, IF(fldt_Code = 'cont', 'cont1_Nom', CONCAT(fldt_Code, '_Name')), co_Name FROM TempData WHERE tmpd_Id = root
    UNION ALL SELECT s.tmpd_Id + h.half, CONCAT(s.fldt_Code, s.n, IF(h.half = 0, '_Code', '_Nom')), IF(h.half = 0, s.co_Code, s.co_Name)
    FROM (SELECT *, ROW_NUMBER() OVER (PARTITION BY fldt_Code ORDER BY tmpd_Indice, tmpd_Id) AS n
      FROM TempData WHERE tmpd_Key = `Key` AND tmpd_Selected AND tmpd_Id <> root) s CROSS JOIN (SELECT 0 AS half UNION ALL SELECT 0.5) h) f;
  PREPARE letter FROM @letter;
  EXECUTE letter;
  DEALLOCATE PREPARE letter;
END //
DELIMITER ;

-- The content blocks of a user, which the preview lists and inserts.
CREATE TABLE IF NOT EXISTS Content (ctt_ID INT AUTO_INCREMENT PRIMARY KEY, sysDep VARCHAR(10) NOT NULL, us_Code VARCHAR(50) NOT NULL,
  ctt_Code VARCHAR(50) NOT NULL, ctt_Label VARCHAR(200) NOT NULL, ctt_Description TEXT, ctt_Content LONGTEXT);

DELIMITER //
CREATE OR REPLACE PROCEDURE ContentGetList(sysDep VARCHAR(10), Lg VARCHAR(10), usCode VARCHAR(50))
BEGIN
  SELECT c.ctt_Label, c.ctt_ID, c.ctt_Description, c.ctt_Content, c.ctt_Code FROM Content c
  WHERE c.sysDep = sysDep AND c.us_Code = usCode ORDER BY c.ctt_Label;
END //
DELIMITER ;

DELIMITER //
-- The tree of a mailing to the parties of a case: the case and its clients, as for a letter.
CREATE OR REPLACE PROCEDURE MailPartiesGetData(`Key` VARCHAR(100), sysDep VARCHAR(10), Lg VARCHAR(10), affCode VARCHAR(50), FieldSelection TEXT)
BEGIN
  CALL LetParamGetData(`Key`, sysDep, Lg, affCode, NULL, FieldSelection);
END //

-- One record per checked row of a kind, in the order of the tree, under the field codes of the
-- index asked (par1_Nom, par1_Code), with the case (aff_Code, aff_Name).
CREATE OR REPLACE PROCEDURE GetDataMailParties(`Key` VARCHAR(100), sysDep VARCHAR(10), Lg VARCHAR(10), fieldType VARCHAR(20),
  fieldIndice INT, FieldSelection TEXT)
BEGIN
  SET @mailing = CONCAT('SELECT a.co_Code AS aff_Code, a.co_Name AS aff_Name, t.co_Code AS `', fieldType, fieldIndice, '_Code`, t.co_Name AS `',
    fieldType, fieldIndice, '_Nom` FROM TempData t LEFT JOIN TempData a ON a.tmpd_Key = t.tmpd_Key AND a.fldt_Code = ''aff''',
    ' WHERE t.tmpd_Key = ? AND t.fldt_Code = ? AND t.tmpd_Selected ORDER BY t.tmpd_Indice, t.tmpd_Id');
  SET @mailingKey = `Key`, @mailingType = fieldType;
  PREPARE mailing FROM @mailing;
  EXECUTE mailing USING @mailingKey, @mailingType;
  DEALLOCATE PREPARE mailing;
END //
DELIMITER ;

-- The creditors of a case with their category (dd_ListItems of type MailingCreanciersType).
CREATE TABLE IF NOT EXISTS dbo.Creancier (aff_Code VARCHAR(50) NOT NULL, co_Code VARCHAR(50) NOT NULL, crc_Type VARCHAR(20) NOT NULL,
  PRIMARY KEY (aff_Code, co_Code));
CREATE TABLE IF NOT EXISTS dbo.dd_ListItems (dd_Type VARCHAR(50) NOT NULL, lg_Code VARCHAR(10) NOT NULL, dd_Code VARCHAR(20) NOT NULL,
  dd_Label VARCHAR(200) NOT NULL, PRIMARY KEY (dd_Type, lg_Code, dd_Code));

DELIMITER //
-- The items of a drop-down list in a language.
CREATE OR REPLACE PROCEDURE dbo.dd_GetListItems(cType VARCHAR(50), cLg VARCHAR(10))
BEGIN
  SELECT dd_Label AS Label, dd_Code AS Code FROM dbo.dd_ListItems WHERE dd_Type = cType AND lg_Code = cLg ORDER BY dd_Code;
END //

-- The tree of a mailing to the creditors of a case of one category ("crc").
CREATE OR REPLACE PROCEDURE MailCreanciersGetData(`Key` VARCHAR(100), sysDep VARCHAR(10), Lg VARCHAR(10), affCode VARCHAR(50),
  crcType VARCHAR(20), FieldSelection TEXT)
BEGIN
  CALL TempDataReset(`Key`);
  INSERT INTO TempData (tmpd_Selected, tmpd_Key, fldt_Code, co_Code, co_Name) SELECT 1, `Key`, 'aff', aff_Code, aff_Name FROM dbo.Affaire WHERE aff_Code = affCode;
  INSERT INTO TempData (tmpd_Selected, tmpd_Key, fldt_Code, co_Code, co_Name) SELECT 1, `Key`, 'crc', c.co_Code, c.co_Full
    FROM dbo.Creancier cr JOIN dbo.Contact c ON c.co_Code = cr.co_Code WHERE cr.aff_Code = affCode AND cr.crc_Type = crcType ORDER BY c.co_Full;
  CALL TempDataTree(`Key`, Lg);
END //

-- One record per creditor checked (crc1_Nom, crc1_Code), whatever the category asked.
CREATE OR REPLACE PROCEDURE GetDataMailCreanciers(`Key` VARCHAR(100), sysDep VARCHAR(10), Lg VARCHAR(10), crcType VARCHAR(20), FieldSelection TEXT)
BEGIN
  CALL GetDataMailParties(`Key`, sysDep, Lg, 'crc', 1, FieldSelection);
END //
DELIMITER ;

-- The address of a contact, which the contacts mailing filters on.
ALTER TABLE dbo.Contact ADD COLUMN IF NOT EXISTS co_Last_Name VARCHAR(100), ADD COLUMN IF NOT EXISTS co_First_Name VARCHAR(100),
  ADD COLUMN IF NOT EXISTS co_Street VARCHAR(200), ADD COLUMN IF NOT EXISTS zip_Code VARCHAR(20), ADD COLUMN IF NOT EXISTS co_City VARCHAR(100);

DELIMITER //
-- The root of a contacts mailing: the department that sends it.
CREATE OR REPLACE PROCEDURE TempDataGetCabinet(`Key` VARCHAR(100), sysDep VARCHAR(10), Lg VARCHAR(10))
BEGIN
  INSERT INTO TempData (tmpd_Selected, tmpd_Key, fldt_Code, co_Code, co_Name) VALUES (1, `Key`, 'cab', sysDep, sysDep);
END //

-- Adds the contacts that match a filter ("co_City = 'Namur'") as "cont" rows; without AddRow,
-- keeps only the contacts already there that match it.
CREATE OR REPLACE PROCEDURE TempDataGetMailContacts(`Key` VARCHAR(100), sysDep VARCHAR(10), Lg VARCHAR(10), AddRow BOOLEAN, WhereClause TEXT)
BEGIN
  SET @contactsKey = `Key`;
  IF AddRow THEN
    SET @contacts = CONCAT('INSERT INTO TempData (tmpd_Selected, tmpd_Key, fldt_Code, co_Code, co_Name) SELECT 1, ?, ''cont'', co_Code, co_Full FROM dbo.Contact WHERE ',
      WhereClause, ' AND co_Code NOT IN (SELECT co_Code FROM TempData WHERE tmpd_Key = ? AND fldt_Code = ''cont'') ORDER BY co_Full');
    PREPARE contacts FROM @contacts;
    EXECUTE contacts USING @contactsKey, @contactsKey;
  ELSE
    SET @contacts = CONCAT('DELETE FROM TempData WHERE tmpd_Key = ? AND fldt_Code = ''cont'' AND co_Code NOT IN (SELECT co_Code FROM dbo.Contact WHERE ',
      WhereClause, ')');
    PREPARE contacts FROM @contacts;
    EXECUTE contacts USING @contactsKey;
  END IF;
  DEALLOCATE PREPARE contacts;
END //

-- The tree of the rows loaded under a key for a mailing.
CREATE OR REPLACE PROCEDURE TempDataCheckUsage(`Key` VARCHAR(100), Lg VARCHAR(10), FieldSelection TEXT, tmpDType VARCHAR(20))
BEGIN
  CALL TempDataTree(`Key`, Lg);
END //

-- One record per contact checked (cont1_Nom, cont1_Code).
CREATE OR REPLACE PROCEDURE GetDataMailContacts(`Key` VARCHAR(100), sysDep VARCHAR(10), Lg VARCHAR(10), fieldType VARCHAR(20),
  fieldIndice INT, FieldSelection TEXT)
BEGIN
  CALL GetDataMailParties(`Key`, sysDep, Lg, fieldType, fieldIndice, FieldSelection);
END //
DELIMITER ;

DELIMITER //
-- A content block saved: a new one when cttID is 0, else the one of that id.
CREATE OR REPLACE PROCEDURE ContentUpsert(cttID INT, sysDep VARCHAR(10), usCode VARCHAR(50), cttCode VARCHAR(50), cttLabel VARCHAR(200),
  cttDescription TEXT, cttContent LONGTEXT)
BEGIN
  IF COALESCE(cttID, 0) = 0 THEN
    INSERT INTO Content (sysDep, us_Code, ctt_Code, ctt_Label, ctt_Description, ctt_Content) VALUES (sysDep, usCode, cttCode, cttLabel, cttDescription, cttContent);
  ELSE
    UPDATE Content SET ctt_Code = cttCode, ctt_Label = cttLabel, ctt_Description = cttDescription, ctt_Content = cttContent WHERE ctt_ID = cttID;
  END IF;
END //
DELIMITER ;

-- Invoices, with the document, bank and free text that the invoice pane saves, and the bank
-- journals of a year.
CREATE TABLE IF NOT EXISTS dbo.Facture (sysDep VARCHAR(10) NOT NULL, sysYear VARCHAR(10) NOT NULL, fac_Jnl VARCHAR(20) NOT NULL, fac_Code INT NOT NULL,
  fac_Name VARCHAR(200) NOT NULL, co_Code VARCHAR(50) NOT NULL, fac_Date DATE, fac_Type VARCHAR(20), fac_Origine VARCHAR(50) NOT NULL DEFAULT '',
  fac_Document VARCHAR(500), internal_Bank VARCHAR(20), fac_FreeText TEXT, PRIMARY KEY (sysDep, sysYear, fac_Jnl, fac_Code));
CREATE TABLE IF NOT EXISTS dbo.Journal (sysDep VARCHAR(10) NOT NULL, sysYear VARCHAR(10) NOT NULL, jnl_code VARCHAR(20) NOT NULL,
  jnl_name VARCHAR(200) NOT NULL, PRIMARY KEY (sysDep, sysYear, jnl_code));
ALTER TABLE dbo.Contact ADD COLUMN IF NOT EXISTS co_LgCode VARCHAR(10);

DELIMITER //
CREATE OR REPLACE PROCEDURE FactureFormGetHeader(sysDep VARCHAR(10), sysYear VARCHAR(10), facJnl VARCHAR(20), facCode VARCHAR(20))
BEGIN
  SELECT f.fac_Name, c.co_Full AS co_Name, f.fac_Date, f.fac_Type, COALESCE(c.co_LgCode, '') AS co_LgCode, f.fac_Origine
  FROM dbo.Facture f LEFT JOIN dbo.Contact c ON c.co_Code = f.co_Code
  WHERE f.sysDep = sysDep AND f.sysYear = sysYear AND f.fac_Jnl = facJnl AND f.fac_Code = facCode;
END //
CREATE OR REPLACE PROCEDURE FactureFormGetBic(sysDep VARCHAR(10), sysYear VARCHAR(10))
BEGIN
  SELECT j.jnl_code, j.jnl_name FROM dbo.Journal j WHERE j.sysDep = sysDep AND j.sysYear = sysYear ORDER BY j.jnl_code;
END //

-- The tree of an invoice: the invoice (root) and its client ("cli").
CREATE OR REPLACE PROCEDURE FactureGetData(`Key` VARCHAR(100), sysDep VARCHAR(10), Lg VARCHAR(10), FieldSelection TEXT, sysYear VARCHAR(10),
  facJnl VARCHAR(20), facCode VARCHAR(20))
BEGIN
  CALL TempDataReset(`Key`);
  INSERT INTO TempData (tmpd_Selected, tmpd_Key, fldt_Code, co_Code, co_Name) SELECT 1, `Key`, 'fac', f.fac_Code, f.fac_Name FROM dbo.Facture f
    WHERE f.sysDep = sysDep AND f.sysYear = sysYear AND f.fac_Jnl = facJnl AND f.fac_Code = facCode;
  INSERT INTO TempData (tmpd_Selected, tmpd_Key, fldt_Code, co_Code, co_Name) SELECT 1, `Key`, 'cli', c.co_Code, c.co_Full FROM dbo.Facture f
    JOIN dbo.Contact c ON c.co_Code = f.co_Code WHERE f.sysDep = sysDep AND f.sysYear = sysYear AND f.fac_Jnl = facJnl AND f.fac_Code = facCode;
  CALL TempDataTree(`Key`, Lg);
END //

-- The file name of an invoice's document: year, journal and number, and its origin when it has one.
CREATE OR REPLACE PROCEDURE FactureFormGetFilenameV2(sysDep VARCHAR(10), sysYear VARCHAR(10), facJnl VARCHAR(20), facCode INT,
  facOrigine VARCHAR(50), OUT filename VARCHAR(255))
BEGIN
  SET filename = CONCAT_WS('_', sysYear, facJnl, facCode, NULLIF(facOrigine, ''));
END //

CREATE OR REPLACE PROCEDURE FactureFormSetData(sysDep VARCHAR(10), sysYear VARCHAR(10), facJnl VARCHAR(20), facCode VARCHAR(20),
  facDocument VARCHAR(500), internalBank VARCHAR(20), facFreeText TEXT)
BEGIN
  UPDATE dbo.Facture f SET f.fac_Document = facDocument, f.internal_Bank = internalBank, f.fac_FreeText = facFreeText
  WHERE f.sysDep = sysDep AND f.sysYear = sysYear AND f.fac_Jnl = facJnl AND f.fac_Code = facCode;
  SELECT ROW_COUNT();
END //
DELIMITER ;

-- The hearings of the agenda, and the template of each kind of recipient of their letters, for a
-- hearing fixed (F) or put off (R); a section of an agenda's tree carries its template.
CREATE TABLE IF NOT EXISTS dbo.Agenda (ag_NumId INT NOT NULL PRIMARY KEY, aff_Code VARCHAR(50) NOT NULL, ag_Date DATETIME NOT NULL, ag_Lieu VARCHAR(200));
CREATE TABLE IF NOT EXISTS AgendaTemplate (agt_Kind CHAR(1) NOT NULL, fldt_Code VARCHAR(20) NOT NULL, agt_Template VARCHAR(500) NOT NULL,
  PRIMARY KEY (agt_Kind, fldt_Code));
ALTER TABLE TempData ADD COLUMN IF NOT EXISTS tmpd_template VARCHAR(500);

DELIMITER //
-- The tree of an agenda letter: the hearing (root; the earlier one hidden for a remise), then the
-- clients ("par") and creditors ("crc") of its case, each kind with its template, all checked.
CREATE OR REPLACE PROCEDURE MailAgendaGetData(`Key` VARCHAR(100), sysDep VARCHAR(10), Lg VARCHAR(10), FieldSelection TEXT, agNumId INT,
  agNumIdOld INT)
BEGIN
  CALL TempDataReset(`Key`);
  INSERT INTO TempData (tmpd_Key, fldt_Code, co_Code, co_Name) SELECT `Key`, 'ag', ag.ag_NumId, CONCAT(a.aff_Name, ' - ', DATE_FORMAT(ag.ag_Date, '%d/%m/%Y %H:%i'))
    FROM dbo.Agenda ag JOIN dbo.Affaire a ON a.aff_Code = ag.aff_Code WHERE ag.ag_NumId = agNumId;
  INSERT INTO TempData (tmpd_Key, fldt_Code, co_Code, co_Name, tmpd_visible) SELECT `Key`, 'agold', ag_NumId, ag_NumId, 0 FROM dbo.Agenda WHERE ag_NumId = agNumIdOld;
  INSERT INTO TempData (tmpd_Key, fldt_Code, co_Code, co_Name, tmpd_Selected, tmpd_template) SELECT `Key`, r.fldt_Code, c.co_Code, c.co_Full, 1, t.agt_Template
    FROM dbo.Agenda ag JOIN (SELECT aff_Code, co_Code, 'par' AS fldt_Code FROM dbo.AffaireClient UNION ALL SELECT aff_Code, co_Code, 'crc' FROM dbo.Creancier) r
    ON r.aff_Code = ag.aff_Code JOIN AgendaTemplate t ON t.fldt_Code = r.fldt_Code AND t.agt_Kind = IF(COALESCE(agNumIdOld, 0) = 0, 'F', 'R')
    JOIN dbo.Contact c ON c.co_Code = r.co_Code WHERE ag.ag_NumId = agNumId ORDER BY r.fldt_Code, c.co_Full;
  CALL TempDataTree(`Key`, Lg);
END //

-- One record per checked row of a kind (par1_Nom, par1_Code), with the case and the hearing
-- (ag_Date, ag_Lieu, and ag_DateOld, the hearing put off).
CREATE OR REPLACE PROCEDURE GetDataMailAgenda(`Key` VARCHAR(100), sysDep VARCHAR(10), Lg VARCHAR(10), fieldType VARCHAR(20),
  fieldIndice INT, FieldSelection TEXT)
BEGIN
  SET @agenda = CONCAT('SELECT a.aff_Code, a.aff_Name, DATE_FORMAT(ag.ag_Date, ''%d/%m/%Y %H:%i'') AS ag_Date, ag.ag_Lieu, ',
    'DATE_FORMAT(o.ag_Date, ''%d/%m/%Y %H:%i'') AS ag_DateOld, t.co_Code AS `', fieldType, fieldIndice, '_Code`, t.co_Name AS `',
    fieldType, fieldIndice, '_Nom` FROM TempData t JOIN TempData r ON r.tmpd_Key = t.tmpd_Key AND r.fldt_Code = ''ag''',
    ' JOIN dbo.Agenda ag ON ag.ag_NumId = r.co_Code JOIN dbo.Affaire a ON a.aff_Code = ag.aff_Code',
    ' LEFT JOIN TempData ro ON ro.tmpd_Key = t.tmpd_Key AND ro.fldt_Code = ''agold'' LEFT JOIN dbo.Agenda o ON o.ag_NumId = ro.co_Code',
    ' WHERE t.tmpd_Key = ? AND t.fldt_Code = ? AND t.tmpd_Selected ORDER BY t.tmpd_Indice, t.tmpd_Id');
  SET @agendaKey = `Key`, @agendaType = fieldType;
  PREPARE agenda FROM @agenda;
  EXECUTE agenda USING @agendaKey, @agendaType;
  DEALLOCATE PREPARE agenda;
END //
DELIMITER ;

DELIMITER //
-- The text of a tag of a template (cabinet parameter PelsaVan/FusionScript): "/CMD=LIST <#LIST kind
-- ...#END#>" gives the checked rows of that kind loaded under the key, in the order of the tree, one
-- per paragraph, each written as the fields given ("«par1_Nom» («par1_Code»)"); "/CMD=CONTENT
-- <#CONTENT code#>" gives the content block of that code.
CREATE OR REPLACE PROCEDURE TextFromTag(`Key` VARCHAR(100), Lg VARCHAR(10), sysDep VARCHAR(10), affCode VARCHAR(50), tagCmd TEXT, fusion TEXT)
BEGIN
  IF tagCmd LIKE '/CMD=CONTENT %' THEN
    SELECT COALESCE(MAX(c.ctt_Content), '') FROM Content c
    WHERE c.sysDep = sysDep AND c.ctt_Code = TRIM(REPLACE(SUBSTRING(tagCmd, LOCATE('<#CONTENT', tagCmd) + 9), '#>', ''));
  ELSE
    SELECT COALESCE(GROUP_CONCAT(REPLACE(REPLACE(fusion, CONCAT('«', t.fldt_Code, '1_Nom»'), t.co_Name), CONCAT('«', t.fldt_Code, '1_Code»'), t.co_Code)
      ORDER BY t.tmpd_Indice, t.tmpd_Id SEPARATOR X'0D'), '') FROM TempData t
    WHERE t.tmpd_Key = `Key` AND t.tmpd_Selected AND t.fldt_Code = SUBSTRING_INDEX(TRIM(SUBSTRING(tagCmd, LOCATE('<#LIST', tagCmd) + 6)), ' ', 1);
  END IF;
END //
DELIMITER ;

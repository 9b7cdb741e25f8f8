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

-- Stand-in for the Miridor SQL Server database (stubs/SqlServer): the users of the document store's
-- web API (stubs/GedApi), by Windows user name, as api/miridor/user gives them to 007.
USE dbo;

CREATE TABLE IF NOT EXISTS GedUser (us_Name VARCHAR(100) NOT NULL PRIMARY KEY, col_Code VARCHAR(50) NOT NULL,
  sys_Dep VARCHAR(10) NOT NULL DEFAULT '000', sys_Year VARCHAR(10) NOT NULL, lg_Code VARCHAR(10) NOT NULL DEFAULT 'FR',
  col_Lg VARCHAR(10) NOT NULL DEFAULT 'FR', mailAutoSave BOOLEAN NOT NULL DEFAULT 0, isPrestation BOOLEAN NOT NULL DEFAULT 0,
  refMail VARCHAR(50) NOT NULL DEFAULT 'REF:', defaultWordTree VARCHAR(50), defaultExcelTree VARCHAR(50), defaultOutlookInTree VARCHAR(50),
  defaultOutlookOutTree VARCHAR(50), defaultPowerPTree VARCHAR(50), defaultPdfTree VARCHAR(50), pathAttachements VARCHAR(500));

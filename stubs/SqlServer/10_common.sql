-- Stand-in for the Miridor SQL Server database (stubs/SqlServer): the objects that the common library
-- (003) calls, written from their callers. A parameter that is not stored reads as NULL (the callers
-- then take their default).
USE dbo;

-- Cabinet (organisation-wide) parameters: CabinetParamHelper.GetParam / SetParam.
CREATE TABLE IF NOT EXISTS CabinetParam (
  sys_dep VARCHAR(10) NOT NULL, cabp_section VARCHAR(100) NOT NULL, cabp_code VARCHAR(100) NOT NULL,
  lg_code VARCHAR(10) NOT NULL, cabp_value TEXT,
  PRIMARY KEY (sys_dep, cabp_section, cabp_code, lg_code));

CREATE OR REPLACE FUNCTION GetCabinetParamV2(sysDep VARCHAR(10), cabpSection VARCHAR(100), cabpCode VARCHAR(100), lgCode VARCHAR(10))
RETURNS TEXT READS SQL DATA
RETURN (SELECT cabp_value FROM CabinetParam
  WHERE sys_dep = sysDep AND cabp_section = cabpSection AND cabp_code = cabpCode AND lg_code = lgCode);

DELIMITER //
CREATE OR REPLACE PROCEDURE SetCabinetParamV2(sysDep VARCHAR(10), cabpSection VARCHAR(100), cabpCode VARCHAR(100), lgCode VARCHAR(10), cabpValue TEXT)
BEGIN
  INSERT INTO CabinetParam (sys_dep, cabp_section, cabp_code, lg_code, cabp_value)
  VALUES (sysDep, cabpSection, cabpCode, lgCode, cabpValue)
  ON DUPLICATE KEY UPDATE cabp_value = cabpValue;
END //
DELIMITER ;

-- Per-user parameters: UserParamHelper and CabinetParamHelper.GetAppUserParam / SetAppUserParam.
-- With cabParam set, a user without a value of his own gets the cabinet parameter of the same key.
CREATE TABLE IF NOT EXISTS App_UserParam (
  sys_dep VARCHAR(10) NOT NULL, us_code VARCHAR(100) NOT NULL, usp_section VARCHAR(100) NOT NULL,
  usp_code VARCHAR(100) NOT NULL, lg_code VARCHAR(10) NOT NULL, usp_value TEXT,
  PRIMARY KEY (sys_dep, us_code, usp_section, usp_code, lg_code));

CREATE OR REPLACE FUNCTION GetApp_UserParam(sysDep VARCHAR(10), usCode VARCHAR(100), uspSection VARCHAR(100), uspCode VARCHAR(100), lgCode VARCHAR(10), cabParam TINYINT)
RETURNS TEXT READS SQL DATA
RETURN COALESCE((SELECT usp_value FROM App_UserParam
  WHERE sys_dep = sysDep AND us_code = usCode AND usp_section = uspSection AND usp_code = uspCode AND lg_code = lgCode),
  IF(cabParam, GetCabinetParamV2(sysDep, uspSection, uspCode, lgCode), NULL));

DELIMITER //
CREATE OR REPLACE PROCEDURE SetApp_UserParam(sysDep VARCHAR(10), usCode VARCHAR(100), uspSection VARCHAR(100), uspCode VARCHAR(100), lgCode VARCHAR(10), cabpValue TEXT)
BEGIN
  INSERT INTO App_UserParam (sys_dep, us_code, usp_section, usp_code, lg_code, usp_value)
  VALUES (sysDep, usCode, uspSection, uspCode, lgCode, cabpValue)
  ON DUPLICATE KEY UPDATE usp_value = cabpValue;
END //
DELIMITER ;

-- Texts of the user interface: CommonInfoIntradoc.TopMessageV2 gets the stored text, else @default.
CREATE TABLE IF NOT EXISTS PortalTopMessage (
  app_code VARCHAR(10) NOT NULL, msg_module VARCHAR(100) NOT NULL, msg_type VARCHAR(200) NOT NULL,
  msg_code VARCHAR(100) NOT NULL, lg_code VARCHAR(10) NOT NULL, msg_text TEXT,
  PRIMARY KEY (app_code, msg_module, msg_type, msg_code, lg_code));

DELIMITER //
CREATE OR REPLACE PROCEDURE sp_PortalTopMessage(AppCode VARCHAR(10), cModule VARCHAR(100), cType VARCHAR(200), cCode VARCHAR(100), cLg VARCHAR(10), `default` TEXT)
BEGIN
  SELECT COALESCE((SELECT msg_text FROM PortalTopMessage
    WHERE app_code = AppCode AND msg_module = cModule AND msg_type = cType AND msg_code = cCode AND lg_code = cLg), `default`, '') AS msg_text;
END //
DELIMITER ;

-- Error log: ExceptionLogging.SendExceptToDB writes one row per exception.
CREATE TABLE IF NOT EXISTS toplog (
  tl_id INT AUTO_INCREMENT PRIMARY KEY, tl_date DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  wc_code VARCHAR(100), wu_code VARCHAR(100), tl_app VARCHAR(100), tl_module VARCHAR(100), tl_action VARCHAR(100),
  tl_table VARCHAR(100), lg_code VARCHAR(10), vc_ana1 TEXT, vc_ana2 TEXT, vc_ana3 TEXT, vc_ana4 TEXT, vc_ana5 TEXT,
  vc_memo TEXT, n_elapsed INT);

DELIMITER //
CREATE OR REPLACE PROCEDURE sp_toplogFull(wcCode VARCHAR(100), wuCode VARCHAR(100), App VARCHAR(100), Module VARCHAR(100), Action VARCHAR(100), `Table` VARCHAR(100), Lg VARCHAR(10),
  vcAna1 TEXT, vcAna2 TEXT, vcAna3 TEXT, vcAna4 TEXT, vcAna5 TEXT, vcMemo TEXT, nElapsed INT)
BEGIN
  INSERT INTO toplog (wc_code, wu_code, tl_app, tl_module, tl_action, tl_table, lg_code, vc_ana1, vc_ana2, vc_ana3, vc_ana4, vc_ana5, vc_memo, n_elapsed)
  VALUES (wcCode, wuCode, App, Module, Action, `Table`, Lg, vcAna1, vcAna2, vcAna3, vcAna4, vcAna5, vcMemo, nElapsed);
END //
DELIMITER ;

-- The texts that the parts ask for with no default of their own (FR). A format string keeps the
-- placeholders that its caller fills.
INSERT IGNORE INTO PortalTopMessage (app_code, msg_module, msg_type, msg_code, lg_code, msg_text) VALUES
  ('000', 'AddinWord', 'OfficeWord', 'ControlClicked', 'FR', 'Bouton {0} : aucune action.'),
  ('000', 'AddinWord', 'OfficeWord', 'Champs', 'FR', 'Champs de fusion'),
  ('000', 'AddinWord', 'OfficeWord', 'Activation', 'FR', 'Erreur lors de l''activation de Word.'),
  ('000', 'AddinWord', 'OfficeWord', 'ReplaceFusion', 'FR', 'Remplacer les champs de fusion'),
  ('000', 'AddinWord', 'OfficeWord', 'MergeComplete', 'FR', 'Fusion terminée.'),
  ('000', 'AddinWord', 'OfficeWord', 'BeginLetter', 'FR', 'Début de la lettre'),
  ('000', 'AddinWord', 'OfficeWord', 'BeforeLoad', 'FR', 'Chargement de la fusion'),
  ('000', 'AddinWord', 'OfficeWord', 'HelloWord', 'FR', 'Bonjour ! Il est {0}.'),
  ('000', 'AddinWord', 'OfficeWord', 'TitleParam', 'FR', 'Lettre'),
  ('000', 'AddinWord', 'OfficeWord', 'TitleMailing', 'FR', 'Mailing aux parties'),
  ('000', 'AddinWord', 'OfficeWord', 'TitleMailingContact', 'FR', 'Mailing aux contacts'),
  ('000', 'AddinWord', 'OfficeWord', 'TitleCreancier', 'FR', 'Mailing aux créanciers'),
  ('000', 'AddinWord', 'OfficeWord', 'TitleFacture', 'FR', 'Facture'),
  ('000', 'AddinWord', 'OfficeWord', 'TitleFixation', 'FR', 'Fixation'),
  ('000', 'AddinWord', 'OfficeWord', 'TitleInconnu', 'FR', 'Fusion'),
  ('000', 'AddinWord', 'ErrorOffice', 'VersionOffice', 'FR', 'Cette version de Word n''est pas prise en charge : Office 2007 ou plus récent est requis.'),
  ('000', 'AddinWord', 'ErrorOffice', 'InitializedAddin', 'FR', 'Le complément Miridor n''est pas initialisé.'),
  ('000', 'AddinWord', 'ErrorOffice', 'ClosedDoc', 'FR', 'Cette fusion se fait sans document ouvert. Fermer les documents ouverts ?'),
  ('000', 'AddinWord', 'ErrorOffice', 'ResetError', 'FR', 'Erreur lors de la remise à zéro du complément.'),
  ('000', 'AddinWord', 'Error', 'ErrorContent', 'FR', 'Le contenu est obligatoire.'),
  ('000', 'AddinWord', 'Error', 'ErrorCode', 'FR', 'Le code est obligatoire.'),
  ('000', 'AddinWord', 'Error', 'ErrorLabel', 'FR', 'Le libellé est obligatoire.'),
  ('000', 'AddinWord', 'Edit', 'Edit', 'FR', 'Modifier'),
  ('000', 'AddinWord', 'TootlTip', 'Code', 'FR', 'Code du bloc de contenu'),
  ('000', 'AddinWord', 'TootlTip', 'Label', 'FR', 'Libellé du bloc de contenu'),
  ('000', 'AddinWord', 'TootlTip', 'Content', 'FR', 'Contenu du bloc'),
  ('000', 'AddinWord', 'TootlTip', 'Description', 'FR', 'Description du bloc de contenu'),
  ('000', 'AddinWord', 'TootlTip', 'Add', 'FR', 'Enregistrer le bloc de contenu'),
  ('000', 'AddinWord', 'TootlTip', 'Cancel', 'FR', 'Annuler'),
  ('000', 'AddinWord', 'TootlTip', 'Info', 'FR', 'Information'),
  ('000', 'AddinWord', 'TootlTip', 'btMerge', 'FR', 'Fusionner les lignes cochées dans le modèle'),
  ('000', 'Search', 'ErrorAffaire', 'Affaire', 'FR', 'Aucun dossier ne correspond à ce code.'),
  ('000', 'AddinOutlook', 'TitleSynch', 'TitleSynch', 'FR', 'Miridor - Synchronisation Outlook - Version '),
  ('000', 'AddinOutlook', 'InfoSynch', 'SynchroStarted', 'FR', 'Synchronisation commencée le {0}'),
  ('000', 'AddinOutlook', 'InfoSynch', 'SynchroEnded', 'FR', 'Synchronisation terminée le {0} (durée {1})'),
  ('000', 'AddinOutlook', 'InfoSynchro', 'InfoComplete', 'FR', 'Synchronisation terminée.'),
  ('000', 'AddinOutlook', 'Log', 'Log', 'FR', 'Le fichier journal a été supprimé.'),
  ('000', 'AddinOutlook', 'FolderSynch', 'FolderSynch', 'FR', 'Dossier à synchroniser ({0})'),
  ('000', 'AddinOutlook', 'ChooseFolder', 'ChooseFolder', 'FR', 'Choisissez un dossier de type {0}'),
  ('000', 'AddinOutlook', 'ErrorOutlook', 'SelectedItems', 'FR', 'Seuls les courriels peuvent être classés dans Intradoc.'),
  ('000', 'Ribbon', 'Save', 'Save', 'FR', 'Classer dans Intradoc'),
  ('000', 'Ribbon', 'Synch', 'Synch', 'FR', 'Synchroniser'),
  ('000', 'Ribbon', 'SyncStart', 'SyncStart', 'FR', 'Synchroniser au démarrage'),
  ('000', 'Ribbon', 'Close', 'Close', 'FR', 'Fermer après la synchronisation'),
  ('000', 'Ribbon', 'Silent', 'Silent', 'FR', 'Mode silencieux'),
  ('000', 'Ribbon', 'MiridorOutlook', 'MiridorOutlook', 'FR', 'Miridor Outlook'),
  ('000', 'Ribbon', 'Open', 'Open', 'FR', 'Ouvrir à partir d''Intradoc');

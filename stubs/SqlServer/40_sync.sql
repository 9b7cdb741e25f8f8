-- Stand-in for the Miridor SQL Server database (stubs/SqlServer): the user's contacts,
-- appointments and tasks that the Outlook add-in (005) synchronises, written from their callers:
-- a Get procedure gives a user's items (its columns are the properties of 005's items), an Update
-- procedure writes one back by its MiridorId.
USE miridorsync;

CREATE TABLE IF NOT EXISTS Contact (
  MiridorId VARCHAR(50) NOT NULL PRIMARY KEY, MiridorUser VARCHAR(100) NOT NULL, MiridorDupdate DATETIME NOT NULL, MiridorLg VARCHAR(10),
  LastName VARCHAR(200), FirstName VARCHAR(200), Title VARCHAR(100), Categories VARCHAR(200), Language VARCHAR(50), JobTitle VARCHAR(200),
  BusinessTelephoneNumber VARCHAR(50), Business2TelephoneNumber VARCHAR(50), HomeTelephoneNumber VARCHAR(50), Home2TelephoneNumber VARCHAR(50),
  BusinessFaxNumber VARCHAR(50), MobileTelephoneNumber VARCHAR(50), Email1Address VARCHAR(200), WebPage VARCHAR(200), CompanyName VARCHAR(200),
  MailingAddressStreet VARCHAR(200), MailingAddressPostalCode VARCHAR(20), MailingAddressCity VARCHAR(100), MailingAddressCountry VARCHAR(100),
  BusinessAddressStreet VARCHAR(200), BusinessAddressPostalCode VARCHAR(20), BusinessAddressCity VARCHAR(100), BusinessAddressCountry VARCHAR(100),
  Account VARCHAR(100), Sensitivity INT NOT NULL DEFAULT 0);

CREATE TABLE IF NOT EXISTS Appointment (
  MiridorId VARCHAR(50) NOT NULL PRIMARY KEY, MiridorUser VARCHAR(100) NOT NULL, MiridorDupdate DATETIME NOT NULL,
  Subject VARCHAR(255), Location VARCHAR(255), Start DATETIME, Duration INT NOT NULL DEFAULT 0, Body TEXT, Sensitivity INT NOT NULL DEFAULT 0, Organizer VARCHAR(200));

CREATE TABLE IF NOT EXISTS Task (
  MiridorId VARCHAR(50) NOT NULL PRIMARY KEY, MiridorUser VARCHAR(100) NOT NULL, MiridorDupdate DATETIME NOT NULL,
  Subject VARCHAR(255), DueDate DATETIME, Status INT NOT NULL DEFAULT 0, DateCompleted DATETIME, Body TEXT, Sensitivity INT NOT NULL DEFAULT 0);

DELIMITER //
CREATE OR REPLACE PROCEDURE ContactGet(usCode VARCHAR(100), Lg VARCHAR(10))
BEGIN
  SELECT MiridorUser, MiridorId, MiridorDupdate, MiridorLg, LastName, FirstName, Title, Categories, Language, JobTitle,
    BusinessTelephoneNumber, Business2TelephoneNumber, HomeTelephoneNumber, Home2TelephoneNumber, BusinessFaxNumber, MobileTelephoneNumber,
    Email1Address, WebPage, CompanyName, MailingAddressStreet, MailingAddressPostalCode, MailingAddressCity, MailingAddressCountry,
    BusinessAddressStreet, BusinessAddressPostalCode, BusinessAddressCity, BusinessAddressCountry, Account, Sensitivity
  FROM Contact WHERE MiridorUser = usCode AND (MiridorLg IS NULL OR MiridorLg = Lg) ORDER BY MiridorId;
END //

CREATE OR REPLACE PROCEDURE AppointmentGet(usCode VARCHAR(100))
BEGIN
  SELECT MiridorUser, MiridorId, MiridorDupdate, Subject, Location, Start, Duration, Body, Sensitivity, Organizer
  FROM Appointment WHERE MiridorUser = usCode ORDER BY MiridorId;
END //

CREATE OR REPLACE PROCEDURE TaskGet(usCode VARCHAR(100))
BEGIN
  SELECT MiridorDupdate, MiridorId, MiridorUser, Subject, DueDate, Status, DateCompleted, Body, Sensitivity
  FROM Task WHERE MiridorUser = usCode ORDER BY MiridorId;
END //

CREATE OR REPLACE PROCEDURE ContactUpdate(MiridorUser VARCHAR(100), MiridorId VARCHAR(50), MiridorDupdate DATETIME, MiridorLg VARCHAR(10),
  LastName VARCHAR(200), FirstName VARCHAR(200), Title VARCHAR(100), Categories VARCHAR(200), Language VARCHAR(50), JobTitle VARCHAR(200),
  BusinessTelephoneNumber VARCHAR(50), Business2TelephoneNumber VARCHAR(50), HomeTelephoneNumber VARCHAR(50), Home2TelephoneNumber VARCHAR(50),
  BusinessFaxNumber VARCHAR(50), MobileTelephoneNumber VARCHAR(50), Email1Address VARCHAR(200), WebPage VARCHAR(200), CompanyName VARCHAR(200),
  MailingAddressStreet VARCHAR(200), MailingAddressPostalCode VARCHAR(20), MailingAddressCity VARCHAR(100), MailingAddressCountry VARCHAR(100),
  BusinessAddressStreet VARCHAR(200), BusinessAddressPostalCode VARCHAR(20), BusinessAddressCity VARCHAR(100), BusinessAddressCountry VARCHAR(100),
  Account VARCHAR(100), Sensitivity INT)
BEGIN
  UPDATE Contact c SET c.MiridorDupdate = MiridorDupdate, c.LastName = LastName, c.FirstName = FirstName, c.Title = Title,
    c.Categories = Categories, c.Language = Language, c.JobTitle = JobTitle, c.BusinessTelephoneNumber = BusinessTelephoneNumber,
    c.Business2TelephoneNumber = Business2TelephoneNumber, c.HomeTelephoneNumber = HomeTelephoneNumber, c.Home2TelephoneNumber = Home2TelephoneNumber,
    c.BusinessFaxNumber = BusinessFaxNumber, c.MobileTelephoneNumber = MobileTelephoneNumber, c.Email1Address = Email1Address, c.WebPage = WebPage,
    c.CompanyName = CompanyName, c.MailingAddressStreet = MailingAddressStreet, c.MailingAddressPostalCode = MailingAddressPostalCode,
    c.MailingAddressCity = MailingAddressCity, c.MailingAddressCountry = MailingAddressCountry, c.BusinessAddressStreet = BusinessAddressStreet,
    c.BusinessAddressPostalCode = BusinessAddressPostalCode, c.BusinessAddressCity = BusinessAddressCity, c.BusinessAddressCountry = BusinessAddressCountry,
    c.Account = Account, c.Sensitivity = COALESCE(Sensitivity, 0)
  WHERE c.MiridorId = MiridorId;
END //

CREATE OR REPLACE PROCEDURE AppointmentUpdate(MiridorUser VARCHAR(100), MiridorId VARCHAR(50), MiridorDupdate DATETIME, Subject VARCHAR(255),
  Location VARCHAR(255), Start DATETIME, Duration INT, Body TEXT, Sensitivity INT, Organizer VARCHAR(200))
BEGIN
  UPDATE Appointment a SET a.MiridorDupdate = MiridorDupdate, a.Subject = Subject, a.Location = Location, a.Start = Start,
    a.Duration = COALESCE(Duration, 0), a.Body = Body, a.Sensitivity = COALESCE(Sensitivity, 0), a.Organizer = Organizer
  WHERE a.MiridorId = MiridorId;
END //

CREATE OR REPLACE PROCEDURE TaskUpdate(MiridorDupdate DATETIME, MiridorId VARCHAR(50), MiridorUser VARCHAR(100), Subject VARCHAR(255),
  DueDate DATETIME, Status INT, DateCompleted DATETIME, Body TEXT, Sensitivity INT)
BEGIN
  UPDATE Task t SET t.MiridorDupdate = MiridorDupdate, t.Subject = Subject, t.DueDate = DueDate, t.Status = COALESCE(Status, 0),
    t.DateCompleted = DateCompleted, t.Body = Body, t.Sensitivity = COALESCE(Sensitivity, 0)
  WHERE t.MiridorId = MiridorId;
END //
DELIMITER ;

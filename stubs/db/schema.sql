-- Stand-in database (MariaDB) for the site: the translation of src/01.00.00.SqlDataProvider, with
-- objectQualifier and databaseOwner empty, and the host's own tables that the DNN stand-in reads.

CREATE TABLE IF NOT EXISTS SYBEVAN_ContactForm (
    ItemId INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    ModuleId INT NOT NULL,
    Name VARCHAR(100) NULL,
    Email VARCHAR(100) NULL,
    Phone VARCHAR(50) NULL,
    Address VARCHAR(500) NULL,
    Remarks TEXT NULL,
    City VARCHAR(100) NULL,
    State VARCHAR(100) NULL,
    Zipcode VARCHAR(20) NULL,
    Country VARCHAR(100) NULL,
    CompanyName VARCHAR(200) NULL,
    CompanyWebsite VARCHAR(200) NULL,
    INDEX (ModuleId)
);

DELIMITER //

CREATE OR REPLACE PROCEDURE SYBEVAN_GetContactForms(IN pModuleId INT)
BEGIN
    SELECT * FROM SYBEVAN_ContactForm WHERE ModuleId = pModuleId ORDER BY ItemId;
END //

CREATE OR REPLACE PROCEDURE SYBEVAN_GetContactForm(IN pModuleId INT, IN pItemId INT)
BEGIN
    SELECT * FROM SYBEVAN_ContactForm WHERE ModuleId = pModuleId AND ItemId = pItemId;
END //

CREATE OR REPLACE PROCEDURE SYBEVAN_DeleteContactForm(IN pModuleId INT, IN pItemId INT)
BEGIN
    DELETE FROM SYBEVAN_ContactForm WHERE ModuleId = pModuleId AND ItemId = pItemId;
END //

CREATE OR REPLACE PROCEDURE SYBEVAN_Contact_Insert(IN pModuleId INT, IN pName VARCHAR(100), IN pEmail VARCHAR(100),
    IN pPhone VARCHAR(50), IN pAddress VARCHAR(500), IN pRemarks TEXT, IN pCity VARCHAR(100), IN pState VARCHAR(100),
    IN pZipcode VARCHAR(20), IN pCountry VARCHAR(100), IN pCompanyName VARCHAR(200), IN pCompanyWebsite VARCHAR(200))
BEGIN
    INSERT INTO SYBEVAN_ContactForm (ModuleId, Name, Email, Phone, Address, Remarks, City, State, Zipcode, Country, CompanyName, CompanyWebsite)
    VALUES (pModuleId, pName, pEmail, pPhone, pAddress, pRemarks, pCity, pState, pZipcode, pCountry, pCompanyName, pCompanyWebsite);
END //

DELIMITER ;

-- The host's tables: module settings, and its lists (the "country" list).
CREATE TABLE IF NOT EXISTS ModuleSettings (
    ModuleID INT NOT NULL,
    SettingName VARCHAR(50) NOT NULL,
    SettingValue TEXT NOT NULL,
    PRIMARY KEY (ModuleID, SettingName)
);

CREATE TABLE IF NOT EXISTS Lists (
    ListName VARCHAR(50) NOT NULL,
    ParentKey VARCHAR(150) NOT NULL DEFAULT '',
    Value VARCHAR(100) NOT NULL,
    Text VARCHAR(150) NOT NULL,
    PRIMARY KEY (ListName, ParentKey, Value)
);

INSERT IGNORE INTO Lists (ListName, Value, Text) VALUES
    ('country', 'AU', 'Australia'), ('country', 'CA', 'Canada'), ('country', 'DE', 'Germany'),
    ('country', 'FR', 'France'), ('country', 'GB', 'United Kingdom'), ('country', 'IN', 'India'),
    ('country', 'US', 'United States');

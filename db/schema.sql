-- The application database (MariaDB): what the Garromex__Web_* procedures read and write.

CREATE TABLE SubPromotion (
    SubPromotionID SMALLINT PRIMARY KEY,
    SubPromotionName VARCHAR(97) NOT NULL,
    GroupTypeID TINYINT UNSIGNED NOT NULL,
    Garromex__BrandID TINYINT UNSIGNED NOT NULL,
    IsSoccer BOOLEAN NOT NULL DEFAULT FALSE,
    ObsaliaPromotionNumber VARCHAR(5) NOT NULL,
    POBox SMALLINT NOT NULL,
    Reward VARCHAR(200) NOT NULL,
    FirstVehicleYear SMALLINT NOT NULL DEFAULT 0
);

CREATE TABLE SurveyQuestion (
    SurveyQuestionID INT PRIMARY KEY,
    SubPromotionID SMALLINT NOT NULL,
    SurveyQuestionNumber TINYINT UNSIGNED NOT NULL,
    SurveyQuestionText VARCHAR(200) NOT NULL,
    UNIQUE (SubPromotionID, SurveyQuestionNumber)
);

CREATE TABLE SurveyQuestionData (
    SurveyQuestionDataID INT PRIMARY KEY,
    SurveyQuestionID INT NOT NULL,
    SurveyQuestionData VARCHAR(200) NOT NULL
);

CREATE TABLE VehicleYear (
    VehicleYearID TINYINT UNSIGNED PRIMARY KEY,
    VehicleYear VARCHAR(4) NOT NULL
);

CREATE TABLE VehicleMake (
    VehicleMakeID SMALLINT PRIMARY KEY,
    VehicleMake VARCHAR(50) NOT NULL
);

-- A model is sold in the years from FirstYearID to LastYearID.
CREATE TABLE VehicleModel (
    VehicleModelID SMALLINT PRIMARY KEY,
    VehicleMakeID SMALLINT NOT NULL,
    VehicleModel VARCHAR(50) NOT NULL,
    FirstYearID TINYINT UNSIGNED NOT NULL,
    LastYearID TINYINT UNSIGNED NOT NULL
);

-- A claimant: a signed-in user (UserId), or a mail-in claimant known by name, zip and phone.
CREATE TABLE UniqueIdentifier (
    UniqueIdentifierID INT AUTO_INCREMENT PRIMARY KEY,
    UserId VARCHAR(40) NULL UNIQUE,
    FirstName VARCHAR(50) NOT NULL DEFAULT '',
    LastName VARCHAR(50) NOT NULL DEFAULT '',
    PostalCode VARCHAR(10) NOT NULL DEFAULT '',
    ContactInformation VARCHAR(50) NOT NULL DEFAULT ''
);

CREATE TABLE Cart (
    CartID INT AUTO_INCREMENT PRIMARY KEY,
    UniqueIdentifierID INT NOT NULL,
    UserId VARCHAR(40) NULL,
    SubPromotionID SMALLINT NULL,
    NotificationOptIn BOOLEAN NOT NULL DEFAULT FALSE,
    DealerState CHAR(2) NOT NULL DEFAULT '',
    DealerCity VARCHAR(100) NOT NULL DEFAULT '',
    DealerName VARCHAR(100) NOT NULL DEFAULT '',
    DealerID INT NOT NULL DEFAULT 0,
    DealerNameOther VARCHAR(100) NOT NULL DEFAULT '',
    InvoiceNumber VARCHAR(50) NOT NULL DEFAULT '',
    PurchaseDate DATE NULL,
    TireDataID INT NOT NULL DEFAULT 0,
    TireModelOther VARCHAR(50) NOT NULL DEFAULT '',
    TireSizeOther VARCHAR(50) NOT NULL DEFAULT '',
    VehicleYearID TINYINT UNSIGNED NOT NULL DEFAULT 0,
    VehicleMakeID SMALLINT NOT NULL DEFAULT 0,
    VehicleModelID SMALLINT NOT NULL DEFAULT 0,
    BrandID TINYINT UNSIGNED NOT NULL DEFAULT 0,
    SoccerLeagueID INT NOT NULL DEFAULT 0,
    SoccerRebateCode VARCHAR(20) NOT NULL DEFAULT '',
    DocumentSubmitMethodTypeID TINYINT UNSIGNED NOT NULL DEFAULT 0,
    SupportDocument1 VARCHAR(200) NOT NULL DEFAULT '',
    SupportDocument2 VARCHAR(200) NOT NULL DEFAULT '',
    SupportDocument3 VARCHAR(200) NOT NULL DEFAULT '',
    CreateUser VARCHAR(200) NOT NULL DEFAULT '',
    CreateDateTime DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
    SubmissionID INT NULL
);

CREATE TABLE CartSurvey (
    CartID INT NOT NULL,
    SurveyQuestionID INT NOT NULL,
    SurveyQuestionDataID INT NULL,
    SurveyQuestionDataOther VARCHAR(200) NOT NULL DEFAULT '',
    PRIMARY KEY (CartID, SurveyQuestionID)
);

-- Each user's profile values, by user name and by membership ProviderUserKey (UserId).
CREATE TABLE Profile (
    UserName VARCHAR(256) NOT NULL,
    UserId VARCHAR(40) NULL,
    PropertyName VARCHAR(50) NOT NULL,
    PropertyValue VARCHAR(1000) NULL,
    PRIMARY KEY (UserName, PropertyName),
    KEY (UserId)
);

-- The EF4 ticket model (MembershipEntities).
CREATE TABLE AccountActivationTickets (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    Username VARCHAR(256) NOT NULL,
    ApplicationName VARCHAR(256) NOT NULL,
    Ticket VARCHAR(64) NOT NULL,
    CreateDateTime DATETIME NOT NULL,
    ProcessedDateTime DATETIME NULL
);

CREATE TABLE PasswordResetTickets (
    ID INT AUTO_INCREMENT PRIMARY KEY,
    Username VARCHAR(256) NOT NULL,
    ApplicationName VARCHAR(256) NOT NULL,
    Ticket VARCHAR(64) NOT NULL,
    CreateDateTime DATETIME(3) NOT NULL
);

-- Claim step 2: dealers, tires, brands and soccer leagues of the promotions.
CREATE TABLE State (
    StateCode CHAR(2) PRIMARY KEY,
    StateName VARCHAR(50) NOT NULL
);

-- A dealer takes part in its promotion from StartDate to EndDate.
CREATE TABLE Dealer (
    DealerID INT PRIMARY KEY,
    SubPromotionID SMALLINT NOT NULL,
    DealerName VARCHAR(100) NOT NULL,
    AddressLine1 VARCHAR(100) NOT NULL,
    DealerCity VARCHAR(100) NOT NULL,
    DealerStProv CHAR(2) NOT NULL,
    DisplayOrder TINYINT UNSIGNED NOT NULL DEFAULT 1,
    StartDate DATE NOT NULL,
    EndDate DATE NOT NULL
);

CREATE TABLE TireData (
    TireDataID INT PRIMARY KEY,
    SubPromotionID SMALLINT NOT NULL,
    VehicleTypeID TINYINT UNSIGNED NOT NULL,
    Brand VARCHAR(50) NOT NULL,
    TireModel VARCHAR(50) NOT NULL,
    TireSize VARCHAR(50) NOT NULL
);

CREATE TABLE Brand (
    BrandID TINYINT UNSIGNED PRIMARY KEY,
    BrandName VARCHAR(50) NOT NULL
);

CREATE TABLE SoccerLeague (
    SoccerLeagueID SMALLINT PRIMARY KEY,
    SubPromotionID SMALLINT NOT NULL,
    SoccerLeagueName VARCHAR(146) NOT NULL,
    LeagueStartDate DATE NULL,
    StartGraceDays INT NOT NULL,
    LeagueEndDate DATE NULL,
    EndGraceDays INT NOT NULL,
    PostmarkDate DATE NOT NULL,
    CreateDateTime DATETIME NOT NULL,
    CreateUser VARCHAR(50) NOT NULL
);

-- Claim step 3: terms and conditions and the ways to send documents.
CREATE TABLE WebsiteInformation (
    WebsiteInformationID SMALLINT PRIMARY KEY,
    SubPromotionID SMALLINT NOT NULL,
    WebsiteURL VARCHAR(200) NOT NULL,
    TermsandConditions TEXT NOT NULL
);

CREATE TABLE DocumentSubmitMethodType (
    DocumentSubmitMethodTypeID TINYINT UNSIGNED PRIMARY KEY,
    DocumentSubmitMethodType VARCHAR(50) NOT NULL
);

-- A submitted claim: from a cart on the site, or a mail-in claim (no cart). SubmitTypeID is the
-- channel (AppGlobal.SubmissionMethod: 2 web, 6 mobile).
CREATE TABLE Submission (
    SubmissionID INT AUTO_INCREMENT PRIMARY KEY,
    CartID INT NULL,
    UniqueIdentifierID INT NOT NULL,
    UserId VARCHAR(40) NULL,
    SubPromotionID SMALLINT NOT NULL,
    PurchaseDate DATE NOT NULL,
    SubmissionDate DATE NOT NULL,
    Status VARCHAR(50) NOT NULL,
    SubmitTypeID TINYINT UNSIGNED NOT NULL,
    OverrideAddress BOOLEAN NOT NULL DEFAULT FALSE,
    BrandID TINYINT UNSIGNED NOT NULL DEFAULT 0,
    SoccerLeagueID SMALLINT NOT NULL DEFAULT 0,
    SoccerRebateCode VARCHAR(20) NOT NULL DEFAULT '',
    DocumentSubmitMethodTypeID TINYINT UNSIGNED NOT NULL DEFAULT 0,
    FirstName VARCHAR(50) NOT NULL DEFAULT '',
    LastName VARCHAR(50) NOT NULL DEFAULT '',
    Address VARCHAR(101) NOT NULL DEFAULT '',
    City VARCHAR(50) NOT NULL DEFAULT '',
    StProv VARCHAR(10) NOT NULL DEFAULT '',
    PostalCode VARCHAR(10) NOT NULL DEFAULT '',
    Phone VARCHAR(50) NOT NULL DEFAULT '',
    Email VARCHAR(200) NOT NULL DEFAULT '',
    CreateUser VARCHAR(200) NOT NULL DEFAULT ''
);

-- Banner impressions and clicks.
CREATE TABLE BannerTracking (
    BannerTrackingID INT AUTO_INCREMENT PRIMARY KEY,
    TrackingTypeID SMALLINT NOT NULL,
    UserID VARCHAR(40) NULL,
    URL VARCHAR(1000) NULL,
    ImageName VARCHAR(100) NULL,
    Impression TINYINT UNSIGNED NOT NULL,
    Clicked TINYINT UNSIGNED NOT NULL,
    CreateDateTime DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

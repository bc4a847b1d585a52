-- The membership store (SQLite) that Mono's System.Web.Security.SqliteMembershipProvider reads.
CREATE TABLE IF NOT EXISTS Users (
    pId CHAR(36) NOT NULL PRIMARY KEY,
    Username VARCHAR(255) NOT NULL,
    ApplicationName VARCHAR(255) NOT NULL,
    Email VARCHAR(128) NOT NULL,
    Comment VARCHAR(128) NULL,
    Password VARCHAR(255) NOT NULL,
    PasswordQuestion VARCHAR(255) NULL,
    PasswordAnswer VARCHAR(255) NULL,
    IsApproved BIT NULL,
    LastActivityDate DATETIME NULL,
    LastLoginDate DATETIME NULL,
    LastPasswordChangedDate DATETIME NULL,
    CreationDate DATETIME NULL,
    IsOnline BIT NULL,
    IsLockedOut BIT NULL,
    LastLockedOutDate DATETIME NULL,
    FailedPasswordAttemptCount INTEGER NULL,
    FailedPasswordAttemptWindowStart DATETIME NULL,
    FailedPasswordAnswerAttemptCount INTEGER NULL,
    FailedPasswordAnswerAttemptWindowStart DATETIME NULL,
    UNIQUE (Username, ApplicationName)
);

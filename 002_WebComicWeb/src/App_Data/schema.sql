CREATE TABLE Users (pId CHAR(36) PRIMARY KEY, Username, ApplicationName, Email, Comment, Password, PasswordQuestion, PasswordAnswer,
  IsApproved BOOLEAN, IsLockedOut BOOLEAN, FailedPasswordAttemptCount INTEGER, FailedPasswordAnswerAttemptCount INTEGER,
  CreationDate DATETIME, LastActivityDate DATETIME, LastLoginDate DATETIME, LastPasswordChangedDate DATETIME, LastLockedOutDate DATETIME,
  FailedPasswordAttemptWindowStart DATETIME, FailedPasswordAnswerAttemptWindowStart DATETIME);
CREATE TABLE Roles (Rolename, ApplicationName);
CREATE TABLE UsersInRoles (Username, Rolename, ApplicationName);
CREATE TABLE Profiles (UserName, PropertyName, PropertyValue, PRIMARY KEY (UserName, PropertyName));

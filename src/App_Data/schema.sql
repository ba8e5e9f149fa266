CREATE TABLE IF NOT EXISTS PasswordLists (
    PasswordListID INTEGER PRIMARY KEY,
    PasswordList TEXT NOT NULL,
    TreePath TEXT NOT NULL
);
CREATE TABLE IF NOT EXISTS Passwords (
    PasswordID INTEGER PRIMARY KEY,
    PasswordListID INTEGER NOT NULL REFERENCES PasswordLists (PasswordListID),
    Title TEXT NOT NULL,
    ExpiryDate DATETIME
);
CREATE TABLE IF NOT EXISTS PasswordListPermissions (
    PasswordListID INTEGER NOT NULL REFERENCES PasswordLists (PasswordListID),
    UserID TEXT NOT NULL,
    Permissions TEXT NOT NULL,
    PRIMARY KEY (PasswordListID, UserID)
);

-- Test rows: test-alice has permissions on lists 9001 and 9002, test-bob on list 9003.
-- Expiry dates are reckoned from today, so that they fall in this month and the next.
INSERT OR REPLACE INTO PasswordLists (PasswordListID, PasswordList, TreePath) VALUES
    (9001, 'Web Servers', '\Infrastructure\Web Servers'),
    (9002, 'Databases', '\Infrastructure\Databases'),
    (9003, 'Payroll', '\Finance\Payroll');
INSERT OR REPLACE INTO PasswordListPermissions (PasswordListID, UserID, Permissions) VALUES
    (9001, 'test-alice', 'A'),
    (9002, 'test-alice', 'V'),
    (9003, 'test-bob', 'A');
INSERT OR REPLACE INTO Passwords (PasswordID, PasswordListID, Title, ExpiryDate) VALUES
    (9101, 9001, 'web01 admin', date('now', 'localtime', 'start of month', '+14 days')),
    (9102, 9002, 'sql01 sa', date('now', 'localtime', 'start of month', '+1 month', '+14 days')),
    (9103, 9001, 'web02 admin', NULL),
    (9104, 9003, 'payroll admin', date('now', 'localtime', 'start of month', '+14 days'));

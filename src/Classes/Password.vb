Namespace Passwordstate

    ''' <summary>
    ''' Reads the passwords.
    ''' </summary>
    Public Class Password

        ''' <summary>
        ''' Each password with an expiry date in the lists that the signed-in user has permissions
        ''' on, for the calendar: CalStart is the expiry date, CalEnd the end of that day, and
        ''' Permissions the user's permissions on the list.
        ''' </summary>
        Public Shared Function QueryExpiringPasswordsCalenderView() As DataTable
            Return Common.ReturnUserTable("SELECT p.PasswordID, p.Title, p.ExpiryDate AS CalStart, " &
                "datetime(p.ExpiryDate, 'start of day', '+1 day', '-1 second') AS CalEnd, " &
                "p.PasswordListID, l.PasswordList, r.Permissions FROM Passwords p " &
                "INNER JOIN PasswordLists l ON l.PasswordListID = p.PasswordListID " &
                "INNER JOIN PasswordListPermissions r ON r.PasswordListID = p.PasswordListID " &
                "WHERE r.UserID = @UserID AND IFNULL(p.ExpiryDate, '') <> '' ORDER BY p.ExpiryDate")
        End Function

    End Class

End Namespace

Namespace Passwordstate

    ''' <summary>
    ''' Reads the password lists.
    ''' </summary>
    Public Class PasswordList

        ''' <summary>
        ''' PasswordListID, PasswordList and TreePath of each list that the signed-in user has
        ''' permissions on.
        ''' </summary>
        Public Shared Function GetBasicPasswordListInformation() As DataTable
            Return Common.ReturnUserTable("SELECT l.PasswordListID, l.PasswordList, l.TreePath FROM PasswordLists l " &
                "INNER JOIN PasswordListPermissions p ON p.PasswordListID = l.PasswordListID " &
                "WHERE p.UserID = @UserID ORDER BY l.PasswordListID")
        End Function

    End Class

End Namespace

Public Class passwords_expiring_default
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Bounds are inclusive, so this holds rows 0 to 10 and columns 0 to 2: list name, colour index
    ''' as text, tree path. AssignColourIndex makes room for more lists. It is an instance field, so
    ''' it starts empty on every request.
    ''' </summary>
    Dim PasswordList(10, 2) As String

#Region "Page Methods"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If NOT Page.IsPostBack Then
            Passwordstate.Common.QuerySessionStatus(Page.Request.Url.AbsolutePath) ' Check to see if the current session is valid or not
            litHead.Text = Environment.NewLine & Passwordstate.Common.ReturnCSSStyling()

            ' This registers the index for which schedule colour to assign to each password list
            AssignColourIndex()
        Else
            ' This is repeated on postback because the array is not kept between requests and
            ' appointments are bound again.
            AssignColourIndex()
        End If
    End Sub

    Public Sub AssignColourIndex()
        Dim dt As DataTable = Passwordstate.PasswordList.GetBasicPasswordListInformation()

        Dim i As Integer = 0
        ' With no rows every slot stays Nothing.
        If dt.Rows.Count = 0 Then
        Else
            ' One row for each list, so no list overwrites another
            If dt.Rows.Count > 10 Then ReDim PasswordList(dt.Rows.Count - 1, 2)
            For Each dr As DataRow In dt.Rows
                PasswordList(i, 0) = dr("PasswordList")
                PasswordList(i, 1) = i
                PasswordList(i, 2) = dr("TreePath").ToString
                i = i + 1
            Next
        End If
        dt.Dispose()
    End Sub
#End Region

    Protected Sub RadScheduler1_AppointmentClick(ByVal sender As Object, ByVal e As Telerik.Web.UI.SchedulerEventArgs) Handles RadScheduler1.AppointmentClick
        ' To stop the appointments from wrapping around, I use an Iframe for all password list appointments. Therefore the client side script RadScheduler1_AppointmentClick()
        ' gets fired off first, and then this Page_Click gets fired off second on server, therefore the session variables are set to the currently selected appointment.
        Session("PasswordID") = e.Appointment.ID
        Session("PasswordListID") = e.Appointment.Attributes("PasswordListID").ToString()
        Session("PasswordList") = e.Appointment.Attributes("PasswordList").ToString()

        Dim script As String = "OnClientAppointmentClick();" ' This calls the JavaScript function which then calls the Page_Click() procedure on server

        ' With addScriptTags True the call is wrapped in script tags, and the "CloseWindow" key
        ' registers it once per request.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "CloseWindow", script, True)
    End Sub

    Protected Sub RadScheduler1_AppointmentDataBound(ByVal sender As Object, ByVal e As Telerik.Web.UI.SchedulerEventArgs) Handles RadScheduler1.AppointmentDataBound
        ' Get a random number between 0 and 9... With this random number being used for selection of a schedule colouring index
        Dim i As Integer

        For counter As Integer = 0 To PasswordList.GetUpperBound(0) Step 1 ' Loop through all the password lists in the array
            If PasswordList(counter, 0) = e.Appointment.Attributes("PasswordList") Then
                i = Passwordstate.RandomPassword.Generate(True, False, 1, 1, False, False, True, False, False, False, "", False, "", 0, 0, "A", "D", 0, "", False, "")

                ' Indexes 0 and 8, 2 and 6, and 4 and 9 share a colour class.
                Select Case CInt(PasswordList(i, 1))
                    Case 0
                        e.Appointment.CssClass = "rsCategoryViolet"
                    Case 1
                        e.Appointment.CssClass = "rsCategoryBlue"
                    Case 2
                        e.Appointment.CssClass = "rsCategoryPink"
                    Case 3
                        e.Appointment.CssClass = "rsCategoryGreen"
                    Case 4
                        e.Appointment.CssClass = "rsCategoryYellow"
                    Case 5
                        e.Appointment.CssClass = "rsCategoryOrange"
                    Case 6
                        e.Appointment.CssClass = "rsCategoryPink"
                    Case 7
                        e.Appointment.CssClass = "rsCategoryRed"
                    Case 8
                        e.Appointment.CssClass = "rsCategoryViolet"
                    Case 9
                        e.Appointment.CssClass = "rsCategoryYellow"
                End Select
                e.Appointment.ToolTip = "From Password List : " & PasswordList(counter, 0)
                e.Appointment.ToolTip = "Tree Path = " & PasswordList(counter, 2)
            End If
        Next

    End Sub

    Protected Sub RadScheduler1_DataBinding(ByVal sender As Object, ByVal e As EventArgs) Handles RadScheduler1.DataBinding
        ' This is assigned on every bind, so each rebind queries the expiring passwords again.
        RadScheduler1.DataSource = Passwordstate.Password.QueryExpiringPasswordsCalenderView()
    End Sub
End Class

' Stand-in for the commercial Telerik.Web.UI control library: a month-view scheduler with only
' the members that the page calls. It binds itself on every request, shows the month of its
' selected date with links to the previous and next month, and raises AppointmentClick when an
' entry is clicked. It offers no editing.
Namespace Telerik.Web.UI

    Public Enum SchedulerViewType
        MonthView
    End Enum

    Public Enum AppointmentStyleMode
        [Default]
    End Enum

    Public Class TimelineViewSettings
        Public Property UserSelectable As Boolean
    End Class

    Public Class AdvancedFormSettings
        Public Property Modal As Boolean
    End Class

    Public Class Appointment
        Public Property ID As Object
        Public Property Subject As String
        Public Property Description As String
        Public Property Start As DateTime
        Public Property [End] As DateTime
        Public Property CssClass As String
        Public Property ToolTip As String
        Public ReadOnly Property Attributes As New Dictionary(Of String, String)
    End Class

    Public Class SchedulerEventArgs
        Inherits EventArgs

        Public Sub New(ByVal appointment As Appointment)
            Me.Appointment = appointment
        End Sub

        Public ReadOnly Property Appointment As Appointment
    End Class

    Public Class RadScheduler
        Inherits WebControl
        Implements IPostBackEventHandler

        ' The background colour of each category class, as the skin gives them.
        Private Const CategoryStyles As String = ".rsMonthView{width:100%;border-collapse:collapse;table-layout:fixed}" &
            ".rsMonthView td{border:1px solid #ccc;vertical-align:top;height:90px}.rsOtherMonth{background:#f4f4f4}" &
            ".rsApt{margin:1px;padding:2px;background:#e0e0e0}.rsCategoryViolet{background:#d5c6ef}" &
            ".rsCategoryBlue{background:#b9d7f5}.rsCategoryPink{background:#f6c9e4}.rsCategoryGreen{background:#c5e8b7}" &
            ".rsCategoryYellow{background:#fbeea4}.rsCategoryOrange{background:#fcd2a5}.rsCategoryRed{background:#f5b3b3}"

        Private ReadOnly boundAppointments As New List(Of Appointment)

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Public Property DataSource As Object
        Public Property Skin As String
        Public Property SelectedView As SchedulerViewType
        Public Property AllowDelete As Boolean
        Public Property AllowEdit As Boolean
        Public Property AllowInsert As Boolean
        Public Property AppointmentStyleMode As AppointmentStyleMode
        Public Property DayStartTime As TimeSpan
        Public Property DayEndTime As TimeSpan
        Public Property DataKeyField As String
        Public Property DataSubjectField As String
        Public Property DataDescriptionField As String
        Public Property EnableDescriptionField As Boolean
        Public Property DataStartField As String
        Public Property DataEndField As String
        Public Property CustomAttributeNames As String()
        Public ReadOnly Property TimelineView As New TimelineViewSettings
        Public ReadOnly Property AdvancedForm As New AdvancedFormSettings

        Public Event AppointmentDataBound(ByVal sender As Object, ByVal e As SchedulerEventArgs)
        Public Event AppointmentClick(ByVal sender As Object, ByVal e As SchedulerEventArgs)

        ''' <summary>
        ''' The first day of the month shown: this month until the user moves to another.
        ''' </summary>
        Private Property MonthShown As DateTime
            Get
                If ViewState("MonthShown") Is Nothing Then Return New DateTime(DateTime.Today.Year, DateTime.Today.Month, 1)
                Return CDate(ViewState("MonthShown"))
            End Get
            Set(ByVal value As DateTime)
                ViewState("MonthShown") = value
            End Set
        End Property

        ''' <summary>
        ''' Binds on every request, after the page's Load and before postback events, so that a
        ''' click finds its appointment.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            DataBind()
        End Sub

        ''' <summary>
        ''' Raises DataBinding, where the page hands over DataSource, then makes one appointment a
        ''' row and raises AppointmentDataBound for each.
        ''' </summary>
        Public Overrides Sub DataBind()
            OnDataBinding(EventArgs.Empty)
            boundAppointments.Clear()
            Dim rows As IEnumerable = If(TypeOf DataSource Is IListSource, DirectCast(DataSource, IListSource).GetList(), DataSource)
            If rows Is Nothing Then Return
            For Each row As Object In rows
                Dim apt As New Appointment()
                apt.ID = DataBinder.Eval(row, DataKeyField)
                apt.Subject = Convert.ToString(DataBinder.Eval(row, DataSubjectField))
                apt.Description = Convert.ToString(DataBinder.Eval(row, DataDescriptionField))
                apt.Start = Convert.ToDateTime(DataBinder.Eval(row, DataStartField))
                apt.End = Convert.ToDateTime(DataBinder.Eval(row, DataEndField))
                For Each name As String In If(CustomAttributeNames, New String() {})
                    apt.Attributes(name) = Convert.ToString(DataBinder.Eval(row, name))
                Next
                boundAppointments.Add(apt)
                RaiseEvent AppointmentDataBound(Me, New SchedulerEventArgs(apt))
            Next
        End Sub

        ''' <summary>
        ''' "nav:" and a date moves to that month; any other argument is the key of the clicked
        ''' appointment.
        ''' </summary>
        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Page.ClientScript.ValidateEvent(UniqueID, eventArgument)
            If eventArgument.StartsWith("nav:") Then
                MonthShown = DateTime.ParseExact(eventArgument.Substring(4), "yyyy-MM-dd", CultureInfo.InvariantCulture)
                Return
            End If
            For Each apt As Appointment In boundAppointments
                If Convert.ToString(apt.ID) = eventArgument Then RaiseEvent AppointmentClick(Me, New SchedulerEventArgs(apt))
            Next
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            CssClass = "RadScheduler RadScheduler_" & Skin
            MyBase.Render(writer)
        End Sub

        ''' <summary>
        ''' Writes the month as weeks from Sunday, each appointment on every day from its start
        ''' to its end.
        ''' </summary>
        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            Dim first As DateTime = MonthShown
            Dim day As DateTime = first.AddDays(-CInt(first.DayOfWeek))
            writer.Write("<style type=""text/css"">" & CategoryStyles & "</style><div class=""rsHeader"">")
            RenderMonthLink(writer, "rsPrevMonth", first.AddMonths(-1), "&lsaquo;")
            writer.Write(" <span class=""rsDate"">" & HttpUtility.HtmlEncode(first.ToString("MMMM yyyy")) & "</span> ")
            RenderMonthLink(writer, "rsNextMonth", first.AddMonths(1), "&rsaquo;")
            writer.Write("</div><table class=""rsContent rsMonthView""><tr>")
            For i As Integer = 0 To 6
                writer.Write("<th>" & HttpUtility.HtmlEncode(day.AddDays(i).ToString("ddd")) & "</th>")
            Next
            Do
                writer.Write("</tr><tr>")
                For i As Integer = 0 To 6
                    writer.Write(If(day.Month = first.Month, "<td>", "<td class=""rsOtherMonth"">") & "<div class=""rsDateHeader"">" & day.Day & "</div>")
                    For Each apt As Appointment In boundAppointments
                        If day >= apt.Start.Date AndAlso (day = apt.Start.Date OrElse day < apt.End) Then RenderAppointment(writer, apt)
                    Next
                    writer.Write("</td>")
                    day = day.AddDays(1)
                Next
            Loop While day < first.AddMonths(1)
            writer.Write("</tr></table>")
        End Sub

        Private Sub RenderAppointment(ByVal writer As HtmlTextWriter, ByVal apt As Appointment)
            writer.Write("<div class=""rsApt " & HttpUtility.HtmlAttributeEncode(apt.CssClass) & """ title=""" & HttpUtility.HtmlAttributeEncode(apt.ToolTip) &
                """ onclick=""" & HttpUtility.HtmlAttributeEncode(Page.ClientScript.GetPostBackEventReference(Me, Convert.ToString(apt.ID), True)) &
                """><div class=""rsAptContent"">" & HttpUtility.HtmlEncode(apt.Subject))
            If EnableDescriptionField Then writer.Write("<br />" & HttpUtility.HtmlEncode(apt.Description))
            writer.Write("</div></div>")
        End Sub

        ''' <summary>
        ''' A link that posts back "nav:" and the first day of month, as RaisePostBackEvent reads it.
        ''' </summary>
        Private Sub RenderMonthLink(ByVal writer As HtmlTextWriter, ByVal cssClass As String, ByVal month As DateTime, ByVal text As String)
            Dim argument As String = "nav:" & month.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            writer.Write("<a class=""" & cssClass & """ href=""" & HttpUtility.HtmlAttributeEncode(Page.ClientScript.GetPostBackClientHyperlink(Me, argument, True)) & """>" & text & "</a>")
        End Sub

    End Class

End Namespace

' Builds the full control tree of an ASP.NET page that shows expiring passwords as appointments in
' a read-only Telerik month-view scheduler. FrameworkInitialize calls BuildControlTree, which adds
' literal markup and controls to the page in document order: the head, then the body and form.
' Each Build function creates one control, configures it and attaches its children through
' IParserAccessor, so the order of calls is the rendered order. Several builders also store their
' control in an inherited field so the page's own logic can reach it. A scheduler click runs an
' inline script that opens a password window in the top-level frame.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope>
    Public Class passwords_expiring_default_aspx
        Inherits Global.passwords_expiring_default
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared across every instance of this page in the app domain, so the dependency list
        ''' below is built only by the first constructor to run.
        ''' </summary>
        Private Shared initialized As Boolean
        ''' <summary>
        ''' Holds the wrapped form of the two virtual paths, which FrameworkInitialize adds to each
        ''' request's dependencies.
        ''' </summary>
        Private Shared fileDependencies As Object

        <DebuggerNonUserCode>
        Public Sub New()
            MyBase.New()
            ' Sets the app-relative path before anything resolves "~" URLs, such as the stylesheet
            ' link's Href.
            Me.AppRelativeVirtualPath = "~/passwords/expiring/Default.aspx"
            If Not initialized Then
                Dim dependencies(1) As String
                dependencies(0) = "~/passwords/expiring/Default.aspx"
                dependencies(1) = "~/passwords/expiring/default.aspx.vb"
                fileDependencies = GetWrappedFileDependencies(dependencies)
                initialized = True
            End If
            ' ScriptTimeout is measured in seconds and applies to the current request's Server
            ' object, so it is set anew on every construction.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops handlers such as Page_Load from being wired up by name, so page
        ''' events only run if attached explicitly or through overrides.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode>
        Private Function BuildDocumentStart() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildStylesheetLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "~/App_Themes/stylesheet-8000.css"
            ' HtmlLink has no typed properties for rel and type, so both go in as plain attributes
            ' and render as written.
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode>
        Private Function BuildStyleBlock() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "<style type=""text/css""> " & vbCrLf & ".rsAptContent:hover { cursor: pointer; }  " & vbCrLf & "</style>" & vbCrLf)
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildTitle() As HtmlTitle
            Dim title As New HtmlTitle()
            Return title
        End Function

        ''' <summary>
        ''' Creates the empty literal at the end of the head and exposes it through the inherited
        ''' litHead field, so page logic can inject head markup at run time.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function BuildLitHead() As Literal
            Dim literal As New Literal()
            litHead = literal
            literal.ID = "litHead"
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildHead1() As HtmlHead
            ' The head is built with the tag name "head" and stored in the inherited Head1 field;
            ' its children are added below in render order: stylesheet, style block, title,
            ' litHead.
            Dim head As New HtmlHead("head")
            Head1 = head
            head.ID = "Head1"
            Dim link As HtmlLink = BuildStylesheetLink()
            Dim styleBlock As LiteralControl
            Dim title As HtmlTitle
            Dim headLiteral As Literal
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(link)
            styleBlock = BuildStyleBlock()
            parser.AddParsedSubObject(styleBlock)
            title = BuildTitle()
            parser.AddParsedSubObject(title)
            headLiteral = BuildLitHead()
            parser.AddParsedSubObject(headLiteral)
            Return head
        End Function

        <DebuggerNonUserCode>
        Private Function BuildBodyStart() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildScriptBlock() As LiteralControl
            ' The click handler opens the same fixed edit URL in the top frame through
            ' openPasswordWindow, which must be defined on the top window. Right(str, n) returns
            ' the last n characters because JavaScript's substring swaps reversed bounds:
            ' Right("abcdef", 2) gives iLen 6 and substring(6, 4), which becomes substring(4, 6),
            ' giving "ef". An n of 0 or less gives an empty string, and an n larger than the
            ' length returns str unchanged.
            Dim literal As New LiteralControl(vbCrLf &
                "    <script type=""text/javascript"">  " & vbCrLf &
                "        function OnClientAppointmentClick() {" & vbCrLf &
                "            var URL = '/passwords/shared/editpassword.aspx?viewpassword=true&FromAuditing=true';" & vbCrLf &
                "            top.openPasswordWindow(URL, 720, 550);" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "    function Right(str, n) {" & vbCrLf &
                "        if (n <= 0)" & vbCrLf &
                "            return """";" & vbCrLf &
                "        else if (n > String(str).length)" & vbCrLf &
                "            return str;" & vbCrLf &
                "        else {" & vbCrLf &
                "            var iLen = String(str).length;" & vbCrLf &
                "            return String(str).substring(iLen, iLen - n);" & vbCrLf &
                "        }" & vbCrLf &
                "    }" & vbCrLf &
                "</script> " & vbCrLf &
                "    ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildRadScriptManager1() As RadScriptManager
            Dim manager As New RadScriptManager()
            RadScriptManager1 = manager
            manager.ID = "RadScriptManager1"
            ' AsyncPostBackTimeout is in seconds and limits how long the browser waits for an AJAX
            ' response.
            manager.AsyncPostBackTimeout = 3600
            Return manager
        End Function

        <DebuggerNonUserCode>
        Private Function BuildLineBreak() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            Return literal
        End Function

        ''' <summary>
        ''' Marks MainPanel as the region to refresh, rendered inline rather than as a block
        ''' wrapper.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function BuildUpdatedMainPanel() As AjaxUpdatedControl
            Dim updated As New AjaxUpdatedControl()
            updated.ControlID = "MainPanel"
            updated.UpdatePanelRenderMode = UpdatePanelRenderMode.Inline
            Return updated
        End Function

        <DebuggerNonUserCode>
        Private Sub BuildUpdatedControls(ByVal controls As AjaxUpdatedControlsCollection)
            Dim updated As AjaxUpdatedControl = BuildUpdatedMainPanel()
            controls.Add(updated)
        End Sub

        ''' <summary>
        ''' Ties the scheduler to the panel: any AJAX request raised by RadScheduler1 re-renders
        ''' MainPanel, which itself contains the scheduler.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function BuildSchedulerAjaxSetting() As AjaxSetting
            Dim setting As New AjaxSetting()
            setting.AjaxControlID = "RadScheduler1"
            BuildUpdatedControls(setting.UpdatedControls)
            Return setting
        End Function

        <DebuggerNonUserCode>
        Private Sub BuildAjaxSettings(ByVal settings As AjaxSettingsCollection)
            Dim setting As AjaxSetting = BuildSchedulerAjaxSetting()
            settings.Add(setting)
        End Sub

        <DebuggerNonUserCode>
        Private Function BuildRadAjaxManager1() As RadAjaxManager
            Dim manager As New RadAjaxManager()
            RadAjaxManager1 = manager
            ' The stylesheet skin is applied before ID and other properties are set, so values set
            ' afterward take precedence over the skin.
            manager.ApplyStyleSheetSkin(Me)
            manager.ID = "RadAjaxManager1"
            ' The timeout is passed through the attribute accessor as the string "3600" rather
            ' than through a typed property.
            DirectCast(manager, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
            BuildAjaxSettings(manager.AjaxSettings)
            Return manager
        End Function

        <DebuggerNonUserCode>
        Private Function BuildOuterContainerStart() As LiteralControl
            ' Opens the outer div here; BuildOuterContainerEnd closes it after the panel, so the
            ' two must stay paired around BuildMainPanel.
            Dim literal As New LiteralControl(vbCrLf & "     <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf & "        ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildInnerContainerStart() As LiteralControl
            ' Opens two nested divs, innerPageContainer and paddingContainer, which
            ' BuildInnerContainerEnd closes after the scheduler.
            Dim literal As New LiteralControl(vbCrLf & "        <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf & "            <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf & "    ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Sub BuildTimelineView(ByVal settings As TimelineViewSettings)
            ' Keeps the timeline view from being chosen by the user, leaving month view selected.
            settings.UserSelectable = False
        End Sub

        <DebuggerNonUserCode>
        Private Sub BuildAdvancedForm(ByVal settings As AdvancedFormSettings)
            settings.Modal = True
        End Sub

        ''' <summary>
        ''' Delete, edit and insert are turned off, so the scheduler only displays data and reacts
        ''' to clicks. Each bound row must provide the PasswordID, Title, CalStart and CalEnd
        ''' columns. PasswordID serves both as the key and as the description text.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Function BuildRadScheduler1() As RadScheduler
            Dim scheduler As New RadScheduler()
            RadScheduler1 = scheduler
            scheduler.ApplyStyleSheetSkin(Me)
            scheduler.ID = "RadScheduler1"
            scheduler.Width = New Unit(100.0R, UnitType.Percentage)
            scheduler.Height = New Unit(100.0R, UnitType.Percentage)
            scheduler.Skin = "Metro"
            scheduler.SelectedView = SchedulerViewType.MonthView
            scheduler.AllowDelete = False
            scheduler.AllowEdit = False
            scheduler.AllowInsert = False
            scheduler.AppointmentStyleMode = AppointmentStyleMode.Default
            DirectCast(scheduler, IAttributeAccessor).SetAttribute("MonthViewScrollBarVisibility", "collapsed")
            ' TimeSpan.Parse reads these strings as hours:minutes:seconds, so the day runs from
            ' 8:00 to 18:00.
            scheduler.DayStartTime = TimeSpan.Parse("08:00:00")
            scheduler.DayEndTime = TimeSpan.Parse("18:00:00")
            scheduler.DataKeyField = "PasswordID"
            scheduler.DataSubjectField = "Title"
            scheduler.DataDescriptionField = "PasswordID"
            scheduler.EnableDescriptionField = True
            scheduler.DataStartField = "CalStart"
            scheduler.DataEndField = "CalEnd"
            ' The three column names are carried onto each appointment as custom attributes, so
            ' client or server code can read the list and permissions of each password.
            Dim attributeNames(2) As String
            attributeNames(0) = "PasswordListID"
            attributeNames(1) = "PasswordList"
            attributeNames(2) = "Permissions"
            scheduler.CustomAttributeNames = attributeNames
            BuildTimelineView(scheduler.TimelineView)
            BuildAdvancedForm(scheduler.AdvancedForm)
            Return scheduler
        End Function

        <DebuggerNonUserCode>
        Private Function BuildInnerContainerEnd() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & "    </div>" & vbCrLf & "            </div>" & vbCrLf & "    ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildMainPanel() As RadAjaxPanel
            Dim panel As New RadAjaxPanel()
            MainPanel = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "MainPanel"
            Dim innerStart As LiteralControl
            Dim scheduler As RadScheduler
            Dim innerEnd As LiteralControl
            Dim parser As IParserAccessor
            panel.Width = New Unit(100.0R, UnitType.Percentage)
            panel.Height = New Unit(100.0R, UnitType.Percentage)
            panel.CssClass = "mainPanel"
            innerStart = BuildInnerContainerStart()
            parser = panel
            parser.AddParsedSubObject(innerStart)
            scheduler = BuildRadScheduler1()
            parser.AddParsedSubObject(scheduler)
            innerEnd = BuildInnerContainerEnd()
            parser.AddParsedSubObject(innerEnd)
            Return panel
        End Function

        <DebuggerNonUserCode>
        Private Function BuildOuterContainerEnd() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    ")
            Return literal
        End Function

        <DebuggerNonUserCode>
        Private Function BuildForm1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim script As LiteralControl = BuildScriptBlock()
            Dim scriptManager As RadScriptManager
            Dim lineBreak As LiteralControl
            Dim ajaxManager As RadAjaxManager
            Dim outerStart As LiteralControl
            Dim panel As RadAjaxPanel
            Dim outerEnd As LiteralControl
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(script)
            scriptManager = BuildRadScriptManager1()
            parser.AddParsedSubObject(scriptManager)
            lineBreak = BuildLineBreak()
            parser.AddParsedSubObject(lineBreak)
            ajaxManager = BuildRadAjaxManager1()
            parser.AddParsedSubObject(ajaxManager)
            outerStart = BuildOuterContainerStart()
            parser.AddParsedSubObject(outerStart)
            panel = BuildMainPanel()
            parser.AddParsedSubObject(panel)
            outerEnd = BuildOuterContainerEnd()
            parser.AddParsedSubObject(outerEnd)
            Return form
        End Function

        <DebuggerNonUserCode>
        Private Function BuildDocumentEnd() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>")
            Return literal
        End Function

        ''' <summary>
        ''' The view state is encrypted on every request, not only when a control asks for it.
        ''' Culture is set before any child is built, so culture-dependent values resolve against
        ''' it. Top-level nodes are added in document order: doctype, head, body start, form,
        ''' closing tags.
        ''' </summary>
        <DebuggerNonUserCode>
        Private Sub BuildControlTree(ByVal page As passwords_expiring_default_aspx)
            page.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            InitializeCulture()
            Dim documentStart As LiteralControl = BuildDocumentStart()
            Dim head As HtmlHead
            Dim bodyStart As LiteralControl
            Dim form As HtmlForm
            Dim documentEnd As LiteralControl
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(documentStart)
            head = BuildHead1()
            parser.AddParsedSubObject(head)
            bodyStart = BuildBodyStart()
            parser.AddParsedSubObject(bodyStart)
            form = BuildForm1()
            parser.AddParsedSubObject(form)
            documentEnd = BuildDocumentEnd()
            parser.AddParsedSubObject(documentEnd)
        End Sub

        <DebuggerNonUserCode>
        Protected Overrides Sub FrameworkInitialize()
            ' The base setup runs first and the tree is built next; the file dependencies are then
            ' registered so that a change to either source path marks the page's output as stale.
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            AddWrappedFileDependencies(fileDependencies)
            ' Request.ValidateInput turns on validation of form, query string and cookie values
            ' when they are first read, so code that reads them later in the request is checked.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode>
        Public Overrides Function GetTypeHashCode() As Integer
            ' A fixed value that the page framework uses to identify this page type, for example
            ' when it checks view state.
            Return 1491643485
        End Function

        <DebuggerNonUserCode>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace

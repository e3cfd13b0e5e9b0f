Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports POSReportClass
Imports System.Drawing
Imports POSMySQL
Imports POSOrderProcessReport

''' <summary>
''' Runs a filtered report page. On first load it fills the day, month, year, hour and minute
''' dropdowns from fixed arrays, and fills the product level, group and department dropdowns from
''' the database. A click on BtnShowDataChecker turns the chosen filters into a date range, an
''' optional time window, a weekday list and a row limit, and passes them to
''' OrderProcessReport.DisplayOrderProcessAverageTimeReport. ClsChecker.Prepare_header_checker then
''' turns that result table into the "Show" and "Report" tables of a DataSet, and "Show" is bound to
''' GrShowReport. The product dropdowns cascade, so level decides group and group decides
''' department, and a MySQL connection is opened in Page_Load and closed in Page_Unload on every
''' request.
''' </summary>
Public Class Report_Checker
    Inherits System.Web.UI.Page

    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Text_SectionParam As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DDlProLevel As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents UpdatePanelProlevel As Global.System.Web.UI.UpdatePanel
    Protected WithEvents DdlProductGroup As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DdlProductDept As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents UpdatePanelProducts As Global.System.Web.UI.UpdatePanel
    Protected WithEvents RdoDay As Global.System.Web.UI.WebControls.RadioButton
    Protected WithEvents UpdatePanelDate As Global.System.Web.UI.UpdatePanel
    Protected WithEvents DdlDayByDay As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DdlMonthByDay As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DdlYearByDay As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents RdoMonth As Global.System.Web.UI.WebControls.RadioButton
    Protected WithEvents UpdatePanelMonth As Global.System.Web.UI.UpdatePanel
    Protected WithEvents DdlMonthByMonth As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DdlYearByMonth As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents RdoBetweenDate As Global.System.Web.UI.WebControls.RadioButton
    Protected WithEvents UpdatePanelBetweenDate As Global.System.Web.UI.UpdatePanel
    Protected WithEvents DdlStartDay As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DdlStartMonth As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DdlStartYear As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DdlEndDay As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DdlEndMonth As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DdlEndYear As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CbBetweenTime As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents UpdatePanelBetweenTime As Global.System.Web.UI.UpdatePanel
    Protected WithEvents DdlStartHour As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DdlStartMinute As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DdlEndHour As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DdlEndMinute As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents RdoFast As Global.System.Web.UI.WebControls.RadioButton
    Protected WithEvents RdoLate As Global.System.Web.UI.WebControls.RadioButton
    Protected WithEvents UpdatePanelEvent As Global.System.Web.UI.UpdatePanel
    Protected WithEvents CbDisplay As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents TxtDisplay As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents UpdatePanelDisplay As Global.System.Web.UI.UpdatePanel
    Protected WithEvents Label5 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ChbMonday As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents ChbTueday As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents ChbWednesday As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents ChbThursday As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents ChbFriday As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents ChbSaturday As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents ChbSunday As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents BtnShowDataChecker As Global.System.Web.UI.WebControls.Button
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents UpdateProgress1 As Global.System.Web.UI.UpdateProgress
    Protected WithEvents Print As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents GrShowReport As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents UpdatePanelGrShow As Global.System.Web.UI.UpdatePanel
    Protected WithEvents lbError As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LblSession As Global.System.Web.UI.WebControls.Label
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' objDB supplies the connections, and objCnn holds the page's own connection for the whole
    ''' request until Page_Unload closes it.
    ''' </summary>
    Dim objDB As New POSControl.CDBUtil
    Dim objCnn As New MySql.Data.MySqlClient.MySqlConnection
    Dim ProLevel As New BackOfficeClass.Configuration.CCategory
    Dim DefaultIpAddress As String
    Dim DefaultDbName As String
    Dim StaffID As Integer
    Dim GetIp_DropDown As Integer

    Dim ClsFunc As New ClsFunction
    Dim ClsSql As New ClsInfo
    Public Const GlShopID As Integer = 1
    Dim GlStaffID As String = "1"
    Dim StaffRoleID As String = "1"

    ''' <summary>
    ''' The month names line up by index with arrMonthValue, so the item at index i gets the value
    ''' i+1, and Page_Load selects the current month with Now.Month - 1.
    ''' </summary>
    Private ArrMonth() As String = New String(11) {"January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"}
    Private arrMonthValue() As Integer = New Integer(11) {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12}
    Private ArrDay() As String = New String(30) {" 1  ", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31"}
    Private ArrDayValue() As Integer = New Integer(30) {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31}
    ''' <summary>
    ''' Index 0 is a placeholder label, and the hour "00" starts at index 1, so the label at index i
    ''' shows hour i-1.
    ''' </summary>
    Private ArrHour() As String = New String(24) {"--Hour--", "00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23"}
    ''' <summary>
    ''' The placeholder and "00" both map to 0, so leaving the hour unselected gives the same value
    ''' as choosing midnight; for example, index 3 shows "02" with value 2.
    ''' </summary>
    Private ArrHourValue() As Integer = New Integer(24) {0, 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23}
    Private ArrMinute() As String = New String(4) {"--Minute--", ":00", ":15", ":30", ":45"}
    ''' <summary>
    ''' As with hours, the "--Minute--" placeholder and ":00" both carry 0, so an untouched minute
    ''' list means minute 0.
    ''' </summary>
    Private ArrMinuteValue() As Integer = New Integer(4) {0, 0, 15, 30, 45}



    ''=========================================Event===================================================================
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        ' When the session has no StaffID, GlStaffID falls back to 2, which VB converts to the
        ' string "2"; it is later passed through CInt to SearchProductDept.
        If Session("StaffID") Is Nothing Then
            GlStaffID = 2
        Else
            GlStaffID = Session("StaffID")
        End If

        'StaffRoleID
        If Session("StaffRole") Is Nothing Then
            StaffRoleID = "1"
        Else
            StaffRoleID = Session("StaffRole")
        End If

    End Sub
    ''====================================Page_Load Event==============================================================
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The connection is made on every request, including postbacks, because the dropdown
        ' handlers and the report button all query through objCnn.
        objCnn = objDB.EstablishConnection
        ' The lists are filled only on the first request, because on postbacks the items and
        ' selections come back from ViewState, and adding them again would duplicate every entry.
        If IsPostBack = False Then
            LblSession.Text = Session.SessionID
            Add_day()
            ' Item i of the day lists holds day i+1, so Now.Day - 1 selects today; for example,
            ' day 15 selects index 14.
            DdlDayByDay.SelectedIndex = Now.Day - 1
            DdlStartDay.SelectedIndex = Now.Day - 1
            DdlEndDay.SelectedIndex = Now.Day - 1


            Add_Month()
            DdlMonthByDay.SelectedIndex = Now.Month - 1
            DdlMonthByMonth.SelectedIndex = Now.Month - 1
            DdlStartMonth.SelectedIndex = Now.Month - 1
            DdlEndMonth.SelectedIndex = Now.Month - 1


            Add_Year()
            ' Add_Year puts the current year at index 1, so selecting by value rather than by
            ' index is what picks it.
            DdlYearByDay.SelectedValue = Now.Year
            DdlYearByMonth.SelectedValue = Now.Year
            DdlStartYear.SelectedValue = Now.Year
            DdlEndYear.SelectedValue = Now.Year

            Add_Hour()
            ' Index 0 is the placeholder, so both time ranges start as hour 0 and minute 0 until
            ' the user picks values.
            DdlStartHour.SelectedIndex = 0
            DdlEndHour.SelectedIndex = 0

            Add_Minute()
            DdlStartMinute.SelectedIndex = 0
            DdlEndMinute.SelectedIndex = 0

            ''================================ add Productlevel ==========================================================
            Dim dt As DataTable = ProLevel.GetProductLevelAccess(-999, CInt(StaffRoleID), objCnn)
            ' Product groups and departments are filled after this, because Add_ProductGroup reads
            ' DDlProLevel's selection and Add_ProductDept reads DdlProductGroup's selection.
            ClsFunc.AddDataTableIntoCbo(dt, DDlProLevel, "ProductLevelName", "ProductLevelID", -1, False)

            ''================================ add ProductGroup ============================
            Add_ProductGroup()

            ''================================ add ProductDept =========================== 
            Add_ProductDept()

            ''================================ Disable Textbox ============================
            TxtDisplay.Enabled = False

        End If
    End Sub

    ''=========================================== Proccess ======================================================================
    '============================== Insert day ===================================================================
    Sub Add_day()
        ' The same 31 entries go into all three day lists whatever the month, so a day such as 31
        ' with February can reach the Date constructor in BtnShowDataChecker_Click, where the
        ' outer Catch reports the error.
        For i As Integer = 0 To 30
            DdlDayByDay.Items.Add(ArrDay(i))
            DdlDayByDay.Items(i).Value = ArrDayValue(i)

            DdlStartDay.Items.Add(ArrDay(i))
            DdlStartDay.Items(i).Value = ArrDayValue(i)

            DdlEndDay.Items.Add(ArrDay(i))
            DdlEndDay.Items(i).Value = ArrDayValue(i)
        Next
    End Sub
    '============================== Insert Month =================================================================
    Sub Add_Month()
        For i As Integer = 0 To 11
            DdlMonthByDay.Items.Add(ArrMonth(i))
            DdlMonthByDay.Items(i).Value = arrMonthValue(i)

            DdlMonthByMonth.Items.Add(ArrMonth(i))
            DdlMonthByMonth.Items(i).Value = arrMonthValue(i)

            DdlStartMonth.Items.Add(ArrMonth(i))
            DdlStartMonth.Items(i).Value = arrMonthValue(i)

            DdlEndMonth.Items.Add(ArrMonth(i))
            DdlEndMonth.Items(i).Value = arrMonthValue(i)
        Next
    End Sub
    '============================== Insert Year ==================================================================
    Sub Add_Year()
        ' Four years are added from one before the current year; with a current year Y, the values
        ' are Y-1, Y, Y+1 and Y+2.
        For i As Integer = 0 To 3
            DdlYearByDay.Items.Add(Now.Year + i - 1)
            DdlYearByDay.Items(i).Value = Now.Year + i - 1

            DdlYearByMonth.Items.Add(Now.Year + i - 1)
            DdlYearByMonth.Items(i).Value = Now.Year + i - 1

            DdlStartYear.Items.Add(Now.Year + i - 1)
            DdlStartYear.Items(i).Value = Now.Year + i - 1

            DdlEndYear.Items.Add(Now.Year + i - 1)
            DdlEndYear.Items(i).Value = Now.Year + i - 1
        Next
    End Sub

    Sub Add_Hour()
        ' All 25 entries are added, the placeholder plus 24 hours, so the lists' indexes match the
        ' indexes of ArrHour.
        For i As Integer = 0 To 24
            DdlStartHour.Items.Add(ArrHour(i))
            DdlStartHour.Items(i).Value = ArrHourValue(i)

            DdlEndHour.Items.Add(ArrHour(i))
            DdlEndHour.Items(i).Value = ArrHourValue(i)
        Next
    End Sub

    Sub Add_Minute()
        For i As Integer = 0 To 4
            DdlStartMinute.Items.Add(ArrMinute(i))
            DdlStartMinute.Items(i).Value = ArrMinuteValue(i)

            DdlEndMinute.Items.Add(ArrMinute(i))
            DdlEndMinute.Items(i).Value = ArrMinuteValue(i)
        Next
    End Sub

    ''' <summary>
    ''' The list is cleared first, so reloading after a level change replaces the groups rather than
    ''' appending to them.
    ''' </summary>
    Sub Add_ProductGroup()
        '============================== Insert ProductGroup ==========
        Try
            Dim DtShop As DataTable
            DdlProductGroup.Items.Clear()
            ' With no level selected, the group list stays empty, and Add_ProductDept will then
            ' leave the department list empty too.
            If DDlProLevel.SelectedIndex > -1 Then
                DtShop = ClsSql.SearchProductGroup(objDB, objCnn, CInt(Me.DDlProLevel.SelectedValue))
                ClsFunc.AddDataTableIntoCbo(DtShop, DdlProductGroup, "ProductGroupName", "ProductGroupID", -1, True)
            End If
        Catch ex As Exception
            ' Errors from the lookup are only shown in lbError, so the page still renders with an
            ' empty group list.
            lbError.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' This must run after Add_ProductGroup, because it reads the group selection that
    ''' Add_ProductGroup has just rebuilt.
    ''' </summary>
    Sub Add_ProductDept()
        '=============================== Insert Productdept =======================================================
        Try
            Dim dtProductDept As DataTable
            DdlProductDept.Items.Clear()
            If DdlProductGroup.SelectedIndex > -1 Then
                dtProductDept = ClsSql.SearchProductDept(objDB, objCnn, CInt(GlStaffID), DdlProductGroup.SelectedValue)
                ClsFunc.AddDataTableIntoCbo(dtProductDept, DdlProductDept, "ProductDeptName", "ProductDeptID", 0, True)
            End If
        Catch ex As Exception
            lbError.Text = ex.Message
        End Try
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Unload

        ' This closes the connection opened in Page_Load, after all event handlers for the request
        ' have run.
        objCnn.Close()


    End Sub

    ''' <summary>
    ''' TxtDisplay is editable only while CbDisplay is checked; Page_Load disables it at first, to
    ''' match the unchecked box.
    ''' </summary>
    Protected Sub CbDisplay_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If CbDisplay.Checked = False Then
            TxtDisplay.Enabled = False
        Else
            TxtDisplay.Enabled = True
        End If
    End Sub

    '================================================== show data ================================================================

    Protected Sub BtnShowDataChecker_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnShowDataChecker.Click
        ' The report flows from the filters to _dtSource and _result through
        ' DisplayOrderProcessAverageTimeReport, then to _ds through Prepare_header_checker, then
        ' to the grid and the session.
        Dim _clsCheck As ClsChecker
        Dim _ds As New DataSet
        Dim _dtSource As DataTable

        _clsCheck = New ClsChecker
        _dtSource = New DataTable
        Dim _result As String = ""
        '============================================
        '=   EstablishConnection
        '============================================
        Dim _objCnn As New MySql.Data.MySqlClient.MySqlConnection
        Dim _dt As New DataTable
        ' When GetIp_DropDown is 0, the page's own connection is reused; otherwise the IP address
        ' and database name stored for the selected product level decide which server to connect
        ' to.
        If GetIp_DropDown = 0 Then

            _objCnn = objCnn
        Else
            _dt = ClsSql.Search_Ip_And_Base(objDB, objCnn, CInt(Me.DDlProLevel.SelectedValue))
            If _dt.Rows.Count > 0 Then
                Try
                    ' Only the first row returned by the lookup is used, and the grid is cleared
                    ' so results from an earlier query don't stay visible.
                    _objCnn = objDB.EstablishConnection(_dt.Rows(0)("IpAddress"), _dt.Rows(0)("DatabaseName"))
                    Me.GrShowReport.DataSource = Nothing
                    Me.GrShowReport.DataBind()
                Catch ex As Exception
                    ' The alert is registered as a startup script, so it appears once the update
                    ' finishes; the same message is shown whether the lookup found no row or the
                    ' connection failed.
                    ScriptManager.RegisterStartupScript(Me, GetType(String), "test", "<script> alert('ไม่มี ip หรือ Database Name จากคลังที่ท่านเลือก');</script>", False)
                End Try
            Else
                ScriptManager.RegisterStartupScript(Me, GetType(String), "test", "<script> alert('ไม่มี ip หรือ Database Name จากคลังที่ท่านเลือก');</script>", False)
                Me.GrShowReport.DataSource = Nothing
                Me.GrShowReport.DataBind()
            End If
        End If
        Dim _IsLate As Boolean
        Dim _DisplayTop As Integer
        Dim _Bdate As Date
        Dim _Edate As Date
        Dim _Sunday As String
        Dim _BTime As DateTime
        Dim _ETime As DateTime

        Try
            ' Exactly one of the three date modes is expected to be checked; if none is, _Bdate
            ' and _Edate keep the default Date value.
            If RdoDay.Checked = True Then
                ' In single-day mode the start and end dates are the same day, so the range covers
                ' just that date.
                _Bdate = New Date(DdlYearByDay.SelectedValue, DdlMonthByDay.SelectedValue, DdlDayByDay.SelectedValue)
                _Edate = New Date(DdlYearByDay.SelectedValue, DdlMonthByDay.SelectedValue, DdlDayByDay.SelectedValue)
            End If
            If RdoMonth.Checked = True Then
                ' DaysInMonth gives the last day of the month; for example, February 2024 gives
                ' 29, so the range runs from 1 to 29 February.
                Dim _Benddate As Integer = Date.DaysInMonth(DdlYearByMonth.SelectedValue, DdlMonthByMonth.SelectedValue)
                Dim _Bmonth As Integer = DdlMonthByMonth.SelectedValue
                Dim _Byear As Integer = DdlYearByMonth.SelectedValue
                _Bdate = New Date(_Byear, _Bmonth, 1)
                _Edate = New Date(_Byear, _Bmonth, _Benddate)
            End If
            If RdoBetweenDate.Checked = True Then
                ' In between-date mode the start and end dates come from separate dropdowns, and
                ' nothing here checks that the start comes before the end.
                _Bdate = New Date(DdlStartYear.SelectedValue, DdlStartMonth.SelectedValue, DdlStartDay.SelectedValue)
                _Edate = New Date(DdlEndYear.SelectedValue, DdlEndMonth.SelectedValue, DdlEndDay.SelectedValue)
            End If
            ' Both times are built on the start date from the between-date lists, whatever date
            ' mode is selected, so only their hour and minute parts differ.
            If CbBetweenTime.Checked = True Then
                Dim _StartYear As Integer = DdlStartYear.SelectedValue
                Dim _StartMonth As Integer = DdlStartMonth.SelectedValue
                Dim _StartDay As Integer = DdlStartDay.SelectedValue
                _BTime = New Date(_StartYear, _StartMonth, _StartDay, DdlStartHour.SelectedValue, DdlStartMinute.SelectedValue, 0)
                _ETime = New Date(_StartYear, _StartMonth, _StartDay, DdlEndHour.SelectedValue, DdlEndMinute.SelectedValue, 0)
            End If
            ' If neither RdoFast nor RdoLate is checked, _IsLate keeps its default value, False.
            If RdoFast.Checked = True Then
                _IsLate = False
            End If
            If RdoLate.Checked = True Then
                _IsLate = True
            End If
            ' An empty box means 0; text that is not a whole number makes CInt throw, and the
            ' outer Catch shows that error.
            If TxtDisplay.Text = "" Then
                _DisplayTop = 0
            Else
                _DisplayTop = CInt(TxtDisplay.Text)
            End If
            ' The checked days build a comma-separated list in which Sunday is 1 and Saturday is
            ' 7, always in that order. For example, Sunday and Wednesday give "1,4", and no boxes
            ' checked gives an empty string.
            If ChbSunday.Checked = True Then
                _Sunday = "1"
            Else
                _Sunday = ""
            End If
            If ChbMonday.Checked = True Then
                If _Sunday <> "" Then
                    _Sunday &= (",2")
                Else
                    _Sunday = ("2")
                End If
            End If
            If ChbTueday.Checked = True Then
                If _Sunday <> "" Then
                    _Sunday &= (",3")
                Else
                    _Sunday = ("3")
                End If
            End If
            If ChbWednesday.Checked = True Then
                If _Sunday <> "" Then
                    _Sunday &= (",4")
                Else
                    _Sunday = ("4")
                End If
            End If
            If ChbThursday.Checked = True Then
                If _Sunday <> "" Then
                    _Sunday &= (",5")
                Else
                    _Sunday = ("5")
                End If
            End If
            If ChbFriday.Checked = True Then
                If _Sunday <> "" Then
                    _Sunday &= (",6")
                Else
                    _Sunday = ("6")
                End If
            End If
            If ChbSaturday.Checked = True Then
                If _Sunday <> "" Then
                    _Sunday &= (",7")
                Else
                    _Sunday = ("7")
                End If
            End If
            ' When the call returns False, lbError shows whatever message _result holds and
            ' nothing is bound, so the grid keeps its previous contents.
            If OrderProcessReport.DisplayOrderProcessAverageTimeReport(objDB, objCnn, LblSession.Text, DDlProLevel.SelectedValue, _Bdate, _Edate, _Sunday, CbBetweenTime.Checked, _BTime, _ETime, DdlProductGroup.SelectedValue, DdlProductDept.SelectedValue, _IsLate, _DisplayTop, _dtSource, _result) = False Then
                lbError.Text = _result
                Return
            End If

            Try
                If _clsCheck.Prepare_header_checker(_result, _ds, _dtSource) = False Then
                    ' Single quotes are escaped so that the message can't end the JavaScript
                    ' string early; addScriptTags is True here, so no script tags are written by
                    ' hand.
                    ScriptManager.RegisterStartupScript(Me, GetType(String), "Test", "alert('" & _result.Replace("'", "\'") & "')", True)
                    Exit Sub
                Else
                    ' An empty "Show" table gets the no-result row, and both session entries are
                    ' cleared, so paging can't rebind stale data.
                    If _ds.Tables("Show").Rows.Count > 0 Then
                        GrShowReport.DataSource = _ds.Tables("Show")
                        GrShowReport.DataBind()
                        ' Paging in GrShowReport_PageIndexChanging rebinds from Session("GlShow")
                        ' instead of running the query again; "Report" is stored next to it.
                        Session("GlShow") = _ds.Tables("Show")
                        Session("GlReport") = _ds.Tables("Report")
                    Else
                        ShowNoResultFound(_ds.Tables("Show"), GrShowReport)
                        Session("GlShow") = Nothing
                        Session("GlReport") = Nothing
                    End If
                End If
            Catch ex As Exception
                lbError.Text = ex.Message
                Return
            End Try
        Catch ex As Exception
            lbError.Text = ex.Message
            ' Any error from building the dates or from the calls above is shown both in lbError
            ' and in an alert, with its single quotes escaped.
            ScriptManager.RegisterStartupScript(Me, GetType(String), "test", "<script> alert('" & ex.Message.Replace("'", "\'") & "');</script>", False)
        End Try

    End Sub

    ''' <summary>
    ''' This shows a single centred red message across the grid in place of data rows, by binding
    ''' one blank row and then replacing that row's cells.
    ''' </summary>
    Private Sub ShowNoResultFound(ByVal source As DataTable, ByVal gv As GridView)
        ' The blank row is added to the caller's DataTable itself, so the table is changed as well
        ' as displayed.
        source.Rows.Add(source.NewRow()) ' create a new blank row to the DataTable
        ' Bind the DataTable which contain a blank row to the GridView
        gv.DataSource = source
        gv.DataBind()
        ' Get the total number of columns in the GridView to know what the Column Span should be
        Dim columnsCount As Integer = gv.Columns.Count
        ' Binding the blank row produced a real grid row, and here its cells are swapped for one
        ' cell that spans the counted columns.
        gv.Rows(0).Cells.Clear()
        ' clear all the cells in the row
        gv.Rows(0).Cells.Add(New TableCell())
        'add a new blank cell
        gv.Rows(0).Cells(0).ColumnSpan = columnsCount
        'set the column span to the new added cell
        ' You can set the styles here
        gv.Rows(0).Cells(0).HorizontalAlign = HorizontalAlign.Center
        gv.Rows(0).Cells(0).ForeColor = Drawing.Color.Red
        gv.Rows(0).Cells(0).Text = "NO RESULT FOUND!"
    End Sub

    ''' <summary>
    ''' The grid is rebound from the session copy, because the data from the last search is not kept
    ''' in ViewState; after a no-result search this is Nothing.
    ''' </summary>
    Protected Sub GrShowReport_PageIndexChanging(ByVal sender As Object, ByVal e As GridViewPageEventArgs) Handles GrShowReport.PageIndexChanging
        GrShowReport.PageIndex = e.NewPageIndex
        Me.GrShowReport.DataSource = Session("GlShow")
        GrShowReport.DataBind()
    End Sub

    ''' <summary>
    ''' Only data rows are changed, and the second cell is left-aligned, which assumes the grid has
    ''' at least two columns.
    ''' </summary>
    Protected Sub GrShowReport_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles GrShowReport.RowDataBound
        ''=========================================== Column Table ===============================================================
        If e.Row.RowType = DataControlRowType.DataRow Then
            e.Row.Cells(1).HorizontalAlign = HorizontalAlign.Left
        End If
    End Sub

    ''' <summary>
    ''' Both lists are rebuilt in order, because the department list depends on the group selection
    ''' that reloading the groups has just reset.
    ''' </summary>
    Protected Sub DDlProLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Add_ProductGroup()
        Add_ProductDept()
    End Sub

    ''' <summary>
    ''' Changing the group only affects departments, so the group list itself is left as it is.
    ''' </summary>
    Protected Sub DdlProductGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Add_ProductDept()
    End Sub

End Class

Imports System.Data
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.IO
Imports System.Web.HttpContext

Partial Class EMR_SocialComplaintExam
    Inherits System.Web.UI.Page

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' Mono validates a text field's event when it raises its change, in the posted order: after the check list's
        ' handler has rebound the grid, the grid's old fields fail it. So the page validates no events.
        EnableEventValidation = False
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Dim clsCommFun As New GenFunction
            clsCommFun.CheckSession()
            DisableControls()
            LoadItems()
            LoadComplaints()
            ' hidRptRowCount keeps how many rows the first load put in the grid. Save reads it so
            ' that a grid the user later empties by deleting rows still goes to EMRItemBLL.Save as
            ' an empty list, while a grid that was empty from the start is refused.
            hidRptRowCount.Value = rptComplaintExam.Items.Count
        Else
            ' Every postback sets hdnChanged to "1", whichever control raised it, including the
            ' save button.
            hdnChanged.Value = "1"
        End If

    End Sub

    ''' <summary>
    ''' Builds the grid's table with the same eight columns that LoadRepeater and the item command
    ''' rebuild, so every bind has one shape. Current entries for the consultation come first. Only
    ''' when there are none does it fall back to the "Previous" entries, keeping just the items the
    ''' doctor's settings flag for carrying over. It also fills the read-only previous-entries grid,
    ''' sets the titles and mandatory marks, and ticks checklist entries for the rows shown. On
    ''' error it logs, shows a message and returns False, which Page_Load does not check.
    ''' </summary>
    Private Function LoadComplaints() As Boolean
        Dim clsOPConsult As New OpConsultBLL
        Dim OpConsultDto As New OpConsultDto
        Dim dtComplaintExam As New DataTable
        Dim dtPrevData As New DataTable
        Dim rowDtVal As DataRow
        Dim LoadComplExamDTO As DataTable
        Dim dtPrev As New DataTable
        Dim CurRowCount As Integer = 0
        Dim EMRItemBLL As New EMRItemBLL
        Dim Type As String = ""

        Dim dcComp As DoctorSettingsDto = New DoctorSettingsDto
        Dim DoctorSettingsBLL As New SettingsBLL
        Dim CountVal As Integer = 0
        dcComp = DoctorSettingsBLL.GetDoctorSettings(Request("DoCode"))

        Try
            ' The OpnKey of this consultation keys every later load in this method.
            OpConsultDto = clsOPConsult.GetOpConsultation(Request("VisitNo"), Request("pt_no"), Request("DoCode"), "N")

            dtComplaintExam.Columns.Add("Slno")
            dtComplaintExam.Columns.Add("Desc")
            dtComplaintExam.Columns.Add("UseNo")
            dtComplaintExam.Columns.Add("UseYes")
            dtComplaintExam.Columns.Add("ItemSlno")
            dtComplaintExam.Columns.Add("Period")
            dtComplaintExam.Columns.Add("PeriodType")
            dtComplaintExam.Columns.Add("Details")

            ' Type is still empty here, so this is the current-entries query. CountVal records
            ' whether it returned anything, and that decides whether the fallback below runs.
            dtPrevData = EMRItemBLL.LoadCompExam(OpConsultDto.OpnKey, Val(Request("Type")), Request("pt_no"), Request("DoCode"), Type, "", 0)
            If dtPrevData.Rows.Count > 0 Then
                CountVal = 1
            Else
                CountVal = 0
            End If
            For i As Integer = 0 To dtPrevData.Rows.Count - 1

                ' Slno numbers rows from 1. DeleteRow later compares the clicked row's hidden Slno
                ' with each row's, so the numbers only need to be unique.
                CurRowCount = CurRowCount + 1
                rowDtVal = dtComplaintExam.NewRow
                rowDtVal("Slno") = CurRowCount
                rowDtVal("Desc") = dtPrevData.Rows(i)("DESCRIPTION")
                rowDtVal("UseNo") = dtPrevData.Rows(i)("UseNo")
                rowDtVal("UseYes") = dtPrevData.Rows(i)("UseYes")
                rowDtVal("ItemSlno") = dtPrevData.Rows(i)("ITEMSLNO")
                rowDtVal("Period") = dtPrevData.Rows(i)("PERIOD")
                rowDtVal("PeriodType") = dtPrevData.Rows(i)("PERIODTYPE")
                rowDtVal("Details") = dtPrevData.Rows(i)("REMARKS")
                dtComplaintExam.Rows.Add(rowDtVal)

            Next

            rptComplaintExam.DataSource = dtComplaintExam
            rptComplaintExam.DataBind()

            ' load previous entries
            dtPrevData = EMRItemBLL.LoadCompExamByPatientNo(OpConsultDto.OpnKey, Request("pt_no"), Val(Request("Type")))
            ' The previous-entries block stays hidden and unbound unless this query returns rows,
            ' so that grid has a header only when it has items.
            If dtPrevData.Rows.Count > 0 Then
                divPrevious_Entries.Visible = True
                rptPreviousComplaints.DataSource = dtPrevData
                rptPreviousComplaints.DataBind()
            End If

            ' CountVal 0 means the current-entries query was empty. Rows carried over here get no
            ' UseNo or UseYes value.
            If CountVal = 0 Then
                Type = "Previous"
                Dim clsITBll As New EMRItemBLL
                dtPrevData = EMRItemBLL.LoadCompExam(OpConsultDto.OpnKey, Val(Request("Type")), Request("pt_no"), Request("DoCode"), Type, "", 0)
                If dtPrevData.Rows.Count > 0 Then
                    For l As Integer = 0 To dtPrevData.Rows.Count - 1

                        ' CurRowCount advances even for rows that are not kept, so numbers can
                        ' skip. With three previous items where only the first and third are
                        ' flagged, the grid shows Slno 1 and 3, which are still unique.
                        CurRowCount = CurRowCount + 1
                        rowDtVal = dtComplaintExam.NewRow
                        rowDtVal("Slno") = CurRowCount
                        rowDtVal("Desc") = dtPrevData.Rows(l)("DESCRIPTION")
                        rowDtVal("ItemSlno") = dtPrevData.Rows(l)("ITEMSLNO")
                        rowDtVal("Period") = dtPrevData.Rows(l)("PERIOD")
                        rowDtVal("PeriodType") = dtPrevData.Rows(l)("PERIODTYPE")
                        rowDtVal("Details") = dtPrevData.Rows(l)("REMARKS")

                        Dim ItemSlno As Long = CType(dtPrevData.Rows(l)("ITEMSLNO"), Long)
                        LoadComplExamDTO = clsITBll.LoadPrevData(Request("DoCode"), ItemSlno)
                        If LoadComplExamDTO.Rows.Count > 0 Then
                            For intdtl As Integer = 0 To LoadComplExamDTO.Rows.Count - 1
                                ' A row is carried over only when LoadPrevData returns a row for
                                ' the same item whose EDC_LOADPREVCOMPLAINTS is "Y". Items with no
                                ' such settings row are dropped.
                                If LoadComplExamDTO.Rows(intdtl)("EDN_SLNO") = dtPrevData.Rows(l)("ITEMSLNO") Then
                                    If LoadComplExamDTO.Rows(intdtl)("EDC_LOADPREVCOMPLAINTS") = "Y" Then
                                        rowDtVal("Details") = dtPrevData.Rows(l)("REMARKS")
                                        dtComplaintExam.Rows.Add(rowDtVal)
                                    End If
                                End If
                            Next
                        End If

                    Next
                    ' The grid is rebound only when previous rows came back; otherwise the
                    ' current-entries bind above, possibly empty, stays in place.
                    rptComplaintExam.DataSource = dtComplaintExam
                    rptComplaintExam.DataBind()
                End If
            End If

            ' set focus to description
            rptComplaintExam.Controls(rptComplaintExam.Controls.Count - 1).Controls(0).FindControl("txtFootDesc").Focus()
            ' SetScreenInfo and SetMandatory reach into controls that the bind above created, so
            ' they must run after it. The focus call before them uses the repeater's last child,
            ' which is its footer.
            SetScreenInfo()
            SetMandatory()
            ' selecting items from checklist

            For i As Integer = 0 To rptComplaintExam.Items.Count - 1
                ' This is needed because LoadItems ran before any grid rows existed. The match is
                ' by string equality between the checklist value (EDN_SLNO) and the row's hidden
                ' item number.
                For Each li As ListItem In chkItems.Items
                    If li.Value = CType(rptComplaintExam.Items(i).FindControl("txtItemSlno"), HtmlInputHidden).Value And li.Selected = False Then
                        li.Selected = True
                    End If
                Next
            Next
            Return True
        Catch ex As Exception
            Dim objGen As New GenFunction
            ' Each handler on this page logs the method name, message and URL, then shows its own
            ' error text in the browser instead of letting the exception reach the page.
            objGen.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Load Habit.');")

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the checklist from the doctor's favourites for this screen type, falls back to every
    ''' item of the type when there are none, and says which in lblFavMessage. Favourites are keyed
    ''' by the DoCode held in session, while the fallback and the rest of the page use the request's
    ''' values. After binding, entries whose value equals a grid row's hidden item number are ticked
    ''' again. This matters when btnFavClose reloads the list under an existing grid, because
    ''' DataBind replaces the items and their selections.
    ''' </summary>
    Private Function LoadItems() As Boolean
        Dim DTO As DataTable
        Dim EMRItemBLL As New EMRItemBLL
        Dim complainttitem As HtmlInputHidden
        Dim ItemCount As Integer
        Dim RptCount As Integer

        DTO = New DataTable
        Try
            ' load fav items
            DTO = EMRItemBLL.GetEmrFavouriteItems(Val(Request("Type")), CType(Session("DoCode"), String), "", "")
            If DTO.Rows.Count = 0 Then
                lblFavMessage.InnerText = "No Items in your favourites. Shown all items."
                DTO = EMRItemBLL.GetEmrItems(Request("Type"), "", "", "")
                If DTO.Rows.Count = 0 Then
                    lblFavMessage.InnerText = "No Items added."
                End If
            Else
                lblFavMessage.InnerText = "Items shown from your favourites."
            End If

            ' Entry values are EDN_SLNO, the same numbers that grid rows keep in txtItemSlno, so
            ' the checklist and the grid are matched by value throughout the page.
            chkItems.RepeatColumns = 5
            chkItems.DataSource = DTO
            chkItems.DataTextField = "EDC_DESC"
            chkItems.DataValueField = "EDN_SLNO"
            chkItems.DataBind()
            If rptComplaintExam.Items.Count > 0 Then

                For ItemCount = 0 To rptComplaintExam.Items.Count - 1
                    complainttitem = CType(rptComplaintExam.Items(ItemCount).FindControl("txtItemSlno"), HtmlInputHidden)
                    For RptCount = 0 To chkItems.Items.Count - 1
                        ' Comparison is by string, so "10" and "010" would not match.
                        If chkItems.Items(RptCount).Value = complainttitem.Value Then
                            chkItems.Items(RptCount).Selected = True
                        End If
                    Next
                Next
            End If
            Return True
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Load Favourites.');")

            Return False
        End Try

    End Function

    Private Function FillVitals() As Boolean
        Try
            Dim VitalsDto As New VitalsDto
            Dim clsVitals As New VitalsBLL
            Dim dtPrevVitals As New DataTable
            Dim dtCurVitals As New DataTable
            Dim PrevDisplayDate As String = ""

            dtPrevVitals = clsVitals.Retrieve(Request("PT_No"), 5, Date.MinValue)

            Return True
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Fill Vitals.');")

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Puts the request's Type into txtScreenType and sets the page title and the description
    ''' column headers of both grids. Type 7 and any other value give the same labels; other values
    ''' also force txtScreenType to 1, so Type 3, for example, ends up as 1. Header controls are
    ''' found as the first child of each repeater, which exists only after a bind, so every caller
    ''' runs this after DataBind. Failures are logged and shown.
    ''' </summary>
    Private Function SetScreenInfo() As Boolean
        Try
            txtScreenType.Value = Request("Type")

            Select Case Val(Request("Type"))
                Case 7
                    lblTitle.InnerText = "Social History"
                    CType(rptComplaintExam.Controls(0).Controls(0).FindControl("lblDescriptionTitle"), Label).Text = "Habit Name"
                    ' The previous-entries grid is bound only when it has rows, so its header is
                    ' looked up only then.
                    If rptPreviousComplaints.Items.Count > 0 Then
                        CType(rptPreviousComplaints.Controls(0).Controls(0).FindControl("lblDescriptionTitle"), Label).Text = "Habit Name"
                    End If

                Case Else
                    lblTitle.InnerText = "Social History"
                    CType(rptComplaintExam.Controls(0).Controls(0).FindControl("lblDescriptionTitle"), Label).Text = "Habit Name"
                    If rptPreviousComplaints.Items.Count > 0 Then
                        CType(rptPreviousComplaints.Controls(0).Controls(0).FindControl("lblDescriptionTitle"), Label).Text = "Habit Name"
                    End If
                    txtScreenType.Value = 1
            End Select

        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Load Page.');")

        End Try

    End Function

    ''' <summary>
    ''' Rebinding the grid creates new detail boxes without the Mandatory class, so SetMandatory
    ''' must run again after LoadRepeater.
    ''' </summary>
    Protected Sub chkItems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles chkItems.SelectedIndexChanged
        LoadRepeater()
        SetMandatory()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid to follow the checklist while keeping what the user typed. An empty grid
    ''' becomes one new row per ticked entry. Otherwise an existing row is kept if its item is still
    ''' ticked or is not in the checklist at all, such as free-text rows, and dropped if its item
    ''' was unticked. Ticked entries with no row are then appended. Example: rows for items 10, 20
    ''' and a free-text 0, with checklist 10, 20, 30; unticking 20 and ticking 30 gives rows 10, 0,
    ''' 30 numbered 1, 2, 3.
    ''' </summary>
    Private Function LoadRepeater() As Boolean
        Dim dtComplaintExam As New DataTable
        Dim dr As DataRow
        Dim complaintitem As HtmlInputHidden
        Dim found As Boolean = False
        dtComplaintExam.Columns.Add("Slno")
        dtComplaintExam.Columns.Add("Desc")
        dtComplaintExam.Columns.Add("UseNo")
        dtComplaintExam.Columns.Add("UseYes")
        dtComplaintExam.Columns.Add("ItemSlno")
        dtComplaintExam.Columns.Add("Period")
        dtComplaintExam.Columns.Add("PeriodType")
        dtComplaintExam.Columns.Add("Details")
        Dim SerialNo As Integer

        Try
            ' New rows default to Yes ticked, No clear and a period type index of "0".
            If rptComplaintExam.Items.Count = 0 Then
                ' initial load
                For Each li As ListItem In chkItems.Items
                    If li.Selected Then
                        SerialNo = SerialNo + 1
                        dr = dtComplaintExam.NewRow()
                        dr("Desc") = li.Text
                        dr("UseNo") = 0
                        dr("UseYes") = 1
                        dr("Slno") = SerialNo
                        dr("PeriodType") = "0"
                        dr("ItemSlno") = li.Value
                        dtComplaintExam.Rows.Add(dr)
                    End If
                Next
                dtComplaintExam.AcceptChanges()
            Else
                ' remove checks
                For i As Integer = 0 To rptComplaintExam.Items.Count - 1
                    With rptComplaintExam.Items(i)
                        complaintitem = CType(.FindControl("txtItemSlno"), HtmlInputHidden)
                        found = False

                        ' found becomes True for a matching entry whether or not it is ticked.
                        ' Only a ticked match is copied, so an unticked match is dropped and a row
                        ' with no match survives through the found = False branch.
                        For Each li As ListItem In chkItems.Items
                            If li.Value = complaintitem.Value Then
                                If li.Selected Then
                                    ' if item is  selected add
                                    SerialNo = SerialNo + 1
                                    dr = dtComplaintExam.NewRow
                                    dr("Slno") = SerialNo
                                    dr("Desc") = CType(.FindControl("lblItem"), Label).Text
                                    ' Values are read back from the posted controls rather than a
                                    ' stored table, so edits made in the browser survive the
                                    ' rebind. PeriodType keeps the select's index, which
                                    ' ItemDataBound feeds back into SelectedIndex.
                                    dr("UseNo") = IIf(CType(.FindControl("chkNo"), HtmlInputCheckBox).Checked = True, 1, 0)
                                    dr("UseYes") = IIf(CType(.FindControl("chkYes"), HtmlInputCheckBox).Checked = True, 1, 0)
                                    dr("ItemSlno") = CType(.FindControl("txtItemSlno"), HtmlInputHidden).Value
                                    dr("Period") = CType(.FindControl("txtPeriod"), HtmlInputText).Value
                                    dr("PeriodType") = CType(.FindControl("cmbPeriodType"), HtmlSelect).SelectedIndex
                                    dr("Details") = CType(.FindControl("txtDetails"), HtmlTextArea).Value
                                    dtComplaintExam.Rows.Add(dr)
                                    found = True
                                    Exit For
                                Else
                                    ' remove item

                                    found = True
                                End If
                            End If
                        Next

                        If found = False Then

                            ' not selected add item
                            SerialNo = SerialNo + 1
                            dr = dtComplaintExam.NewRow
                            dr("Slno") = SerialNo
                            dr("Desc") = CType(.FindControl("lblItem"), Label).Text
                            dr("UseNo") = IIf(CType(.FindControl("chkNo"), HtmlInputCheckBox).Checked = True, 1, 0)
                            dr("UseYes") = IIf(CType(.FindControl("chkYes"), HtmlInputCheckBox).Checked = True, 1, 0)
                            dr("ItemSlno") = CType(.FindControl("txtItemSlno"), HtmlInputHidden).Value
                            dr("Period") = CType(.FindControl("txtPeriod"), HtmlInputText).Value
                            dr("PeriodType") = CType(.FindControl("cmbPeriodType"), HtmlSelect).SelectedIndex
                            dr("Details") = CType(.FindControl("txtDetails"), HtmlTextArea).Value
                            dtComplaintExam.Rows.Add(dr)
                        End If


                    End With
                Next
                dtComplaintExam.AcceptChanges()
                For Each li As ListItem In chkItems.Items
                    ' found is reset on every pass and the loop stops on a match, so afterwards
                    ' found is True only when some row already carries this ticked entry's value.
                    For i As Integer = 0 To dtComplaintExam.Rows.Count - 1
                        found = False
                        If li.Selected Then
                            If dtComplaintExam.Rows(i)("ItemSlno") = li.Value Then
                                found = True
                                Exit For
                            End If
                        End If
                    Next
                    If li.Selected AndAlso found = False Then
                        SerialNo = SerialNo + 1
                        ' Appended rows leave Period, PeriodType and Details empty; ItemDataBound
                        ' treats an empty period type as index 0.
                        dr = dtComplaintExam.NewRow
                        dr("Desc") = li.Text
                        dr("Slno") = SerialNo
                        dr("ItemSlno") = li.Value
                        dr("UseNo") = "0"
                        dr("UseYes") = "1"
                        dtComplaintExam.Rows.Add(dr)
                    End If
                Next
                dtComplaintExam.AcceptChanges()
            End If

            rptComplaintExam.DataSource = dtComplaintExam
            rptComplaintExam.DataBind()
            ' The bind recreated the header, so the titles are set again. The script then hides
            ' divDictIndicator in the browser.
            SetScreenInfo()

            ' set focus to description
            rptComplaintExam.Controls(rptComplaintExam.Controls.Count - 1).Controls(0).FindControl("txtFootDesc").Focus()
            RunScript(" $('#divDictIndicator').hide();")
            Return True
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Load Habits.');")

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both commands rebuild the whole grid from the posted controls, renumber Slno from 1 and
    ''' rebind, so the user's edits to existing rows are kept. AddRow appends the footer entry after
    ''' validating it. DeleteRow leaves out the clicked row and then makes the checklist ticks match
    ''' the remaining rows. Warnings exit before any rebind, so the grid keeps the rows it already
    ''' had.
    ''' </summary>
    Protected Sub rptComplaintExam_ItemCommand(source As Object, e As RepeaterCommandEventArgs) Handles rptComplaintExam.ItemCommand
        Try
            Dim dtComplaintExam As New DataTable
            Dim dr As DataRow
            Dim SlNoSerial As Integer
            Dim complaintitem As HtmlInputHidden
            Dim i As Integer
            Dim j As Integer
            SlNoSerial = 0

            i = 0

            Select Case e.CommandName
                Case "AddRow"
                    With rptComplaintExam
                        ' store table
                        dtComplaintExam.Columns.Add("Slno")
                        dtComplaintExam.Columns.Add("Desc")
                        dtComplaintExam.Columns.Add("UseNo")
                        dtComplaintExam.Columns.Add("UseYes")
                        dtComplaintExam.Columns.Add("ItemSlno")
                        dtComplaintExam.Columns.Add("Period")
                        dtComplaintExam.Columns.Add("PeriodType")
                        dtComplaintExam.Columns.Add("Details")

                        For j = 0 To rptComplaintExam.Items.Count - 1
                            dr = dtComplaintExam.NewRow()
                            ''start of seriall numbering in table
                            SlNoSerial = SlNoSerial + 1
                            dr("SlNo") = SlNoSerial
                            ''end of serial numbering in table
                            dr("Desc") = CType(.Items(j).FindControl("lblItem"), Label).Text
                            dr("UseNo") = IIf(CType(.Items(j).FindControl("chkNo"), HtmlInputCheckBox).Checked = True, 1, 0)
                            dr("UseYes") = IIf(CType(.Items(j).FindControl("chkYes"), HtmlInputCheckBox).Checked = True, 1, 0)
                            dr("ItemSlno") = CType(.Items(j).FindControl("txtItemSlno"), HtmlInputHidden).Value
                            dr("Period") = CType(.Items(j).FindControl("txtPeriod"), HtmlInputText).Value
                            dr("PeriodType") = CType(.Items(j).FindControl("cmbPeriodType"), HtmlSelect).SelectedIndex
                            dr("Details") = CType(.Items(j).FindControl("txtDetails"), HtmlTextArea).Value
                            dtComplaintExam.Rows.Add(dr)
                        Next

                    End With

                    ' Add row to variable...
                    With rptComplaintExam.Controls(rptComplaintExam.Controls.Count - 1).Controls(0)
                        ' The repeater's last child is the footer item. An empty txtFootItemSerial
                        ' means no habit was chosen or typed, so the add is refused.
                        complaintitem = CType(.FindControl("txtFootItemSerial"), HtmlInputHidden)
                        If complaintitem.Value = "" Then
                            RunScript("ShowError('Warning','Enter Habit Name');")
                            CType(.FindControl("txtFootDesc"), HtmlInputText).Focus()
                            Exit Sub
                        End If

                        ' if new row is not selected from checklist or not yet in the table, add row to the table
                        If complaintitem.Value = 0 OrElse (dtComplaintExam.Select("ItemSlno='" & complaintitem.Value & "'").Count = 0 And complaintitem.Value <> "") Then

                            dr = dtComplaintExam.NewRow()

                            ''start of seriall numbering in table
                            SlNoSerial = SlNoSerial + 1
                            dr("SlNo") = SlNoSerial
                            ''end of serial numbering in table
                            dr("Desc") = CType(.FindControl("txtFootDesc"), HtmlInputText).Value
                            dr("UseNo") = IIf(CType(.FindControl("chkNo"), HtmlInputCheckBox).Checked = True, 1, 0)
                            dr("UseYes") = IIf(CType(.FindControl("chkYes"), HtmlInputCheckBox).Checked = True, 1, 0)
                            ' When neither Yes nor No is ticked in the footer, Yes is assumed.
                            If dr("UseNo") = 0 And dr("UseYes") = 0 Then
                                dr("UseYes") = 1
                            End If
                            dr("ItemSlno") = complaintitem.Value
                            dr("Period") = CType(.FindControl("txtFootPeriod"), HtmlInputText).Value
                            ' Period type is the footer select's index, the same form that
                            ' existing rows keep.
                            dr("PeriodType") = CType(.FindControl("cmbPeriodType"), HtmlSelect).SelectedIndex
                            dr("Details") = CType(.FindControl("txtFootItemDesc"), HtmlTextArea).Value
                            dtComplaintExam.Rows.Add(dr)

                            ' select item from checklist
                            For Each li As ListItem In chkItems.Items
                                If li.Selected = False Then
                                    If li.Value = complaintitem.Value Then
                                        li.Selected = True
                                    End If
                                End If

                            Next
                        Else
                            ' item already exist
                            If complaintitem.Value <> 0 Then
                                RunScript("ShowError('Warning','Habit already added.');")
                                CType(.FindControl("txtFootDesc"), HtmlInputText).Focus()
                                Exit Sub
                            End If

                        End If

                    End With

                    dtComplaintExam.AcceptChanges()
                    rptComplaintExam.DataSource = dtComplaintExam
                    rptComplaintExam.DataBind()
                    SetScreenInfo()

                    ' set focus to description
                    rptComplaintExam.Controls(rptComplaintExam.Controls.Count - 1).Controls(0).FindControl("txtFootDesc").Focus()

                ' Rows are kept unless their hidden Slno equals the command argument. Deleting
                ' Slno 2 of 1, 2, 3 leaves two rows, with the former 3 renumbered to 2.
                Case "DeleteRow"
                    ' remove row from variable...
                    With rptComplaintExam
                        ' store table
                        dtComplaintExam.Columns.Add("SlNo")
                        dtComplaintExam.Columns.Add("Desc")
                        dtComplaintExam.Columns.Add("UseNo")
                        dtComplaintExam.Columns.Add("UseYes")
                        dtComplaintExam.Columns.Add("ItemSlno")
                        dtComplaintExam.Columns.Add("Period")
                        dtComplaintExam.Columns.Add("PeriodType")
                        dtComplaintExam.Columns.Add("Details")
                        For i = 0 To rptComplaintExam.Items.Count - 1
                            If e.CommandArgument <> CType(.Items(i).FindControl("txtSlno"), HtmlInputHidden).Value Then

                                dr = dtComplaintExam.NewRow()
                                ''start of seriall numbering in table
                                SlNoSerial = SlNoSerial + 1
                                dr("SlNo") = SlNoSerial
                                ''end of serial numbering in table
                                dr("Desc") = CType(.Items(i).FindControl("lblItem"), Label).Text
                                dr("UseNo") = IIf(CType(.Items(i).FindControl("chkNo"), HtmlInputCheckBox).Checked = True, 1, 0)
                                dr("UseYes") = IIf(CType(.Items(i).FindControl("chkYes"), HtmlInputCheckBox).Checked = True, 1, 0)
                                dr("ItemSlno") = CType(.Items(i).FindControl("txtItemSlno"), HtmlInputHidden).Value
                                dr("Period") = CType(.Items(i).FindControl("txtPeriod"), HtmlInputText).Value
                                dr("PeriodType") = CType(.Items(i).FindControl("cmbPeriodType"), HtmlSelect).SelectedIndex
                                dr("Details") = CType(.Items(i).FindControl("txtDetails"), HtmlTextArea).Value
                                dtComplaintExam.Rows.Add(dr)

                            End If
                        Next

                    End With
                    dtComplaintExam.AcceptChanges()
                    rptComplaintExam.DataSource = dtComplaintExam
                    rptComplaintExam.DataBind()

                    ' remove all selections in check list
                    For Each li As ListItem In chkItems.Items
                        li.Selected = False
                    Next

                    ' reselect item from checklist
                    For Each li As ListItem In chkItems.Items
                        For Each dr1 As DataRow In dtComplaintExam.Rows
                            If li.Value = dr1("ItemSlno") Then
                                li.Selected = True
                            End If
                        Next
                    Next
                    SetScreenInfo()

                    'set focus to description 
                    rptComplaintExam.Controls(rptComplaintExam.Controls.Count - 1).Controls(0).FindControl("txtFootDesc").Focus()

            End Select

        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Add/Remove Habit.');")

        End Try
    End Sub

    ''' <summary>
    ''' Restores row state that plain binding does not set: the period select from its hidden index,
    ''' where empty means 0, and the Yes/No boxes with the enabled state of the period and detail
    ''' fields. Header and footer have ItemIndex -1 and skip the Yes/No part. When both hidden
    ''' values are "1", both boxes end up ticked and the fields enabled, because Yes is handled
    ''' second.
    ''' </summary>
    Protected Sub rptComplaintExam_ItemDataBound(sender As Object, e As RepeaterItemEventArgs) Handles rptComplaintExam.ItemDataBound
        Dim hdnPeriodType As HtmlInputHidden
        Dim cmbPeriodType As HtmlSelect

        cmbPeriodType = CType(e.Item.FindControl("cmbPeriodType"), HtmlSelect)
        hdnPeriodType = CType(e.Item.FindControl("txtPeriodType"), HtmlInputHidden)

        If Not IsNothing(hdnPeriodType) Then
            If hdnPeriodType.Value = "" Then
                cmbPeriodType.SelectedIndex = 0
            Else
                ' The hidden value is an index into the select's options, as stored by
                ' LoadRepeater and the item command.
                cmbPeriodType.SelectedIndex = CInt(hdnPeriodType.Value)
            End If
        End If

        If e.Item.ItemIndex >= 0 Then
            Dim No As String = CType(e.Item.FindControl("hdnNo"), HtmlInputHidden).Value
            If No = "1" Then

                CType(e.Item.FindControl("chkNo"), HtmlInputCheckBox).Checked = True
                CType(e.Item.FindControl("txtPeriod"), HtmlInputText).Disabled = True
                CType(e.Item.FindControl("cmbPeriodType"), HtmlSelect).Disabled = True
                CType(e.Item.FindControl("txtDetails"), HtmlTextArea).Disabled = True
            End If

            Dim Yes As String = CType(e.Item.FindControl("HdnYes"), HtmlInputHidden).Value
            If Yes = "1" Then

                CType(e.Item.FindControl("chkYes"), HtmlInputCheckBox).Checked = True
                CType(e.Item.FindControl("txtPeriod"), HtmlInputText).Disabled = False
                CType(e.Item.FindControl("cmbPeriodType"), HtmlSelect).Disabled = False
                CType(e.Item.FindControl("txtDetails"), HtmlTextArea).Disabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' The options are copied into a separate list, so the bind reads from a collection it is not
    ''' rebuilding. Binding on Text and Value reproduces each option unchanged.
    ''' </summary>
    Protected Sub rptComplaintExam_ItemCreated(sender As Object, e As RepeaterItemEventArgs) Handles rptComplaintExam.ItemCreated
        ' Mono's HtmlSelect drops its options when it is bound without a DataSource: each period-type list binds its own
        Dim cmbPeriodType As HtmlSelect = CType(e.Item.FindControl("cmbPeriodType"), HtmlSelect)
        If Not IsNothing(cmbPeriodType) Then
            cmbPeriodType.DataSource = New ArrayList(cmbPeriodType.Items)
            cmbPeriodType.DataTextField = "Text"
            cmbPeriodType.DataValueField = "Value"
        End If
    End Sub

    ''' <summary>
    ''' Shows the stored period type 1 to 5 as Hour, Day, Week, Month or Year in the row's lblItem,
    ''' and clears it for an empty value. Any other value, such as "0", leaves whatever the bind put
    ''' there.
    ''' </summary>
    Protected Sub rptPreviousComplaints_ItemDataBound(sender As Object, e As RepeaterItemEventArgs) Handles rptPreviousComplaints.ItemDataBound
        Dim hdnPeriodType As HtmlInputHidden
        Dim lblItem As Label

        lblItem = CType(e.Item.FindControl("lblItem"), Label)
        hdnPeriodType = CType(e.Item.FindControl("txtPeriodType"), HtmlInputHidden)

        If Not IsNothing(hdnPeriodType) Then
            If hdnPeriodType.Value = "" Then
                lblItem.Text = ""
            ElseIf hdnPeriodType.Value = "1" Then
                lblItem.Text = "Hour"
            ElseIf hdnPeriodType.Value = "2" Then
                lblItem.Text = "Day"
            ElseIf hdnPeriodType.Value = "3" Then
                lblItem.Text = "Week"
            ElseIf hdnPeriodType.Value = "4" Then
                lblItem.Text = "Month"
            ElseIf hdnPeriodType.Value = "5" Then
                lblItem.Text = "Year"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Save reports its own outcome to the browser, so its result is not needed here.
    ''' </summary>
    Protected Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        Save()
    End Sub

    ''' <summary>
    ''' Collects one EMRItemDto per grid row and saves them together with the consultation's doctor,
    ''' patient, visit and date. It refuses only when the grid is empty and hidRptRowCount shows the
    ''' grid was also empty at first load. One row with a period but a select whose value is 0 stops
    ''' the whole save before anything is written. On success, SinglePage "Y" closes the window;
    ''' otherwise the page moves on. The Finally block re-enables btSave on every path, including
    ''' early returns.
    ''' </summary>
    Private Function Save() As Boolean

        Try
            Dim EMRItemDTOList As New List(Of EMRItemDto)
            Dim EMRItemDto As EMRItemDto
            Dim EMRItemBLL As New EMRItemBLL
            Dim OpConsultDto As New OpConsultDto
            Dim GenFun As New GenFunction
            Dim VisitDate As Date

            If rptComplaintExam.Items.Count = 0 And CType(hidRptRowCount.Value, Double) = 0 Then
                RunScript("ShowError('Warning','No Data To Save.');")
                Return False
            Else
                With rptComplaintExam
                    For i As Integer = 0 To rptComplaintExam.Items.Count - 1
                        EMRItemDto = New EMRItemDto

                        ' Val reads leading digits, so "3 days" gives 3 and "abc" gives 0. Rows
                        ' with no period skip this check.
                        If Val(CType(.Items(i).FindControl("txtPeriod"), HtmlInputText).Value) > 0 And CType(CType(.Items(i).FindControl("cmbPeriodType"), HtmlSelect).Value, Double) = 0 Then
                            RunScript("ShowError('Warning','Period type cannot be blank.');")
                            CType(.Items(i).FindControl("cmbPeriodType"), HtmlSelect).Focus()
                            Return False
                        End If

                        EMRItemDto.ItemType = Val(Request("Type"))
                        EMRItemDto.SerialNo = Val(CType(.Items(i).FindControl("txtItemSlno"), HtmlInputHidden).Value)
                        EMRItemDto.Period = Val(CType(.Items(i).FindControl("txtPeriod"), HtmlInputText).Value)
                        ' PeriodType is sent as the select's index and only when a period exists,
                        ' so a unit chosen with period 0 is not saved.
                        If EMRItemDto.Period > 0 Then
                            EMRItemDto.PeriodType = CType(.Items(i).FindControl("cmbPeriodType"), HtmlSelect).SelectedIndex
                        End If

                        EMRItemDto.Description = CType(.Items(i).FindControl("lblItem"), Label).Text
                        EMRItemDto.Remarks = CType(.Items(i).FindControl("txtDetails"), HtmlTextArea).Value
                        EMRItemDto.UserCode = Session("UserCode")
                        EMRItemDto.UsedNo = IIf(CType(.Items(i).FindControl("chkNo"), HtmlInputCheckBox).Checked = True, 1, 0)
                        EMRItemDto.UsedYes = IIf(CType(.Items(i).FindControl("chkYes"), HtmlInputCheckBox).Checked = True, 1, 0)

                        EMRItemDTOList.Add(EMRItemDto)
                    Next

                End With

                ' The visit date must parse as dd/MM/yyyy. Otherwise the exception goes to the
                ' Catch, which shows the save error, and nothing is written.
                If Not GenFun.ConvertToDate(Request("VisitDate"), VisitDate, "dd/MM/yyyy") Then Throw New Exception("Invalid Visit Date")
                OpConsultDto.DoctorCode = Request("DoCode")
                OpConsultDto.PatientNo = Request("pt_no")
                OpConsultDto.UserCode = Session("UserCode")
                OpConsultDto.VisitSlNo = Request("VisitNo")
                OpConsultDto.VisitDate = VisitDate

                ' Every row goes to one Save call along with the screen type, so the grid is
                ' stored as a whole rather than row by row.
                If EMRItemBLL.Save(EMRItemDTOList, OpConsultDto, Val(Request("Type"))) = True Then

                    If Request("SinglePage") = "Y" Then
                        RunScript("ShowSuccess();CloseWindow();")
                    Else
                        RunScript("ShowSuccess();NextPage();")
                    End If
                    Return True
                Else
                    RunScript("ShowError('Error','Failed to Save Data');")
                    Return False
                End If

            End If
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Save Habit.');")
            Return False

        Finally
            RunScript("$('#btSave').removeAttr('disabled');")
        End Try

    End Function

    ''' <summary>
    ''' Keys join the current second with Rnd(1500) because ScriptManager keeps only the first block
    ''' registered under a given type and key. Several calls in one request, such as a warning and
    ''' the btSave re-enable in Save's Finally, need different keys. True wraps the text in script
    ''' tags.
    ''' </summary>
    Private Sub RunScript(Script As String)
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), Date.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub

    ''' <summary>
    ''' When the consultation is not editable, every input, select and textarea is disabled in the
    ''' browser once the document is ready; server handlers are unchanged. Errors are only logged,
    ''' and the page then stays editable.
    ''' </summary>
    Private Sub DisableControls()
        Try
            Dim OpConsultBLL As New OpConsultBLL
            If OpConsultBLL.IsEditable(Request("VisitNo"), Request("pt_no"), Request("DoCode")) = False Then
                RunScript("$(document).ready(function() {    $('input, select,  textarea').attr('disabled','disabled'); });")
            End If
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloading after the favourites dialog closes picks up any change to the favourites.
    ''' LoadItems then reticks entries for rows already in the grid.
    ''' </summary>
    Protected Sub btnFavClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFavClose.ServerClick
        LoadItems()
    End Sub

    ''' <summary>
    ''' Adds a "Mandatory" class to the detail box of each flagged row, keeping its existing
    ''' classes. Rows are checked only when the settings for this doctor and type have some
    ''' EDC_MANDATORYCOMPLAINTS of "Y". Each row is then marked only if LoadPrevData returns a row
    ''' for the same item with that flag. Rebinding creates fresh controls, so the callers run this
    ''' after LoadComplaints binds and after the checklist handler rebinds.
    ''' </summary>
    Protected Sub SetMandatory()
        Dim dtVal As New DataTable
        Try
            Dim clsITBll As New EMRItemBLL

            Dim dtResult As DataTable = clsITBll.CheckMandatory(Request("DoCode"), Request("Type"))
            If dtResult.Rows.Count > 0 Then
                If dtResult.Select("EDC_MANDATORYCOMPLAINTS='Y'").Count > 0 Then
                    If rptComplaintExam.Items.Count > 0 Then
                        For i As Integer = 0 To rptComplaintExam.Items.Count - 1
                            With rptComplaintExam.Items(i)

                                ' The hidden item number is converted to Long. A value that does
                                ' not convert throws, which ends the marking for all later rows,
                                ' and the error is only logged.
                                Dim ItemSlno As Long = CType(CType(.FindControl("txtItemSlno"), HtmlInputHidden).Value, Long)
                                dtVal = clsITBll.LoadPrevData(Request("DoCode"), ItemSlno)
                                If dtVal.Rows.Count > 0 Then
                                    For j As Integer = 0 To dtVal.Rows.Count - 1
                                        If dtVal.Rows(j)("EDN_SLNO") = CType(.FindControl("txtItemSlno"), HtmlInputHidden).Value Then
                                            If dtVal.Rows(j)("EDC_MANDATORYCOMPLAINTS") = "Y" Then
                                                Dim htmlOthrComnt As HtmlTextArea
                                                htmlOthrComnt = CType(.FindControl("txtDetails"), HtmlTextArea)
                                                htmlOthrComnt.Attributes.Add("class", htmlOthrComnt.Attributes("class") & " " & "Mandatory")
                                            End If
                                        End If

                                    Next
                                End If

                            End With
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try


    End Sub
End Class

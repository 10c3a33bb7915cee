Imports System.Web

Partial Public Class EMR_DiabeticPassport
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Runs only on the first request, not on postbacks. It checks the session, sets the title from
    ''' the MenuName query value, then builds the passport grid and the doctor list. Any exception
    ''' is logged and swallowed, so the page still renders with whatever content was set before the
    ''' failure.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim gFun As New GenFunction
        Try
            ' Called before any markup is built, so both loaders run only after the session check
            ' has returned.
            gFun.CheckSession()
            If Not IsPostBack Then
                ' HtmlEncode keeps a query-string MenuName from being written into the page as
                ' markup.
                If Len(Request("MenuName")) > 0 Then 'If Not no menu will be assigned.
                    divTitle.InnerHtml = HttpUtility.HtmlEncode(Request("MenuName"))
                End If
                ' The passport grid and the doctor list read the same DoCode query value. Neither
                ' depends on the other's output, so their order here is free.
                LoadDiabeticPassport()
                LoadDoctors()
            End If

        Catch ex As Exception
            gFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the whole passport grid as an HTML string and writes it into divDetails. It has one
    ''' header column per visit and one body row per configured item. Each item is filled from lab
    ''' results, vitals, or a saved input value, chosen by which config columns are non-null. It
    ''' also sets hdnSex, hdnAge and hdnWeight for the client side. Errors are logged and leave
    ''' divDetails unchanged.
    ''' </summary>
    Public Sub LoadDiabeticPassport()
        Dim gFun As New GenFunction
        Dim sb As New Text.StringBuilder
        Dim dtDiabeticConfig, dtVisits, dtDiabeticPassport As New DataTable
        Dim drVisits As DataRow
        Dim drConfig As DataRow
        Dim objSettings As Cylaza.Mediware.CAS.Domain.SettingsBLL
        Dim dtDPLabResults As DataTable
        Dim objLabResults As Cylaza.Mediware.CAS.Domain.LabResultBLL
        Dim VisitStartDate, VisitEndDate As DateTime
        Dim strDate As String
        Dim dvSelHeader As Integer
        Dim SubDg_Desc As String = ""
        Dim Dg_Desc As String = ""
        Dim dtDPVitals As New DataTable
        Dim objVitals As Cylaza.Mediware.CAS.Domain.VitalsBLL
        Dim objOpConsultBLL As Cylaza.Mediware.CAS.Domain.OpConsultBLL
        ' Defaults used when the query string omits VisitPeriod or EditVisit; a non-numeric value
        ' becomes 0 through Val.
        Dim VisitPeriod As Integer = 365
        Dim ReadOnlyStatus As String = ""
        ' EditVisit is the number of leading visit columns that stay editable. With the default 2,
        ' columns 0 and 1 get enabled inputs and every later column is disabled.
        Dim EditVisit As Integer = 2
        Dim SlNo As Integer = 0
        Dim dtDPDoctors As New DataTable
        Dim EditrightsToEveryOne As String
        Dim dtPatProfile As DataTable
        Dim objPatBL As Cylaza.Mediware.CAS.Domain.PatientBLL
        Dim Doctor As String
        Dim Age As String = ""
        Dim Sex As String = ""
        ' Passport type sent to the settings query. It is "D" unless a non-empty Type query value
        ' overrides it.
        Dim Diabetictype As String = "D"

        Try
            objOpConsultBLL = New Cylaza.Mediware.CAS.Domain.OpConsultBLL
            objLabResults = New Cylaza.Mediware.CAS.Domain.LabResultBLL
            objSettings = New Cylaza.Mediware.CAS.Domain.SettingsBLL
            objVitals = New Cylaza.Mediware.CAS.Domain.VitalsBLL
            If Len(Request("Type")) > 0 Then
                Diabetictype = Request("Type")
            End If
            ' Config rows drive the body: one table row per config row, grouped by DGC_DESC and
            ' DPC_SUBDESC in the order the query returns them.
            dtDiabeticConfig = objSettings.GetDiabeticPassportSettings(Diabetictype)

            Dg_Desc = ""
            dtDPLabResults = New DataTable
            dtDPVitals = New DataTable
            Doctor = ""

            objPatBL = New Cylaza.Mediware.CAS.Domain.PatientBLL

            ' Doctor stays empty and the flag stays "N" unless DrWise=Y or the DoCode has
            ' doctor-settings rows. Both values are passed to the visit query below.
            EditrightsToEveryOne = "N"
            If Request("DrWise") = "Y" Then
                Doctor = Request("DoCode")
            End If
            If Len(Request("VisitPeriod")) > 0 Then
                VisitPeriod = Val(Request("VisitPeriod"))
            End If
            If Len(Request("EditVisit")) > 0 Then
                EditVisit = Val(Request("EditVisit"))
            End If
            ' When DoCode has rows in the passport doctor settings, it overrides the DrWise choice
            ' and switches EditrightsToEveryOne to "Y".
            dtDPDoctors = objSettings.GetDiabeticPassportDoctorSettings(Request("DoCode"))
            If dtDPDoctors.Rows.Count > 0 Then
                Doctor = Request("DoCode")
                EditrightsToEveryOne = "Y"
            End If
            ' Age and Sex stay empty strings when no patient row is found. The eGFR cells then
            ' compute with age 0 and show 0.
            dtPatProfile = objPatBL.GetPatientById(Request("PT_NO"), "", "", "", "")
            If dtPatProfile.Rows.Count > 0 Then
                ' Val turns the year-age column into a number; that number is then stored back
                ' into the String Age.
                Age = Val(dtPatProfile.Rows(0)("PTN_YEARAGE").ToString())
                Sex = dtPatProfile.Rows(0)("PTC_SEX").ToString
            End If
            ' Hidden fields carry sex and age to the page so client script can call CalculateEGFR
            ' with the same inputs used here.
            hdnSex.Value = Sex
            hdnAge.Value = Age
            ' With no config rows, no visit, lab or vitals data is fetched and only the "not
            ' found" message is shown.
            If dtDiabeticConfig.Rows.Count > 0 Then

                dtVisits = objOpConsultBLL.GetAllOpVisitsDetails(Request("pt_no"), Doctor, VisitPeriod, EditrightsToEveryOne)
                ' Saved passport values for every visit of the patient. They are looked up per
                ' cell below by VSC_SLNO and DPN_SLNO.
                dtDiabeticPassport = objOpConsultBLL.GetDiabeticPassportDetails("", Request("pt_no"))
                ' With no visits, the lab and vitals tables stay empty new DataTables. That is
                ' harmless because the per-visit loop never runs, and each body row holds only its
                ' label cell.
                If dtVisits.Rows.Count > 0 Then
                    ' The lab range runs from the VisitDate of the last visit row to that of the
                    ' first. All per-column windows below are filtered out of this one table in
                    ' memory.
                    dtDPLabResults = objLabResults.GetLabResultsBillDetails(Request("pt_no"), dtVisits.Rows(dtVisits.Rows.Count - 1)("VisitDate"), dtVisits.Rows(0)("VisitDate"))
                    dtDPVitals = objVitals.RetrieveByVisitDate(Request("pt_no"), 10, Nothing, "", "N")
                End If
                sb.AppendLine("<table id='tbldiabetic' border='1' rules='All' class='FS12 TableDataHover' cellspacing='0' cellpadding='5' style='width:100%'>")
                sb.AppendLine("<thead>")
                sb.AppendLine(" <tr>")
                sb.AppendLine("  <th style='width:20%;text-align:left;' class='tbldiabeticHead'>Date</th>")
                ' One header cell per visit, in the order of dtVisits. Each body row appends its
                ' cells in the same order, so columns line up by position.
                For Each drVisits In dtVisits.Rows
                    sb.AppendLine("  <th nowrap class='tbldiabeticHead' style=''>" & gFun.GetDateString(drVisits("VisitDate"), "dd/MM/yyyy") & "<br /><span class='spnPatientName clsDr' style='max-width:150px;' title='Dr." & HttpUtility.HtmlEncode(drVisits("Doctor").ToString()) & "'>Dr." & HttpUtility.HtmlEncode(drVisits("Doctor").ToString()) & "</span></th>")
                Next
                sb.AppendLine(" </tr>")
                sb.AppendLine("</thead>")
                sb.AppendLine("<tbody>")
                ' Counter that gives every group and subgroup header a unique class suffix
                ' (DiabeticGroup1, DiabeticSubGroup2, ...), shared across both kinds.
                dvSelHeader = 0
                For Each drConfig In dtDiabeticConfig.Rows
                    ReadOnlyStatus = ""
                    ' Dg_Desc starts empty, so the first config row opens a group whenever its
                    ' description is non-empty. After that, a header row is written only when the
                    ' description differs from the previous row's.
                    If Dg_Desc <> drConfig("DGC_DESC") Then
                        dvSelHeader += 1
                        sb.AppendLine(" <tr>")
                        sb.AppendLine("  <td colspan='" & dtVisits.Rows.Count + 1 & "'><div class='DiabeticGroup DiabeticGroup" & dvSelHeader & "'>" & drConfig("DGC_DESC").ToString & "<div></td>")
                        ' Hidden cells pad the header row to the same cell count as data rows: one
                        ' colspan cell plus one per visit.
                        For j As Integer = 0 To dtVisits.Rows.Count - 1
                            sb.AppendLine("  <td style='display:none;'></span></td>")
                        Next

                        sb.AppendLine(" </tr>")
                    End If
                    ' The subgroup is compared only with the previous config row and is not reset
                    ' when a new group starts. An empty DPC_SUBDESC never opens a subgroup.
                    If SubDg_Desc <> drConfig("DPC_SUBDESC").ToString AndAlso drConfig("DPC_SUBDESC").ToString <> "" Then
                        dvSelHeader += 1
                        sb.AppendLine(" <tr>")
                        sb.AppendLine("  <td colspan='" & dtVisits.Rows.Count + 1 & "'><div class='DiabeticSubGroup DiabeticSubGroup" & dvSelHeader & "'>" & drConfig("DPC_SUBDESC").ToString & "<div></td>")
                        For j As Integer = 0 To dtVisits.Rows.Count - 1
                            sb.AppendLine("  <td style='display:none;'></span></td>")
                        Next

                        sb.AppendLine(" </tr>")
                    End If

                    sb.AppendLine(" <tr data-slno='" & drConfig("DPN_SLNO").ToString & "'>")

                    If drConfig("DPC_SUBDESC").ToString() <> "" Then
                        ' Items under a subgroup are indented. CRLF is replaced first so a Windows
                        ' line break becomes a single <br /> before lone CR or LF are handled.
                        sb.AppendLine("  <td>&nbsp;&nbsp;&nbsp;" & drConfig("DPC_DESC").ToString.Replace(vbCrLf, "<br />").Replace(vbCr, "<br />").Replace(vbLf, "<br />") & "</td>")
                    Else
                        sb.AppendLine("  <td>" & drConfig("DPC_DESC").ToString.Replace(vbCrLf, "<br />").Replace(vbCr, "<br />").Replace(vbLf, "<br />") & "</td>")
                    End If

                    ' SlNo is the visit column index for this config row. It is reset per row, and
                    ' so is ReadOnlyStatus above.
                    SlNo = 0
                    For Each drVisits In dtVisits.Rows
                        ' Once set, ReadOnlyStatus stays set for the remaining columns of this
                        ' row, so every column from index EditVisit on is disabled.
                        If SlNo >= EditVisit Then
                            ReadOnlyStatus = "disabled='disabled'"
                        End If
                        strDate = ""
                        Dim isLast As Boolean = False
                        ' For a middle column, the window starts the day after the next visit
                        ' row's date. For the last column, SlNo is stepped back so that row index
                        ' points at this visit, and no day is added; the window is that single
                        ' visit day. SlNo+1 below restores the index.
                        If (SlNo > 0) Then
                            If (SlNo >= dtVisits.Rows.Count - 1) Then
                                SlNo = SlNo - 1
                                isLast = True
                            End If
                            strDate = gFun.GetDateString(dtVisits.Rows(SlNo + 1)("VisitDate"), "dd/MM/yyyy") & " 00:00:00 AM"
                            gFun.ConvertToDate(strDate, VisitStartDate, "dd/MM/yyyy hh:mm:ss tt")
                            If (isLast = False) Then
                                VisitStartDate = VisitStartDate.AddDays(1)
                            End If
                        Else
                            ' First column: the window is measured from this visit to the next
                            ' visit row. Example: visit 0 on 10/03 and visit 1 on 01/03 give cnt =
                            ' -9 + 1 = -8, so the start is 02/03 00:00. That is the day after
                            ' visit 1.
                            strDate = gFun.GetDateString(drVisits("VisitDate"), "dd/MM/yyyy") & " 00:00:00 AM"
                            gFun.ConvertToDate(strDate, VisitStartDate, "dd/MM/yyyy hh:mm:ss tt")
                            Dim cnt As Integer = 0
                            If dtVisits.Rows.Count > 1 Then
                                cnt = DateDiff("d", VisitStartDate, dtVisits.Rows(1)("VisitDate"))
                            Else
                                ' With a single visit, cnt becomes -30 + 1 = -29, so the window
                                ' covers the visit day and the 29 days before it, 30 days
                                ' inclusive.
                                cnt = -30 'To get the record of last 30 days.
                            End If
                            cnt = cnt + 1
                            VisitStartDate = VisitStartDate.AddDays(cnt)
                        End If
                        ' Every window ends at 11:59:59 PM on this column's own visit date.
                        strDate = gFun.GetDateString(drVisits("VisitDate"), "dd/MM/yyyy") & " 11:59:59 PM"
                        gFun.ConvertToDate(strDate, VisitEndDate, "dd/MM/yyyy hh:mm:ss tt")
                        SlNo = SlNo + 1
                        ' A non-null pd_code makes this a lab item. Otherwise a non-null vital
                        ' field makes it a vital, and otherwise a non-null field type makes it an
                        ' input. A row with none of these gets an empty cell.
                        If IsDBNull(drConfig("pd_code")) = False Then
                            ' The outer test looks for any lab row for the code, or its sub-code,
                            ' billed (bmd_date) inside the window. If there is none, the cell is
                            ' empty but keeps an id of td_slno_visitslno.
                            If dtDPLabResults.Select("(pd_code='" & drConfig("pd_code") & "' or tsc_pdcodesub='" & drConfig("pd_code") & "') and [bmd_date] >= #" & gFun.GetDateString(VisitStartDate, "yyyy/MM/dd hh:mm:ss tt") & "# AND [bmd_date] <= #" & gFun.GetDateString(VisitEndDate, "yyyy/MM/dd hh:mm:ss tt") & "# ", "bmd_date desc").Length > 0 Then
                                ' Result type V shows the newest collected result that has
                                ' TSC_CHECKED of Y or J. The text result is used, or the numeric
                                ' result when the text is empty.
                                If drConfig("DPC_ResultType").ToString = "V" Then

                                    Dim dtLabResult As DataTable
                                    If dtDPLabResults.Select("(pd_code='" & drConfig("pd_code") & "' or tsc_pdcodesub='" & drConfig("pd_code") & "') and TSC_CHECKED in ('Y','J') and [bmd_coll] >= #" & gFun.GetDateString(VisitStartDate, "yyyy/MM/dd hh:mm:ss tt") & "# AND [bmd_coll] <= #" & gFun.GetDateString(VisitEndDate, "yyyy/MM/dd hh:mm:ss tt") & "# ", "bmd_coll desc").Length > 0 Then
                                        dtLabResult = dtDPLabResults.Select("(pd_code='" & drConfig("pd_code") & "' or tsc_pdcodesub='" & drConfig("pd_code") & "') and TSC_CHECKED in ('Y','J')  and [bmd_coll] >= #" & gFun.GetDateString(VisitStartDate, "yyyy/MM/dd hh:mm:ss tt") & "# AND [bmd_coll] <= #" & gFun.GetDateString(VisitEndDate, "yyyy/MM/dd hh:mm:ss tt") & "# ", "bmd_coll desc").CopyToDataTable
                                        sb.AppendLine("  <td style='text-align:left;'>" & IIf(dtLabResult.Rows(0)("Tsc_Result").ToString() = "", dtLabResult.Rows(0)("Tsn_Result").ToString(), dtLabResult.Rows(0)("Tsc_Result").ToString()) & "</td>")
                                    Else
                                        sb.AppendLine("  <td style='text-align:left;'></td>")
                                    End If

                                ElseIf drConfig("DPC_ResultType").ToString = "R" Then
                                    ' Type R shows a check mark only if a Y/J-checked result was
                                    ' collected (bmd_coll) inside the window.
                                    If dtDPLabResults.Select("(pd_code='" & drConfig("pd_code") & "' or tsc_pdcodesub='" & drConfig("pd_code") & "') and TSC_CHECKED in ('Y','J')  and [bmd_coll] >= #" & gFun.GetDateString(VisitStartDate, "yyyy/MM/dd hh:mm:ss tt") & "# AND [bmd_coll] <= #" & gFun.GetDateString(VisitEndDate, "yyyy/MM/dd hh:mm:ss tt") & "# ", "bmd_coll desc").Length > 0 Then
                                        sb.AppendLine("  <td style='text-align:left;'><span class='checkmark'><div class='checkmark_stem'></div><div class='checkmark_tick'></div></span></td>")
                                    Else
                                        sb.AppendLine("  <td style='text-align:left;'></td>")
                                    End If
                                ElseIf drConfig("DPC_ResultType").ToString = "B" Then
                                    ' Type B repeats the bmd_date test of the outer condition, so
                                    ' it shows a check mark whenever that outer test passed.
                                    If dtDPLabResults.Select("(pd_code='" & drConfig("pd_code") & "' or tsc_pdcodesub='" & drConfig("pd_code") & "') and [bmd_date] >= #" & gFun.GetDateString(VisitStartDate, "yyyy/MM/dd hh:mm:ss tt") & "# AND [bmd_date] <= #" & gFun.GetDateString(VisitEndDate, "yyyy/MM/dd hh:mm:ss tt") & "#", "bmd_date desc").Length > 0 Then
                                        sb.AppendLine("  <td style='text-align:left;'><span class='checkmark'><div class='checkmark_stem'></div><div class='checkmark_tick'></div></span></td>")
                                    Else
                                        sb.AppendLine("  <td style='text-align:left;'></td>")
                                    End If
                                ElseIf drConfig("DPC_ResultType").ToString = "F" Then
                                    ' Type F shows an eGFR from the newest checked result in the
                                    ' window, combined with the patient's age and sex and the
                                    ' weight recorded on the visit day.
                                    Dim dtVSD As New DataTable
                                    Dim Weight As Double = 0
                                    Dim VisitDate As DateTime
                                    VisitDate = drVisits("VisitDate")
                                    ' Vitals match only on the exact visit date. Sorting by Weight
                                    ' descending means the heaviest reading of that day is used;
                                    ' the weight stays 0 if none exists.
                                    If dtDPVitals.Select("Weight is not null and VSD_DATE=#" & gFun.GetDateString(VisitDate, "yyyy/MM/dd") & "#", "Weight desc").Length > 0 Then
                                        dtVSD = dtDPVitals.Select("Weight is not null and VSD_DATE=#" & gFun.GetDateString(VisitDate, "yyyy/MM/dd") & "#", "Weight desc").CopyToDataTable
                                    End If
                                    If dtVSD.Rows.Count > 0 Then
                                        Weight = Val(dtVSD.Rows(0)("Weight").ToString())

                                    End If
                                    ' hdnWeight is overwritten by every F cell and every Weight
                                    ' vital cell, so it ends up holding the value of the last such
                                    ' cell written.
                                    hdnWeight.Value = CStr(Weight)
                                    Dim dtLabResult As DataTable
                                    If dtDPLabResults.Select("(pd_code='" & drConfig("pd_code") & "' or tsc_pdcodesub='" & drConfig("pd_code") & "') and TSC_CHECKED in ('Y','J') and [bmd_coll] >= #" & gFun.GetDateString(VisitStartDate, "yyyy/MM/dd hh:mm:ss tt") & "# AND [bmd_coll] <= #" & gFun.GetDateString(VisitEndDate, "yyyy/MM/dd hh:mm:ss tt") & "# ", "bmd_coll desc").Length > 0 Then
                                        dtLabResult = dtDPLabResults.Select("(pd_code='" & drConfig("pd_code") & "' or tsc_pdcodesub='" & drConfig("pd_code") & "') and TSC_CHECKED in ('Y','J')  and [bmd_coll] >= #" & gFun.GetDateString(VisitStartDate, "yyyy/MM/dd hh:mm:ss tt") & "# AND [bmd_coll] <= #" & gFun.GetDateString(VisitEndDate, "yyyy/MM/dd hh:mm:ss tt") & "# ", "bmd_coll desc").CopyToDataTable
                                        ' Example: result 1.0, age 60, male, weight 70 gives (80 ×
                                        ' 70) / 72 = 77.8. With no weight the result is 0.
                                        Dim EGFR As String = Calc_GFR(IIf(dtLabResult.Rows(0)("Tsc_Result").ToString() = "", Val(dtLabResult.Rows(0)("Tsn_Result").ToString()), Val(dtLabResult.Rows(0)("Tsc_Result").ToString())), Val(Age), Sex, Val(Weight))
                                        sb.AppendLine("  <td style='text-align:left;'   id='td_" & drConfig("DPN_SLNO").ToString & "_" & drVisits("VisitSlNo").ToString & "' >" & (EGFR) & "</td>")
                                    Else
                                        sb.AppendLine("  <td style='text-align:left;'  id='td_" & drConfig("DPN_SLNO").ToString & "_" & drVisits("VisitSlNo").ToString & "'></td>")
                                    End If
                                Else
                                    ' Any other result type shows a check mark as soon as the
                                    ' outer bmd_date test passes.
                                    sb.AppendLine("  <td style='text-align:left;'><span class='checkmark'><div class='checkmark_stem'></div><div class='checkmark_tick'></div></span></td>")
                                End If
                            Else
                                sb.AppendLine("  <td style='text-align:left;' id='td_" & drConfig("DPN_SLNO").ToString & "_" & drVisits("VisitSlNo").ToString & "'></td>")
                            End If
                        ElseIf IsDBNull(drConfig("DPC_VITALFIELD")) = False Then
                            Dim dtVital As DataTable
                            Dim VitalField As String
                            VitalField = ""
                            ' Maps the configured vital label to the vitals column name. Most keep
                            ' their name; labels such as "Head Circ" and "WC" map to differently
                            ' spelled columns.
                            If drConfig("DPC_VITALFIELD").ToString() = "Temperature" Then
                                VitalField = "Temperature"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "Pulse" Then
                                VitalField = "Pulse"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "Respiration" Then
                                VitalField = "Respiration"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "SBP" Then
                                VitalField = "SBP"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "DBP" Then
                                VitalField = "DBP"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "Weight" Then
                                VitalField = "Weight"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "Height" Then
                                VitalField = "Height"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "BMI" Then
                                VitalField = "BMI"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "BSA" Then
                                VitalField = "BSA"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "HR" Then
                                VitalField = "HR"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "Head Circ" Then
                                VitalField = "HEADC"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "Birth Weight" Then
                                VitalField = "BirthWeight"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "WC" Then
                                VitalField = "WaistC"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "EWS" Then
                                VitalField = "EWS"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "Hip Circ" Then
                                VitalField = "HIPC"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "Mid Arm Circ" Then
                                VitalField = "MIDARMC"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "Headneck Circ" Then
                                VitalField = "HEADNECKC"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "CRT" Then
                                VitalField = "CRT"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "SPO2" Then
                                VitalField = "SPO2"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "BG LEVEL" Then
                                VitalField = "BGLEVEL"
                            ElseIf drConfig("DPC_VITALFIELD").ToString() = "PAIN SCORE" Then
                                VitalField = "PAINSCORE"
                            End If
                            ' Vitals use only the exact visit date, not the lab window. The sort
                            ' by the field descending picks the highest reading recorded that day.
                            If dtDPVitals.Select(VitalField & " is not null and VSD_DATE=#" & gFun.GetDateString(drVisits("VisitDate"), "yyyy/MM/dd") & "#", "").Length > 0 Then
                                dtVital = dtDPVitals.Select(VitalField & " is not null and VSD_DATE=#" & gFun.GetDateString(drVisits("VisitDate"), "yyyy/MM/dd") & "#", VitalField & " desc").CopyToDataTable
                                If VitalField = "Weight" Then
                                    ' A Weight vital row also updates hdnWeight, so client-side
                                    ' eGFR uses the visit's weight.
                                    hdnWeight.Value = Val(dtVital.Rows(0)(VitalField).ToString())
                                End If
                                If VitalField = "BMI" Then
                                    ' A BMI of 0 or a non-numeric BMI is shown as a blank cell
                                    ' instead of the raw value.
                                    sb.AppendLine("  <td style='text-align:left;'>" & IIf(Val(dtVital.Rows(0)(VitalField).ToString()) = 0, "", dtVital.Rows(0)(VitalField).ToString()) & "</td>")
                                ElseIf VitalField = "SBP" Or VitalField = "DBP" Then
                                    ' Both the SBP and DBP config rows show the same "SBP/DBP"
                                    ' pair from one vitals row. The cell is blank only if both are
                                    ' 0 or non-numeric.
                                    If Val(dtVital.Rows(0)("SBP").ToString) > 0 Or Val(dtVital.Rows(0)("DBP").ToString) > 0 Then
                                        sb.AppendLine("  <td style='text-align:left;'>" & dtVital.Rows(0)("SBP").ToString & "/" & dtVital.Rows(0)("DBP").ToString & "</td>")
                                    Else
                                        sb.AppendLine("  <td style='text-align:left;'></td>")
                                    End If
                                Else
                                    ' Other vitals show the raw value for result type V; any other
                                    ' type shows a check mark when the value is greater than 0.
                                    If drConfig("DPC_ResultType").ToString = "V" Then
                                        sb.AppendLine("  <td style='text-align:left;'>" & (dtVital.Rows(0)(VitalField).ToString()) & "</td>")
                                    Else
                                        If Val(dtVital.Rows(0)(VitalField).ToString()) > 0 And VitalField <> "BMI" Then
                                            sb.AppendLine("  <td style='text-align:left;'><span class='checkmark'><div class='checkmark_stem'></div><div class='checkmark_tick'></div></span></td>")
                                        Else
                                            sb.AppendLine("  <td style='text-align:left;'></td>")
                                        End If
                                    End If
                                End If
                            Else
                                sb.AppendLine("  <td style='text-align:left;'></td>")
                            End If
                        ElseIf IsDBNull(drConfig("DPC_FIELDTYPE")) = False Then
                            If drConfig("DPC_FIELDTYPE").ToString = "T" Then
                                Dim txtvalue As String
                                Dim ddnSlNo As Integer

                                txtvalue = ""
                                ddnSlNo = 0

                                ' Looks up the saved value for this visit and item. VSC_SLNO is
                                ' compared as text and DPN_SLNO as a number. ddnSlNo stays 0 when
                                ' nothing is saved, which the save call receives back through
                                ' data-ddnslno.
                                If dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "").Length > 0 Then
                                    txtvalue = dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "")(0)("DDC_TEXTVALUE").ToString()
                                    ddnSlNo = Val(dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "")(0)("DDN_SLNO").ToString())
                                End If
                                ' Every input carries data-ddnslno, data-slno, data-visitslno,
                                ' data-docode and data-type. The id follows txt_slno_visitslno,
                                ' except cmb_ for lists. These attributes are what the page sends
                                ' back to SaveDetails.
                                sb.AppendLine("  <td style='text-align:left;'><input type='text' max-length='500' " & ReadOnlyStatus & " value='" & HttpUtility.HtmlEncode(txtvalue) & "' data-ddnslno='" & ddnSlNo & "'")

                                sb.AppendLine("   data-slno='" & drConfig("DPN_SLNO").ToString & "' data-visitslno='" & drVisits("VisitSlNo").ToString & "' ")
                                sb.AppendLine(" data-docode='" & drVisits("DoCODE").ToString & "' data-type='" & drConfig("DPC_FIELDTYPE").ToString & "' ")
                                sb.AppendLine(" id='txt_" & drConfig("DPN_SLNO").ToString() & "_" & drVisits("VisitSlNo").ToString & "' class='txtField' /></td>")

                            ElseIf drConfig("DPC_FIELDTYPE").ToString = "F" Then
                                Dim txtvalue As String
                                Dim ddnSlNo As Integer

                                txtvalue = ""
                                ddnSlNo = 0

                                If dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "").Length > 0 Then
                                    txtvalue = dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "")(0)("DDC_TEXTVALUE").ToString()
                                    ddnSlNo = Val(dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "")(0)("DDN_SLNO").ToString())
                                End If

                                sb.AppendLine("  <td style='text-align:left;'><textarea max-length='3000' " & ReadOnlyStatus & "  data-ddnslno='" & ddnSlNo & "'")
                                sb.AppendLine("   data-slno='" & drConfig("DPN_SLNO").ToString & "' data-visitslno='" & drVisits("VisitSlNo").ToString & "' ")
                                sb.AppendLine(" data-docode='" & drVisits("DoCODE").ToString & "' data-type='" & drConfig("DPC_FIELDTYPE").ToString & "' ")
                                ' The saved text is HTML-encoded between the textarea tags, so
                                ' line breaks and markup characters come back as typed.
                                sb.AppendLine(" id='txt_" & drConfig("DPN_SLNO").ToString() & "_" & drVisits("VisitSlNo").ToString & "' class='txtField txtareafield' style='height:100px;' >" & HttpUtility.HtmlEncode(txtvalue) & "</textarea></td>")
                            ElseIf drConfig("DPC_FIELDTYPE").ToString = "D" Then
                                Dim txtvalue As String
                                Dim ddnSlNo As Integer
                                txtvalue = ""
                                ddnSlNo = 0
                                If dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "").Length > 0 Then
                                    ' A saved row with a null date leaves both the text and
                                    ' ddnSlNo at their defaults, so it renders like an unsaved
                                    ' cell.
                                    If IsDBNull(dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "")(0)("DDD_DATEVALUE")) = False Then
                                        txtvalue = gFun.GetDateString(dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "")(0)("DDD_DATEVALUE"), "dd/MM/yyyy")
                                        ddnSlNo = Val(dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "")(0)("DDN_SLNO").ToString())
                                    End If
                                End If
                                sb.AppendLine("  <td style='text-align:left;'><input type='text' " & ReadOnlyStatus & " value='" & HttpUtility.HtmlEncode(txtvalue) & "' data-ddnslno='" & ddnSlNo & "' ")
                                sb.AppendLine("  data-slno='" & drConfig("DPN_SLNO").ToString & "' data-visitslno='" & drVisits("VisitSlNo").ToString & "' ")
                                sb.AppendLine("  data-docode='" & drVisits("DoCODE").ToString & "' data-type='" & drConfig("DPC_FIELDTYPE").ToString & "' ")
                                ' The box is readonly and carries clsdatepicker, so the dd/MM/yyyy
                                ' value is set through the picker and matches the format
                                ' SaveDetails parses.
                                sb.AppendLine("  id='txt_" & drConfig("DPN_SLNO").ToString() & "_" & drVisits("VisitSlNo").ToString & "' readonly class='clsdatepicker txtField'  />")
                                sb.AppendLine("  </td>")

                            ElseIf drConfig("DPC_FIELDTYPE").ToString = "C" Then
                                Dim txtvalue As String
                                Dim ddnSlNo As Integer
                                Dim chk As String
                                txtvalue = ""
                                ddnSlNo = 0
                                chk = ""
                                If dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "").Length > 0 Then
                                    ' Only a stored text value of exactly "Y" renders the box as
                                    ' checked.
                                    If dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "")(0)("DDC_TEXTVALUE").ToString() = "Y" Then
                                        chk = "checked='checked'"
                                    End If

                                    ddnSlNo = Val(dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "")(0)("DDN_SLNO").ToString())
                                End If
                                sb.AppendLine("  <td style='text-align:left;'><input type='checkbox' " & chk & " " & ReadOnlyStatus & " data-ddnslno='" & ddnSlNo & "'")
                                sb.AppendLine("   data-slno='" & drConfig("DPN_SLNO").ToString & "' data-visitslno='" & drVisits("VisitSlNo").ToString & "' ")
                                sb.AppendLine(" data-docode='" & drVisits("DoCODE").ToString & "' data-type='" & drConfig("DPC_FIELDTYPE").ToString & "' ")
                                sb.AppendLine(" id='txt_" & drConfig("DPN_SLNO").ToString() & "_" & drVisits("VisitSlNo").ToString & "' class='txtField' /></td>")
                            ElseIf drConfig("DPC_FIELDTYPE").ToString = "L" Then
                                Dim txtvalue As String
                                Dim ddnSlNo As Integer
                                Dim DropdownData() As String
                                txtvalue = ""
                                ddnSlNo = 0
                                If dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "").Length > 0 Then
                                    txtvalue = dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "")(0)("DDC_TEXTVALUE").ToString()
                                    ddnSlNo = Val(dtDiabeticPassport.Select("VSC_SLNO='" & drVisits("VisitSlNo").ToString & "' and DPN_SLNO=" & Val(drConfig("DPN_SLNO").ToString) & "", "")(0)("DDN_SLNO").ToString())
                                End If
                                sb.AppendLine("  <td style='text-align:left;'><select " & ReadOnlyStatus & " data-ddnslno='" & ddnSlNo & "'")

                                sb.AppendLine("   data-slno='" & drConfig("DPN_SLNO").ToString & "' data-visitslno='" & drVisits("VisitSlNo").ToString & "' ")
                                sb.AppendLine(" data-docode='" & drVisits("DoCODE").ToString & "' data-type='" & drConfig("DPC_FIELDTYPE").ToString & "' ")
                                sb.AppendLine(" id='cmb_" & drConfig("DPN_SLNO").ToString() & "_" & drVisits("VisitSlNo").ToString & "' class='cmbField' style='min-width:86%;' />")

                                Dim dropvalue As String = drConfig("DPC_DROPDOWNDATA").ToString
                                ' DPC_DROPDOWNDATA holds the options separated by "|". The option
                                ' equal to the saved text is marked selected, and an empty saved
                                ' value leaves "--Select--" chosen.
                                DropdownData = dropvalue.Split("|")
                                sb.AppendLine("<option value=''>--Select--</option> ")
                                For i As Integer = 0 To DropdownData.Count - 1
                                    If DropdownData(i) = txtvalue Then
                                        sb.AppendLine("<option selected value='" & HttpUtility.HtmlEncode(DropdownData(i)) & "'>" & HttpUtility.HtmlEncode(DropdownData(i)) & "</option> ")
                                    Else
                                        sb.AppendLine("<option value='" & HttpUtility.HtmlEncode(DropdownData(i)) & "'>" & HttpUtility.HtmlEncode(DropdownData(i)) & "</option> ")
                                    End If
                                Next
                                sb.AppendLine("</select></td>")
                            Else
                                ' Unknown field types get an empty cell with an id, like lab items
                                ' without results.
                                sb.AppendLine("  <td style='text-align:left;' id='td_" & drConfig("DPN_SLNO").ToString & "_" & drVisits("VisitSlNo").ToString & "'></td>")
                            End If
                        Else
                            sb.AppendLine("  <td style='text-align:left;'></td>")
                        End If
                    Next
                    sb.AppendLine(" </tr>")
                    ' The current row's group and subgroup become the comparison values for the
                    ' next config row's header checks.
                    Dg_Desc = drConfig("DGC_DESC")
                    SubDg_Desc = drConfig("DPC_SUBDESC").ToString
                Next
                sb.AppendLine("</tbody>")
                sb.AppendLine(" </table>")
                divDetails.InnerHtml = sb.ToString()
            Else
                ' Shown when the settings query returns no rows for the passport type.
                divDetails.InnerHtml = "<div class='cssNoContent'>Diabetic Settings Not Found.</div>"

            End If

        Catch ex As Exception
            gFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub
    ''' <summary>
    ''' Web method that saves passport inputs. DiabeticDetails holds records separated by "~". Each
    ''' record holds comma-separated fields: item DPN_SLNO, type, value, visit VSC_SLNO, DO_CODE,
    ''' PT_NO, DDN_SLNO. It returns "Session Expired", "Success", "Failure", the business layer's
    ''' non-Boolean result, or "Error" after a logged exception.
    ''' </summary>
    <System.Web.Services.WebMethod(EnableSession:=True)> _
    Public Shared Function SaveDetails(ByVal paramData As Dictionary(Of String, String)) As String
        Dim gFun As New GenFunction
        Dim obj As Object
        Dim data() As String
        Dim listDPDetails As New List(Of Cylaza.Mediware.CAS.Core.DisbeticPassportDetails)
        Dim ObjResult As String
        Dim DDN_SLNO As Integer = 0
        Try
            ' A missing HoCode session value stops the save before any data is parsed.
            If HttpContext.Current.Session("HoCode") Is Nothing Then
                Return "Session Expired"
            End If
            Dim DiabeticDetails As String = paramData.Item("DiabeticDetails").ToString
            ' Empty pieces, such as those around a trailing "~", are dropped before parsing, so
            ' Substring(0, 1) below always has a character to read.
            data = DiabeticDetails.Split("~")
            Dim records As ArrayList
            records = New ArrayList()
            For Each str As String In data
                If str <> "" Then
                    records.Add(str)
                End If
            Next
            For Each p In records
                Dim firstChar As String
                firstChar = p.ToString().Substring(0, 1)

                ' Only one leading comma is removed. A record like ",5,C,Y,101,7,55,0" becomes
                ' "5,C,Y,101,7,55,0".
                If firstChar = "," Then
                    p = p.ToString.Remove(0, 1)
                End If

                Dim lodata() As String
                ' Fields are split on every comma, so indexes 0 to 6 must all exist or the access
                ' throws and the call returns "Error".
                lodata = p.Split(",")
                Dim objDiabeticPassport As New Cylaza.Mediware.CAS.Core.DisbeticPassportDetails
                objDiabeticPassport.DPN_SLNO = lodata(0)

                If lodata(1) = "T" Then
                    ' For T, C, L and F the value is stored as text with apostrophes removed. For
                    ' D a non-blank dd/MM/yyyy string is converted into the date field. Any other
                    ' type sets no value.
                    objDiabeticPassport.DDC_TEXTVALUE = lodata(2).Replace("'", "")
                ElseIf lodata(1) = "D" Then
                    If lodata(2).ToString.Trim <> "" Then
                        gFun.ConvertToDate(lodata(2), objDiabeticPassport.DDD_DATEVALUE, "dd/MM/yyyy")
                    End If
                ElseIf lodata(1) = "C" Then
                    objDiabeticPassport.DDC_TEXTVALUE = lodata(2).Replace("'", "")
                ElseIf lodata(1) = "L" Then
                    objDiabeticPassport.DDC_TEXTVALUE = lodata(2).Replace("'", "")
                ElseIf lodata(1) = "F" Then
                    objDiabeticPassport.DDC_TEXTVALUE = lodata(2).Replace("'", "")
                End If
                objDiabeticPassport.VSC_SLNO = lodata(3)
                objDiabeticPassport.DO_CODE = lodata(4)
                objDiabeticPassport.PT_NO = lodata(5)
                objDiabeticPassport.DDN_SLNO = lodata(6)
                ' After the loop this holds the DDN_SLNO of the last record, and it is the single
                ' number passed to the save call beside the list.
                DDN_SLNO = lodata(6)
                listDPDetails.Add(objDiabeticPassport)
            Next
            obj = New Cylaza.Mediware.CAS.Domain.OpConsultBLL().SaveDiabeticPassportDetails(listDPDetails, DDN_SLNO)

            ' A Boolean result is mapped to "Success" or "Failure"; any other result is returned
            ' as it came back.
            If TypeOf obj Is Boolean Then
                If CBool(obj) = True Then
                    ObjResult = "Success"
                Else
                    ObjResult = "Failure"
                End If
            Else
                ObjResult = obj
            End If
        Catch ex As Exception
            gFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ObjResult = "Error"
        End Try
        Return ObjResult
    End Function
    ''' <summary>
    ''' Rebuilds both tables from the current query values on the button's server click. This is the
    ''' only path besides the first load.
    ''' </summary>
    Protected Sub btnLoad_ServerClick(sender As Object, e As EventArgs) Handles btnLoad.ServerClick
        LoadDiabeticPassport()
        LoadDoctors()
    End Sub
    ''' <summary>
    ''' Lists every doctor returned for the session's HoCode, numbered from 1. The checkbox is
    ''' pre-checked for doctors found in the passport doctor settings of the DoCode query value. The
    ''' result is written to divDoctor, or a message when no doctors are returned.
    ''' </summary>
    Public Sub LoadDoctors()
        Dim gFun As New GenFunction
        Dim sb As New Text.StringBuilder
        Dim dtDoctors, dtDoctorSettings As New DataTable
        Dim drDoc As DataRow
        Dim objDrBL As Cylaza.Mediware.CAS.Domain.DoctorBLL
        Dim objSettings As Cylaza.Mediware.CAS.Domain.SettingsBLL
        Dim SlNo As Integer

        Try

            objDrBL = New Cylaza.Mediware.CAS.Domain.DoctorBLL
            objSettings = New Cylaza.Mediware.CAS.Domain.SettingsBLL
            dtDoctorSettings = objSettings.GetDiabeticPassportDoctorSettings(Request("DoCode"))
            ' The doctor list depends on Session("HoCode"). Page_Load's session check runs before
            ' this on the first load.
            dtDoctors = objDrBL.GetDatatable("", Session("HoCode"), "", "")
            If dtDoctors.Rows.Count > 0 Then
                sb.AppendLine("<table id='tbldiabeticDr' border='1' rules='All' class='FS12 TableDataHover' cellspacing='0' cellpadding='5' style='width:100%'>")
                sb.AppendLine("<thead>")
                sb.AppendLine(" <tr>")
                sb.AppendLine("  <th style='width:5%;text-align:left;' class='tbldiabeticHead'>Sl#</th>")
                sb.AppendLine("  <th style='width:80%;text-align:left;' class='tbldiabeticHead'>Doctor</th>")
                sb.AppendLine("  <th style='width:15%;text-align:left;' class='tbldiabeticHead'><input type='checkbox' class='ChkAll' style='margin-right:3px;'  />Select</th>")
                sb.AppendLine(" </tr>")
                sb.AppendLine("</thead>")
                sb.AppendLine("<tbody>")
                SlNo = 0
                For Each drDoc In dtDoctors.Rows
                    SlNo = SlNo + 1
                    sb.AppendLine(" <tr>")
                    sb.AppendLine("  <td>" & SlNo & "</td>")
                    sb.AppendLine("  <td>" & HttpUtility.HtmlEncode(drDoc("DocName").ToString()) & "</td>")
                    ' Pre-checks a doctor whose DoCode appears as DO_CODE in the settings rows.
                    ' The checkbox ids run chkDoctor1, chkDoctor2, ... in list order.
                    If dtDoctorSettings.Select("DO_CODE='" & drDoc("DoCode") & "'", "").Length > 0 Then
                        sb.AppendLine("  <td><input type='checkbox' id='chkDoctor" & SlNo & "' checked='checked' class='chkDoctor' data-docode='" & drDoc("DoCode") & "' /></td>")
                    Else
                        sb.AppendLine("  <td><input type='checkbox' id='chkDoctor" & SlNo & "' class='chkDoctor' data-docode='" & drDoc("DoCode") & "' /></td>")
                    End If

                    sb.AppendLine(" </tr>")
                Next
                sb.AppendLine("</tbody>")
                sb.AppendLine(" </table>")
                divDoctor.InnerHtml = sb.ToString()
            Else
                divDoctor.InnerHtml = "<div class='cssNoContent'>Diabetic Settings Not Found.</div>"

            End If

        Catch ex As Exception
            gFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub
    ''' <summary>
    ''' Web method that saves the selected doctors for docode. Records are separated by "~". Only
    ''' the first comma-separated field of each record, the doctor code, is read. Return values
    ''' follow the same scheme as SaveDetails.
    ''' </summary>
    <System.Web.Services.WebMethod(EnableSession:=True)> _
    Public Shared Function SaveDoctorSettings(ByVal paramData As Dictionary(Of String, String), docode As String) As String
        Dim gFun As New GenFunction
        Dim obj As Object
        Dim data() As String
        Dim listDPDetails As New List(Of Cylaza.Mediware.CAS.Core.DisbeticPassportDetails)
        Dim ObjResult As String
        Try
            If HttpContext.Current.Session("HoCode") Is Nothing Then
                Return "Session Expired"
            End If
            Dim DiabeticDetails As String = paramData.Item("DiabeticDetails").ToString
            data = DiabeticDetails.Split("~")
            Dim records As ArrayList
            records = New ArrayList()
            For Each str As String In data
                If str <> "" Then
                    records.Add(str)
                End If
            Next
            For Each p In records
                Dim firstChar As String
                firstChar = p.ToString().Substring(0, 1)

                If firstChar = "," Then
                    p = p.ToString.Remove(0, 1)
                End If

                Dim lodata() As String
                lodata = p.Split(",")
                Dim objDiabeticPassport As New Cylaza.Mediware.CAS.Core.DisbeticPassportDetails
                ' Only DO_CODE is set on each details object; the other fields keep their
                ' defaults.
                objDiabeticPassport.DO_CODE = lodata(0)
                listDPDetails.Add(objDiabeticPassport)
            Next
            obj = New Cylaza.Mediware.CAS.Domain.SettingsBLL().SaveDiabeticPassportDoctor(listDPDetails, docode)

            If TypeOf obj Is Boolean Then
                If CBool(obj) = True Then
                    ObjResult = "Success"
                Else
                    ObjResult = "Failure"
                End If
            Else
                ObjResult = obj
            End If
        Catch ex As Exception
            gFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ObjResult = "Error"
        End Try
        Return ObjResult
    End Function
    ''' <summary>
    ''' Cockcroft–Gault estimate: (140 − age) × weight × 0.85 for female, over 72 × serum
    ''' creatinine. Example: serum 1.0, age 60, female, weight 70 gives 4760 / 72 = 66.1. When serum
    ''' or age is 0 the result stays 0. It returns "" after a logged exception.
    ''' </summary>
    Private Function Calc_GFR(ByVal serum As Double, ByVal age As Integer, ByVal Sex As String, ByVal Weight As String) As String
        Dim egfr As Double
        Try

            If (serum <> 0 And age <> 0) Then
                'GFR = (140-age) X weight X [0.85 if female]
                '           72 X serum creatinine
                If (Sex = "F") Then
                    ' Weight is a String parameter and is converted to a number inside this
                    ' expression; a non-numeric weight throws and is caught below.
                    egfr = (((140 - age) * Weight * 0.85) / (72 * serum))
                Else
                    egfr = (((140 - age) * Weight * 1) / (72 * serum))
                End If
            End If
            ' The Double is rounded to one decimal and converted to String on return.
            Return Math.Round(egfr, 1)
        Catch ex As Exception
            Dim gFun As GenFunction
            gFun = New GenFunction
            gFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Web method that repeats Calc_GFR for client calls, using the same formula, zero handling and
    ''' rounding. It does not check the session. An exception returns "Error" rather than an empty
    ''' string.
    ''' </summary>
    <System.Web.Services.WebMethod()> Public Shared Function CalculateEGFR(ByVal serum As Double, ByVal age As Integer, ByVal Sex As String, ByVal Weight As String) As String
        Dim egfr As Double
        Try

            If (serum <> 0 And age <> 0) Then
                'GFR = (140-age) X weight X [0.85 if female]
                '           72 X serum creatinine
                If (Sex = "F") Then
                    egfr = (((140 - age) * Weight * 0.85) / (72 * serum))
                Else
                    egfr = (((140 - age) * Weight * 1) / (72 * serum))
                End If
            End If
            Return Math.Round(egfr, 1)
        Catch ex As Exception
            Dim gFun As GenFunction
            gFun = New GenFunction
            gFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ' The "Error" text lets the client tell a failed calculation apart from a computed 0.
            Return "Error"
        End Try
    End Function
End Class

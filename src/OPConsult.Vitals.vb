Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Reflection
Imports System.IO
Imports System.Text
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core
Imports System.Collections.Generic

Partial Class EMR_OPConsult
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Builds the side-panel table of latest vital signs from the request's VisitDate, pt_no and
    ''' DoCode. It writes the HTML into divVtlslists and the title into divVHeading. Every failure,
    ''' including bad request input, is logged in the catch rather than passed to the caller.
    ''' </summary>
    Private Function LoadVitals() As Boolean
        ' The work runs in a fixed order. It parses the visit date, reads the vitals marked for
        ' the request's DoCode, turns them into a list of column names and fetches the patient's
        ' entries. For each vital it then picks the newest entry with a reading above zero,
        ' colours it against its panic limits and writes the HTML. The function returns True when
        ' the try block finishes and False when the catch runs.
        Dim sb As New StringBuilder()
        Dim filter As Integer = 0
        Dim VitalDt As New DataTable
        Dim S_Date As Date
        Dim vitalBLL As New VitalsBLL
        Dim opconsultBLL As New OpConsultBLL
        ' objClsFun is used both to parse the visit date and to format every entry timestamp
        ' below.
        Dim objClsFun As New ClassDbFunctions
        Dim pt_no As String = ""
        Dim Vital_group As String = ""
        ' This default instance is replaced by GetHospitalSettings only on the path where vitals
        ' are configured. That is also the only path that reads it.
        Dim objHospSett As New HospitalSettingsDto
        Dim objSettingsBLL As New SettingsBLL
        Try
            ' A VisitDate that does not parse as dd/MM/yyyy throws here, so nothing below runs.
            ' The catch logs the failure, and the panel keeps its earlier contents.
            If objClsFun.ConvertToDate(Request.Item("VisitDate"), S_Date, "dd/MM/yyyy") Then

            Else
                Throw New Exception("Invalid Visit Date")
            End If
            pt_no = Request.Item("pt_no")
            ' When pt_no is missing from the request, Request.Item returns Nothing, .Length
            ' throws, and the catch handles it. An empty pt_no skips all row building, so only the
            ' closing tags reach the panel.
            If pt_no.Length > 0 Then
                'check category created in setting page
                Dim dtCategory_Vitalnames As DataTable = vitalBLL.SelecteVitalsforRightPanel(Request.Item("DoCode"))
                ' These opening tags are written before the configured-vitals check, so every
                ' message row below also sits inside this table.
                sb.Append("<div style='width:100%;'>")
                sb.Append("<table style='width:100%;' id='tblVitals' cellspacing='0' cellpadding='0'>")
                If dtCategory_Vitalnames.Rows.Count > 0 Then
                    ' For each known code, Status holds the value column, the minimum-limit column
                    ' and the maximum-limit column, separated by commas. A code spelled in any way
                    ' other than those below keeps a null Status.
                    dtCategory_Vitalnames.Columns.Add("Status", Type.GetType("System.String"))
                    ' The column names in these strings follow the ones the display blocks read,
                    ' including the irregular ones. EWS uses VNN_EWSPANIC_*, MIDARMC uses
                    ' MIDARM_PANIC_*, and BGLEVEL uses BLOODGLUCOSE_PANIC_*. The code WC maps to
                    ' WAISTC and HC maps to HEADC. Keep both places in step when a vital is added.
                    For Each row As DataRow In dtCategory_Vitalnames.Select()
                        ' Each row's code is compared with fixed literals. The first equal literal
                        ' sets Status, and the rest are skipped. The temperature code is matched
                        ' as spelled here, OPN_TEMPRATURE. The names in Status become the columns
                        ' copied into CustomDt, so a vital can show only when its code appears in
                        ' this chain.
                        If row("DVC_VITALNAME") = "OPN_TEMPRATURE" Then
                            row("Status") = "TEMPERATURE,TEMP_PANIC_MIN,TEMP_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "OPN_PULSE" Then
                            row("Status") = "PULSE,PULSE_PANIC_MIN,PULSE_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "OPN_RESPIRATION" Then
                            row("Status") = "RESPIRATION,RESP_PANIC_MIN,RESP_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "OPN_SBP" Then
                            ' OPN_SBP brings in both the SBP and the DBP column names. The
                            ' blood-pressure block below prints them as one pair.
                            row("Status") = "SBP,SBP_PANIC_MIN,SBP_PANIC_MAX,DBP,DBP_PANIC_MIN,DBP_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "OPN_DBP" Then
                            ' OPN_DBP alone brings in no SBP column, and the only block that
                            ' prints DBP needs SBP, so DBP configured without SBP shows nothing.
                            ' With both codes configured the DBP names appear twice in the list.
                            ' Distinct removes the repeats before the columns are copied.
                            row("Status") = "DBP,DBP_PANIC_MIN,DBP_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "OPN_WEIGHT" Then
                            row("Status") = "WEIGHT,WEIGHT_PANIC_MIN,WEIGHT_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "OPN_HEIGHT" Then
                            row("Status") = "HEIGHT,HEIGHT_PANIC_MIN,HEIGHT_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "HR" Then
                            ' From this code on, every code except OPN_BIRTHWEIGHT is matched
                            ' without the OPN_ prefix.
                            row("Status") = "HR,HR_PANIC_MIN,HR_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "OPN_BIRTHWEIGHT" Then
                            row("Status") = "BIRTHWEIGHT,BIRTHWEIGHT_PANIC_MIN,BIRTHWEIGHT_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "WC" Then
                            row("Status") = "WAISTC,WAISTC_PANIC_MIN,WAISTC_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "NAC_EWS" Then
                            row("Status") = "EWS,VNN_EWSPANIC_MIN,VNN_EWSPANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "HIP_CIRC" Then
                            ' The code HIP_CIRC maps to the HIPC column and its HIPC_PANIC_*
                            ' limits.
                            row("Status") = "HIPC,HIPC_PANIC_MIN,HIPC_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "MIDARM_CIRC" Then
                            row("Status") = "MIDARMC,MIDARM_PANIC_MIN,MIDARM_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "HEADNECK_CIRC" Then
                            ' The code HEADNECK_CIRC maps to the HEADNECKC column and its
                            ' HEADNECKC_PANIC_* limits.
                            row("Status") = "HEADNECKC,HEADNECKC_PANIC_MIN,HEADNECKC_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "SPO2" Then
                            row("Status") = "SPO2,SPO2_PANIC_MIN,SPO2_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "CRT" Then
                            row("Status") = "CRT,CRT_PANIC_MIN,CRT_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "BLOOD_GLUCOSE" Then
                            row("Status") = "BGLEVEL,BLOODGLUCOSE_PANIC_MIN,BLOODGLUCOSE_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "PAINSCORE_VITAL" Then
                            ' The code PAINSCORE_VITAL maps to the PAINSCORE column and its
                            ' PAINSCORE_PANIC_* limits.
                            row("Status") = "PAINSCORE,PAINSCORE_PANIC_MIN,PAINSCORE_PANIC_MAX"
                        ElseIf row("DVC_VITALNAME") = "HC" Then
                            row("Status") = "HEADC,HEADC_PANIC_MIN,HEADC_PANIC_MAX"
                        End If
                    Next
                    ' Removing this column shifts the remaining columns left, which decides where
                    ' the Rows.Add on the next line puts its value.
                    dtCategory_Vitalnames.Columns.Remove("DVC_VITALNAME")
                    ' Rows.Add fills columns by position, so "ENT_DATE" lands in Status only when
                    ' Status is the first column left after the removal above. That is the case
                    ' only when DVC_VITALNAME was the only column returned. Otherwise the text
                    ' goes into another column, Status stays null, and the filter on the next line
                    ' drops the row.
                    dtCategory_Vitalnames.Rows.Add("ENT_DATE")
                    ' Rows whose code had no mapping above still have a null Status and are
                    ' dropped here. If no row is left, CopyToDataTable throws on the empty result.
                    ' The method then ends in the catch block and the panel is not touched.
                    dtCategory_Vitalnames = dtCategory_Vitalnames.Select("status is not null").CopyToDataTable
                    ' Example: with temperature and pulse configured, the joined text is
                    ' "TEMPERATURE,TEMP_PANIC_MIN,TEMP_PANIC_MAX,PULSE,PULSE_PANIC_MIN,PULSE_PANIC_MAX,ENT_DATE",
                    ' and the split below yields seven names. ENT_DATE comes last because its row
                    ' was added last.
                    Vital_group = String.Join(",", (From c In dtCategory_Vitalnames Select CStr(c("status"))).ToArray)
                    ' Trim removes commas only at the two ends of the joined text, not between
                    ' names.
                    Vital_group = Vital_group.Trim(",")
                    ' Each name in this array becomes a column of CustomDt. Every one of them,
                    ' panic limits and ENT_DATE included, must therefore exist in VitalDt.
                    Dim VitalsnameArr As String() = Vital_group.Split(",")
                    ' Of these settings, only DefaultUnitOfTemp is read below, for the temperature
                    ' unit label.
                    objHospSett = objSettingsBLL.GetHospitalSettings()
                    Dim CustomDt As New DataTable()
                    ' The patient number is read from the request again rather than from pt_no,
                    ' and both hold the same value. The returned table carries the readings and
                    ' their panic-limit columns side by side. The colour checks below therefore
                    ' read the limits from the same entry as the reading.
                    VitalDt = vitalBLL.RetrieveByVisitDateinRightPanel(Request.Item("pt_no"), 10, Nothing)

                    If VitalDt.Rows.Count > 0 Then
                        ' Every column named in this filter must exist in VitalDt, or Select
                        ' throws and the method ends in the catch. A row passes when any reading
                        ' is non-zero; rows holding only zeros or nulls drop out. BMI counts here
                        ' but has no display block below. If BMI is the only reading in the
                        ' passing entries, the heading is set and no reading rows are added.
                        If VitalDt.Select("TEMPERATURE<>0 or PULSE<>0 or RESPIRATION<>0 or SBP<>0 or DBP<>0 or WEIGHT<>0 or HEIGHT<>0 or BMI<>0 or HR<>0 or HEADC<>0 or BIRTHWEIGHT<>0 or WAISTC<>0 or HIPC<>0 or MIDARMC<>0 or HEADNECKC<>0 or SPO2<>0 or CRT<>0 or BGLEVEL<>0 or PAINSCORE<>0 or EWS<>0", "ENT_DATE desc").Length > 0 Then
                            ' The same filter runs again. CopyToDataTable keeps the ENT_DATE desc
                            ' order, so row 0 is the newest matching entry.
                            Dim objvitalapproveddate = VitalDt.Select("TEMPERATURE<>0 or PULSE<>0 or RESPIRATION<>0 or SBP<>0 or DBP<>0 or WEIGHT<>0 or HEIGHT<>0 or BMI<>0 or HR<>0 or HEADC<>0 or BIRTHWEIGHT<>0 or WAISTC<>0 or HIPC<>0 or MIDARMC<>0 or HEADNECKC<>0 or SPO2<>0 or CRT<>0 or BGLEVEL<>0 or PAINSCORE<>0 or EWS<>0 ", "ENT_DATE desc").CopyToDataTable
                            If objvitalapproveddate.Rows.Count > 0 Then
                                Dim drconsultDate As DataTable
                                ' drconsultDate refers to the same table as objvitalapproveddate,
                                ' and no copy is made.
                                drconsultDate = objvitalapproveddate
                                If drconsultDate.Rows.Count > 0 Then
                                    Dim strQuery As String = ""
                                    Dim strFinal As String = ""
                                    ' A clause is added only for a column that exists in
                                    ' drconsultDate, so the expression never names a missing
                                    ' column.
                                    strQuery = "" &
                                    If(drconsultDate.Columns.Contains("TEMPERATURE"), "TEMPERATURE<>0 ", "") &
                                    If(drconsultDate.Columns.Contains("PULSE"), " or PULSE<>0", "") &
                                    If(drconsultDate.Columns.Contains("RESPIRATION"), " or RESPIRATION<>0", "") &
                                    If(drconsultDate.Columns.Contains("SBP"), " or SBP<>0", "") &
                                    If(drconsultDate.Columns.Contains("DBP"), " or DBP<>0", "") &
                                    If(drconsultDate.Columns.Contains("WEIGHT"), " or WEIGHT<>0", "") &
                                    If(drconsultDate.Columns.Contains("HEIGHT"), " or HEIGHT<>0", "") &
                                    If(drconsultDate.Columns.Contains("BMI"), " or BMI<>0", "") &
                                    If(drconsultDate.Columns.Contains("HR"), " or HR<>0", "") &
                                    If(drconsultDate.Columns.Contains("HEADC"), " or HEADC<>0", "") &
                                     If(drconsultDate.Columns.Contains("BIRTHWEIGHT"), " or BIRTHWEIGHT<>0", "") &
                                      If(drconsultDate.Columns.Contains("WAISTC"), " or WAISTC<>0", "") &
                                       If(drconsultDate.Columns.Contains("HIPC"), " or HIPC<>0", "") &
                                        If(drconsultDate.Columns.Contains("MIDARMC"), " or MIDARMC<>0", "") &
                                         If(drconsultDate.Columns.Contains("HEADNECKC"), " or HEADNECKC<>0", "") &
                                         If(drconsultDate.Columns.Contains("SPO2"), " or SPO2<>0", "") &
                                   If(drconsultDate.Columns.Contains("CRT"), " or CRT<>0", "") &
                                   If(drconsultDate.Columns.Contains("BGLEVEL"), " or BGLEVEL<>0", "") &
                                   If(drconsultDate.Columns.Contains("PAINSCORE"), " or PAINSCORE<>0", "") &
                                   If(drconsultDate.Columns.Contains("EWS"), "or EWS<>0", "") & ""

                                    ' strQuery starts with " or " only when TEMPERATURE is absent,
                                    ' and the four leading characters are then cut. Example: with
                                    ' PULSE and SBP but no TEMPERATURE, " or PULSE<>0 or SBP<>0"
                                    ' becomes "PULSE<>0 or SBP<>0".
                                    If strQuery.StartsWith(" or ") = True Then
                                        strFinal = strQuery.Substring(4)
                                    Else
                                        strFinal = strQuery
                                    End If
                                    ' An empty filter keeps every row, so this count equals the
                                    ' row count of drconsultDate.
                                    If drconsultDate.Select("", "ENT_DATE desc").Length > 0 Then
                                        Dim drtemp1 As New DataTable
                                        ' CustomDt is a new table of the marked vitals' columns (VitalsnameArr, each once), sorted newest first. Each
                                        ' per-vital selection below sorts by ENT_DATE desc again,
                                        ' so row 0 of every selection is the newest entry with
                                        ' that reading.
                                        CustomDt = drconsultDate.Select("", "ENT_DATE desc").CopyToDataTable.DefaultView.ToTable(False, VitalsnameArr.Distinct().ToArray())
                                        ' The ENT_DATE sorts below need an ENT_DATE column in
                                        ' CustomDt. It has one only when the ENT_DATE text reached
                                        ' Status earlier. Otherwise Select throws and the catch
                                        ' runs.
                                        If CustomDt.Rows.Count > 0 Then
                                            ' The heading is set only on this path. On the "No
                                            ' vital signs found." paths it keeps whatever value it
                                            ' already had.
                                            divVHeading.InnerText = "Vital Signs"

                                            ' Each block depends only on whether CustomDt has the
                                            ' column. A vital with no reading above zero in any
                                            ' returned entry adds nothing to the table.
                                            If CustomDt.Columns.Contains("TEMPERATURE") Then
                                                ' drtemp1 holds a table made by CopyToDataTable, so
                                                ' Clear and Reset empty that copy and never the rows
                                                ' of CustomDt.
                                                drtemp1.Clear()
                                                ' Reset also drops the columns. drtemp1 therefore
                                                ' holds nothing from a previous block until
                                                ' CopyToDataTable assigns it a new table.
                                                drtemp1.Reset()
                                                ' The entry used is the latest one whose reading is
                                                ' above zero, not simply the latest entry. Each
                                                ' vital can therefore come from a different entry,
                                                ' and that is why every vital prints its own date
                                                ' row. Example: pulse taken today and temperature
                                                ' taken only yesterday show two different
                                                ' timestamps.
                                                If CustomDt.Select("TEMPERATURE>0", "ENT_DATE desc").Length > 0 Then
                                                    ' CopyToDataTable keeps the sort, so row 0 is the
                                                    ' newest entry with a temperature above zero. The
                                                    ' other rows are never read.
                                                    drtemp1 = CustomDt.Select("TEMPERATURE>0", "ENT_DATE desc").CopyToDataTable
                                                    ' Red is judged only when the reading and both panic
                                                    ' limits are above zero. A limit of 0 means no range
                                                    ' is set: the reading then goes to the Else branch
                                                    ' and prints uncoloured.
                                                    If Not IsDBNull(drtemp1.Rows(0)("TEMPERATURE")) AndAlso Val(drtemp1.Rows(0)("TEMPERATURE")) > 0 AndAlso Val(drtemp1.Rows(0)("TEMP_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("TEMP_PANIC_MAX")) > 0 Then
                                                        ' The limits are exclusive. With min 35 and max 39,
                                                        ' the readings 34.9 and 39.5 show red, while 35 and
                                                        ' 39 do not. Val turns each stored value into a
                                                        ' Double before comparing.
                                                        If Val(drtemp1.Rows(0)("TEMPERATURE")) < Val(drtemp1.Rows(0)("TEMP_PANIC_MIN")) Or Val(drtemp1.Rows(0)("TEMPERATURE")) > Val(drtemp1.Rows(0)("TEMP_PANIC_MAX")) Then
                                                            ' The pattern passed is a .NET 12-hour format with
                                                            ' an AM/PM marker; under it an entry at 14:05 reads
                                                            ' 02:05:00 PM. The reading is printed as stored.
                                                            ' Only the unit label follows the setting, and it is
                                                            ' F only when DefaultUnitOfTemp equals "F"; any
                                                            ' other setting prints C.
                                                            sb.Append(If(Val(drtemp1.Rows(0)("TEMPERATURE")) <> 0, "<tr ><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Temperature</td><td style='color:red;'> <b> " & drtemp1.Rows(0)("TEMPERATURE") & "<sup> O</sup> " & IIf(objHospSett.DefaultUnitOfTemp = "F", "F", "C") & "</b></td></tr>", ""))
                                                        Else
                                                            ' The in-range case prints the same row as the red
                                                            ' case, only without the red style. Example: 37 with
                                                            ' limits 35 and 39 prints plain.
                                                            sb.Append(If(Val(drtemp1.Rows(0)("TEMPERATURE")) <> 0, "<tr ><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Temperature</td><td> <b> " & drtemp1.Rows(0)("TEMPERATURE") & "<sup> O</sup> " & IIf(objHospSett.DefaultUnitOfTemp = "F", "F", "C") & "</b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        ''***Don't change Align of If Condition-Start
                                                        sb.Append(If(Val(drtemp1.Rows(0)("TEMPERATURE")) <> 0, "<tr ><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Temperature</td><td> <b> " & drtemp1.Rows(0)("TEMPERATURE") & "<sup> O</sup> " & IIf(objHospSett.DefaultUnitOfTemp = "F", "F", "C") & "</b></td></tr>", ""))
                                                        ''***Don't change Align of If Condition-End
                                                    End If
                                                End If
                                            End If


                                            ' This block is present when OPN_PULSE was configured.
                                            ' It prints the newest pulse above zero, in /min,
                                            ' under its own timestamp row.
                                            If CustomDt.Columns.Contains("PULSE") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                ' A null PULSE does not pass the >0 filter, because
                                                ' a comparison with null is not true in a DataTable
                                                ' filter expression. A null reading therefore counts
                                                ' as no reading.
                                                If CustomDt.Select("PULSE>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("PULSE>0", "ENT_DATE desc").CopyToDataTable
                                                    ' Both PULSE_PANIC_MIN and PULSE_PANIC_MAX must be
                                                    ' above zero for the colour check to run. A zero
                                                    ' limit sends the reading to the plain branch.
                                                    If Not IsDBNull(drtemp1.Rows(0)("PULSE")) AndAlso Val(drtemp1.Rows(0)("PULSE")) > 0 AndAlso Val(drtemp1.Rows(0)("PULSE_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("PULSE_PANIC_MAX")) > 0 Then
                                                        ' Example: with limits 50 and 120, a pulse of 130 or
                                                        ' 45 shows red, while 50 or 120 prints plain.
                                                        If Val(drtemp1.Rows(0)("PULSE")) < Val(drtemp1.Rows(0)("PULSE_PANIC_MIN")) Or Val(drtemp1.Rows(0)("PULSE")) > Val(drtemp1.Rows(0)("PULSE_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("PULSE")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Pulse</td><td style='color:red;'>  <b> " & drtemp1.Rows(0)("PULSE") & " /min </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("PULSE")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Pulse</td><td>  <b> " & drtemp1.Rows(0)("PULSE") & " /min </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        ' This branch is reached when either pulse limit is
                                                        ' zero. The row it prints matches the in-range one.
                                                        sb.Append(If(Val(drtemp1.Rows(0)("PULSE")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Pulse</td><td>  <b> " & drtemp1.Rows(0)("PULSE") & " /min </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If

                                            ' This block is present when OPN_RESPIRATION was
                                            ' configured. Its limits live in RESP_PANIC_MIN and
                                            ' RESP_PANIC_MAX, not under the RESPIRATION name.
                                            If CustomDt.Columns.Contains("RESPIRATION") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("RESPIRATION>0", "ENT_DATE desc").Length > 0 Then
                                                    ' Only row 0 of the copy is read, so older entries
                                                    ' with a respiration reading are ignored.
                                                    drtemp1 = CustomDt.Select("RESPIRATION>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("RESPIRATION")) AndAlso Val(drtemp1.Rows(0)("RESPIRATION")) > 0 AndAlso Val(drtemp1.Rows(0)("RESP_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("RESP_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 12 and 24 make 10 and 28 red,
                                                        ' while 24 itself stays plain.
                                                        If Val(drtemp1.Rows(0)("RESPIRATION")) < Val(drtemp1.Rows(0)("RESP_PANIC_MIN")) Or Val(drtemp1.Rows(0)("RESPIRATION")) > Val(drtemp1.Rows(0)("RESP_PANIC_MAX")) Then

                                                            sb.Append(If(Val(drtemp1.Rows(0)("RESPIRATION")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Respiration</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("RESPIRATION") & " /min </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("RESPIRATION")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Respiration</td><td>  <b> " & drtemp1.Rows(0)("RESPIRATION") & " /min </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("RESPIRATION")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Respiration</td><td>  <b> " & drtemp1.Rows(0)("RESPIRATION") & " /min </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If
                                            ' This block is present only when OPN_SBP was
                                            ' configured, since that mapping is the only one that
                                            ' brings in the SBP column.
                                            If CustomDt.Columns.Contains("SBP") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                ' Blood-pressure entries are picked by SBP>0 alone.
                                                ' An entry with only DBP recorded is therefore never
                                                ' shown. The DBP printed is the one stored with the
                                                ' same entry, even when it is zero, so the pair
                                                ' always comes from one reading.
                                                If CustomDt.Select("SBP>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("SBP>0", "ENT_DATE desc").CopyToDataTable
                                                    ' The colour check runs when either SBP or DBP has a
                                                    ' reading and both of its own limits are set. The
                                                    ' test below compares each value with its own
                                                    ' limits where both are set, so either one out of
                                                    ' range turns the whole pair red.
                                                    If (Not IsDBNull(drtemp1.Rows(0)("SBP")) AndAlso Val(drtemp1.Rows(0)("SBP")) > 0 AndAlso Val(drtemp1.Rows(0)("SBP_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("SBP_PANIC_MAX")) > 0) Or (Not IsDBNull(drtemp1.Rows(0)("DBP")) AndAlso Val(drtemp1.Rows(0)("DBP")) > 0 AndAlso Val(drtemp1.Rows(0)("DBP_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("DBP_PANIC_MAX")) > 0) Then
                                                        ' Example: SBP limits 90 and 140 with DBP limits 60
                                                        ' and 90 turn 130/95 red through DBP alone, while
                                                        ' 120/80 stays plain. When only SBP has both limits
                                                        ' set, DBP is not compared at all.
                                                        If (Val(drtemp1.Rows(0)("SBP_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("SBP_PANIC_MAX")) > 0 AndAlso (Val(drtemp1.Rows(0)("SBP")) < Val(drtemp1.Rows(0)("SBP_PANIC_MIN")) Or Val(drtemp1.Rows(0)("SBP")) > Val(drtemp1.Rows(0)("SBP_PANIC_MAX")))) Or (Val(drtemp1.Rows(0)("DBP_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("DBP_PANIC_MAX")) > 0 AndAlso (Val(drtemp1.Rows(0)("DBP")) < Val(drtemp1.Rows(0)("DBP_PANIC_MIN")) Or Val(drtemp1.Rows(0)("DBP")) > Val(drtemp1.Rows(0)("DBP_PANIC_MAX")))) Then

                                                            sb.Append(If(Val(drtemp1.Rows(0)("SBP")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Blood Pressure</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("SBP") & " / " & drtemp1.Rows(0)("DBP") & " mm Hg </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("SBP")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Blood Pressure</td><td>  <b> " & drtemp1.Rows(0)("SBP") & " / " & drtemp1.Rows(0)("DBP") & " mm Hg </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        ' This branch is reached when neither SBP nor DBP
                                                        ' has a reading above zero with both of its own
                                                        ' limits above zero. The pair then prints plain.
                                                        sb.Append(If(Val(drtemp1.Rows(0)("SBP")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Blood Pressure</td><td>  <b> " & drtemp1.Rows(0)("SBP") & " / " & drtemp1.Rows(0)("DBP") & " mm Hg </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If
                                            ' This block is present when OPN_WEIGHT was
                                            ' configured, and it prints in kg.
                                            If CustomDt.Columns.Contains("WEIGHT") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("WEIGHT>0", "ENT_DATE desc").Length > 0 Then
                                                    ' When the latest entry has no weight, an older
                                                    ' entry's weight is still shown, with that older
                                                    ' timestamp.
                                                    drtemp1 = CustomDt.Select("WEIGHT>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("WEIGHT")) AndAlso Val(drtemp1.Rows(0)("WEIGHT")) > 0 AndAlso Val(drtemp1.Rows(0)("WEIGHT_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("WEIGHT_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 40 and 150 make 38 red and 40
                                                        ' plain.
                                                        If Val(drtemp1.Rows(0)("WEIGHT")) < Val(drtemp1.Rows(0)("WEIGHT_PANIC_MIN")) Or Val(drtemp1.Rows(0)("WEIGHT")) > Val(drtemp1.Rows(0)("WEIGHT_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("WEIGHT")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Weight</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("WEIGHT") & "  kg</b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("WEIGHT")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Weight</td><td>  <b> " & drtemp1.Rows(0)("WEIGHT") & "  kg</b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("WEIGHT")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Weight</td><td>  <b> " & drtemp1.Rows(0)("WEIGHT") & "  kg</b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If


                                            ' This block is present when OPN_HEIGHT was
                                            ' configured. It prints in cm and uses
                                            ' HEIGHT_PANIC_MIN and HEIGHT_PANIC_MAX as limits.
                                            If CustomDt.Columns.Contains("HEIGHT") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("HEIGHT>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("HEIGHT>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("HEIGHT")) AndAlso Val(drtemp1.Rows(0)("HEIGHT")) > 0 AndAlso Val(drtemp1.Rows(0)("HEIGHT_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("HEIGHT_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 50 and 220 make a height of 45
                                                        ' red.
                                                        If Val(drtemp1.Rows(0)("HEIGHT")) < Val(drtemp1.Rows(0)("HEIGHT_PANIC_MIN")) Or Val(drtemp1.Rows(0)("HEIGHT")) > Val(drtemp1.Rows(0)("HEIGHT_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("HEIGHT")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Height</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("HEIGHT") & " cm </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("HEIGHT")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Height</td><td>  <b> " & drtemp1.Rows(0)("HEIGHT") & " cm </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("HEIGHT")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Height</td><td>  <b> " & drtemp1.Rows(0)("HEIGHT") & " cm </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If

                                            ' This block is present when the code HR was
                                            ' configured. The column and its limits share the HR
                                            ' name. The row is labelled HR in /min and is printed
                                            ' separately from Pulse.
                                            If CustomDt.Columns.Contains("HR") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("HR>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("HR>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("HR")) AndAlso Val(drtemp1.Rows(0)("HR")) > 0 AndAlso Val(drtemp1.Rows(0)("HR_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("HR_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 60 and 100 make 110 red and 100
                                                        ' plain.
                                                        If Val(drtemp1.Rows(0)("HR")) < Val(drtemp1.Rows(0)("HR_PANIC_MIN")) Or Val(drtemp1.Rows(0)("HR")) > Val(drtemp1.Rows(0)("HR_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("HR")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>HR</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("HR") & " /min </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("HR")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>HR</td><td>  <b> " & drtemp1.Rows(0)("HR") & " /min </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("HR")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>HR</td><td>  <b> " & drtemp1.Rows(0)("HR") & " /min </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If

                                            ' This block is present when the code HC was
                                            ' configured. It is labelled Head Circum and prints in
                                            ' cm.
                                            If CustomDt.Columns.Contains("HEADC") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("HEADC>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("HEADC>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("HEADC")) AndAlso Val(drtemp1.Rows(0)("HEADC")) > 0 AndAlso Val(drtemp1.Rows(0)("HEADC_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("HEADC_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 30 and 40 make 41 red.
                                                        If Val(drtemp1.Rows(0)("HEADC")) < Val(drtemp1.Rows(0)("HEADC_PANIC_MIN")) Or Val(drtemp1.Rows(0)("HEADC")) > Val(drtemp1.Rows(0)("HEADC_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("HEADC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Head Circum</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("HEADC") & " cm </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("HEADC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Head Circum</td><td>  <b> " & drtemp1.Rows(0)("HEADC") & " cm </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("HEADC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Head Circum</td><td>  <b> " & drtemp1.Rows(0)("HEADC") & " cm </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If
                                            ' This block is present when OPN_BIRTHWEIGHT was
                                            ' configured, and it prints in kg like Weight.
                                            If CustomDt.Columns.Contains("BIRTHWEIGHT") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("BIRTHWEIGHT>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("BIRTHWEIGHT>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("BIRTHWEIGHT")) AndAlso Val(drtemp1.Rows(0)("BIRTHWEIGHT")) > 0 AndAlso Val(drtemp1.Rows(0)("BIRTHWEIGHT_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("BIRTHWEIGHT_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 2.5 and 4.5 make 2.1 red. Val
                                                        ' keeps the decimal part, so 2.5 itself is not below
                                                        ' the minimum and prints plain.
                                                        If Val(drtemp1.Rows(0)("BIRTHWEIGHT")) < Val(drtemp1.Rows(0)("BIRTHWEIGHT_PANIC_MIN")) Or Val(drtemp1.Rows(0)("BIRTHWEIGHT")) > Val(drtemp1.Rows(0)("BIRTHWEIGHT_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("BIRTHWEIGHT")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Birth Weight</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("BIRTHWEIGHT") & " kg </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("BIRTHWEIGHT")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Birth Weight</td><td>  <b> " & drtemp1.Rows(0)("BIRTHWEIGHT") & " kg </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("BIRTHWEIGHT")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Birth Weight</td><td>  <b> " & drtemp1.Rows(0)("BIRTHWEIGHT") & " kg </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If

                                            ' This block is present when the code WC was
                                            ' configured. It is labelled Waist Circum and prints
                                            ' in cm.
                                            If CustomDt.Columns.Contains("WAISTC") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("WAISTC>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("WAISTC>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("WAISTC")) AndAlso Val(drtemp1.Rows(0)("WAISTC")) > 0 AndAlso Val(drtemp1.Rows(0)("WAISTC_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("WAISTC_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 60 and 100 make 104 red.
                                                        If Val(drtemp1.Rows(0)("WAISTC")) < Val(drtemp1.Rows(0)("WAISTC_PANIC_MIN")) Or Val(drtemp1.Rows(0)("WAISTC")) > Val(drtemp1.Rows(0)("WAISTC_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("WAISTC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Waist Circum</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("WAISTC") & "  cm </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("WAISTC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Waist Circum</td><td>  <b> " & drtemp1.Rows(0)("WAISTC") & "  cm </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("WAISTC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Waist Circum</td><td>  <b> " & drtemp1.Rows(0)("WAISTC") & "  cm </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If

                                            ' This block is present when HIP_CIRC was configured.
                                            ' It is labelled Hip Circum and prints in cm.
                                            If CustomDt.Columns.Contains("HIPC") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("HIPC>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("HIPC>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("HIPC")) AndAlso Val(drtemp1.Rows(0)("HIPC")) > 0 AndAlso Val(drtemp1.Rows(0)("HIPC_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("HIPC_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 70 and 120 make 125 red and 120
                                                        ' plain.
                                                        If Val(drtemp1.Rows(0)("HIPC")) < Val(drtemp1.Rows(0)("HIPC_PANIC_MIN")) Or Val(drtemp1.Rows(0)("HIPC")) > Val(drtemp1.Rows(0)("HIPC_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("HIPC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Hip Circum</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("HIPC") & " cm </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("HIPC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Hip Circum</td><td>  <b> " & drtemp1.Rows(0)("HIPC") & " cm </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("HIPC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Hip Circum</td><td>  <b> " & drtemp1.Rows(0)("HIPC") & " cm </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If

                                            ' This block is present when MIDARM_CIRC was
                                            ' configured. The reading column is MIDARMC, but the
                                            ' limits are read from MIDARM_PANIC_MIN and
                                            ' MIDARM_PANIC_MAX.
                                            If CustomDt.Columns.Contains("MIDARMC") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("MIDARMC>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("MIDARMC>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("MIDARMC")) AndAlso Val(drtemp1.Rows(0)("MIDARMC")) > 0 AndAlso Val(drtemp1.Rows(0)("MIDARM_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("MIDARM_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 20 and 35 make 18 red.
                                                        If Val(drtemp1.Rows(0)("MIDARMC")) < Val(drtemp1.Rows(0)("MIDARM_PANIC_MIN")) Or Val(drtemp1.Rows(0)("MIDARMC")) > Val(drtemp1.Rows(0)("MIDARM_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("MIDARMC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Mid-Arm Circum</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("MIDARMC") & " cm </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("MIDARMC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Mid-Arm Circum</td><td>  <b> " & drtemp1.Rows(0)("MIDARMC") & " cm </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("MIDARMC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Mid-Arm Circum</td><td>  <b> " & drtemp1.Rows(0)("MIDARMC") & " cm </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If

                                            ' This block is present when HEADNECK_CIRC was
                                            ' configured. It is labelled Head Neck Circum and
                                            ' prints in cm.
                                            If CustomDt.Columns.Contains("HEADNECKC") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("HEADNECKC>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("HEADNECKC>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("HEADNECKC")) AndAlso Val(drtemp1.Rows(0)("HEADNECKC")) > 0 AndAlso Val(drtemp1.Rows(0)("HEADNECKC_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("HEADNECKC_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 30 and 45 make 47 red.
                                                        If Val(drtemp1.Rows(0)("HEADNECKC")) < Val(drtemp1.Rows(0)("HEADNECKC_PANIC_MIN")) Or Val(drtemp1.Rows(0)("HEADNECKC")) > Val(drtemp1.Rows(0)("HEADNECKC_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("HEADNECKC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Head Neck Circum</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("HEADNECKC") & " cm </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("HEADNECKC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Head Neck Circum</td><td>  <b> " & drtemp1.Rows(0)("HEADNECKC") & " cm </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("HEADNECKC")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Head Neck Circum</td><td>  <b> " & drtemp1.Rows(0)("HEADNECKC") & " cm </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If
                                            ' This block is present when SPO2 was configured. It
                                            ' prints with a % sign, and the label is SpO with a
                                            ' subscript 2.
                                            If CustomDt.Columns.Contains("SPO2") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("SPO2>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("SPO2>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("SPO2")) AndAlso Val(drtemp1.Rows(0)("SPO2")) > 0 AndAlso Val(drtemp1.Rows(0)("SPO2_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("SPO2_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 92 and 100 make 90 red and 92
                                                        ' plain.
                                                        If Val(drtemp1.Rows(0)("SPO2")) < Val(drtemp1.Rows(0)("SPO2_PANIC_MIN")) Or Val(drtemp1.Rows(0)("SPO2")) > Val(drtemp1.Rows(0)("SPO2_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("SPO2")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>SpO<sub>2</sub></td><td style='color:red'>  <b> " & drtemp1.Rows(0)("SPO2") & "  % </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("SPO2")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>SpO<sub>2</sub></td><td>  <b> " & drtemp1.Rows(0)("SPO2") & "  % </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("SPO2")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>SpO<sub>2</sub></td><td>  <b> " & drtemp1.Rows(0)("SPO2") & "  % </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If

                                            ' This block is present when CRT was configured, and
                                            ' it prints in sec.
                                            If CustomDt.Columns.Contains("CRT") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("CRT>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("CRT>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("CRT")) AndAlso Val(drtemp1.Rows(0)("CRT")) > 0 AndAlso Val(drtemp1.Rows(0)("CRT_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("CRT_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 1 and 3 make 4 red. Val keeps
                                                        ' fractions, so 2.5 prints plain under these limits.
                                                        If Val(drtemp1.Rows(0)("CRT")) < Val(drtemp1.Rows(0)("CRT_PANIC_MIN")) Or Val(drtemp1.Rows(0)("CRT")) > Val(drtemp1.Rows(0)("CRT_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("CRT")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>CRT</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("CRT") & " sec </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("CRT")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>CRT</td><td>  <b> " & drtemp1.Rows(0)("CRT") & " sec </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("CRT")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>CRT</td><td>  <b> " & drtemp1.Rows(0)("CRT") & " sec </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If


                                            ' This block is present when BLOOD_GLUCOSE was
                                            ' configured. The reading column is BGLEVEL, and it
                                            ' prints in mg/dl.
                                            If CustomDt.Columns.Contains("BGLEVEL") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                If CustomDt.Select("BGLEVEL>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("BGLEVEL>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("BGLEVEL")) AndAlso Val(drtemp1.Rows(0)("BGLEVEL")) > 0 AndAlso Val(drtemp1.Rows(0)("BLOODGLUCOSE_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("BLOODGLUCOSE_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 70 and 200 make 65 and 250 red.
                                                        If Val(drtemp1.Rows(0)("BGLEVEL")) < Val(drtemp1.Rows(0)("BLOODGLUCOSE_PANIC_MIN")) Or Val(drtemp1.Rows(0)("BGLEVEL")) > Val(drtemp1.Rows(0)("BLOODGLUCOSE_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("BGLEVEL")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>BG Level</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("BGLEVEL") & " mg/dl </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("BGLEVEL")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>BG Level</td><td>  <b> " & drtemp1.Rows(0)("BGLEVEL") & " mg/dl </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("BGLEVEL")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>BG Level</td><td>  <b> " & drtemp1.Rows(0)("BGLEVEL") & " mg/dl </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If

                                            ' This block is present when PAINSCORE_VITAL was
                                            ' configured, and the value prints with no unit.
                                            If CustomDt.Columns.Contains("PAINSCORE") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                ' A pain score of 0 counts as no reading here and is
                                                ' never shown.
                                                If CustomDt.Select("PAINSCORE>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("PAINSCORE>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("PAINSCORE")) AndAlso Val(drtemp1.Rows(0)("PAINSCORE")) > 0 AndAlso Val(drtemp1.Rows(0)("PAINSCORE_PANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("PAINSCORE_PANIC_MAX")) > 0 Then
                                                        ' Example: limits 1 and 6 make 8 red and 6 plain.
                                                        If Val(drtemp1.Rows(0)("PAINSCORE")) < Val(drtemp1.Rows(0)("PAINSCORE_PANIC_MIN")) Or Val(drtemp1.Rows(0)("PAINSCORE")) > Val(drtemp1.Rows(0)("PAINSCORE_PANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("PAINSCORE")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Pain Score</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("PAINSCORE") & " </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("PAINSCORE")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Pain Score</td><td>  <b> " & drtemp1.Rows(0)("PAINSCORE") & " </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("PAINSCORE")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>Pain Score</td><td>  <b> " & drtemp1.Rows(0)("PAINSCORE") & " </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If

                                            ' This block is present when NAC_EWS was configured.
                                            ' The value is followed by an empty sup tag.
                                            If CustomDt.Columns.Contains("EWS") Then
                                                drtemp1.Clear()
                                                drtemp1.Reset()
                                                ' An EWS of 0 counts as no reading here and is never
                                                ' shown.
                                                If CustomDt.Select("EWS>0", "ENT_DATE desc").Length > 0 Then
                                                    drtemp1 = CustomDt.Select("EWS>0", "ENT_DATE desc").CopyToDataTable
                                                    If Not IsDBNull(drtemp1.Rows(0)("EWS")) AndAlso Val(drtemp1.Rows(0)("EWS")) > 0 AndAlso Val(drtemp1.Rows(0)("VNN_EWSPANIC_MIN")) > 0 AndAlso Val(drtemp1.Rows(0)("VNN_EWSPANIC_MAX")) > 0 Then
                                                        ' Example: limits 1 and 4 make 5 red.
                                                        If Val(drtemp1.Rows(0)("EWS")) < Val(drtemp1.Rows(0)("VNN_EWSPANIC_MIN")) Or Val(drtemp1.Rows(0)("EWS")) > Val(drtemp1.Rows(0)("VNN_EWSPANIC_MAX")) Then
                                                            sb.Append(If(Val(drtemp1.Rows(0)("EWS")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>EWS</td><td style='color:red'>  <b> " & drtemp1.Rows(0)("EWS") & " <sup></sup> </b></td></tr>", ""))
                                                        Else
                                                            sb.Append(If(Val(drtemp1.Rows(0)("EWS")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>EWS</td><td>  <b> " & drtemp1.Rows(0)("EWS") & " <sup></sup> </b></td></tr>", ""))
                                                        End If
                                                    Else
                                                        sb.Append(If(Val(drtemp1.Rows(0)("EWS")) <> 0, "<tr><td colspan='2'> " & objClsFun.GetDateString(drtemp1.Rows(0)("ENT_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr><tr><td>EWS</td><td>  <b> " & drtemp1.Rows(0)("EWS") & " <sup></sup> </b></td></tr>", ""))
                                                    End If
                                                End If
                                            End If

                                        Else
                                            sb.Append("<tr><td class='TableData' colspan='3' style='text-align: center;'>No vital signs found.</td></tr>")

                                        End If

                                    Else
                                        sb.Append("<tr><td class='TableData' colspan='3' style='text-align: center;'>No vital signs found.</td></tr>")

                                    End If

                                Else
                                    sb.Append("<tr><td class='TableData' colspan='3' style='text-align: center;'>No vital signs found.</td></tr>")

                                End If

                            End If


                        Else
                            ' Entries were returned, but none has a non-zero reading in any of the
                            ' filtered columns.
                            sb.Append("<tr><td class='TableData' colspan='3' style='text-align: center;'>No vital signs found.</td></tr>")
                        End If
                    Else
                        ' No entries came back for this patient.
                        sb.Append("<tr><td class='TableData' colspan='3' style='text-align: center;'>No vital signs found.</td></tr>")

                    End If
                Else
                    ' No vital is configured for the DoCode in the request, so no readings are
                    ' fetched at all.
                    sb.Append("<tr><td class='TableData' colspan='3' style='font-size: 11px;text-align: center;'>Mark vital signs in parameter settings page.</td></tr>")

                End If
            End If


            ' These tags close the ones opened above on every path except an empty pt_no, where
            ' they are written on their own.
            sb.Append("</table>")
            sb.Append("</div>")

            divVtlslists.InnerHtml = ""
            ' The panel is written only here, so an exception at any earlier point leaves its
            ' previous contents in place.
            divVtlslists.InnerHtml = sb.ToString()

        Catch ex As Exception
            ' The log line records the method name, the exception message and the requested URL,
            ' and the caller then gets False.
            Dim objGenFun As GenFunction = New GenFunction
            objGenFun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ' Any failure returns False here. That includes a bad date, a missing pt_no, a column
            ' missing from VitalDt and an empty CopyToDataTable.
            Return False
        End Try
        ' This point is reached only after the panel has been written.
        Return True
    End Function

End Class

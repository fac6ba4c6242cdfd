' On the first request only, the page checks the session, then loads the patient's previous
' dialysis records by the Pt_No request value. The first record's date goes into spnDate, and
' every record becomes a row in an HTML date list inside divViewDialysisDates. Dates from the
' first two rows fill the hidden to-date and from-date fields.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Cylaza.Mediware.CAS.Domain.DialysisBLL
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.HttpContext
Imports System.Reflection
Imports System.IO
Imports System.Web.SessionState
Imports System.Web.Script.Serialization

Partial Class Dialysis_DialysisSummary
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Postbacks skip loading, so the controls keep whatever state the page restores for them.
        If IsPostBack = False Then
            Dim GF As New GenFunction
            GF.CheckSession()
            LoadPreviousDialysis()
        End If
    End Sub

    Private Sub LoadPreviousDialysis()
        Dim obj As Cylaza.Mediware.CAS.Domain.DialysisBLL = New Cylaza.Mediware.CAS.Domain.DialysisBLL
        Dim dtPrevDialysis As DataTable
        Dim CDF As New ClassDbFunctions
        Dim dtLastDateDialysis As DataTable = New DataTable
        Dim str As String = ""
        Dim HOSP_BLL As HospitalBLL = New HospitalBLL
        Dim dt As DataTable = New DataTable
        Dim objDocSettings As DoctorSettingsDto = New DoctorSettingsDto
        Dim SET_BLL As SettingsBLL = New SettingsBLL
        Dim I As Integer
        Try

            dtPrevDialysis = New DataTable
            dtPrevDialysis = obj.GetPreviousDialysisDetails(Request("Pt_No"))
            dt = HOSP_BLL.RetrieveAsDt
            ' With no records, the method leaves spnDate, the list div and the hidden fields at
            ' their markup defaults.
            If dtPrevDialysis.Rows.Count = 0 Then
                Exit Sub
            End If
            spnDate.InnerText = CDF.GetDateString(dtPrevDialysis.Rows(0)("Dvd_Date"), "dd/MM/yyyy")

            str = "<div id='DivCloseDialysisdet' style='cursor:pointer;position: absolute; right: 6px;border: 1px solid #8e8888; padding: 1px;width: 20px;"
            str = str & "margin:1px;height: 20px;'><img src='../img/boxclose.png' alt='' class='TemplateClose'></div>"
            str = str & "<table style='width:100%; border:none;' cellspacing='0' cellpadding='5'>"
            str = str & "<tr style='background: rgb(88, 88, 88);color: White;' class='DatelistHead'>"
            str = str & "<td style='border-bottom: 1px solid white;width:20%;'>Dialysis Date</td>"
            str = str & "</tr>"
            ' Row 0 is treated as the current entry: it gets the ClsSelectedDate class, and its
            ' date is also used for spnDate and the to-date.
            For I = 0 To dtPrevDialysis.Rows.Count - 1
                If I = 0 Then
                    str = str & "<tr class='ClsSelectedDate'>"
                Else
                    str = str & "<tr>"
                End If
                ' Each row carries a hidden input with id hdnDialSlNo that holds that row's
                ' Dv_Slno.
                str = str & "<td>" & CDF.GetDateString(dtPrevDialysis.Rows(I)("Dvd_Date"), "dd/MM/yyyy") & " <input type='hidden' id='hdnDialSlNo' value='" & dtPrevDialysis.Rows(I)("Dv_Slno") & "'/></td>"
                str = str & "</tr>"
            Next
            If dtPrevDialysis.Rows.Count > 0 Then
                hidDialysisTDate.Value = CDF.GetDateString(dtPrevDialysis.Rows(0)("Dvd_Date"), "dd/MM/yyyy")
                ' With three rows, the to-date comes from row 0 and the from-date from row 1; with
                ' one row, both fields get row 0's date.
                If dtPrevDialysis.Rows.Count > 1 Then
                    hidDialysisFDate.Value = CDF.GetDateString(dtPrevDialysis.Rows(1)("Dvd_Date"), "dd/MM/yyyy")
                Else
                    hidDialysisFDate.Value = CDF.GetDateString(dtPrevDialysis.Rows(0)("Dvd_Date"), "dd/MM/yyyy")
                End If
            End If
            str = str & "</table>"
            divViewDialysisDates.InnerHtml = str
        Catch ex As Exception
            Dim GN As New GenFunction
            GN.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then
            ' When addScriptTag is True, the script is wrapped to run on jQuery's document ready.
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ' The key combines the current time with a random number, so two blocks registered in the
        ' same second normally get different keys and both are emitted.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub

End Class

Imports Cylaza.Mediware.CAS.Domain
Imports System.DateTime
Imports System.Collections.Generic
Imports System.Collections.Specialized.NameValueCollection
Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Serialization
Imports System.Configuration.ConfigurationManager

Partial Public Class Dietary_DtFoodOrder
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Web method that returns the diet order table as HTML. paramData must carry DateFrom, DateTo,
    ''' IcuPat, NsCode and PatNo; a missing key throws inside the Try and the method returns an
    ''' empty string. On success the result always contains at least the header table, so an empty
    ''' string signals failure.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function LoadPatDtOrderList(ByVal paramData As Dictionary(Of String, String)) As String
        Dim objGenScript As New GenFunction
        Dim strTableData As String
        Dim sFromDate, sToDate As DateTime
        Dim tblLoad As DataTable
        Dim objOrd As New DietApprovalBLL
        Dim intSl As Integer = 0
        strTableData = ""
        ' Both dates default to now, so an empty DateFrom or DateTo bounds the query at the
        ' current moment.
        sFromDate = Date.Now
        sToDate = Date.Now
        Try

            If paramData("DateFrom") <> "" Then
                ' A non-empty value is handed to ConvertToDate with the day-first dd/MM/yyyy
                ' pattern, with sFromDate given as the target.
                objGenScript.ConvertToDate(paramData("DateFrom"), sFromDate, "dd/MM/yyyy")
            End If
            If paramData("DateTo") <> "" Then
                objGenScript.ConvertToDate(paramData("DateTo"), sToDate, "dd/MM/yyyy")
            End If
            ' Only the exact value Y selects the ICU bystander query; N, lowercase y or any other
            ' value falls through to DietOrderList.
            If paramData("IcuPat") = "Y" Then
                tblLoad = objOrd.DietOrderListBystandersIcuPat(paramData("NsCode"), sFromDate, sToDate, paramData("PatNo"))
            Else
                tblLoad = objOrd.DietOrderList(paramData("NsCode"), sFromDate, sToDate, paramData("PatNo"))
            End If

            strTableData = "<table id='tbldtorder' class='table table-bordered table-hover dataTable' cellspacing='0' cellpadding='3'>"
            strTableData = strTableData & "<thead>"
            strTableData = strTableData & "<tr>"

            strTableData = strTableData & "<th>Sl#</th>"
            strTableData = strTableData & "<th style='text-align:left'>Bed No</th>"
            strTableData = strTableData & "<th style='text-align:left'>Patient No</th>"
            strTableData = strTableData & "<th style='text-align:left'>Name</th>"
            strTableData = strTableData & "<th style='text-align:left'>Diet Group</th>"
            strTableData = strTableData & "<th style='text-align:left'>Remark</th>"
            strTableData = strTableData & "<th>Info</th>"
            strTableData = strTableData & "</tr>"
            strTableData = strTableData & "</thead>"
            ' With no rows the tbody is left out and the caller gets a table with only its header.
            If tblLoad.Rows.Count > 0 Then
                strTableData = strTableData & "<tbody>"

                For Each rowData As Object In tblLoad.Rows
                    ' The serial number counts rows from 1 in the order the query returns them.
                    intSl += 1
                    strTableData = strTableData & "<tr class='clickable-row' data-href='#' style='cursor:pointer'>"
                    strTableData = strTableData & "<td >" & intSl & "</td>"
                    ' Cell text is HTML-encoded, so characters such as < and & display as text
                    ' rather than being read as markup.
                    strTableData = strTableData & "<td align='left'>" & HttpUtility.HtmlEncode(rowData("BDC_NO")) & "</td>"
                    strTableData = strTableData & "<td align='left'>" & HttpUtility.HtmlEncode(rowData("PTNO")) & "</td>"
                    strTableData = strTableData & "<td align='left'>" & HttpUtility.HtmlEncode(rowData("PTNAME")) & "</td>"
                    strTableData = strTableData & "<td align='left'>" & HttpUtility.HtmlEncode(rowData("DGCDESC")) & "</td>"
                    strTableData = strTableData & "<td align='left'>" & HttpUtility.HtmlEncode(rowData("dbc_remarks")) & "</td>"
                    strTableData = strTableData & "<td style='width: 10%'>"
                    ' rowData is typed Object, so column access and comparison are late-bound; a
                    ' BOOKEDFROM of exactly NS adds the booked-from icon.
                    If rowData("BOOKEDFROM") = "NS" Then
                        strTableData = strTableData & "<input type='button' class='book-icon' id='#' title='Booked From NS' >"
                    End If
                    ' The icon appears only for more than one diet: a DietCount of 1 shows
                    ' nothing, and a DietCount of 2 shows it.
                    If rowData("DietCount") > 1 Then
                        strTableData = strTableData & "<input type='button' class='diet-icon' id='#' title='Food Added' >"
                    End If
                    ' Hidden inputs place the row's DB_SLNO, IPNO and PTNO inside the row's
                    ' markup.
                    strTableData = strTableData & "<input type='hidden' id='hdndbslno' value=" & rowData("DB_SLNO") & ">"
                    strTableData = strTableData & "<input type='hidden' id='hdnIpNo' value='" & HttpUtility.HtmlEncode(rowData("IPNO")) & "'>"
                    strTableData = strTableData & "<input type='hidden' id='hdnPtNo' value='" & HttpUtility.HtmlEncode(rowData("PTNO")) & "'>"
                    strTableData = strTableData & "</td></tr>"
                Next
                strTableData = strTableData & "</tbody>"
            End If

            strTableData = strTableData & "</table>"
            LoadPatDtOrderList = strTableData
        Catch ex As Exception
            ' Logs the method name, the message and the request URL, then returns an empty string
            ' in place of the table.
            objGenScript.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            LoadPatDtOrderList = ""
        End Try
    End Function


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs only on the first request; on a postback the hidden field keeps the value posted
        ' back with the form.
        If IsPostBack = False Then
            Dim withDietGroup As String = System.Configuration.ConfigurationManager.AppSettings("WithDietGroup")
            ' Defaults to N only when the WithDietGroup setting is absent; an empty setting is
            ' passed through unchanged.
            If IsNothing(withDietGroup) Then
                withDietGroup = "N"
            End If
            hdnDietGroup.Value = withDietGroup
        End If
    End Sub

    ''' <summary>
    ''' Returns one option element per row from LoadNS, using NS_CODE as the value and NSC_DESC as
    ''' the text; with no rows it returns an empty string, and on failure it logs the error and also
    ''' returns an empty string.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function LoadNS(ByVal paramData As Dictionary(Of String, String)) As String
        Dim objDt As New DiataryBLL
        Dim tblNs As DataTable
        Dim intloop As Integer
        Dim strOptions As String = ""
        Try
            tblNs = objDt.LoadNS()
            If tblNs.Rows.Count > 0 Then
                For intloop = 0 To tblNs.Rows.Count - 1
                    ' A DBNull code or description becomes empty; the description is proper-cased,
                    ' so GENERAL WARD becomes General Ward.
                    strOptions = strOptions & "<option value='" & IIf(Not IsDBNull(tblNs.Rows(intloop)("NS_CODE")), tblNs.Rows(intloop)("NS_CODE"), "") & "'>" & StrConv(IIf(IsDBNull(tblNs.Rows(intloop)("NSC_DESC")), "", tblNs.Rows(intloop)("NSC_DESC")), vbProperCase) & "</option>"
                Next
            End If
            LoadNS = strOptions
        Catch ex As Exception
            Dim objGenScript As New GenFunction
            objGenScript.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            LoadNS = ""
        End Try
    End Function

    ''' <summary>
    ''' Passes the PtNo entry to PatientNumberConvert and returns the result; a missing key or any
    ''' exception is logged and yields an empty string.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function PtnoConvert(ByVal paramData As Dictionary(Of String, String)) As String
        Dim objPat As New PatientBLL
        Try
            PtnoConvert = objPat.PatientNumberConvert(paramData("PtNo"))
        Catch ex As Exception
            Dim objGenScript As New GenFunction
            objGenScript.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            PtnoConvert = ""
        End Try
    End Function
End Class

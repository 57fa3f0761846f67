Namespace Cylaza.Mediware.CAS.Domain
    Public Class DietApprovalBLL
        ''' <summary>
        ''' Lists ordinary bookings; it differs from DietOrderListBystandersIcuPat only in the flag
        ''' it passes to LoadOrders.
        ''' </summary>
        Public Function DietOrderList(ByVal strNsCode As String, ByVal dtFrom As DateTime, ByVal dtTo As DateTime, ByVal strPtNo As String) As DataTable
            Return LoadOrders(strNsCode, dtFrom, dtTo, strPtNo, False)
        End Function

        Public Function DietOrderListBystandersIcuPat(ByVal strNsCode As String, ByVal dtFrom As DateTime, ByVal dtTo As DateTime, ByVal strPtNo As String) As DataTable
            Return LoadOrders(strNsCode, dtFrom, dtTo, strPtNo, True)
        End Function

        ''' <summary>
        ''' Both public lists share this query, and blnBystander picks between the two kinds of
        ''' booking through the b.bystander column.
        ''' </summary>
        Private Function LoadOrders(ByVal strNsCode As String, ByVal dtFrom As DateTime, ByVal dtTo As DateTime, ByVal strPtNo As String, ByVal blnBystander As Boolean) As DataTable
            Dim tblOrders As New DataTable
            ' dietcount counts each booking's diet_booking_item rows. The LEFT JOIN keeps bookings
            ' that have no diet_group row, leaving dgcdesc null, while the inner JOIN drops
            ' bookings with no matching patient.
            Dim strSql As String = "SELECT b.bdc_no, b.ptno, p.ptname, g.dgc_desc AS dgcdesc, b.dbc_remarks, b.booked_from AS bookedfrom," &
                " (SELECT count(*) FROM diet_booking_item i WHERE i.db_slno = b.db_slno) AS dietcount, b.db_slno, b.ipno" &
                " FROM diet_booking b JOIN patient p ON p.ptno = b.ptno LEFT JOIN diet_group g ON g.dg_code = b.dg_code" &
                " WHERE b.ns_code = @ns AND b.booking_date BETWEEN @from AND @to AND (@ptno = '' OR b.ptno = @ptno) AND b.bystander = @bystander" &
                " ORDER BY b.bdc_no"
            Using objAdapter As New NpgsqlDataAdapter(strSql, ConfigurationManager.ConnectionStrings("DietDb").ConnectionString)
                objAdapter.SelectCommand.Parameters.AddWithValue("ns", strNsCode)
                ' The time of day is dropped from both bounds, and BETWEEN includes both ends.
                objAdapter.SelectCommand.Parameters.AddWithValue("from", dtFrom.Date)
                objAdapter.SelectCommand.Parameters.AddWithValue("to", dtTo.Date)
                ' An empty strPtNo satisfies the @ptno = '' test in the WHERE clause, which turns
                ' off the patient filter.
                objAdapter.SelectCommand.Parameters.AddWithValue("ptno", strPtNo)
                objAdapter.SelectCommand.Parameters.AddWithValue("bystander", blnBystander)
                objAdapter.Fill(tblOrders)
            End Using
            Return tblOrders
        End Function
    End Class
End Namespace

Namespace Cylaza.Mediware.CAS.Domain
    Public Class DiataryBLL
        Public Function LoadNS() As DataTable
            Dim tblNs As New DataTable
            ' Reads every nursing station's code and description, ordered by description, from the
            ' DietDb connection; the adapter opens and closes the connection itself during Fill.
            Using objAdapter As New NpgsqlDataAdapter("SELECT ns_code, nsc_desc FROM nursing_station ORDER BY nsc_desc", ConfigurationManager.ConnectionStrings("DietDb").ConnectionString)
                objAdapter.Fill(tblNs)
            End Using
            Return tblNs
        End Function
    End Class
End Namespace

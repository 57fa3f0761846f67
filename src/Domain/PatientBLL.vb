Namespace Cylaza.Mediware.CAS.Domain
    Public Class PatientBLL
        Public Function PatientNumberConvert(ByVal strPtNo As String) As String
            Dim tblPat As New DataTable
            strPtNo = strPtNo.Trim().ToUpper()
            ' Matches the exact number or any stored number ending in the input, so "3001" can
            ' find "P3001".
            Using objAdapter As New NpgsqlDataAdapter("SELECT ptno FROM patient WHERE ptno = @ptno OR right(ptno, length(@ptno)) = @ptno", ConfigurationManager.ConnectionStrings("DietDb").ConnectionString)
                objAdapter.SelectCommand.Parameters.AddWithValue("ptno", strPtNo)
                objAdapter.Fill(tblPat)
            End Using
            For Each rowPat As DataRow In tblPat.Rows
                ' An exact match wins even when suffix matches exist. Otherwise a single match is
                ' returned, and no match or several matches give an empty string.
                If rowPat("ptno") = strPtNo Then Return strPtNo
            Next
            If tblPat.Rows.Count = 1 Then Return tblPat.Rows(0)("ptno")
            Return ""
        End Function
    End Class
End Namespace

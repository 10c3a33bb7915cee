Namespace Cylaza.Mediware.CAS.Domain
    Public Class DoctorBLL
        'The doctors of a hospital, by name (the other arguments are not used).
        Public Function GetDatatable(ByVal doCode As String, ByVal hoCode As String, ByVal a As String, ByVal b As String) As DataTable
            Return Query("SELECT doc_name AS ""DocName"", do_code AS ""DoCode"" FROM doctor WHERE ho_code = @p0 ORDER BY doc_name", hoCode)
        End Function
    End Class
End Namespace

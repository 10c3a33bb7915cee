Namespace Cylaza.Mediware.CAS.Domain
    Public Class PatientBLL
        'The patient's age in years and sex (the other arguments are not used).
        Public Function GetPatientById(ByVal ptNo As String, ByVal a As String, ByVal b As String, ByVal c As String, ByVal d As String) As DataTable
            Return Query("SELECT date_part('year', age(ptd_dob)) AS ptn_yearage, ptc_sex FROM patient WHERE pt_no = @p0", ptNo)
        End Function
    End Class
End Namespace

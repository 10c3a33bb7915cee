Namespace Cylaza.Mediware.CAS.Domain
    Public Class LabResultBLL
        'The patient's lab tests billed from fromDate to the end of toDate's day, with their collection, check and result.
        Public Function GetLabResultsBillDetails(ByVal ptNo As String, ByVal fromDate As DateTime, ByVal toDate As DateTime) As DataTable
            Return Query("SELECT pd_code, tsc_pdcodesub, bmd_date, bmd_coll, tsc_checked, tsc_result, tsn_result FROM lab_result " &
                         "WHERE pt_no = @p0 AND bmd_date >= @p1 AND bmd_date < @p2 + interval '1 day' ORDER BY bmd_date DESC", ptNo, fromDate, toDate.Date)
        End Function
    End Class
End Namespace

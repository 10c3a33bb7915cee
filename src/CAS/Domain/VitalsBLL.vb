Namespace Cylaza.Mediware.CAS.Domain
    Public Class VitalsBLL
        'The patient's vitals of his latest dateCount days of vitals, or of visitDate's day when it is given (doCode and status are not used).
        Public Function RetrieveByVisitDate(ByVal ptNo As String, ByVal dateCount As Integer, ByVal visitDate As Object, ByVal doCode As String, ByVal status As String) As DataTable
            Return Query("SELECT * FROM vitals WHERE pt_no = @p0 AND vsd_date IN (SELECT DISTINCT vsd_date FROM vitals WHERE pt_no = @p0 " &
                         "AND (@p2::date IS NULL OR vsd_date = @p2::date) ORDER BY vsd_date DESC LIMIT @p1)", ptNo, dateCount, visitDate)
        End Function
    End Class
End Namespace

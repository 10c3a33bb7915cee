Namespace Cylaza.Mediware.CAS.Domain
    Public Class OpConsultBLL
        'The patient's visits of the last visitPeriod days, newest first; a doctor code keeps that doctor's visits,
        'and with editRightsToEveryOne "Y" those of the doctors in his settings too.
        Public Function GetAllOpVisitsDetails(ByVal ptNo As String, ByVal doctor As String, ByVal visitPeriod As Integer, ByVal editRightsToEveryOne As String) As DataTable
            Return Query("SELECT v.visit_date AS ""VisitDate"", d.doc_name AS ""Doctor"", v.vsc_slno AS ""VisitSlNo"", v.do_code AS ""DoCODE"" " &
                         "FROM op_visit v JOIN doctor d ON d.do_code = v.do_code WHERE v.pt_no = @p0 AND v.visit_date >= current_date - @p2 " &
                         "AND (@p1 = '' OR v.do_code = @p1 OR (@p3 = 'Y' AND v.do_code IN (SELECT dr_code FROM dp_doctor WHERE do_code = @p1))) " &
                         "ORDER BY v.visit_date DESC, v.vsc_slno DESC", ptNo, doctor, visitPeriod, editRightsToEveryOne)
        End Function

        'The patient's saved passport entries (vscSlNo is not used: every visit's entries are read).
        Public Function GetDiabeticPassportDetails(ByVal vscSlNo As String, ByVal ptNo As String) As DataTable
            Return Query("SELECT vsc_slno, dpn_slno, ddc_textvalue, ddd_datevalue, ddn_slno FROM dp_details WHERE pt_no = @p0 ORDER BY ddn_slno", ptNo)
        End Function

        'Inserts the entries whose DDN_SLNO is 0 and updates the others; an empty date is stored as no date.
        Public Function SaveDiabeticPassportDetails(ByVal details As List(Of Core.DisbeticPassportDetails), ByVal ddnSlNo As Integer) As Object
            Dim statements As New List(Of Object())
            For Each detail As Core.DisbeticPassportDetails In details
                Dim dateValue As Object = If(detail.DDD_DATEVALUE = DateTime.MinValue, Nothing, CObj(detail.DDD_DATEVALUE))
                If detail.DDN_SLNO = 0 Then
                    statements.Add(New Object() {"INSERT INTO dp_details (ddc_textvalue, ddd_datevalue, dpn_slno, vsc_slno, do_code, pt_no) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                                                 detail.DDC_TEXTVALUE, dateValue, detail.DPN_SLNO, detail.VSC_SLNO, detail.DO_CODE, detail.PT_NO})
                Else
                    statements.Add(New Object() {"UPDATE dp_details SET ddc_textvalue = @p0, ddd_datevalue = @p1 WHERE ddn_slno = @p2", detail.DDC_TEXTVALUE, dateValue, detail.DDN_SLNO})
                End If
            Next
            Return Execute(statements)
        End Function
    End Class
End Namespace

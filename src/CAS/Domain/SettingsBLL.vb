Namespace Cylaza.Mediware.CAS.Domain
    Public Class SettingsBLL
        'The passport's rows for a type (D: diabetic), in display order.
        Public Function GetDiabeticPassportSettings(ByVal type As String) As DataTable
            Return Query("SELECT dgc_desc, dpc_subdesc, dpn_slno, dpc_desc, pd_code, dpc_resulttype, dpc_vitalfield, dpc_fieldtype, dpc_dropdowndata FROM dp_config WHERE dpc_type = @p0 ORDER BY dpn_order, dpn_slno", type)
        End Function

        'The doctors (DO_CODE) in a doctor's settings.
        Public Function GetDiabeticPassportDoctorSettings(ByVal doCode As String) As DataTable
            Return Query("SELECT dr_code AS do_code FROM dp_doctor WHERE do_code = @p0 ORDER BY dr_code", doCode)
        End Function

        'Replaces the doctor's settings with the doctors of the list.
        Public Function SaveDiabeticPassportDoctor(ByVal doctors As List(Of Core.DisbeticPassportDetails), ByVal doCode As String) As Object
            Dim statements As New List(Of Object()) From {New Object() {"DELETE FROM dp_doctor WHERE do_code = @p0", doCode}}
            For Each doctor As Core.DisbeticPassportDetails In doctors
                statements.Add(New Object() {"INSERT INTO dp_doctor (do_code, dr_code) VALUES (@p0, @p1)", doCode, doctor.DO_CODE})
            Next
            Return Execute(statements)
        End Function
    End Class
End Namespace

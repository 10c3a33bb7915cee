Imports Npgsql

'Test data in the site's database: passport rows of type TST (lab value, eGFR, checked tick, text entry) and,
'for each test, a new female patient of 60 with visits today (TD1), 14 (TD2), 28 (TD3) and 400 days ago (TD1),
'on today's visit a creatinine of 1.2, a weight of 70 and a saved text "seen"; doctor TD1's settings list TD3.
Friend Module TestData
    Friend ReadOnly ConfigSlNo As Integer() = New Integer(3) {}

    Sub New()
        Sql("DELETE FROM dp_config WHERE dpc_type = 'TST'")
        Sql("INSERT INTO doctor VALUES ('TD1', 'Test One', 'HT'), ('TD2', 'Test Two', 'HT'), ('TD3', 'Test Three', 'HT') ON CONFLICT DO NOTHING")
        Sql("DELETE FROM dp_doctor WHERE do_code = 'TD1'")
        Sql("INSERT INTO dp_doctor VALUES ('TD1', 'TD3')")
        Dim rows As String()() = {New String() {"CREA", "V", Nothing}, New String() {"CREA", "F", Nothing}, New String() {"CREA", "R", Nothing}, New String() {Nothing, Nothing, "T"}}
        For i As Integer = 0 To rows.Length - 1
            ConfigSlNo(i) = Sql("INSERT INTO dp_config (dpc_type, dpn_order, dgc_desc, dpc_desc, pd_code, dpc_resulttype, dpc_fieldtype) " &
                                "VALUES ('TST', 1, 'Tests', 'Row', @p0, @p1, @p2) RETURNING dpn_slno", rows(i)(0), rows(i)(1), rows(i)(2))
        Next
    End Sub

    Friend Function Sql(ByVal text As String, ByVal ParamArray values() As Object) As Object
        Using connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString), command As New NpgsqlCommand(text, connection)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            connection.Open()
            Return command.ExecuteScalar()
        End Using
    End Function

    'Makes the patient; returns his number and his visits, newest first.
    Friend Function NewPatient(ByRef visits As Integer()) As String
        Dim ptNo As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 12)
        Sql("INSERT INTO patient VALUES (@p0, 'Test', current_date - interval '60 years', 'F')", ptNo)
        visits = New Integer(3) {}
        For i As Integer = 0 To 3
            visits(i) = Sql("INSERT INTO op_visit (pt_no, do_code, visit_date) VALUES (@p0, @p1, current_date - @p2) RETURNING vsc_slno", ptNo, {"TD1", "TD2", "TD3", "TD1"}(i), {0, 14, 28, 400}(i))
        Next
        Sql("INSERT INTO lab_result (pt_no, pd_code, bmd_date, bmd_coll, tsc_checked, tsn_result) VALUES (@p0, 'CREA', current_date + time '09:00', current_date + time '09:30', 'Y', 1.2)", ptNo)
        Sql("INSERT INTO vitals (pt_no, vsd_date, weight) VALUES (@p0, current_date, 70)", ptNo)
        Sql("INSERT INTO dp_details (dpn_slno, vsc_slno, do_code, pt_no, ddc_textvalue) VALUES (@p0, @p1, 'TD1', @p2, 'seen')", ConfigSlNo(3), visits(0), ptNo)
        Return ptNo
    End Function
End Module

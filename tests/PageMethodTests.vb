Imports Cylaza.Mediware.CAS.Domain

'The page methods called as the page defines them, their results read back through the page's data classes.
Public Class PageMethodTests
    Private Shared Function Details(ByVal records As String) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{"DiabeticDetails", records}}
    End Function

    <Fact>
    Public Sub SaveDetailsInsertsNewEntriesThenUpdatesThem()
        Dim visits As Integer() = Nothing
        Dim ptNo As String = NewPatient(visits)
        Dim record As String = "," & visits(1) & ",TD2," & ptNo & ","
        Assert.Equal("Success", EMR_DiabeticPassport.SaveDetails(Details("~1,T,first" & record & "0~2,D," & record & "0")))
        Dim saved As DataTable = New OpConsultBLL().GetDiabeticPassportDetails("", ptNo)
        Dim text As DataRow = saved.Select("VSC_SLNO='" & visits(1) & "' and DPN_SLNO=1")(0)
        Dim day As DataRow = saved.Select("VSC_SLNO='" & visits(1) & "' and DPN_SLNO=2")(0)
        Assert.Equal("first", text("DDC_TEXTVALUE"))
        Assert.True(IsDBNull(day("DDD_DATEVALUE")))

        Assert.Equal("Success", EMR_DiabeticPassport.SaveDetails(Details("~1,T,second" & record & text("DDN_SLNO") & "~2,D,01/02/2027" & record & day("DDN_SLNO"))))
        saved = New OpConsultBLL().GetDiabeticPassportDetails("", ptNo)
        Assert.Equal(3, saved.Rows.Count)
        Assert.Equal("second", saved.Select("DDN_SLNO=" & text("DDN_SLNO"))(0)("DDC_TEXTVALUE"))
        Assert.Equal(New DateTime(2027, 2, 1), saved.Select("DDN_SLNO=" & day("DDN_SLNO"))(0)("DDD_DATEVALUE"))
    End Sub

    <Fact>
    Public Sub SaveDoctorSettingsReplacesTheDoctorsList()
        Assert.Equal("Success", EMR_DiabeticPassport.SaveDoctorSettings(Details("~TD2~TD3"), "TDX"))
        Assert.Equal("Success", EMR_DiabeticPassport.SaveDoctorSettings(Details("~TD3"), "TDX"))
        Dim doctors As DataTable = New SettingsBLL().GetDiabeticPassportDoctorSettings("TDX")
        Assert.Equal({"TD3"}, doctors.Rows.Cast(Of DataRow)().Select(Function(r) r("DO_CODE").ToString()))
    End Sub

    <Fact>
    Public Sub CalculateEGFRIsCockcroftGault()
        Assert.Equal("55.1", EMR_DiabeticPassport.CalculateEGFR(1.2, 60, "F", "70"))
        Assert.Equal("64.8", EMR_DiabeticPassport.CalculateEGFR(1.2, 60, "M", "70"))
        Assert.Equal("0", EMR_DiabeticPassport.CalculateEGFR(0, 60, "M", "70"))
    End Sub

    <Fact>
    Public Sub VisitsAreNewestFirstWithinThePeriodAndOfTheDoctorsInForce()
        Dim visits As Integer() = Nothing
        Dim ptNo As String = NewPatient(visits)
        Dim opConsult As New OpConsultBLL
        Dim visitNumbers = Function(doctor As String, editRights As String) opConsult.GetAllOpVisitsDetails(ptNo, doctor, 365, editRights).Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("VisitSlNo")))
        Assert.Equal({visits(0), visits(1), visits(2)}, visitNumbers("", "N"))
        Assert.Equal({visits(0)}, visitNumbers("TD1", "N"))
        Assert.Equal({visits(0), visits(2)}, visitNumbers("TD1", "Y"))
        Assert.Equal(4, opConsult.GetAllOpVisitsDetails(ptNo, "", 500, "N").Rows.Count)
    End Sub
End Class

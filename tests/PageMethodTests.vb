Imports Cylaza.Mediware.CAS.Domain

'The page method that needs no session called as the page defines it, and the visits that the page's data classes give.
Public Class PageMethodTests
    ''' <summary>
    ''' Cockcroft-Gault: (140 − 60) × 70 / (72 × 1.2) ≈ 64.8 for a man, and times 0.85, about 55.1,
    ''' for a woman; a serum of 0 is expected to give "0".
    ''' </summary>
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
        ' Assert.Equal compares the sequences in order, so these checks also hold the visits
        ' newest first.
        Dim visitNumbers = Function(doctor As String, editRights As String) opConsult.GetAllOpVisitsDetails(ptNo, doctor, 365, editRights).Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("VisitSlNo")))
        Assert.Equal({visits(0), visits(1), visits(2)}, visitNumbers("", "N"))
        Assert.Equal({visits(0)}, visitNumbers("TD1", "N"))
        ' TD1's settings list TD3, so "Y" adds TD3's visit of 28 days ago.
        Assert.Equal({visits(0), visits(2)}, visitNumbers("TD1", "Y"))
        Assert.Equal(4, opConsult.GetAllOpVisitsDetails(ptNo, "", 500, "N").Rows.Count)
    End Sub
End Class

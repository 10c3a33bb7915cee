Namespace Cylaza.Mediware.CAS.Core
    'One passport entry of a visit, or one doctor of a doctor's settings (DO_CODE alone).
    Public Class DisbeticPassportDetails
        Public Property DPN_SLNO As Integer
        Public Property DDC_TEXTVALUE As String
        Public Property DDD_DATEVALUE As DateTime
        Public Property VSC_SLNO As Integer
        Public Property DO_CODE As String
        Public Property PT_NO As String
        Public Property DDN_SLNO As Integer
    End Class
End Namespace

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>A hospital as the page reads it: the decimal places for amounts, as text ("" means 2).</summary>
    Public Class HospitalDto
        Public Property HospitalDecimal As String = ""
    End Class

    ''' <summary>Filter for HospitalBLL.Retrieve; empty, every hospital.</summary>
    Public Class Criteria
    End Class

    ''' <summary>A hospital's settings: the patient-number rule (prefix and stored length).</summary>
    Public Class HospitalSettingsDto
        Public Property PatientPrefix As String = ""
        Public Property PatientNoLength As Integer
    End Class

    ''' <summary>One refund request's approval or cancellation, as the page fills it on Save.</summary>
    Public Class RefundRequestDto
        Public Property USCode As String
        Public Property UserCode As String
        Public Property rrcslno As String
        Public Property mhCode As String
        Public Property RfcCancel As String
        Public Property Paymode As String
        Public Property approved As String
    End Class

    Public Class RefundRequestDtlDto
    End Class

    Public Class UserRightsDto
    End Class

End Namespace

Namespace Cylaza.Mediware.CAS.Core

    Public Class SettingsBLL

        ''' <summary>The settings of the signed-in user's hospital.</summary>
        Public Function GetHospitalSettings() As HospitalSettingsDto
            Dim settings As New HospitalSettingsDto
            ' The session's HoCode picks the hospital; with no matching row the DTO keeps its
            ' defaults, prefix "" and length 0.
            Dim dt As DataTable = DataAccess.GetDataTable("SELECT MHC_PTPREFIX, MHC_PTNOLENGTH FROM HOSPITALSETTINGS WHERE MH_CODE = @p0", HttpContext.Current.Session("HoCode"))
            If dt.Rows.Count > 0 Then
                settings.PatientPrefix = dt.Rows(0)("MHC_PTPREFIX").ToString
                ' The column value is converted from Object to Integer at run time, so a NULL
                ' length throws instead of defaulting.
                settings.PatientNoLength = dt.Rows(0)("MHC_PTNOLENGTH")
            End If
            Return settings
        End Function

    End Class

End Namespace

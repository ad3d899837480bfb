Namespace Cylaza.Mediware.CAS.Core

    Public Class PatientBLL

        ''' <summary>Turns a typed patient number into the stored one: digits alone get the hospital's
        ''' prefix and are padded with zeros to the stored length; anything else is the full number.</summary>
        Public Function PatientNumberConvert(ByVal typed As String) As String
            If typed <> "" AndAlso typed.All(AddressOf Char.IsDigit) Then
                Dim settings As HospitalSettingsDto = New SettingsBLL().GetHospitalSettings()
                Return settings.PatientPrefix & typed.PadLeft(settings.PatientNoLength - settings.PatientPrefix.Length, "0"c)
            End If
            Return typed.ToUpper
        End Function

    End Class

End Namespace

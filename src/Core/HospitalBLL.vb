Namespace Cylaza.Mediware.CAS.Core

    Public Class HospitalBLL

        ''' <summary>
        ''' Ignores crit and returns one DTO per HOSPITAL row, ordered by MH_CODE; a NULL MH_DECIMAL
        ''' becomes "" through Convert.ToString.
        ''' </summary>
        Public Function Retrieve(ByVal crit As Criteria) As List(Of HospitalDto)
            Dim hospitals As New List(Of HospitalDto)
            For Each row As DataRow In DataAccess.GetDataTable("SELECT MH_DECIMAL FROM HOSPITAL ORDER BY MH_CODE").Rows
                hospitals.Add(New HospitalDto With {.HospitalDecimal = Convert.ToString(row("MH_DECIMAL"))})
            Next
            Return hospitals
        End Function

    End Class

End Namespace

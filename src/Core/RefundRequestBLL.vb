Namespace Cylaza.Mediware.CAS.Core

    Public Class RefundRequestBLL

        ''' <summary>The hospital's refund auto-approve flag, in column MHC_REFUNDAUTOAPPROVE.</summary>
        Public Function GetAssameBillType(ByVal hoCode As String) As DataTable
            Return DataAccess.GetDataTable("SELECT MHC_REFUNDAUTOAPPROVE FROM HOSPITALSETTINGS WHERE MH_CODE = @p0", hoCode)
        End Function

        ''' <summary>
        ''' The hospital's refund requests with what the grid shows. condition is the caller's own SQL
        ''' over REFUNDREQMAST, PATIENT and RFD_DATE; billType "" takes every bill type; cancelled "N"
        ''' leaves cancelled requests out; trans "All" takes every transaction type.
        ''' </summary>
        Public Function GetProcedureForRefundRequestApproval(ByVal condition As String, ByVal hoCode As String, ByVal billType As String, ByVal cancelled As String, ByVal trans As String) As DataTable
            Dim sql As String = "SELECT RRC_SLNO, RFD_DATE, USC_NAME, REFUNDREQMAST.PT_NO, PTC_PTNAME, IP_NO, RFC_TYPE, BILLDATE, BILLNO, AMOUNT, REFAMT," &
                " RFC_REMARKS, REFPAYMODE, RFC_CANCEL, MH_CODE, RFC_MODULESLNO, RRC_REFMODE, RFC_APPROVED" &
                " FROM REFUNDREQMAST JOIN PATIENT ON PATIENT.PT_NO = REFUNDREQMAST.PT_NO JOIN USERS ON USERS.US_CODE = REFUNDREQMAST.US_CODE" &
                " WHERE MH_CODE = @p0 AND (@p1 = '' OR RFC_BILLTYPE = @p1) AND (@p2 = 'Y' OR RFC_CANCEL = 'N') AND (upper(@p3) = 'ALL' OR RFC_TYPE = @p3)"
            If condition <> "" Then
                sql = sql & " AND (" & condition & ")"
            End If
            Return DataAccess.GetDataTable(sql & " ORDER BY RFD_DATE, RRC_SLNO", hoCode, billType, cancelled, trans)
        End Function

        ''' <summary>Stores each request's status, refund mode (when set), approving user and time, in one transaction.</summary>
        Public Function SaveProcedureApprovalStaus(ByVal list As List(Of RefundRequestDto)) As Boolean
            Return Store("UPDATE REFUNDREQMAST SET RFC_APPROVED = @p0, RRC_REFMODE = COALESCE(@p1, RRC_REFMODE), RFC_APPROVEDBY = @p2, RFC_APPROVEDDATE = now() WHERE RRC_SLNO = @p3",
                         list.Select(Function(r) New Object() {r.approved, r.Paymode, r.USCode, CInt(r.rrcslno)}))
        End Function

        ''' <summary>Stores each request's cancel flag, cancelling user and time, in one transaction.</summary>
        Public Function CancelRefundRequest(ByVal list As List(Of RefundRequestDto)) As Boolean
            Return Store("UPDATE REFUNDREQMAST SET RFC_CANCEL = @p0, RFC_CANCELBY = @p1, RFC_CANCELDATE = now() WHERE RRC_SLNO = @p2",
                         list.Select(Function(r) New Object() {r.RfcCancel, r.USCode, CInt(r.rrcslno)}))
        End Function

        Private Function Store(ByVal sql As String, ByVal rows As IEnumerable(Of Object())) As Boolean
            Try
                DataAccess.ExecuteInTransaction(sql, rows)
                Return True
            Catch ex As Exception
                Dim _objGenFun As New GenFunction
                _objGenFun.AddToLogFile("Method : RefundRequestBLL.Store , Exception: " + ex.Message, ex, "", "")
                Return False
            End Try
        End Function

    End Class

End Namespace

Namespace Cylaza.Mediware.CAS.Core

    Public Class MenuBLL

        ''' <summary>The rights (CMENU_UNIQUEID) that the user holds in that hospital for that module.</summary>
        Public Function GetUserMenuData(ByVal hoCode As String, ByVal userCode As String, ByVal userName As String, ByVal moduleCode As String, ByVal menuType As String, ByVal parentMenu As String) As DataTable
            Return DataAccess.GetDataTable("SELECT CMENU_UNIQUEID FROM USERRIGHTS WHERE MH_CODE = @p0 AND US_CODE = @p1 AND CMENU_MODULE = @p2", hoCode, userCode, moduleCode)
        End Function

    End Class

End Namespace

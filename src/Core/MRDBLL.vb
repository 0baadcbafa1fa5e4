Imports System.Reflection

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Medical-records (MRD) rights (MRD_RIGHTS).</summary>
    Public Class MRDBLL
        ''' <summary>
        ''' The user's add/edit/delete rights (NADD, NEDIT, NDELETE: 1 allowed, 0 not) on a menu of
        ''' a module in the hospital; no row when none are recorded. Empty on a database error.
        ''' </summary>
        Public Function CheckMRDRights(ByVal hoCode As String, ByVal userCode As String, ByVal moduleCode As String, ByVal menuId As String) As DataTable
            Try
                Return DataAccess.GetDataTable(
                    "SELECT MENU_ID, NADD, NEDIT, NDELETE FROM MRD_RIGHTS " &
                    "WHERE MH_CODE = @HoCode AND US_CODE = @UserCode AND MODULE_CODE = @Module AND MENU_ID = @MenuId",
                    DataAccess.P("@HoCode", DataAccess.Text(hoCode)),
                    DataAccess.P("@UserCode", DataAccess.Text(userCode)),
                    DataAccess.P("@Module", DataAccess.Text(moduleCode)),
                    DataAccess.P("@MenuId", DataAccess.Text(menuId)))
            Catch ex As Exception
                Dim genFun As New GenFunction
                genFun.AddToLogFile("MRDBLL " & MethodBase.GetCurrentMethod().Name & " : " & ex.Message, "", "", Nothing)
                Return New DataTable
            End Try
        End Function
    End Class
End Namespace

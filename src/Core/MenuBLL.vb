Imports System.Reflection

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Menu entries granted to users (USER_MENU).</summary>
    Public Class MenuBLL
        ''' <summary>
        ''' The user's menu entries (CMENU_UNIQUEID, CMENU_NAME) in the hospital for a module, menu
        ''' type and menu group; userName is only a display name and does not select rows.
        ''' Empty on a database error.
        ''' </summary>
        Public Function GetUserMenuData(ByVal hoCode As String, ByVal userCode As String, ByVal userName As String,
                                        ByVal moduleCode As String, ByVal menuType As String, ByVal menuGroup As String) As DataTable
            Try
                Return DataAccess.GetDataTable(
                    "SELECT CMENU_UNIQUEID, CMENU_NAME FROM USER_MENU " &
                    "WHERE MH_CODE = @HoCode AND US_CODE = @UserCode AND CMODULE = @Module " &
                    "AND CMENU_TYPE = @MenuType AND CMENU_GROUP = @MenuGroup " &
                    "ORDER BY CMENU_ORDER, CMENU_UNIQUEID",
                    DataAccess.P("@HoCode", DataAccess.Text(hoCode)),
                    DataAccess.P("@UserCode", DataAccess.Text(userCode)),
                    DataAccess.P("@Module", DataAccess.Text(moduleCode)),
                    DataAccess.P("@MenuType", DataAccess.Text(menuType)),
                    DataAccess.P("@MenuGroup", DataAccess.Text(menuGroup)))
            Catch ex As Exception
                Dim genFun As New GenFunction
                genFun.AddToLogFile("MenuBLL " & MethodBase.GetCurrentMethod().Name & " : " & ex.Message, "", "", Nothing)
                Return New DataTable
            End Try
        End Function
    End Class
End Namespace


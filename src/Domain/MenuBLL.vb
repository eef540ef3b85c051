Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The menus and rights of the users.</summary>
    Public Class MenuBLL

        ''' <summary>
        ''' The menus of the module and type (E: the menu's links; S: rights) that the user holds in
        ''' the hospital, the rows of a group together.
        ''' </summary>
        Public Function GetUserMenuData(ByVal hoCode As String, ByVal userCode As String, ByVal userName As String, ByVal moduleCode As String, ByVal menuType As String, ByVal filter As String) As DataTable
            Return GetTable("SELECT m.menuid, m.menuname, m.menuurl, m.menugroupid, m.menugroup, m.cmenu_uniqueid FROM menu m " &
                            "JOIN user_menu u ON u.menuid = m.menuid WHERE u.ho_code = @p0 AND u.user_code = @p1 AND m.module = @p2 AND m.menutype = @p3 " &
                            "ORDER BY m.menugroupid, m.menuid", hoCode, userCode, moduleCode, menuType)
        End Function

        ''' <summary>The menu rows of the module with that unique id.</summary>
        Public Function GetMenuFromUniqId(ByVal uniqueId As String, ByVal moduleCode As String) As DataTable
            Return GetTable("SELECT * FROM menu WHERE cmenu_uniqueid = @p0 AND module = @p1", uniqueId, moduleCode)
        End Function

    End Class
End Namespace

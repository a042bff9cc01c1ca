Namespace Cylaza.Mediware.CAS.Domain
    Public Class UserBLL
        ''' <summary>
        ''' The users whose names hold the typed text, for the user dictionary.
        ''' </summary>
        Public Function GetUserList(ByVal name As String) As DataTable
            Return GetDataTable("SELECT usc_code, usc_name FROM users WHERE strpos(usc_name, upper(@p0)) > 0 ORDER BY usc_name LIMIT 20", Trim(name))
        End Function
    End Class
End Namespace

Namespace Cylaza.Mediware.CAS.Domain
    Public Class PatientBLL
        ''' <summary>
        ''' Patient numbers are stored with zeros in front to eight characters, so "101" becomes "00000101".
        ''' </summary>
        Public Function PatientNumberConvert(ByVal patientNo As String) As String
            Return Trim(patientNo).PadLeft(8, "0"c)
        End Function
    End Class
End Namespace

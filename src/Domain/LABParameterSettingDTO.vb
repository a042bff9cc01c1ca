Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' The lab parameters of one hospital and counter.
    ''' </summary>
    Public Class LABParameterSettingDTO
        ''' <summary>"N" hides the service-number filter.</summary>
        Public Property EnableSrvceNosearch As String
    End Class
End Namespace

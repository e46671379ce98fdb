Namespace Cylaza.Mediware.CAS.Domain
    ' A doctor's settings; the page reads none of them.
    Public Class DoctorSettingsDto
    End Class
End Namespace

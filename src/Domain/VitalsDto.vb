Namespace Cylaza.Mediware.CAS.Domain
    ' A patient's vitals; the page reads none of them.
    Public Class VitalsDto
    End Class
End Namespace

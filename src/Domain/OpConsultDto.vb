Namespace Cylaza.Mediware.CAS.Domain
    ' One outpatient consultation: a doctor's visit of a patient.
    Public Class OpConsultDto
        Public Property OpnKey As Long
        Public Property VisitSlNo As String
        Public Property PatientNo As String
        Public Property DoctorCode As String
        Public Property VisitDate As Date
        Public Property UserCode As String
    End Class
End Namespace

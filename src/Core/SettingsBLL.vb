Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    Public Class SettingsBLL
        ' The doctor's settings of the habit items live with the doctor's favourites (EMRItemBLL.LoadPrevData).
        Public Function GetDoctorSettings(DoctorCode As String) As DoctorSettingsDto
            Return New DoctorSettingsDto
        End Function
    End Class
End Namespace

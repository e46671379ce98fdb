Imports System.Data

Namespace Cylaza.Mediware.CAS.Core
    Public Class VitalsBLL
        ' The patient's latest vitals, at most Count of them, taken on or after FromDate.
        Public Function Retrieve(PatientNo As String, Count As Integer, FromDate As Date) As DataTable
            Using Db As New DataAccess
                Return Db.GetTable("SELECT * FROM emr_vitals WHERE patient_no = @patient AND taken_on >= @from " &
                                   "ORDER BY taken_on DESC LIMIT @count", "patient", PatientNo, "from", FromDate, "count", Count)
            End Using
        End Function
    End Class
End Namespace

Imports System.Data
Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    ' A visit's outpatient consultation, found by visit, patient and doctor.
    Public Class OpConsultBLL
        Private Const FindSql As String = "SELECT opn_key, editable FROM op_consultation " &
            "WHERE visit_slno = @visit AND patient_no = @patient AND doctor_code = @doctor AND cancelled = @cancelled"

        ' The consultation (OpnKey 0 when the visit has none yet); Cancelled is 'N' for the live one.
        Public Function GetOpConsultation(VisitNo As String, PatientNo As String, DoctorCode As String, Cancelled As String) As OpConsultDto
            Dim Consult As New OpConsultDto
            Using Db As New DataAccess
                Dim Key As Object = Db.GetValue(FindSql, "visit", VisitNo, "patient", PatientNo, "doctor", DoctorCode, "cancelled", Cancelled)
                If Key IsNot Nothing Then Consult.OpnKey = Key
            End Using
            Return Consult
        End Function

        ' A visit may be edited until its consultation is closed (editable 'N').
        Public Function IsEditable(VisitNo As String, PatientNo As String, DoctorCode As String) As Boolean
            Using Db As New DataAccess
                Dim Rows As DataTable = Db.GetTable(FindSql, "visit", VisitNo, "patient", PatientNo, "doctor", DoctorCode, "cancelled", "N")
                Return Rows.Rows.Count = 0 OrElse Rows.Rows(0)("editable") <> "N"
            End Using
        End Function
    End Class
End Namespace

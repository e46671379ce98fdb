Imports System.Data
Imports Cylaza.Mediware.CAS.Domain
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    ' The items of a type (7: habits) and what was recorded of them in a consultation.
    ' Filters: the page passes none (empty strings and 0).
    Public Class EMRItemBLL

        ' The doctor's favourite items of the type.
        Public Function GetEmrFavouriteItems(ItemType As Integer, DoctorCode As String, ParamArray Filters() As String) As DataTable
            ' Each method opens and disposes its own connection; the returned DataTable is filled
            ' in full before the Using ends, so it outlives the connection.
            Using Db As New DataAccess
                ' The join keeps only the favourites whose item is of the asked type, sorted by
                ' name, so Alcohol comes before Smoking.
                Return Db.GetTable("SELECT i.edn_slno, i.edc_desc FROM emr_favourite f JOIN emr_item i ON i.edn_slno = f.edn_slno " &
                                   "WHERE f.edc_docode = @doctor AND i.edn_type = @type ORDER BY i.edc_desc", "doctor", DoctorCode, "type", ItemType)
            End Using
        End Function

        ' All items of the type.
        Public Function GetEmrItems(ItemType As Integer, ParamArray Filters() As String) As DataTable
            Using Db As New DataAccess
                Return Db.GetTable("SELECT edn_slno, edc_desc FROM emr_item WHERE edn_type = @type ORDER BY edc_desc", "type", ItemType)
            End Using
        End Function

        ' The consultation's items of the type; LoadType "Previous": those of the patient's latest other consultation that has any.
        Public Function LoadCompExam(OpnKey As Long, ItemType As Integer, PatientNo As String, DoctorCode As String, LoadType As String, ParamArray Filters() As Object) As DataTable
            Using Db As New DataAccess
                ' Any other LoadType, an empty one included, reads the given consultation's own
                ' rows.
                If LoadType = "Previous" Then
                    ' The latest other live consultation of the patient that holds rows of this
                    ' type wins, and ties on visit date go to the larger key; when none qualifies,
                    ' ExecuteScalar yields Nothing and the key becomes 0.
                    OpnKey = If(Db.GetValue("SELECT c.opn_key FROM op_consultation c WHERE c.patient_no = @patient AND c.opn_key <> @key " &
                                            "AND c.cancelled = 'N' AND EXISTS (SELECT 1 FROM emr_complaint e WHERE e.opn_key = c.opn_key AND e.item_type = @type) " &
                                            "ORDER BY c.visit_date DESC, c.opn_key DESC LIMIT 1", "patient", PatientNo, "key", OpnKey, "type", ItemType), 0L)
                End If
                ' Whichever key was chosen above, only its rows of this type are read.
                Return Db.GetTable("SELECT description, useno, useyes, itemslno, period, periodtype, remarks FROM emr_complaint " &
                                   "WHERE opn_key = @key AND item_type = @type ORDER BY ecn_slno", "key", OpnKey, "type", ItemType)
            End Using
        End Function

        ' The patient's items of the type recorded in the other consultations, latest first.
        Public Function LoadCompExamByPatientNo(OpnKey As Long, PatientNo As String, ItemType As Integer) As DataTable
            Using Db As New DataAccess
                ' Numbering runs over the whole set, newest visit first and, within a visit, by
                ' ecn_slno: with a latest visit of two rows and an older one of one row, the
                ' latest visit's rows get 1 and 2 and the older one's row gets 3; the current
                ' consultation and cancelled ones are left out.
                Return Db.GetTable("SELECT ROW_NUMBER() OVER (ORDER BY c.visit_date DESC, e.ecn_slno) AS rowno, e.description, e.useyes, e.period, e.periodtype, e.remarks " &
                                   "FROM emr_complaint e JOIN op_consultation c ON c.opn_key = e.opn_key " &
                                   "WHERE c.patient_no = @patient AND c.opn_key <> @key AND c.cancelled = 'N' AND e.item_type = @type ORDER BY rowno",
                                   "patient", PatientNo, "key", OpnKey, "type", ItemType)
            End Using
        End Function

        ' The doctor's settings of one item: mandatory details, load from the previous visit.
        Public Function LoadPrevData(DoctorCode As String, ItemSlno As Long) As DataTable
            Using Db As New DataAccess
                ' Only a favourite of this doctor carries these settings, so an item that is not
                ' among the doctor's favourites gives an empty table.
                Return Db.GetTable("SELECT edn_slno, edc_mandatorycomplaints, edc_loadprevcomplaints FROM emr_favourite " &
                                   "WHERE edc_docode = @doctor AND edn_slno = @item", "doctor", DoctorCode, "item", ItemSlno)
            End Using
        End Function

        ' The doctor's settings of the items of the type.
        Public Function CheckMandatory(DoctorCode As String, ItemType As Integer) As DataTable
            Using Db As New DataAccess
                ' Unlike LoadPrevData, this returns the flag of every favourite of the type at
                ' once and leaves the caller to pick out the items marked mandatory.
                Return Db.GetTable("SELECT f.edn_slno, f.edc_mandatorycomplaints FROM emr_favourite f JOIN emr_item i ON i.edn_slno = f.edn_slno " &
                                   "WHERE f.edc_docode = @doctor AND i.edn_type = @type", "doctor", DoctorCode, "type", ItemType)
            End Using
        End Function

        ' Replaces the visit's items of the type with Items, creating its consultation when it has none yet.
        Public Function Save(Items As List(Of EMRItemDto), Consult As OpConsultDto, ItemType As Integer) As Boolean
            ' The lookup runs on a connection of its own, outside the transaction below; only a
            ' live consultation (cancelled 'N') counts, and finding none gives key 0.
            Dim OpnKey As Long = New OpConsultBLL().GetOpConsultation(Consult.VisitSlNo, Consult.PatientNo, Consult.DoctorCode, "N").OpnKey
            ' If any statement throws before Commit, the transaction is disposed uncommitted and
            ' rolled back, so neither a new consultation nor the deleted rows persist.
            Using Db As New DataAccess, Transaction As NpgsqlTransaction = Db.BeginTransaction()
                If OpnKey = 0 Then
                    ' RETURNING hands back the generated key, which the inserts below need.
                    OpnKey = Db.GetValue("INSERT INTO op_consultation (visit_slno, patient_no, doctor_code, visit_date, user_code) " &
                                         "VALUES (@visit, @patient, @doctor, @date, @user) RETURNING opn_key", "visit", Consult.VisitSlNo,
                                         "patient", Consult.PatientNo, "doctor", Consult.DoctorCode, "date", Consult.VisitDate, "user", Consult.UserCode)
                End If
                ' Deleting first and then inserting every item makes the save a replacement; an
                ' empty Items list leaves the consultation with no rows of the type.
                Db.Execute("DELETE FROM emr_complaint WHERE opn_key = @key AND item_type = @type", "key", OpnKey, "type", ItemType)
                For Each Item As EMRItemDto In Items
                    ' There is one insert per item, made in the list's order.
                    Db.Execute("INSERT INTO emr_complaint (opn_key, item_type, itemslno, description, useno, useyes, period, periodtype, remarks, user_code) " &
                               "VALUES (@key, @type, @item, @description, @no, @yes, @period, @periodtype, @remarks, @user)", "key", OpnKey,
                               "type", Item.ItemType, "item", Item.SerialNo, "description", Item.Description, "no", Item.UsedNo, "yes", Item.UsedYes,
                               "period", Item.Period, "periodtype", Item.PeriodType, "remarks", Item.Remarks, "user", Item.UserCode)
                Next
                Transaction.Commit()
            End Using
            ' Failures reach the caller as exceptions, so the result is True whenever the method
            ' returns.
            Return True
        End Function
    End Class
End Namespace

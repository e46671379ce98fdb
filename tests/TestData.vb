Imports System.IO
Imports System.Xml.Linq
Imports Npgsql

' The test's own rows in the site's database (its connection string, from src/web.config).
Public Module TestData
    Private ReadOnly ConnectionString As String = XDocument.Load(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "src", "web.config")) _
        .Descendants("add").First(Function(a) a.@name = "EMR").@connectionString

    Public Function Query(Sql As String, ParamArray NamesAndValues() As Object) As Object
        Using Connection As New NpgsqlConnection(ConnectionString), Cmd As New NpgsqlCommand(Sql, Connection)
            Connection.Open()
            For i As Integer = 0 To NamesAndValues.Length - 1 Step 2
                Cmd.Parameters.AddWithValue(NamesAndValues(i), NamesAndValues(i + 1))
            Next
            Return Cmd.ExecuteScalar()
        End Using
    End Function

    ' A code no other test uses: a patient, a doctor, a visit.
    Public Function NewCode(Prefix As String) As String
        Return Prefix & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    ' The item's number, 0 for a name that is not an item.
    Public Function ItemNo(Name As String) As Integer
        Return If(Query("SELECT edn_slno FROM emr_item WHERE edc_desc = @name", "name", Name), 0)
    End Function

    Public Sub AddFavourite(Doctor As String, Item As String, Optional Mandatory As String = "N", Optional LoadPrevious As String = "N")
        Query("INSERT INTO emr_favourite VALUES (@doctor, @item, @mandatory, @previous)", "doctor", Doctor, "item", ItemNo(Item), "mandatory", Mandatory, "previous", LoadPrevious)
    End Sub

    ' A consultation with its habits (name, period, period type), as the page saves them; returns its key.
    Public Function AddVisit(Patient As String, Visit As String, Doctor As String, VisitDate As Date, ParamArray Habits() As Object) As Integer
        Dim Key As Integer = Query("INSERT INTO op_consultation (visit_slno, patient_no, doctor_code, visit_date) VALUES (@visit, @patient, @doctor, @date) RETURNING opn_key",
                                   "visit", Visit, "patient", Patient, "doctor", Doctor, "date", VisitDate)
        For i As Integer = 0 To Habits.Length - 1 Step 3
            Query("INSERT INTO emr_complaint (opn_key, item_type, itemslno, description, useyes, period, periodtype) VALUES (@key, 7, @item, @name, 1, @period, @type)",
                  "key", Key, "item", ItemNo(Habits(i)), "name", Habits(i), "period", Habits(i + 1), "type", Habits(i + 2))
        Next
        Return Key
    End Function
End Module

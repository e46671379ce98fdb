Imports System.IO
Imports System.Net

' Drives the site over HTTP as a browser does: its cookie (the session), the form's fields, postbacks.
Public Class PageClient
    Public Const Site As String = "http://127.0.0.1:8080"
    Private ReadOnly Cookies As New CookieContainer
    Public Property Html As String
    Public Property Url As Uri

    Public Sub SignIn(UserCode As String, DoCode As String)
        Open("/SignIn.aspx?UserCode=" & UserCode & "&DoCode=" & DoCode)
    End Sub

    Public Sub Open(Path As String)
        Send(WebRequest.Create(Site & Path), Nothing)
    End Sub

    ' Posts the form as the browser does when Target posts back, with the fields changed as given
    ' (name, value, ...; a value of Nothing leaves the field out, as an unticked box).
    Public Sub PostBack(Target As String, ParamArray NamesAndValues() As String)
        Dim Fields As Dictionary(Of String, String) = FormFields()
        Fields("__EVENTTARGET") = Target
        For i As Integer = 0 To NamesAndValues.Length - 1 Step 2
            If NamesAndValues(i + 1) Is Nothing Then Fields.Remove(NamesAndValues(i)) Else Fields(NamesAndValues(i)) = NamesAndValues(i + 1)
        Next
        ' In the page's order, as the browser posts them (an image's click, which the page does not name, last)
        Dim Order As List(Of String) = Regex.Matches(Html, "<(?:input|select|textarea)\b[^>]*\sname=""([^""]*)""").Cast(Of Match).Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToList()
        Dim Posted = Fields.OrderBy(Function(f) If(Order.Contains(f.Key), Order.IndexOf(f.Key), Order.Count))
        Dim Action As String = WebUtility.HtmlDecode(Regex.Match(Html, "<form[^>]*action=""([^""]*)""").Groups(1).Value)
        Dim Request As HttpWebRequest = WebRequest.Create(New Uri(Url, Action))
        Request.Method = "POST"
        Request.ContentType = "application/x-www-form-urlencoded"
        Send(Request, String.Join("&", Posted.Select(Function(f) WebUtility.UrlEncode(f.Key) & "=" & WebUtility.UrlEncode(f.Value))))
    End Sub

    ' Clicks an image button (Add, Delete) of the grid.
    Public Sub ClickImage(Name As String, ParamArray NamesAndValues() As String)
        PostBack("", NamesAndValues.Concat({Name & ".x", "5", Name & ".y", "5"}).ToArray())
    End Sub

    Private Sub Send(Request As HttpWebRequest, Body As String)
        Request.CookieContainer = Cookies
        If Body IsNot Nothing Then
            Using Writer As New StreamWriter(Request.GetRequestStream())
                Writer.Write(Body)
            End Using
        End If
        Using Response As HttpWebResponse = Request.GetResponse(), Reader As New StreamReader(Response.GetResponseStream())
            Url = Response.ResponseUri
            Html = Reader.ReadToEnd()
        End Using
    End Sub

    ' The fields the browser's partial postback posts, disabled ones too: inputs with their values, ticked boxes, selected options, text areas.
    Public Function FormFields() As Dictionary(Of String, String)
        Dim Fields As New Dictionary(Of String, String)
        For Each Tag As Match In Regex.Matches(Html, "<input\b[^>]*>")
            Dim Name As String = Attribute(Tag.Value, "name"), Type As String = Attribute(Tag.Value, "type")
            If Name Is Nothing OrElse {"button", "submit", "image"}.Contains(Type) Then Continue For
            If Type = "checkbox" Then
                If Tag.Value.Contains("checked=") Then Fields(Name) = If(Attribute(Tag.Value, "value"), "on")
            Else
                Fields(Name) = If(Attribute(Tag.Value, "value"), "")
            End If
        Next
        For Each Area As Match In Regex.Matches(Html, "<textarea\b[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            Fields(Attribute(Area.Value, "name")) = WebUtility.HtmlDecode(Area.Groups(1).Value)
        Next
        For Each List As Match In Regex.Matches(Html, "<select\b[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim Options As MatchCollection = Regex.Matches(List.Groups(1).Value, "<option\b[^>]*>")
            Dim Chosen As Match = Options.Cast(Of Match).FirstOrDefault(Function(o) o.Value.Contains("selected="))
            If Chosen Is Nothing AndAlso Options.Count > 0 Then Chosen = Options(0)
            If Chosen IsNot Nothing Then Fields(Attribute(List.Value, "name")) = Attribute(Chosen.Value, "value")
        Next
        Return Fields
    End Function

    Private Shared Function Attribute(Tag As String, Name As String) As String
        Dim Found As Match = Regex.Match(Tag, "\s" & Name & "=""([^""]*)""")
        Return If(Found.Success, WebUtility.HtmlDecode(Found.Groups(1).Value), Nothing)
    End Function

    ' The name of a field of the grid's row (0, 1, ...) or, past its rows, of the footer.
    Public Function RowField(Row As Integer, Field As String) As String
        Return "rptComplaintExam$ctl" & (Row + 1).ToString("00") & "$" & Field
    End Function

    Public Function FooterField(Field As String) As String
        Return RowField(GridRows().Count, Field)
    End Function

    ' The habit names in the grid, in order.
    Public Function GridRows() As List(Of String)
        Return Regex.Matches(Html, "id=""rptComplaintExam_ctl\d+_lblItem[^""]*"">([^<]*)<").Cast(Of Match).Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToList()
    End Function

    ' The check list's items (name, value, ticked).
    Public Function CheckList() As List(Of Tuple(Of String, String, Boolean))
        Return Regex.Matches(Html, "(<input[^>]*name=""chkItems\$\d+""[^>]*>)<label[^>]*>([^<]*)</label>").Cast(Of Match).Select(
            Function(m) Tuple.Create(WebUtility.HtmlDecode(m.Groups(2).Value), Attribute(m.Groups(1).Value, "value"), m.Groups(1).Value.Contains("checked="))).ToList()
    End Function

    Public Function Ticked() As List(Of String)
        Return CheckList().Where(Function(i) i.Item3).Select(Function(i) i.Item1).ToList()
    End Function

    ' Ticks or unticks a check-list item, with the other fields changed as given; the list posts back.
    Public Sub Tick(Name As String, Value As Boolean, ParamArray NamesAndValues() As String)
        Dim Index As Integer = CheckList().FindIndex(Function(i) i.Item1 = Name)
        PostBack("chkItems$" & Index, NamesAndValues.Concat({"chkItems$" & Index, If(Value, CheckList()(Index).Item2, Nothing)}).ToArray())
    End Sub
End Class

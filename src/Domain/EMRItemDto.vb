Namespace Cylaza.Mediware.CAS.Domain
    ' One recorded item (a habit, a complaint, ...) of a consultation.
    Public Class EMRItemDto
        Public Property ItemType As Integer
        ' the item's number, 0 for a name typed freely
        Public Property SerialNo As Long
        Public Property Description As String
        Public Property UsedNo As Integer
        Public Property UsedYes As Integer
        Public Property Period As Integer
        Public Property PeriodType As Integer
        Public Property Remarks As String
        Public Property UserCode As String
    End Class
End Namespace

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>One advice of a patient: a tele advice to save, or an entry of the previous advice list.</summary>
    Public Class TeleAdviceNotesDto
        Public Property PtNo As String
        Public Property DocCode As String
        Public Property UserCode As String
        Public Property MultiHospitalCode As String
        Public Property PresDate As DateTime
        Public Property CallDate As DateTime
        ''' <summary>P: prescription, T: tele advice, A: other advice.</summary>
        Public Property AdvType As String
        Public Property StrAdvice As String
        Public Property DocName As String
        Public Property DeptName As String
        Public Property DeptCode As String
    End Class

End Namespace

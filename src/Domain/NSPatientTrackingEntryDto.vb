Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>
    ''' One patient out/in entry of the Patient Tracking Entry page, with the locations visited.
    ''' </summary>
    Public Class NSPatientTrackingEntryDto
        Public Property IpNo As String
        Public Property BedCode As String
        Public Property DocCode As String
        Public Property UserCode As String
        Public Property ShiftMastSlNo As Long
        Public Property ShiftMastOutDate As DateTime
        Public Property ShiftMastInDate As DateTime
        Public Property ShiftMastOutReason As String
        Public Property ShiftMastOut As Char
        Public Property ShiftMastInOutStatus As Char
        Public Property ShiftDetlList As New List(Of NSPatShiftPostDetl)
    End Class

End Namespace

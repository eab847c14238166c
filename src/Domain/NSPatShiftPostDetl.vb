Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>
    ''' A location visited during one out entry, and its place in the entry's list.
    ''' </summary>
    Public Class NSPatShiftPostDetl
        Public Property LocSlNo As Integer
        Public Property ShiftDetlCnt As Integer
    End Class

End Namespace

Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>
    ''' A doctor: the code and the name.
    ''' </summary>
    Public Class DoctorDto
        Public Property DoCode As String
        Public Property DocName As String
    End Class

End Namespace

Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>
    ''' Whose favourites a save changes, who changes them, and the template type.
    ''' </summary>
    Public Class TemplateMapingDto
        Public Property Do_Code As String
        Public Property mode As String
        Public Property US_Code As String
        Public Property TTN_CODE As String
    End Class

End Namespace

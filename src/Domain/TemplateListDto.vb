Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>
    ''' One row of a save: a single template (TMN_SLNO) or a group (TGN_CODE), and whether it is
    ''' to be a favourite ("Y") or not ("N").
    ''' </summary>
    Public Class TemplateListDto
        Public Property TMN_SLNO As String
        Public Property TGN_CODE As String
        Public Property SelectedFav As String
    End Class

End Namespace

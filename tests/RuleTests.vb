Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain
Imports Xunit

''' <summary>
''' The rules under the jobs, called as the page calls them, on the test database.
''' </summary>
Public Class RuleTests
    Private ReadOnly _seed As New Seeded()

    ''' <summary>
    ''' Each condition is field, operator, value and join, handed to Criteria.Add in that order. The
    ''' answer is the matching doctor codes, sorted by name.
    ''' </summary>
    Private Function Doctors(ByVal ParamArray conditions As Object()()) As String()
        Dim objCriteria As New Criteria()
        For Each c As Object() In conditions
            objCriteria.Add(c(0), c(1), c(2), c(3))
        Next
        Return New DoctorBLL().Retrieve(objCriteria).Select(Function(d) d.DoCode).ToArray()
    End Function

    <Fact>
    Public Sub CriteriaJoinsConditionsWithValuesAsParameters()
        Assert.Equal({_seed.DoctorA}, Doctors({"DoCode", "=", _seed.DoctorA, ""}))
        ' Lowercase "docode" still matches the allowed column, and the OR join returns both
        ' doctors.
        Assert.Equal({_seed.DoctorA, _seed.DoctorB}, Doctors({"DoCode", "=", _seed.DoctorA, ""}, {"docode", "=", _seed.DoctorB, "OR"}))
        ' An empty join means AND. Doctor A's name doesn't end in DoctorB, so nothing matches.
        Assert.Empty(Doctors({"DoCode", "=", _seed.DoctorA, ""}, {"DocName", "LIKE", "%" & _seed.DoctorB, ""}))
        ' ILIKE ignores case, so the lowercased code still finds "DOCTOR <key>B".
        Assert.Equal({_seed.DoctorB}, Doctors({"DocName", "ILIKE", "%" & _seed.DoctorB.ToLower(), ""}))
        ' The quoted text is sent only as a parameter value, compared with names, and matches
        ' none.
        Assert.Empty(Doctors({"DocName", "=", "x' OR '1'='1", ""}))
        ' Both the unknown field and the unknown operator throw before any SQL is built.
        Assert.Throws(Of ArgumentException)(Sub() Doctors({"DocName; DROP TABLE doctors", "=", "x", ""}))
        Assert.Throws(Of ArgumentException)(Sub() Doctors({"DocName", "IS NOT NULL OR", "x", ""}))
    End Sub

    <Fact>
    Public Sub SaveKeepsRowsAlreadyFavouriteOnce_CopyTakesBothKinds()
        Dim bll As New TemplateMappingBLL()
        Dim rows As New List(Of TemplateListDto) From {New TemplateListDto With {.TMN_SLNO = _seed.Beta, .SelectedFav = "Y"}, New TemplateListDto With {.TGN_CODE = _seed.Grp, .SelectedFav = "N"}}
        Assert.True(bll.Save(rows, New TemplateMapingDto With {.Do_Code = _seed.DoctorA, .TTN_CODE = _seed.T1}, "SAVE"))
        ' Beta was already a favourite; ON CONFLICT DO NOTHING keeps it once. Grp, marked "N", is
        ' deleted.
        Assert.Equal({"T:" & _seed.Beta & ":" & _seed.T1, "T:" & _seed.Gamma & ":" & _seed.T2}, _seed.Favourites(_seed.DoctorA))

        ' COPY makes every row given a favourite, whatever its SelectedFav.
        Assert.True(bll.Save(rows, New TemplateMapingDto With {.Do_Code = _seed.DoctorB, .TTN_CODE = _seed.T2}, "COPY"))
        ' Both rows go in for B. The T2 passed is ignored under COPY, so each row takes its own
        ' type, T1.
        Assert.Equal({"G:" & _seed.Grp & ":" & _seed.T1, "T:" & _seed.Beta & ":" & _seed.T1}, _seed.Favourites(_seed.DoctorB))
    End Sub
End Class

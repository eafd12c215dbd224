Imports System.Data
Imports Cylaza.Sysatro.CAS.Core
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>
    ''' Reads doctors from the doctors table.
    ''' </summary>
    Public Class DoctorBLL
        ''' <summary>
        ''' The allow-list for ToWhereClause: a criteria field matching neither entry, ignoring
        ''' case, throws ArgumentException. The SQL gets this array's spelling, which PostgreSQL
        ''' folds to the lowercase columns because it is unquoted.
        ''' </summary>
        Private Shared ReadOnly Columns As String() = {"DoCode", "DocName"}

        ''' <summary>
        ''' The doctors that meet the criteria, by name.
        ''' </summary>
        Public Function Retrieve(ByVal objCriteria As Criteria) As List(Of DoctorDto)
            Dim doctors As New List(Of DoctorDto)
            Using connection As NpgsqlConnection = SqlHelper.OpenConnection(), command As New NpgsqlCommand("", connection)
                ' ToWhereClause adds its @p0, @p1… parameters to this command, so the command must
                ' exist before its text is set. With no conditions the clause is empty and every
                ' doctor is read.
                command.CommandText = "SELECT docode, docname FROM doctors" & objCriteria.ToWhereClause(command, Columns) & " ORDER BY docname"
                For Each row As DataRow In SqlHelper.Fill(command).Rows
                    doctors.Add(New DoctorDto With {.DoCode = row("docode"), .DocName = row("docname")})
                Next
            End Using
            Return doctors
        End Function

    End Class

End Namespace

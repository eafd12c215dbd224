Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' Conditions that a BLL's Retrieve turns into its WHERE clause. Each value goes in as a
    ''' parameter; fields and operators are checked against what the BLL and SQL allow.
    ''' </summary>
    Public Class Criteria
        Private Shared ReadOnly Operators As String() = {"=", "<>", "<", ">", "<=", ">=", "LIKE", "ILIKE"}
        Private ReadOnly _conditions As New List(Of String())
        Private ReadOnly _values As New List(Of Object)

        ''' <summary>
        ''' Adds a condition. join is how it joins the conditions before it: "OR", else AND.
        ''' </summary>
        Public Sub Add(ByVal field As String, ByVal [operator] As String, ByVal value As Object, ByVal join As String)
            If Array.IndexOf(Operators, [operator].ToUpperInvariant()) < 0 Then Throw New ArgumentException("Unknown operator: " & [operator])
            _conditions.Add(New String() {field, [operator].ToUpperInvariant(), If(join.ToUpperInvariant() = "OR", "OR", "AND")})
            _values.Add(value)
        End Sub

        ''' <summary>
        ''' The WHERE clause (empty without conditions) over the columns the caller allows, the
        ''' values added to the command as parameters.
        ''' </summary>
        Friend Function ToWhereClause(ByVal command As NpgsqlCommand, ByVal columns As String()) As String
            Dim clause As String = ""
            For i As Integer = 0 To _conditions.Count - 1
                Dim field As String = _conditions(i)(0)
                Dim column As String = Array.Find(columns, Function(c) String.Equals(c, field, StringComparison.OrdinalIgnoreCase))
                If column Is Nothing Then Throw New ArgumentException("Unknown field: " & field)
                clause &= If(i = 0, " WHERE ", " " & _conditions(i)(2) & " ") & column & " " & _conditions(i)(1) & " @p" & i
                command.Parameters.AddWithValue("p" & i, If(_values(i), DBNull.Value))
            Next
            Return clause
        End Function

    End Class

End Namespace

Imports System.Configuration
Imports System.Data
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' Opens connections to the database that the "CAS" connection string names.
    ''' </summary>
    Friend Module SqlHelper

        Friend Function OpenConnection() As NpgsqlConnection
            Dim connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
            connection.Open()
            Return connection
        End Function

        ''' <summary>
        ''' Runs a query; the values are given as name/value pairs and go in as parameters.
        ''' </summary>
        Friend Function GetDataTable(ByVal sql As String, ByVal ParamArray nameValues As Object()) As DataTable
            Using connection As NpgsqlConnection = OpenConnection(), command As New NpgsqlCommand(sql, connection)
                For i As Integer = 0 To nameValues.Length - 1 Step 2
                    command.Parameters.AddWithValue(nameValues(i), nameValues(i + 1))
                Next
                Return Fill(command)
            End Using
        End Function

        Friend Function Fill(ByVal command As NpgsqlCommand) As DataTable
            Dim table As New DataTable
            Using reader As NpgsqlDataReader = command.ExecuteReader()
                table.Load(reader)
            End Using
            Return table
        End Function

    End Module

End Namespace

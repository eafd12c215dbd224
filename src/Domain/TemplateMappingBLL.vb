Imports System.Data
Imports Cylaza.Sysatro.CAS.Core
Imports Npgsql
Imports NpgsqlTypes

Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>
    ''' A doctor's favourite templates: single templates and template groups.
    ''' </summary>
    Public Class TemplateMappingBLL

        ''' <summary>
        ''' The single templates (mode "S") or template groups ("G") of a template type, with MARK
        ''' above 0 where the doctor has the row as a favourite.
        ''' </summary>
        Public Function Get_templatetforMapping(ByVal templateType As String, ByVal mode As String, ByVal doctorCode As String) As DataTable
            Dim sql As String
            If mode = "G" Then
                sql = "SELECT g.tgn_slno AS ""TEMPLATENO"", g.tgn_name AS ""DESCRIPTION"", g.ttn_code AS ""TYPECODE"", tt.ttn_name AS ""TYPEDESRIPTION"", " &
                      "(SELECT COUNT(*) FROM doctor_favourites f WHERE f.docode = @doctor AND f.tgn_slno = g.tgn_slno) AS ""MARK"" " &
                      "FROM template_groups g JOIN template_types tt ON tt.ttn_code = g.ttn_code WHERE g.ttn_code = @type ORDER BY g.tgn_name"
            Else
                sql = "SELECT t.tmn_slno AS ""TEMPLATENO"", t.tmn_name AS ""DESCRIPTION"", t.ttn_code AS ""TYPECODE"", tt.ttn_name AS ""TYPEDESRIPTION"", " &
                      "(SELECT COUNT(*) FROM doctor_favourites f WHERE f.docode = @doctor AND f.tmn_slno = t.tmn_slno) AS ""MARK"" " &
                      "FROM templates t JOIN template_types tt ON tt.ttn_code = t.ttn_code WHERE t.ttn_code = @type ORDER BY t.tmn_name"
            End If
            Return SqlHelper.GetDataTable(sql, "doctor", doctorCode, "type", templateType)
        End Function

        ''' <summary>
        ''' A doctor's favourites as TGN_SLNO, TMN_SLNO and TTN_CODE.
        ''' </summary>
        Public Function GetDocMapforCopy(ByVal doctorCode As String) As DataTable
            Return SqlHelper.GetDataTable("SELECT tgn_slno AS ""TGN_SLNO"", tmn_slno AS ""TMN_SLNO"", ttn_code AS ""TTN_CODE"" FROM doctor_favourites WHERE docode = @doctor ORDER BY fav_id", "doctor", doctorCode)
        End Function

        ''' <summary>
        ''' Stores the rows for the doctor Do_Code in one transaction. "SAVE": a row with
        ''' SelectedFav "Y" becomes (or stays) a favourite, "N" stops being one. "COPY": every row
        ''' becomes a favourite. A favourite keeps TTN_CODE as its type, or, where that is empty,
        ''' the type of its own template or group.
        ''' </summary>
        Public Function Save(ByVal rows As List(Of TemplateListDto), ByVal param As TemplateMapingDto, ByVal action As String) As Boolean
            Dim ttnCode As String = If(action = "COPY", "", param.TTN_CODE)
            Using connection As NpgsqlConnection = SqlHelper.OpenConnection(), transaction As NpgsqlTransaction = connection.BeginTransaction()
                For Each row As TemplateListDto In rows
                    Dim command As New NpgsqlCommand("", connection, transaction)
                    If action = "COPY" Or row.SelectedFav = "Y" Then
                        command.CommandText = "INSERT INTO doctor_favourites (docode, tmn_slno, tgn_slno, ttn_code, us_code) " &
                            "SELECT @doctor, @tmn, @tgn, COALESCE(NULLIF(@ttn, ''), t.ttn_code, g.ttn_code), @user FROM (SELECT 1) one " &
                            "LEFT JOIN templates t ON t.tmn_slno = @tmn LEFT JOIN template_groups g ON g.tgn_slno = @tgn ON CONFLICT DO NOTHING"
                        command.Parameters.AddWithValue("ttn", NpgsqlDbType.Varchar, If(ttnCode, ""))
                        command.Parameters.AddWithValue("user", NpgsqlDbType.Varchar, If(param.US_Code, DBNull.Value))
                    Else
                        command.CommandText = "DELETE FROM doctor_favourites WHERE docode = @doctor AND (tmn_slno = @tmn OR tgn_slno = @tgn)"
                    End If
                    command.Parameters.AddWithValue("doctor", NpgsqlDbType.Varchar, param.Do_Code)
                    command.Parameters.AddWithValue("tmn", NpgsqlDbType.Integer, If(String.IsNullOrEmpty(row.TMN_SLNO), DBNull.Value, CObj(CInt(row.TMN_SLNO))))
                    command.Parameters.AddWithValue("tgn", NpgsqlDbType.Integer, If(String.IsNullOrEmpty(row.TGN_CODE), DBNull.Value, CObj(CInt(row.TGN_CODE))))
                    command.ExecuteNonQuery()
                Next
                transaction.Commit()
            End Using
            Return True
        End Function

    End Class

End Namespace

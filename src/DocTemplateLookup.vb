Imports System.Data
Imports System.Web
Imports System.Web.Script.Serialization
Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain

''' <summary>
''' The lookup behind the page's pickers: ?what=doctor or ?what=type, and term, what the user typed.
''' Answers JSON, a list of { label, value }: the name and the code of each match.
''' </summary>
Public Class EMR_DocTemplateLookup
    Implements IHttpHandler

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim term As String = "%" & context.Request.QueryString("term") & "%"
        Dim matches As New List(Of Dictionary(Of String, String))
        If context.Request.QueryString("what") = "type" Then
            For Each row As DataRow In SqlHelper.GetDataTable("SELECT ttn_code, ttn_name FROM template_types WHERE ttn_name ILIKE @term ORDER BY ttn_name", "term", term).Rows
                matches.Add(New Dictionary(Of String, String) From {{"label", row("ttn_name")}, {"value", row("ttn_code")}})
            Next
        Else
            Dim objCriteria As New Criteria()
            objCriteria.Add("DocName", "ILIKE", term, "")
            For Each doctor As DoctorDto In New DoctorBLL().Retrieve(objCriteria)
                matches.Add(New Dictionary(Of String, String) From {{"label", StrConv(doctor.DocName, VbStrConv.ProperCase)}, {"value", doctor.DoCode}})
            Next
        End If
        context.Response.ContentType = "application/json"
        context.Response.Write(New JavaScriptSerializer().Serialize(matches))
    End Sub

End Class

Imports System.Web
Imports System.Web.Script.Serialization
Imports Cylaza.Mediware.CAS.Domain

''' <summary>
''' The user dictionary's source: the users whose names hold "term", as label, value (the name) and code.
''' </summary>
Public Class LabResult_UserList
    Implements IHttpHandler

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim users = From r In New UserBLL().GetUserList(If(context.Request("term"), "")).AsEnumerable()
                    Select New With {.label = r("usc_name"), .value = r("usc_name"), .code = r("usc_code")}
        context.Response.ContentType = "application/json"
        context.Response.Write(New JavaScriptSerializer().Serialize(users.ToList()))
    End Sub
End Class

' Answers requests chosen by the "param" query value by running a stored procedure for the help
' desk account held in session. The resulting DataSet is serialized to JSON and written back as
' plain text. GetNotifications and GetEvents use the same failure-flag pattern, and each hands its
' text to ReplySuccess or ReplyError, which end the response.
Imports System.Data
Imports System.Web
Imports Pelravia.Practices.EnterpriseLibrary.Data
Imports Ad.JsonEx
Imports Pelravia.Practices.EnterpriseLibrary
Imports Pelravia.Bank

Partial Public Class HelpDeskNotificationPage
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Request("param") = "getevents" Then
            ' CInt throws if year or month is missing or not numeric, and this happens before
            ' GetEvents enters its Try, so that case is not turned into a ReplyError reply.
            GetEvents(CInt(Request("year")), CInt(Request("month")))
        End If
        ' "param" can match only one value, so at most one handler runs per request.
        If Request("param") = "getnotifications" Then
            GetNotifications()
        End If
    End Sub

    Sub GetNotifications()
        Dim bFailed As Boolean = True
        Dim paramsList As New Dictionary(Of String, Object)
        Dim responseJson As String
        Try
            ConfigManager.ConnectionStringName = "BankHoConnectionString"
            Dim ds As DataSet
            Dim adOptions As New AdDataAccessOptions
            adOptions.StoredProcedureName = "pr_hd_lc_GetNotifications"
            paramsList.Add("@AccountId", Session("HelpDesk_AccountId"))
            adOptions.StoredProcedureParamList = paramsList

            ' The query runs against the connection named by
            ' SessionHelper.BranchConnectionStringName, not a fixed one.
            adOptions.ConnectionInfo = New AdConnectionInfo(SessionHelper.BranchConnectionStringName)
            ds = AdDataAccessComponent.Execute(adOptions)
            responseJson = JsonUtil.ToString(ds)
            ' The flag is cleared only after both the query and the JSON conversion succeed, so an
            ' exception in either leaves it True and its message becomes the error body.
            bFailed = False
        Catch ex As Exception
            responseJson = ex.Message
        End Try
        If bFailed Then
            ReplyError(responseJson)
        Else
            ReplySuccess(responseJson)
        End If
    End Sub

    Sub GetEvents(ByVal year As Integer, ByVal month As Integer)
        Dim bFailed As Boolean = True
        Dim responseJson As String
        Try
            Dim ds As DataSet
            Dim adOptions As New AdDataAccessOptions
            adOptions.StoredProcedureName = "pr_hd_lc_GetTradeCalender"
            adOptions.StoredProcedureParamList = New Dictionary(Of String, Object)
            CType(adOptions.StoredProcedureParamList, Dictionary(Of String, Object)).Add("@p_AccountId", Session("HelpDesk_AccountId"))
            CType(adOptions.StoredProcedureParamList, Dictionary(Of String, Object)).Add("p_year", year)
            CType(adOptions.StoredProcedureParamList, Dictionary(Of String, Object)).Add("p_month", month)
            adOptions.ConnectionInfo = New AdConnectionInfo(SessionHelper.BranchConnectionStringName)
            ds = AdDataAccessComponent.Execute(adOptions)
            responseJson = JsonUtil.ToString(ds)
            bFailed = False
        Catch ex As Exception
            responseJson = ex.Message
        End Try
        If bFailed Then
            ReplyError(responseJson)
        Else
            ReplySuccess(responseJson)
        End If
    End Sub

    Private Sub ReplySuccess(ByVal json As String)
        ' An expiry of -1 keeps the browser from caching the reply.
        Response.Expires = -1
        Response.ContentType = "text/plain"
        Response.Write(json)
        ' Response.End stops the page here; it is called outside the callers' Try blocks, so
        ' ending the response is not caught and reported as a failure.
        Response.End()
    End Sub

    Private Sub ReplyError(ByVal errorString As String)
        Response.Expires = -1
        ' Status 500 lets the client tell an error message apart from JSON data.
        Response.StatusCode = 500
        Response.Write(errorString)
        Response.End()
    End Sub
End Class

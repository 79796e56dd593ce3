Option Strict On
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.Services

''' <summary>
''' Lists blood requests in a repeater, lets the browser act on a row (print, cross-match) through
''' registered scripts, and exposes static page methods that client script calls to change a
''' request's status or delete it.
''' </summary>
Public Class BloodBank_PendingBloodRequest : Inherits System.Web.UI.Page : Implements System.Web.SessionState.IRequiresSessionState
    Dim _genfun As GenFunction
    Public Sub New()
        _genfun = New GenFunction
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs the session check on every request, postbacks included, before any data is loaded.
        _genfun.CheckSession()
        ' The list is bound only on the first load; later reloads go through btnRefresh.
        If Not Page.IsPostBack Then
            InitializeContents()
        End If

    End Sub
    Public Sub InitializeRPTcontainerApproved()
        Try

            Dim bloodbankBAL As New BloodBankBLL
            Dim dtb As DataTable
            Dim i As Integer

            ' Requests are fetched for the session's HoCode, which is trimmed after the cast.
            dtb = bloodbankBAL.GetBloodRequests("", Trim(CType(Session("HoCode"), String)))
            If dtb.Rows.Count > 0 Then
                ' Inserts a serial-number column at position 0 and fills it from 1, so three rows
                ' get 1, 2 and 3.
                dtb.Columns.Add("SLNO").SetOrdinal(0)
                For i = 0 To dtb.Rows.Count - 1
                    dtb.Rows(i)("SLNO") = i + 1
                Next
                rptBloodBagStock.DataSource = dtb
                rptBloodBagStock.DataBind()
                ' tblRequsestition is shown only when no rows come back, and hidden otherwise.
                tblRequsestition.Visible = False
            Else
                rptBloodBagStock.DataSource = Nothing
                rptBloodBagStock.DataBind()
                tblRequsestition.Visible = True
            End If
        Catch ex As Exception
            ' Errors are logged with the method name and raw URL and not rethrown, so the page
            ' still renders.
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod.Name() & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub
    Public Sub InitializeContents()
        Try
            InitializeRPTcontainerApproved()
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod.Name() & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Registers JavaScript to run on the client; with addScriptTag it is wrapped in a jQuery
    ''' document-ready handler so it runs after the DOM is built.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then
            Script = "$(document).ready(function() {   " & Script & "});"
        End If

        ' The key joins a seconds timestamp with a random number, so several blocks registered in
        ' one request are less likely to share a key; ScriptManager registers a given type and key
        ' only once.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & CStr(Rnd(1500)), Script, True)

    End Sub

    Protected Sub rptBloodBagStock_ItemCommand(source As Object, e As RepeaterCommandEventArgs) Handles rptBloodBagStock.ItemCommand
        ' The command argument carries the request number, which is handed to a client-side
        ' function; any other command name is ignored.
        If e.CommandName = "Print" Then

            Dim requsetnumber As String = e.CommandArgument.ToString().Trim()
            Call RunScript("processPrinting('" & requsetnumber & "');", True)
        ElseIf e.CommandName = "CrossMatch" Then
            Dim requsetnumber As String = e.CommandArgument.ToString().Trim()
            Call RunScript("processCrossMatch('" & requsetnumber & "');", True)
        End If

    End Sub
    <WebMethod()> _
    Public Shared Function ChnageStatus(ByVal Subdt As Dictionary(Of String, String)) As String
        Dim bloodbankBAL As New BloodBankBLL
        Dim status As Boolean = bloodbankBAL.UpdateStausPendingRequest(Subdt, Trim(CType(HttpContext.Current.Session("HoCode"), String)))
        If status = True Then
            Return "Success"
        Else
            Return "Failure"
        End If
    End Function

    <WebMethod()>
    Public Shared Function DeleteItem(paramData As Dictionary(Of String, String)) As Integer
        Dim reqno As String = ""
        Dim bloodbankBAL As New BloodBankBLL
        Dim objGen As New GenFunction
        ' Any exception (from the session check, a missing "reqno" key or the delete) is logged
        ' and returned as 0; 1 means the delete call returned normally.
        Try
            objGen.CheckSession()
            reqno = paramData("reqno")
            bloodbankBAL.DeleteBloodRequestion(reqno)
            Return 1
        Catch ex As Exception
            objGen.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod.Name() & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return 0
        End Try
    End Function
    Protected Sub btnRefresh_ServerClick(sender As Object, e As EventArgs) Handles btnRefresh.ServerClick
        InitializeContents()
    End Sub

    Protected Sub rptBloodBagStock_ItemDataBound(sender As Object, e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles rptBloodBagStock.ItemDataBound
        Try
            ' Only data rows hold the hidden color field and cell, so header and footer items are
            ' skipped.
            If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
                ' "N" marks a row with no indication color; any other value is used directly as
                ' the cell's CSS background-color.
                If DirectCast(e.Item.FindControl("hidIndicationColor"), HtmlInputHidden).Value <> "N" Then
                    DirectCast(e.Item.FindControl("tdIndication"), HtmlTableCell).Attributes.Add("style", "padding: 5px;width: 6%;background-color:" & DirectCast(e.Item.FindControl("hidIndicationColor"), HtmlInputHidden).Value)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class

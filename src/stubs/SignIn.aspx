<%@ Page Language="vb" %>
<%-- Stand-in for the hospital's sign-in, which this screen does not hold: it signs in as the hospital code given and returns to the page. --%>
<script runat="server">
    Sub Page_Load()
        If Request("HoCode") <> "" Then
            Session("HoCode") = Request("HoCode")
            Response.Redirect("~/PendingBloodRequest.aspx")
        End If
    End Sub
</script>
<html>
<body>
    <form method="get" action="SignIn.aspx">
        Hospital code <input name="HoCode" /> <input type="submit" value="Sign in" />
    </form>
</body>
</html>

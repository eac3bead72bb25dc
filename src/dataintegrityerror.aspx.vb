' Shows an error page for a data integrity problem. On load it adds shared styling, picks a
' message naming either the query-string method or the session table, writes the session's debug
' values to a label, then clears those session keys; the debug step must run before the clearing
' because it reads the same keys.
Imports System.Web.UI
Imports Passwordstate

Partial Class error_dataintegrityerror
    Inherits System.Web.UI.Page


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        litHead.Text = Environment.NewLine & Common.ReturnCSSStyling()

        ' In VB a missing query value compares equal to "", so an absent Method falls to the table
        ' branch.
        If Request.QueryString("Method") <> "" Then
            DescriptionLabel.Text = "It appears a data integrity issue has been detected executing the method <strong>'" & Server.HtmlEncode(Request.QueryString("Method")) & "'</strong>.<br /><br />"
        Else
            DescriptionLabel.Text = "It appears a data integrity issue has been detected for the database table <strong>'" & Session("iTable") & "'</strong>.<br /><br />"
        End If

        DisplayDebugInformation()

        ' Because these keys are cleared here, a refresh shows an empty table name and blank debug
        ' values.
        Session("iMethod") = Nothing
        Session("iTable") = Nothing
        Session("iWhereFieldName") = Nothing
        Session("iWhereFieldValue") = Nothing
        Session("iDecryptionField") = Nothing

    End Sub


    Sub DisplayDebugInformation()

        Dim Construct() As String = Nothing

        If Session("iWhereFieldName") <> "" And Session("iTable") <> "Licenses" Then
            Construct = Common.GetDecryptedConstruct(Session("iTable"), Session("iWhereFieldName"), Session("iWhereFieldValue"), Session("iDecryptionField"))
        End If

        DebugLabel.Text = "Method = " & Session("iMethod") & "<br />"
        DebugLabel.Text += "Table = " & Session("iTable") & "<br />"
        DebugLabel.Text += "Field = " & Session("iWhereFieldName") & "<br />"
        DebugLabel.Text += "FieldID = " & Session("iWhereFieldValue") & "<br />"

    End Sub

End Class

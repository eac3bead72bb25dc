<%@ Page Language="VB" %>
<script runat="server">
    ' Test-only page, put beside the site by the test run: it stores the query string's values in the
    ' session, fills table Secrets, and with call=Table|Field|Value|DecryptionField writes what
    ' Common.GetDecryptedConstruct returns.
    Sub Page_Load()
        Dim Settings = ConfigurationManager.ConnectionStrings("SiteDatabase")
        Using Connection = System.Data.Common.DbProviderFactories.GetFactory(Settings.ProviderName).CreateConnection()
            Connection.ConnectionString = Settings.ConnectionString
            Connection.Open()
            Dim Command = Connection.CreateCommand()
            Command.CommandText = "DROP TABLE IF EXISTS Secrets; CREATE TABLE Secrets (Id TEXT, Password TEXT, Notes TEXT); INSERT INTO Secrets VALUES ('1', @Password, @Notes), ('2', 'plain', NULL)"
            For Each Value As String In {"Password", "Notes"}
                Dim Parameter = Command.CreateParameter()
                Parameter.ParameterName = "@" & Value
                Parameter.Value = Convert.ToBase64String(MachineKey.Protect(Encoding.UTF8.GetBytes(Value & " & more")))
                Command.Parameters.Add(Parameter)
            Next
            Command.ExecuteNonQuery()
        End Using
        For Each Key As String In Request.QueryString
            Session(Key) = Request.QueryString(Key)
        Next
        If Request("call") <> "" Then
            Dim Args As String() = Request("call").Split("|"c)
            Dim Construct As String() = Passwordstate.Common.GetDecryptedConstruct(Args(0), Args(1), Args(2), Args(3))
            Response.Write(If(Construct Is Nothing, "Nothing", String.Join("|", Array.ConvertAll(Construct, Function(Field As String) If(Field, "Nothing")))))
        End If
    End Sub
</script>

Namespace Passwordstate

    Public Module Common

        ' The styling that a page's head receives; it shows the page's content once the page has loaded.
        Public Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">body { font-family: Arial, sans-serif; font-size: 12px; }</style>" & Environment.NewLine &
                "<script type=""text/javascript"">$(function () { $('#innerPageContainer').show(); });</script>"
        End Function

        ' Reads the row of Table whose WhereFieldName equals WhereFieldValue from the site's database and
        ' returns the fields that DecryptionField names (comma separated), decrypted; Nothing when no row matches.
        Public Function GetDecryptedConstruct(ByVal Table As String, ByVal WhereFieldName As String, ByVal WhereFieldValue As String, ByVal DecryptionField As String) As String()
            Dim Settings = System.Configuration.ConfigurationManager.ConnectionStrings("SiteDatabase")
            Using Connection = System.Data.Common.DbProviderFactories.GetFactory(Settings.ProviderName).CreateConnection()
                Connection.ConnectionString = Settings.ConnectionString
                Connection.Open()
                Dim Command = Connection.CreateCommand()
                Command.CommandText = "SELECT " & DecryptionField & " FROM " & Table & " WHERE " & WhereFieldName & " = @WhereFieldValue"
                Dim Parameter = Command.CreateParameter()
                Parameter.ParameterName = "@WhereFieldValue"
                Parameter.Value = WhereFieldValue
                Command.Parameters.Add(Parameter)
                Using Reader = Command.ExecuteReader()
                    If Not Reader.Read() Then Return Nothing
                    Dim Construct(Reader.FieldCount - 1) As String
                    For i = 0 To Reader.FieldCount - 1
                        Construct(i) = Decrypt(Reader(i))
                    Next
                    Return Construct
                End Using
            End Using
        End Function

        ' A value that will not decrypt comes back as Nothing, so that the error page asking for it still shows.
        Private Function Decrypt(ByVal Value As Object) As String
            Try
                Return System.Text.Encoding.UTF8.GetString(System.Web.Security.MachineKey.Unprotect(Convert.FromBase64String(CStr(Value))))
            Catch
                Return Nothing
            End Try
        End Function

    End Module

End Namespace

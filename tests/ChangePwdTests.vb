''' <summary>Change password job against the logger stand-in, and the password text rule.</summary>
Public Class ChangePwdTests

    <Theory>
    <InlineData("Ab_09", 0)>
    <InlineData("", 0)>
    <InlineData("ab c", 1)>
    <InlineData("ab-c", 2)>
    <InlineData("pä55", 2)>
    Sub CheckTextAllowsLettersDigitsAndUnderscore(ByVal text As String, ByVal result As Integer)
        Using f As New Global.SelmeZo.formChangePwd
            Assert.Equal(result, f.CheckText(text))
        End Using
    End Sub
End Class

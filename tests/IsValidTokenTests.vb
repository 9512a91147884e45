Public Class IsValidTokenTests

    ' The account holds a quote, a backslash and a non-ASCII letter: the request body must stay
    ' valid JSON and its length be counted in bytes for the server to accept it.
    Const User = "ad""m\in", Password = "sécret"

    Shared Sub New()
        Stub.SignInStub.Start(User, Password)
    End Sub

    <Fact>
    Sub ReplacesExpiredTokenThenKeepsIt()
        Dim token As New cGenerateToken.Token With {.Expiary = Now.AddMinutes(-1), .Tokin = "old"}
        Assert.True(cGenerateToken.IsValidToken("inst1", User, Password, token))
        Dim issued = token.Tokin
        Assert.NotEqual("old", issued)
        Assert.True(cGenerateToken.IsValidToken("inst1", User, Password, token))
        Assert.Equal(issued, token.Tokin)
    End Sub

    <Fact>
    Sub WrongPasswordLeavesEmptyToken()
        Dim token As New cGenerateToken.Token With {.Expiary = Now.AddMinutes(-1), .Tokin = "old"}
        Assert.False(cGenerateToken.IsValidToken("inst1", User, "wrong", token))
        Assert.Equal(Date.MinValue, token.Expiary)
        Assert.Null(token.Tokin)
    End Sub
End Class

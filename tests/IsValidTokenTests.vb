Public Class IsValidTokenTests

    ' The account holds a quote, a backslash and a non-ASCII letter: the request body must stay
    ' valid JSON and its length be counted in bytes for the server to accept it.
    Const User = "ad""m\in", Password = "sécret"

    Shared Sub New()
        Stub.SignInStub.Start(User, Password)
    End Sub

    <Fact>
    Sub ReplacesExpiredTokenThenKeepsIt()
        Dim token As New cGenerateToken.Token With {.Expiry = Now.AddMinutes(-1), .Token = "old"}
        Assert.True(cGenerateToken.IsValidToken("inst1", User, Password, token))
        Dim issued = token.Token
        Assert.NotEqual("old", issued)
        Assert.True(cGenerateToken.IsValidToken("inst1", User, Password, token))
        Assert.Equal(issued, token.Token)
    End Sub

    <Fact>
    Sub WrongPasswordLeavesEmptyToken()
        Dim token As New cGenerateToken.Token With {.Expiry = Now.AddMinutes(-1), .Token = "old"}
        Assert.False(cGenerateToken.IsValidToken("inst1", User, "wrong", token))
        Assert.Equal(Date.MinValue, token.Expiry)
        Assert.Null(token.Token)
    End Sub
End Class

' Asks the sign-in server for a token, then asks again with the same one, which it keeps.
Module Program

    Sub Main(args As String())
        Dim token As New FNOWebServiceClient.cGenerateToken.Token
        For i = 1 To 2
            Dim valid = FNOWebServiceClient.cGenerateToken.IsValidToken(args(0), args(1), args(2), token)
            Console.WriteLine("{0} token={1} expires={2}", valid, token.Token, token.Expiry)
        Next
    End Sub
End Module

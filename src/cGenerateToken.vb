' Obtains an authorization token by posting the user and password as JSON to the instance's
' authorize URL and decoding the reply's expires and token fields. IsValidToken is the entry
' point: the caller holds the Token and passes it by reference, and it is replaced only when its
' expiry is not later than now. A failed request or decode yields a default Token whose MinValue
' expiry makes the check return False.
Imports System.IO
Imports System.Net
Imports Newtonsoft.Json

Class cGenerateToken
    Structure Token
        <JsonProperty("expires")>
        Public Expiry As Date
        <JsonProperty("token")>
        Public Token As String
    End Structure

    Private Shared Function GenerateToken(ByVal instanceID As String, ByVal username As String, ByVal password As String) As Token

        Dim RequestURL = String.Format("{0}/{1}/authorize", My.Settings.authorizeURL, instanceID)

        Try
            Dim objRequest As Net.HttpWebRequest = WebRequest.Create(RequestURL)
            objRequest.Method = "POST"
            objRequest.ContentType = "application/json"
            ' JsonConvert.ToString quotes and escapes each value, so quotes or backslashes in the
            ' credentials still give valid JSON, for example {"user":"a","password":"b"}.
            Dim encodeStr = String.Format("{{""user"":{0},""password"":{1}}}", JsonConvert.ToString(username), JsonConvert.ToString(password))
            Dim encode = Text.Encoding.UTF8.GetBytes(encodeStr)
            objRequest.ContentLength = encode.Length
            Using st As Stream = objRequest.GetRequestStream()
                st.Write(encode, 0, encode.Length)
            End Using

            Using httpResponse As HttpWebResponse = objRequest.GetResponse()
                Using objStream As StreamReader = New StreamReader(httpResponse.GetResponseStream)
                    Return JsonConvert.DeserializeObject(Of Token)(objStream.ReadToEnd)
                End Using
            End Using


        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Replaces ipToken with a new one for instanceID when it has expired,
    ''' then reports whether that token is still in date.
    ''' </summary>
    Public Shared Function IsValidToken(ByVal instanceID As String, ByVal username As String, ByVal password As String, ByRef ipToken As Token) As Boolean
        If ipToken.Expiry = Date.MinValue Then
            IsValidToken = False
        End If
        If ipToken.Expiry.CompareTo(Now) > 0 Then
            IsValidToken = True
        End If
        ' The implicit return value starts as False, so an expiry equal to or earlier than Now
        ' also leads to a new token being requested.
        If IsValidToken = False Then
            ipToken = GenerateToken(instanceID, username, password)
            If ipToken.Expiry = Date.MinValue Then
                IsValidToken = False
            End If
            If ipToken.Expiry.CompareTo(Now) > 0 Then
                IsValidToken = True
            End If
        End If
    End Function
End Class

Public Class Parser


    Public Function SubstituteEnvironmentVariables(text As String) As String
        Dim iStart As Integer
        Dim iEnd As Integer
        If text Is Nothing Then
            Return text

        End If

        Dim resulttext As String = text
        Dim cUnicodePercentage As Char
        cUnicodePercentage = Char.ConvertFromUtf32(37)

        Do
            ' Each pass searches from the start again, so percent signs inside values already
            ' substituted are scanned again.
            iStart = resulttext.IndexOf(cUnicodePercentage, 0, resulttext.Length)
            If iStart = -1 Then
                Return resulttext

            End If

            iEnd = resulttext.IndexOf(cUnicodePercentage, iStart + 1, resulttext.Length - iStart - 1)
            If iEnd = -1 Then
                Return resulttext

            End If

            Dim envvar As String
            Dim envvalue As String

            envvar = resulttext.Substring(iStart + 1, iEnd - iStart - 1)

            If Environment.GetEnvironmentVariables().Contains(envvar) Then
                envvalue = Environment.GetEnvironmentVariable(envvar)

            Else
                envvalue = String.Empty

            End If

            ' Replaces every occurrence of this placeholder at once. "%%" gives an empty name, so
            ' both signs are removed.
            resulttext = resulttext.Replace(cUnicodePercentage & envvar & cUnicodePercentage, envvalue)

        Loop

    End Function

End Class

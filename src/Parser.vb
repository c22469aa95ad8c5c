Public Class Parser


    Public Function SubstituteEnvironmentVariables(text As String) As String
        Dim iStart As Integer
        Dim iEnd As Integer
        Dim iNext As Integer
        If text Is Nothing Then
            Return text

        End If

        Dim resulttext As String = text
        Dim cUnicodePercentage As Char
        cUnicodePercentage = Char.ConvertFromUtf32(37)

        Do
            ' Each pass searches on after the last value, so no percent signs inside values already
            ' substituted are scanned again.
            iStart = resulttext.IndexOf(cUnicodePercentage, iNext, resulttext.Length - iNext)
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

            ' Replaces this placeholder only. "%%" gives an empty name, so
            ' both signs are removed.
            resulttext = resulttext.Remove(iStart, iEnd - iStart + 1).Insert(iStart, envvalue)
            iNext = iStart + envvalue.Length

        Loop

    End Function

End Class

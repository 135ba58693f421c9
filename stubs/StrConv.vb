' Stand-in for the Visual Basic runtime's StrConv, whose simplified and traditional Chinese
' conversions throw under Mono. Compiled into the program, it is found before the runtime's one:
' those two conversions are handed on to Debian's opencc, every other goes to the runtime.
Module StrConvStub
    Friend Function StrConv(ByVal str As String, ByVal Conversion As VbStrConv, Optional ByVal LocaleID As Integer = 0) As String
        Dim Config As String
        Select Case Conversion
            Case VbStrConv.TraditionalChinese
                Config = "s2t.json"
            Case VbStrConv.SimplifiedChinese
                Config = "t2s.json"
            Case Else
                Return Strings.StrConv(str, Conversion, LocaleID)
        End Select
        Dim Info As New ProcessStartInfo("opencc", "-c " & Config) With {.UseShellExecute = False,
            .RedirectStandardInput = True, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using Converter As Process = Process.Start(Info)
            Dim Bytes() As Byte = Text.Encoding.UTF8.GetBytes(str)
            Converter.StandardInput.BaseStream.Write(Bytes, 0, Bytes.Length)
            Converter.StandardInput.Close()
            Dim Result As String = Converter.StandardOutput.ReadToEnd
            Converter.WaitForExit()
            ' opencc ends its output with a line break that the input may not have.
            If Result.EndsWith(vbLf) AndAlso Not str.EndsWith(vbLf) Then Result = Result.Substring(0, Result.Length - 1)
            Return Result
        End Using
    End Function
End Module

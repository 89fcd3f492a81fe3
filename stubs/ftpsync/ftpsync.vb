' Stand-in for WS_FTP's ftpsync.exe, the sync that Get New Orders (inbw.ctl) and Send all to Web
' (outbw.ctl) start. It syncs nothing and reaches no network: it appends the arguments it was given,
' one run a line, to ftpsync.log in the current folder (the program's start folder), and ends.
Module ftpsync
    Sub Main(ByVal args As String())
        IO.File.AppendAllText("ftpsync.log", String.Join(" ", args) & vbLf)
    End Sub
End Module

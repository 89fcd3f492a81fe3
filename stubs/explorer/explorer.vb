' Stand-in for explorer.exe, which Open Folder starts on the ORDERS IN or ORDERS OUT folder. It
' shows a small window listing the files of the folder it was given, and writes nothing.
Module explorer
    Sub Main(ByVal args As String())
        Dim folder As String = String.Join(" ", args)
        Dim list As New ListBox With {.Dock = DockStyle.Fill}
        If IO.Directory.Exists(folder) Then
            For Each f As String In IO.Directory.GetFiles(folder)
                list.Items.Add(IO.Path.GetFileName(f))
            Next
        End If
        Dim window As New Form With {.Text = "explorer.exe stand-in - " & folder}
        window.Controls.Add(list)
        Application.Run(window)
    End Sub
End Module

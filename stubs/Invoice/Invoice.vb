' Stand-in for Invoice.exe, the main invoicing program that Open Invoicing starts from the start
' folder. It appends "started" and its process id to Invoice.log in the current folder (the
' program's start folder) and shows a plain window titled as the stand-in; it does nothing else.
Module Invoice
    Sub Main()
        IO.File.AppendAllText("Invoice.log", "started " & Process.GetCurrentProcess.Id & vbLf)
        Application.Run(New Form With {.Text = "Invoice.exe stand-in - the invoicing program"})
    End Sub
End Module

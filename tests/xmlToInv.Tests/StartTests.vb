Imports xmlToInv

''' <summary>
''' Starts the program's main window on a prepared company and checks what it loads from its files.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowLoadsTheCompany()
        ' No answers are queued, so the new-sales-file dialog gets the pump's default OK.
        Dim dir As String = Ui.NewCompany()
        ' Options read from xmlUtilfil.fil: quote, no auto print, auto delete, docket, book B.
        Dim util As Byte() = IO.File.ReadAllBytes(IO.Path.Combine(dir, "company", "xmlUtilfil.fil"))
        Text.Encoding.ASCII.GetBytes("001011BA       ").CopyTo(util, 0)
        IO.File.WriteAllBytes(IO.Path.Combine(dir, "company", "xmlUtilfil.fil"), util)
        ' Only the file names matter to the list, so the content is a bare element.
        IO.File.WriteAllText(IO.Path.Combine(dir, "company", "XML-In", "PO_0412-1.XML"), "<a/>")
        IO.File.WriteAllText(IO.Path.Combine(dir, "company", "XML-In", "WEB77.XML"), "<a/>")
        ' Shown is cleared so the check after the window closes sees only this start's dialogs.
        Ui.Shown.Clear()
        Ui.Run(
            Sub()
                ' The default form instance, the same one that Ui.Press drives.
                Dim main As mainform = Global.xmlToInv.My.MyProject.Forms.mainform
                main.Show()
                Application.DoEvents()
                Assert.Equal("Harbour Hardware Supplies", main.biznamelabel.Text)
                Assert.EndsWith("Harbour Hardware Supplies - .\company\XML-In\", main.Text)
                Assert.Equal({"PO_0412-1.XML", "WEB77.XML"}, main.fileListBox1.Items.Cast(Of String).ToArray)
                Assert.True(main.OptCk3.Checked)
                Assert.False(main.pntCk.Checked)
                Assert.True(main.KillCk.Checked)
                Assert.True(main.devdockCh.Checked)
                Assert.Equal("B", main.prefixBox.Text)
                Assert.Equal("A", Trim(main.stockfileBox.Text))
            End Sub)
        Assert.Contains(Ui.Shown, Function(s) s.Contains("Starting a new Sales file"))
        Dim sales As New IO.FileInfo(IO.Path.Combine(dir, "company", "A" & taxyear & ".Pbs"))
        Assert.True(sales.Exists)
        ' The new sales file is created holding three records of saleLn bytes.
        Assert.Equal(3 * saleLn, sales.Length)
    End Sub

End Class

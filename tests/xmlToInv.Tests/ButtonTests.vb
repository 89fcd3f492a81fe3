''' <summary>The options, the list buttons, and the programs the window starts (stand-ins from stubs/).</summary>
Public Class ButtonTests
    Private Const FtpSync As String = "/Program Files (x86)/Ipswitch/WS_FTP 12/ftpsync.exe"

    Private Shared Function Company() As String
        Dim dir As String = Ui.Company("WEB10045.XML")
        Ui.PutOrder(dir, "OLD1.XML", "<a/>")
        Return dir
    End Function

    Private Shared Function Stub(ByVal name As String) As String
        Return IO.Path.Combine(Ui.RepoRoot(), "stubs", name, "bin", "Debug", "net48", name & ".exe")
    End Function

    Private Shared Function Options(ByVal dir As String) As String
        ' The first 8 bytes are the seven flags and the first letter of the stock file name.
        ' "001010BA" is: no invoice, no job card, quote, no print, kill, no dock, prefix B, stock
        ' A.
        Return IO.File.ReadAllText(IO.Path.Combine(dir, "company", "xmlUtilfil.fil")).Substring(0, 8)
    End Function

    ' What read gives once it holds text, as a stand-in runs on its own.
    Private Shared Function Await(ByVal text As String, ByVal read As Func(Of String)) As String
        ' This polls up to 100 times, 100 ms apart, about ten seconds. Even if the text never
        ' shows, it returns the last read, so the assert after it reports what was there.
        For n As Integer = 1 To 100
            If read().Contains(text) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return read()
    End Function

    Private Shared Function Logged(ByVal dir As String, ByVal log As String, ByVal text As String) As String
        ' A log not yet written reads as "", which keeps the polling going.
        Return Await(text, Function() If(IO.File.Exists(IO.Path.Combine(dir, log)), IO.File.ReadAllText(IO.Path.Combine(dir, log)), ""))
    End Function

    ' The command line of the program Shell last started, once it runs explorer.exe; it is then ended.
    Private Shared Function Explorer(ByVal main As mainform) As String
        Dim id As Integer = GetType(mainform).GetField("x1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main)
        ' /proc's cmdline separates arguments with NUL characters; turning each into a space
        ' leaves a trailing space, which the EndsWith checks expect.
        Dim cmd As String = Await("explorer.exe", Function() IO.File.ReadAllText("/proc/" & id & "/cmdline").Replace(vbNullChar, " "))
        Process.GetProcessById(id).Kill()
        Return cmd
    End Function

    ' Types text into the box and moves on, as a person would, which raises its Leave.
    Private Shared Sub Leave(ByVal main As mainform, ByVal box As TextBox, ByVal text As String)
        ' Moving ActiveControl onto the box and then onto makeBut is what raises the box's Leave;
        ' setting Text alone would not.
        main.ActiveControl = box
        box.Text = text
        main.ActiveControl = main.makeBut
    End Sub

    <Fact>
    Public Sub OptionsListButtonsAndProgramsWork()
        Dim dir As String = Company()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FtpSync))
        ' Overwrite is needed because every test uses the same fixed path.
        IO.File.Copy(Stub("ftpsync"), FtpSync, True)
        IO.File.Copy(Stub("Invoice"), IO.Path.Combine(dir, "Invoice.exe"))
        Environment.SetEnvironmentVariable("PATH", IO.Path.GetDirectoryName(Stub("explorer")) & ":" & Environment.GetEnvironmentVariable("PATH"))
        Ui.Answers.Enqueue(DialogResult.Yes) ' the customer found by e-mail is the same
        Ui.Answers.Enqueue(DialogResult.OK) ' the files will be deleted
        Ui.Patch(dir, "xmlUtilfil.fil", 0, "011") ' Job Card and Quote both set: the quote wins
        Ui.Run(
            Sub()
                Dim main As mainform = Global.xmlToInv.My.MyProject.Forms.mainform
                main.Show()
                Application.DoEvents()
                Assert.True(main.OptCk3.Checked)
                main.pntCk.Checked = True
                ' pntCk sets the fourth byte only: "001100AA".
                Assert.Equal("001100AA", Options(dir))
                main.pntCk.Checked = False
                main.KillCk.Checked = True
                main.OptCk1.Checked = True
                ' Checking OptCk1 clears the quote flag, so only one of the first three flags is
                ' set: "100010AA".
                Assert.Equal("100010AA", Options(dir))
                main.OptCk3.Checked = True
                Assert.Equal("001010AA", Options(dir))
                main.fileListBox1.SetSelected(main.fileListBox1.Items.IndexOf("WEB10045.XML"), True)
                main.makeBut.PerformClick()
                rwmod.loadone("Ainvtop.iv3", 0, 1, 20, IvTopLn)
                Assert.Equal("Q", IvTopRec0.Stat0)
                Leave(main, main.prefixBox, "B")
                ' A non-blank prefix is saved on Leave into the seventh byte.
                Assert.Equal("001010BA", Options(dir))

                Ui.PutOrder(dir, "NEW2.XML", "<a/>")
                IO.File.WriteAllText(IO.Path.Combine(dir, "company", "XML", "ORA-B1.XML"), "<a/>")
                main.refreshBut.PerformClick()
                main.refreshBut2.PerformClick()
                Assert.Equal({"NEW2.XML", "OLD1.XML"}, main.fileListBox1.Items.Cast(Of String).OrderBy(Function(s) s))
                Assert.Equal({"ORA-B1.XML"}, main.fileListBx2.Items.Cast(Of String))
                ' selectBut selects every order in the list, both files.
                main.selectBut.PerformClick()
                Assert.Equal(2, main.fileListBox1.SelectedItems.Count)
                main.fileListBox1.ClearSelected()
                main.fileListBox1.SetSelected(main.fileListBox1.Items.IndexOf("OLD1.XML"), True)
                main.DelBut.PerformClick()
                Assert.Equal({"NEW2.XML"}, main.fileListBox1.Items.Cast(Of String))
                ' The delete removes the file itself, not only the list entry.
                Assert.Equal({"NEW2.XML"}, IO.Directory.GetFiles(IO.Path.Combine(dir, "company", "XML-In"), "*.XML").Select(Function(f) IO.Path.GetFileName(f)))

                main.Button1.PerformClick()
                Assert.True(main.refreshLabel1.Visible)
                Assert.Contains("inbw.ctl", Logged(dir, "ftpsync.log", "inbw"))
                main.Button2.PerformClick()
                ' The pattern checks that both runs were appended in order, each on its own line.
                Assert.Matches("inbw\.ctl\n.*outbw\.ctl\n$", Logged(dir, "ftpsync.log", "outbw"))
                main.explorerBut1.PerformClick()
                Assert.EndsWith("explorer.exe .\company\XML-In\ ", Explorer(main))
                main.explorerBut2.PerformClick()
                Assert.EndsWith("explorer.exe .\company\XML\ ", Explorer(main))
                main.invloadbut.PerformClick()
                Process.GetProcessById(Split(Logged(dir, "Invoice.log", vbLf))(1)).Kill()
            End Sub)
        Assert.Equal(3, Ui.Shown.Count)
    End Sub

    <Fact>
    Public Sub BlankPrefixOrStockNameIsNotSaved()
        Dim dir As String = Company()
        Ui.Run(
            Sub()
                Dim main As mainform = Global.xmlToInv.My.MyProject.Forms.mainform
                main.Show()
                Application.DoEvents()
                Leave(main, main.prefixBox, "")
                Leave(main, main.stockfileBox, "  ")
            End Sub)
        ' Neither a blank prefix nor a stock name of spaces changes the defaults.
        Assert.Equal("100000AA", Options(dir))
    End Sub

    <Fact>
    Public Sub NothingSelectedOrCancelDeletesNothing()
        Dim dir As String = Company()
        Ui.Press("DelBut")
        Ui.Answers.Enqueue(DialogResult.Cancel)
        Ui.Press("DelBut", "OLD1.XML")
        Assert.Contains("No File was selected", Ui.Shown(1))
        Assert.Contains("DANGER", Ui.Shown(2))
        ' Both files remain after the empty selection and the cancelled one.
        Assert.Equal(2, IO.Directory.GetFiles(IO.Path.Combine(dir, "company", "XML-In"), "*.XML").Length)
    End Sub

    <Fact>
    Public Sub MissingProgramsGiveTheirMessage()
        Company()
        ' With the sync gone and no Invoice.exe copied, all three buttons fail.
        If IO.File.Exists(FtpSync) Then IO.File.Delete(FtpSync)
        Ui.Press("Button1")
        Ui.Press("Button2")
        Ui.Press("invloadbut")
        Assert.Equal(4, Ui.Shown.Count)
        Assert.All(Ui.Shown.Skip(1), Sub(s) Assert.Contains("PROGRAM FILE COULD NOT LOAD", s))
        Assert.Contains("Invoice.exe", Ui.Shown(3))
    End Sub

End Class

''' <summary>
''' Runs a test's window work on a thread of its own, as the program runs on its one UI thread,
''' and answers the message boxes and input boxes it shows, in turn, as a person would.
''' </summary>
Public Module Ui
    ' Answers for the dialogs to come: a DialogResult, or a String typed into an input box.
    Public Answers As New Queue(Of Object)
    ' The text of every dialog answered, in order.
    Public Shown As New List(Of String)

    ''' <summary>A fresh copy of sample/ made the current folder, as README's start does.</summary>
    Public Function NewCompany() As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "xmlToInvTest" & Guid.NewGuid.ToString("N"))
        FileIO.FileSystem.CopyDirectory(IO.Path.Combine(RepoRoot(), "sample"), dir)
        Environment.CurrentDirectory = dir
        Return dir
    End Function

    ''' <summary>Writes text over a data file's bytes from offset (0-based), as a setup screen would.</summary>
    Public Sub Patch(ByVal dir As String, ByVal file As String, ByVal offset As Integer, ByVal text As String)
        Dim path As String = IO.Path.Combine(dir, "company", file)
        Dim data As Byte() = IO.File.ReadAllBytes(path)
        System.Text.Encoding.ASCII.GetBytes(text).CopyTo(data, offset)
        IO.File.WriteAllBytes(path, data)
    End Sub

    ''' <summary>Puts order files from sample/orders (or given text) into XML-In.</summary>
    Public Sub PutOrder(ByVal dir As String, ByVal name As String, Optional ByVal text As String = Nothing)
        If text Is Nothing Then text = IO.File.ReadAllText(IO.Path.Combine(RepoRoot(), "sample", "orders", name))
        IO.File.WriteAllText(IO.Path.Combine(dir, "company", "XML-In", name), text)
    End Sub

    ''' <summary>Puts the sample web order into XML-In with items in place of its own.</summary>
    Public Sub PutWebOrder(ByVal dir As String, ByVal items As String)
        Dim text As String = IO.File.ReadAllText(IO.Path.Combine(RepoRoot(), "sample", "orders", "WEB10045.XML"))
        PutOrder(dir, "WEB10045.XML", text.Substring(0, text.IndexOf("<InvoiceItems>")) & "<InvoiceItems>" & items & text.Substring(text.IndexOf("</InvoiceItems>")))
    End Sub

    ''' <summary>Opens the main window, selects the named orders and presses the button; gives ORDERS IN then.</summary>
    Public Function Press(ByVal button As String, ByVal ParamArray orders As String()) As String()
        Dim listed As String() = Nothing
        Run(Sub()
                Dim main As mainform = Global.xmlToInv.My.MyProject.Forms.mainform
                main.Show()
                Application.DoEvents()
                For Each name As String In orders
                    main.fileListBox1.SetSelected(main.fileListBox1.Items.IndexOf(name), True)
                Next
                CType(main.Controls.Find(button, True)(0), Button).PerformClick()
                Application.DoEvents()
                listed = main.fileListBox1.Items.Cast(Of String).ToArray
            End Sub)
        Return listed
    End Function

    ''' <summary>A fresh company with the sample orders named put into XML-In, no dialogs answered yet.</summary>
    Public Function Company(ByVal ParamArray orders As String()) As String
        Dim dir As String = NewCompany()
        Answers.Clear()
        Shown.Clear()
        Answers.Enqueue(DialogResult.OK) ' the new sales file
        For Each name As String In orders
            PutOrder(dir, name)
        Next
        Return dir
    End Function

    ''' <summary>Invoice 1's first-page lines in book A, read back through rwmod.</summary>
    Public Function Lines() As InvLine()
        ReDim IvBot10.line0(19)
        rwmod.loadone("Ainvbot.iv4", 0, 1, 21, IvbotLn)
        Return IvBot10.line0
    End Function

    ''' <summary>The stock of part rec in stock file A, read back through rwmod.</summary>
    Public Function Stock(ByVal rec As Integer) As Double
        rwmod.LOADpartFile("A.Pbr", partarayENDI, 448)
        Return Val(part0(rec).Stock0)
    End Function

    ''' <summary>Part 1's 13 sales entries (0 the year, 1-12 the months) in a sales file.</summary>
    Public Function Sales(ByVal file As String) As salerec()
        salefileRec0.salesmonth0 = New salerec(12) {}
        rwmod.loadone(file, 0, 1, 24, saleLn)
        Return salefileRec0.salesmonth0
    End Function

    Public Function RepoRoot() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.Directory.Exists(IO.Path.Combine(dir, "sample"))
            dir = IO.Path.GetDirectoryName(dir.TrimEnd("/"c, "\"c))
        Loop
        Return dir
    End Function

    ''' <summary>Runs work on a new thread with a pump that answers dialogs; rethrows its failure.</summary>
    Public Sub Run(ByVal work As Action)
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(
            Sub()
                Dim pump As New Timer With {.Interval = 200}
                AddHandler pump.Tick, AddressOf AnswerDialogs
                pump.Start()
                Try
                    work()
                Catch ex As Exception
                    failure = ex
                Finally
                    pump.Stop()
                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                        f.Close()
                    Next
                End Try
            End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        If Not t.Join(TimeSpan.FromMinutes(2)) Then t.Abort() : Throw New TimeoutException("the window work did not finish")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ' The pages View Order previewed.
    Public Previewed As New List(Of Bitmap)

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If TypeOf f Is Global.xmlToInv.viewform AndAlso f.Visible Then
                ' Its preview's document drawn again as a preview control draws it.
                Dim doc As System.Drawing.Printing.PrintDocument = f.Controls.OfType(Of PrintPreviewControl).First.Document
                Dim pages As New System.Drawing.Printing.PreviewPrintController
                doc.PrintController = pages
                doc.Print()
                Previewed.AddRange(pages.GetPreviewPageInfo.Select(Function(page) New Bitmap(page.Image)))
                f.Close()
            End If
            If f.Modal AndAlso Not TypeOf f Is Global.xmlToInv.viewform Then
                ' Mono's message box draws its text itself and keeps it in a field of its own.
                Dim text As String = String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text).Concat(
                    f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(f)))))
                Shown.Add(f.Text & ": " & text)
                Dim answer As Object = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                If TypeOf answer Is String Then
                    f.Controls.OfType(Of TextBox).First.Text = answer
                    answer = DialogResult.OK
                End If
                f.DialogResult = answer
            End If
        Next
    End Sub
End Module

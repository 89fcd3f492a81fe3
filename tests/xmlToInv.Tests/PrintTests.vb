Imports System.Drawing.Printing

''' <summary>Printing on the PDF printer (CUPS with cups-pdf): orders, dockets and the preview.</summary>
Public Class PrintTests
    ''' <summary>
    ''' The folder the tests watch for the PDFs that the printer writes.
    ''' </summary>
    Private Shared ReadOnly PdfDir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    Private Shared Function Pdfs() As String()
        ' The folder is created first so that GetFiles does not fail on a machine that has printed
        ' nothing yet.
        IO.Directory.CreateDirectory(PdfDir)
        Return IO.Directory.GetFiles(PdfDir, "*.pdf")
    End Function

    Private Shared Function Run(ByVal tool As String, ByVal args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo(tool, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Standard output is read to the end before waiting, so a tool that fills the pipe cannot
        ' block while WaitForExit waits on it.
        Dim text As String = p.StandardOutput.ReadToEnd
        p.WaitForExit()
        Return text
    End Function

    ''' <summary>The PDFs printed since before, oldest first, once count of them have come.</summary>
    Private Shared Function Printed(ByVal before As String(), ByVal count As Integer) As String()
        Dim found As String() = {}
        For wait As Integer = 1 To 120
            found = Pdfs.Except(before).OrderBy(Function(f) IO.File.GetLastWriteTime(f)).ToArray
            If found.Length >= count AndAlso Run("pdfinfo", """" & found.Last & """").Contains("Pages:") Then Return found
            Threading.Thread.Sleep(250)
        Next
        Throw New Xunit.Sdk.XunitException(found.Length & " of " & count & " PDFs printed")
    End Function

    ''' <summary>
    ''' -layout keeps the columns spaced so the " +" patterns can match them, -f and -l limit the
    ''' text to one page, and "-" sends it to standard output.
    ''' </summary>
    Private Shared Function PdfText(ByVal pdf As String, Optional ByVal page As Integer = 1) As String
        Return Run("pdftotext", "-layout -f " & page & " -l " & page & " """ & pdf & """ -")
    End Function

    <Fact>
    Public Sub PrintSelectedPrintsEachOrder()
        Ui.Company("PO_0412-55871.XML", "WEB10045.XML")
        Dim before As String() = Pdfs()
        Ui.Press("PrintBut", "PO_0412-55871.XML", "WEB10045.XML")
        ' Printed sorts by write time, so pdf(0) is the order printed first, the purchase order
        ' selected first.
        Dim pdf As String() = Printed(before, 2)
        Dim po As String = PdfText(pdf(0)), web As String = PdfText(pdf(1))
        Assert.Contains("ORDER No. 0412-55871", po)
        Assert.Matches("9300001000017 +HAM16 +20\.00 +40\.00", po)
        Assert.Matches("ALO11-11 +0284123 +110\.00 +110\.00", po)
        Assert.Contains("ORDER No. W10045", web)
        Assert.Matches("2 +WEB-HAM16 +Claw Hammer 16oz +20\.0000 +40\.0000", web)
        Assert.Matches("1 +GIFT-WRAP +Gift wrapping +4\.5500 +4\.5500", web)
        ' The web lines come to 40 + 4.55 = 44.55 ex tax, and × 1.1 gives 49.005, shown rounded as
        ' $49.01.
        Assert.Contains("Total = $49.01", web)
    End Sub

    <Fact>
    Public Sub MakeInvoicePrintsTheDocketInEachForm()
        Dim dir As String = Ui.Company("PO_0412-55871.XML", "WEB10045.XML")
        ' Options byte 5 set to 1 turns on the delivery docket.
        Ui.Patch(dir, "xmlUtilfil.fil", 5, "1")
        For form As Integer = 1 To 4
            Ui.Patch(dir, "InvSetup1.fil", 0, form.ToString)
            ' The order goes back into XML-In on each pass, because the previous Make Invoice
            ' renamed it away.
            Ui.PutOrder(dir, "PO_0412-55871.XML")
            Dim before As String() = Pdfs()
            Ui.Press("makeBut", "PO_0412-55871.XML")
            Dim docket As String = PdfText(Printed(before, 1)(0))
            Assert.Contains("Delivery Docket", docket)
            ' Each pass makes the next invoice in book A, so the docket printed in form n carries
            ' invoice A000n.
            Assert.Contains("A000" & form, docket)
            Assert.Matches("HAM16 +Claw Hammer 16oz", docket)
        Next
    End Sub

    Private Shared Function Barcodes(ByVal image As Bitmap) As String()
        Dim reader As New ZXing.BarcodeReader With {.Options = New ZXing.Common.DecodingOptions With {.TryHarder = True}}
        ' DecodeMultiple gives Nothing when it finds no barcode, which is turned into an empty
        ' array.
        Dim found As ZXing.Result() = reader.DecodeMultiple(image)
        If found Is Nothing Then Return {}
        Return found.Select(Function(r) r.Text).ToArray
    End Function

    <Fact>
    Public Sub ViewOrderShowsTheOrderInAPreview()
        Ui.Company("PO_0412-55871.XML", "WEB10045.XML")
        ' Previewed is shared across tests, so it is cleared before Ui's pump adds this preview's
        ' pages.
        Ui.Previewed.Clear()
        Ui.Press("viewBut", "PO_0412-55871.XML")
        Assert.Single(Ui.Previewed)
        Assert.Contains("0412-55871", Barcodes(Ui.Previewed(0)))
    End Sub

    <Fact>
    Public Sub AutoPrintPrintsTheOrderAfterMakeInvoice()
        Dim dir As String = Ui.Company("PO_0412-55871.XML", "WEB10045.XML")
        ' Options byte 3 set to 1 turns on auto print.
        Ui.Patch(dir, "xmlUtilfil.fil", 3, "1")
        Ui.Answers.Enqueue(DialogResult.Yes) ' the web customer found by e-mail
        Dim before As String() = Pdfs()
        Ui.Press("makeBut", "PO_0412-55871.XML", "WEB10045.XML")
        Dim pdf As String() = Printed(before, 2)
        Assert.Contains("XML ORDER PO_0412-55871 / INVOICE A1", PdfText(pdf(0)))
        ' The invoices are numbered in selection order, A1 and then A2, and the web order file is
        ' renamed with A2.
        Assert.Contains("XML ORDER WEB10045 / INVOICE A2", PdfText(pdf(1)))
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, "company", "XML-In", "WEB10045-A2.xml")))
    End Sub

    <Fact>
    Public Sub LongWebOrderPutsTheBarcodesOnASecondPage()
        Dim dir As String = Ui.Company("PO_0412-55871.XML", "WEB10045.XML")
        ' 45 one-unit items of price 1, enough to push the barcodes onto a second page.
        Dim items As String = String.Concat(Enumerable.Range(1, 45).Select(Function(n) "<InvoiceItem number=""" & n & """><ItemQty>1</ItemQty><ItemSKU>X" & n & "</ItemSKU><ItemName>Item " & n & "</ItemName><ItemPriceExclGST>1</ItemPriceExclGST></InvoiceItem>"))
        Ui.PutWebOrder(dir, items)
        Dim before As String() = Pdfs()
        Ui.Press("PrintBut", "WEB10045.XML")
        Dim pdf As String = Printed(before, 1)(0)
        Assert.Contains("Pages:           2", Run("pdfinfo", """" & pdf & """"))
        Assert.Contains("Item 45", PdfText(pdf, 1))
        Dim page2 As String = IO.Path.Combine(IO.Path.GetTempPath(), "xmlToInvPage2")
        ' -singlefile writes page 2 alone to page2 with .png added, at 150 dpi so the barcodes
        ' decode.
        Run("pdftoppm", "-r 150 -png -f 2 -l 2 -singlefile """ & pdf & """ " & page2)
        Using image As New Bitmap(page2 & ".png")
            ' The barcodes are sorted because DecodeMultiple gives no fixed order.
            Assert.Equal({"10045", "W10045"}, Barcodes(image).OrderBy(Function(b) b))
        End Using
    End Sub

    <Fact>
    Public Sub TitleFollowsTheStatusAndADocketOverridesIt()
        Ui.Run(Sub()
                   Dim main As New mainform
                   Dim ivname As String = ""
                   ' Each case gives the status, the value for P, the expected name and the
                   ' expected Rub; P of 1 turns a quote into a docket title.
                   For Each c As String() In {({"Q", "0", "Quote", "Quotation"}), ({"J", "0", "Job", "Job Card"}), ({"N", "0", "Invoice", "Tax Invoice"}), ({"Q", "1", "Docket", "Delivery Docket"})}
                       cleanInvTop(IvTopRec0)
                       IvTopRec0.Stat0 = c(0)
                       P = Val(c(1))
                       main.InvoiceStatus(ivname)
                       Assert.Equal(c(2) & "|" & c(3), ivname & "|" & Rub)
                   Next
                   ' P is shared state, so it is put back to 0 for the tests that follow.
                   P = 0
               End Sub)
    End Sub

    <Fact>
    Public Sub RightAlignedTextEndsAtItsX()
        Using page As New Bitmap(827, 100), g As Graphics = Graphics.FromImage(page)
            g.Clear(Color.White)
            Dim e As New PrintPageEventArgs(g, New Rectangle(0, 0, 827, 100), New Rectangle(0, 0, 827, 100), New PageSettings)
            ' These printing settings are shared, so alinex is put back to 0 right after the
            ' drawing.
            Printing.PrintScale = 1
            Printing.alinex = 10
            Printing.PFontSize = 10
            Printing.PrintText(e, "40.0000", 740, 20, False)
            Printing.alinex = 0
            ' The columns holding any dark pixel, one with a red value below 128, show where the
            ' text was inked.
            Dim inked As Integer() = Enumerable.Range(0, 827).Where(Function(x) Enumerable.Range(0, 100).Any(Function(y) page.GetPixel(x, y).R < 128)).ToArray
            ' The right edge must fall within a few pixels past 740. The left edge must lie well
            ' left of it, so the text extends leftwards from the given X.
            Assert.InRange(inked.Max, 745, 750)
            Assert.InRange(inked.Min, 700, 730)
        End Using
    End Sub

End Class

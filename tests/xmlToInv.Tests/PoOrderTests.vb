Imports System.Xml.Linq

''' <summary>Make Invoice on a GS1 purchase order (a PO_ file).</summary>
Public Class PoOrderTests
    ''' <summary>
    ''' The name of the sample purchase order that Ui.Company copies into XML-In; the tests
    ''' overwrite it with altered text when they need to.
    ''' </summary>
    Private Const Order As String = "PO_0412-55871.XML"

    <Fact>
    Public Sub MakeInvoiceFromPurchaseOrder()
        Dim dir As String = Ui.Company(Order)
        ' Press returns what the list box shows after the click. The order file is renamed with
        ' the new invoice number appended, so that renamed file is the only one left to list.
        Assert.Equal({"PO_0412-55871-A1.xml"}, Ui.Press("makeBut", Order))
        ' Ui.Company queued one OK answer for the new sales file, and Shown records every dialog
        ' answered, so a warning or question here would make the count exceed one.
        Assert.Single(Ui.Shown) ' the new sales file, and nothing else

        ' Reads record 1 of book A's top file, which is the first invoice made.
        rwmod.loadone("Ainvtop.iv3", 0, 1, 20, IvTopLn)
        Assert.Equal("N", IvTopRec0.Stat0)
        Assert.Equal("0412-55871", Trim(IvTopRec0.order0))
        Assert.Equal("18-12-2026", Trim(IvTopRec0.job0))
        Assert.Equal("2", Trim(IvTopRec0.Actnum0))
        Assert.Equal("0412", Trim(IvTopRec0.code0))
        Assert.Equal("Bondi Store", Trim(IvTopRec0.name0))
        Assert.Equal("Bob Manager", Trim(IvTopRec0.contact0))
        ' The lines below are HAM16 2 × 20.00 = 40 and DRL18 1 × 110.00 = 110, so 150 ex tax, plus
        ' 10% tax of 15, gives 165.00.
        Assert.Equal("165.00", Trim(IvTopRec0.invTotal0))
        Assert.Equal("15.00", Trim(IvTopRec0.invtaxtot0))
        Dim l As InvLine() = Ui.Lines()
        ' A blank part number on the third line marks the end of the order's two lines.
        Assert.Equal({"HAM16", "DRL18", ""}, l.Take(3).Select(Function(x) Trim(x.partnum0)))
        Assert.Equal({"2", "1"}, l.Take(2).Select(Function(x) Trim(x.Qty0)))
        Assert.Equal({"20.00", "110.00"}, l.Take(2).Select(Function(x) Trim(x.cost0)))
        ' The sell prices carry the 10% tax: 20 × 1.1 = 22 and 110 × 1.1 = 121.
        Assert.Equal({"22", "121"}, l.Take(2).Select(Function(x) Trim(x.Sell0)))

        ' Part 1 stands at 50 when no stock moves, as the quote test shows, so the 2 sold leave
        ' 48.
        Assert.Equal(48, Ui.Stock(1))
        Assert.Equal(200, Ui.Stock(2))
        Assert.Equal(7, Ui.Stock(3))
        Dim sales As salerec() = Ui.Sales("A" & taxyear & ".Pbs")
        ' Entry 0 is the year and entry Now.Month is this month; both gain the 2 sold, and the
        ' ex-tax value is 2 × 20 = 40.
        Assert.Equal(2, Val(sales(0).partsoldQut0))
        Assert.Equal(2, Val(sales(Now.Month).partsoldQut0))
        Assert.Equal(40, Val(sales(0).partSoldEx0))
        ' A linked line, 2 packs of 6, counts 12 units ex tax as in the sold value.
        Dim linked As InvLine = l(0)
        linked.linkQty0 = "6"
        rwmod.AdjustStockAndSales(0, linked, "N", Now.Month, Now.Year, 0)
        sales = Ui.Sales("A" & taxyear & ".Pbs")
        ' On top of the 44 and 40 already booked, the 12 units add 12 × 22 = 264 sold and 12 × 20
        ' = 240 ex tax.
        Assert.Equal({44 + 264, 40 + 240}, {Val(sales(0).partsold0), Val(sales(0).partSoldEx0)})

        ' Customer record 2 is account 2, the one the order's branch matched.
        rwmod.loadone("Anamedata.bw3", 0, 2, 10, custln)
        Assert.Equal("A1", Trim(custrec0.lastinv0))
        Assert.Equal(Format(Now, "dd-MM-yyyy"), Trim(custrec0.lastdate0))

        ' Make Invoice writes an acknowledgement under company/XML, and it carries the order
        ' number among its identification elements.
        Dim ack As XDocument = XDocument.Load(IO.Path.Combine(dir, "company", "XML", "ORA-A0001.XML"))
        Dim ids As String() = ack.Descendants("uniqueCreatorIdentification").Select(Function(x) Trim(x.Value)).ToArray
        Assert.Contains("0412-55871", ids)
        Assert.Contains("100002345", ids)
        ' The order is renamed rather than deleted, because the auto-delete option is off in the
        ' sample setup.
        Assert.False(IO.File.Exists(IO.Path.Combine(dir, "company", "XML-In", Order)))
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, "company", "XML-In", "PO_0412-55871-A1.xml")))
    End Sub

    <Fact>
    Public Sub UnmatchedBranchFallsBackToAccountOneWithTheBranchCode()
        Dim dir As String = Ui.Company(Order)
        ' Changing the branch prefix from 0412 to 0999 leaves no customer that matches it.
        Ui.PutOrder(dir, Order, IO.File.ReadAllText(IO.Path.Combine(dir, "company", "XML-In", Order)).Replace("0412-55871", "0999-55871"))
        ' Typed into the input box that asks for an account when the branch is not found.
        Ui.Answers.Enqueue("1")
        Ui.Press("makeBut", Order)
        Assert.Contains(Ui.Shown, Function(s) s.Contains("Customer Account Not found for [ 0999 ]"))
        rwmod.loadone("Ainvtop.iv3", 0, 1, 20, IvTopLn)
        ' The invoice takes account 1's name and terms but keeps the order's own branch code.
        Assert.Equal("1", Trim(IvTopRec0.Actnum0))
        Assert.Equal("0999", Trim(IvTopRec0.code0))
        Assert.Equal("Bondi Store Hardware & Garden", Trim(IvTopRec0.name0))
        Assert.Equal("30", Trim(IvTopRec0.term0))
        rwmod.loadone("Anamedata.bw3", 0, 1, 10, custln)
        Assert.Equal("A1", Trim(custrec0.lastinv0))

        ' Cancel (nothing entered), then carry on: account 1 again, with this order's branch.
        Ui.PutOrder(dir, Order, IO.File.ReadAllText(IO.Path.Combine(dir, "company", "XML-In", "PO_0412-55871-A1.xml")).Replace("0999-55871", "0888-55871"))
        Ui.Answers.Enqueue("")
        Ui.Answers.Enqueue(DialogResult.No)
        Ui.Press("makeBut", Order)
        Assert.Contains(Ui.Shown, Function(s) s.Contains("DO YOU WISH TO STOP MAKING INVOICES"))
        ' Record 2 is the second invoice, made after the cancel and the No answer.
        rwmod.loadone("Ainvtop.iv3", 0, 2, 20, IvTopLn)
        Assert.Equal("1|0888", Trim(IvTopRec0.Actnum0) & "|" & Trim(IvTopRec0.code0))
    End Sub

    <Fact>
    Public Sub PriceMoreThanACentOffTakesTheStockPrice()
        Dim dir As String = Ui.Company(Order)
        ' 19.98 is two cents below the stock price of 20.00, while 110.005 is only half a cent off
        ' 110.00.
        Ui.PutOrder(dir, Order, IO.File.ReadAllText(IO.Path.Combine(dir, "company", "XML-In", Order)).Replace(">20.00<", ">19.98<").Replace(">110.00<", ">110.005<"))
        Ui.Press("makeBut", Order)
        ' Only the line more than a cent off raises the warning, and only once.
        Assert.Single(Ui.Shown, Function(s) s.Contains("Pricing in Invoice Number A1 May be Wrong"))
        Dim l As InvLine() = Ui.Lines()
        Assert.Equal(20, Val(l(0).cost0))
        Assert.Equal("110.005", Trim(l(1).cost0))
    End Sub

    <Fact>
    Public Sub QuoteMovesNoStock()
        Dim dir As String = Ui.Company(Order)
        ' Options bytes 0-2 of "001" select a quote, as in StartTests.
        Ui.Patch(dir, "xmlUtilfil.fil", 0, "001")
        Ui.Press("makeBut", Order)
        rwmod.loadone("Ainvtop.iv3", 0, 1, 20, IvTopLn)
        Assert.Equal("Q", IvTopRec0.Stat0)
        Assert.Equal(50, Ui.Stock(1))
        ' A quote books no sales, so the year entry for part 1 stays at 0.
        Assert.Equal(0, Val(Ui.Sales("A" & taxyear & ".Pbs")(0).partsoldQut0))
    End Sub

    <Fact>
    Public Sub FullBookSavesNothing()
        Dim dir As String = Ui.Company(Order)
        Ui.Patch(dir, "AllSetup.fil", 5, "1     ")
        ' The top file is made to hold one blank record of IvTopLn bytes before Make Invoice runs.
        IO.File.WriteAllText(IO.Path.Combine(dir, "company", "Ainvtop.iv3"), Space(IvTopLn))
        Ui.Press("makeBut", Order)
        Assert.Contains(Ui.Shown, Function(s) s.Contains("Invoice book A is Full"))
        ' The top file keeps exactly its one record, so no invoice was appended.
        Assert.Equal(IvTopLn, New IO.FileInfo(IO.Path.Combine(dir, "company", "Ainvtop.iv3")).Length)
        Assert.False(IO.File.Exists(IO.Path.Combine(dir, "company", "Ainvbot.iv4")))
        rwmod.loadone("Anamedata.bw3", 0, 2, 10, custln)
        ' No customer, stock or order file changes either, so a full book leaves every file as it
        ' was.
        Assert.Equal("", Trim(custrec0.lastinv0))
        Assert.Equal(50, Ui.Stock(1))
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, "company", "XML-In", Order)))
    End Sub

    <Fact>
    Public Sub AutoDeleteRemovesTheOrder()
        Dim dir As String = Ui.Company(Order)
        ' Options byte 4 set to 1 turns on auto delete.
        Ui.Patch(dir, "xmlUtilfil.fil", 4, "1")
        Ui.Press("makeBut", Order)
        ' Only the .keep placeholder is left, so the order is deleted instead of renamed, while
        ' the invoice is still written.
        Assert.Equal({".keep"}, IO.Directory.GetFiles(IO.Path.Combine(dir, "company", "XML-In")).Select(Function(f) IO.Path.GetFileName(f)))
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, "company", "Ainvtop.iv3")))
    End Sub

End Class

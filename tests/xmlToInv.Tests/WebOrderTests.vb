''' <summary>Make Invoice on a web-shop order (any file not named PO_).</summary>
Public Class WebOrderTests
    Private Const Order As String = "WEB10045.XML"

    ''' <summary>
    ''' A fresh company with the sample web order, whose items are replaced when items is given.
    ''' </summary>
    Private Shared Function Company(Optional ByVal items As String = Nothing) As String
        Dim dir As String = Ui.Company(Order)
        If items IsNot Nothing Then Ui.PutWebOrder(dir, items)
        Return dir
    End Function

    <Fact>
    Public Sub MakeInvoiceFromWebOrder()
        Dim dir As String = Company()
        Ui.Answers.Enqueue(DialogResult.Yes) ' the customer found by e-mail is the same
        Ui.Press("makeBut", Order)
        ' The first dialog is the new sales file and the second the customer found by e-mail,
        ' which the Yes answer accepts.
        Assert.Equal(2, Ui.Shown.Count)
        Assert.Contains("A customer was found > Citizen", Ui.Shown(1))

        rwmod.loadone("Ainvtop.iv3", 0, 1, 20, IvTopLn)
        Assert.Equal("N", IvTopRec0.Stat0)
        Assert.Equal("10045", Trim(IvTopRec0.job0))
        Assert.Equal("W10045", Trim(IvTopRec0.order0))
        ' The creation date and time come from the order, not from the day the test runs.
        Assert.Equal("20261214", IvTopRec0.crdate0)
        Assert.Equal("10:15", Trim(IvTopRec0.time0))
        Assert.Equal("Credit Card", Trim(IvTopRec0.PaymentType0))
        Assert.Equal("Jane Citizen", Trim(IvTopRec0.first0) & " " & Trim(IvTopRec0.name0))
        Assert.Equal("9 Hill St|Newtown NSW|2042", Trim(IvTopRec0.add0) & "|" & Trim(IvTopRec0.city0) & "|" & Trim(IvTopRec0.post0))
        Assert.Equal("Unit 2, 40 King St", Trim(IvTopRec0.Dadd0))
        Assert.Equal("jane.citizen@example.com", Trim(IvTopRec0.emailIv0))
        ' The customer matched by e-mail is account 3.
        Assert.Equal("3", Trim(IvTopRec0.Actnum0))
        Assert.Equal("0400111222", Trim(IvTopRec0.MOB0))
        Assert.Equal("Accounts - Jane", Trim(IvTopRec0.contact0))
        Dim l As InvLine() = Ui.Lines()
        Assert.Equal({"HAM16", "GIFT-WRAP", ""}, l.Take(3).Select(Function(x) Trim(x.partnum0)))
        ' HAM16 is tied to stock record 1; GIFT-WRAP has no stock record, so its record number
        ' stays blank.
        Assert.Equal({"1", ""}, l.Take(2).Select(Function(x) Trim(x.recordNum0)))
        Assert.Equal({"20", "4.55"}, l.Take(2).Select(Function(x) Trim(x.cost0)))
        ' The sell prices add 10% without rounding: 20 × 1.1 = 22 and 4.55 × 1.1 = 5.005.
        Assert.Equal({"22", "5.005"}, l.Take(2).Select(Function(x) Trim(x.Sell0)))

        Assert.Equal(48, Ui.Stock(1))
        ' The sale is booked under the order's own month, December 2026, taken from its date, and
        ' not under the current month.
        Assert.Equal(2, Val(Ui.Sales("A" & taxYearF(12, 2026) & ".Pbs")(12).partsoldQut0))
        rwmod.loadone("Anamedata.bw3", 0, 3, 10, custln)
        Assert.Equal("A1", Trim(custrec0.lastinv0))
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, "company", "XML-In", "WEB10045-A1.xml")))
        Assert.False(IO.File.Exists(IO.Path.Combine(dir, "company", "XML-In", Order)))
    End Sub

    <Fact>
    Public Sub ItemsStopAtTheFirstMissingNumber()
        ' The items are numbered 1, 2 and 4, so reading stops at the missing 3 and leaves two
        ' lines.
        Company("<InvoiceItem number=""1""><ItemQty>1</ItemQty><ItemSKU>X1</ItemSKU><ItemName>One</ItemName><ItemPriceExclGST>1</ItemPriceExclGST></InvoiceItem>" &
                "<InvoiceItem number=""2""><ItemQty>1</ItemQty><ItemSKU>X2</ItemSKU><ItemName>Two</ItemName><ItemPriceExclGST>2</ItemPriceExclGST></InvoiceItem>" &
                "<InvoiceItem number=""4""><ItemQty>1</ItemQty><ItemSKU>X4</ItemSKU><ItemName>Four</ItemName><ItemPriceExclGST>4</ItemPriceExclGST></InvoiceItem>")
        Ui.Answers.Enqueue(DialogResult.Yes)
        Ui.Press("makeBut", Order)
        rwmod.loadone("Ainvtop.iv3", 0, 1, 20, IvTopLn)
        Assert.Equal("2", Trim(IvTopRec0.PageLen0))
        Assert.Equal({"X1", "X2", ""}, Ui.Lines.Take(3).Select(Function(x) Trim(x.partnum0)))
    End Sub

    <Fact>
    Public Sub ZeroQuantityDividesByOne()
        Company("<InvoiceItem number=""1""><ItemQty>0</ItemQty><ItemSKU>X1</ItemSKU><ItemName>One</ItemName><ItemPriceExclGST>12.50</ItemPriceExclGST></InvoiceItem>")
        Ui.Answers.Enqueue(DialogResult.Yes)
        Ui.Press("makeBut", Order)
        Dim l As InvLine = Ui.Lines()(0)
        ' A zero quantity is kept as 0, and the cost comes out as 12.5 with no failure.
        Assert.Equal("0", Trim(l.Qty0))
        Assert.Equal("12.5", Trim(l.cost0))
    End Sub

    <Fact>
    Public Sub JobCardMovesStockAndQuoteMovesNone()
        Dim dir As String = Company()
        ' Options bytes 0-2 of "010" select a job card, which moves stock: part 1 goes from 50 to
        ' 48.
        Ui.Patch(dir, "xmlUtilfil.fil", 0, "010")
        Ui.Answers.Enqueue(DialogResult.Yes)
        Ui.Press("makeBut", Order)
        rwmod.loadone("Ainvtop.iv3", 0, 1, 20, IvTopLn)
        Assert.Equal("J", IvTopRec0.Stat0)
        Assert.Equal(48, Ui.Stock(1))

        Ui.Patch(dir, "xmlUtilfil.fil", 0, "001")
        ' The order is put back because the first run renamed it; as a quote, the second invoice
        ' leaves the stock at 48.
        Ui.PutOrder(dir, Order)
        Ui.Answers.Enqueue(DialogResult.Yes)
        Ui.Press("makeBut", Order)
        rwmod.loadone("Ainvtop.iv3", 0, 2, 20, IvTopLn)
        Assert.Equal("Q", IvTopRec0.Stat0)
        Assert.Equal(48, Ui.Stock(1))
    End Sub

End Class

' Prints small-form and long-form invoices and XML web and purchase orders through PrintDoc1, and
' handles viewing and printing of the files chosen in fileListBox1. The View and Print buttons
' read each chosen file into textstr, reset the shared counters and totals, and pick viewtype 8
' for PO_ names or 9 for any other name. View then opens viewform, while Print calls
' PrintDoc1.Print. PrintDoc1_PrintPage passes control to a page routine according to viewtype. It
' then decides whether another page follows from the state that routine leaves: Q for forms,
' pageNum for orders. Every routine draws through shared pen and font globals such as PForeColor
' and PFontSize, so the order in which these are set and reset matters. xmlnumber and xmlclean are
' string helpers that strip non-digits or replace markup characters.
Imports System.IO
Imports System.Drawing.Printing
Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one page of the small form. PrintDoc1_PrintPage calls it once per page while viewtype
    ''' is 2, and the Q and pageNum it leaves decide whether another page is printed.
    ''' </summary>
    Public Sub PrintsmallformData(ByVal e) ' printing small form
        Dim ivname As String
        ' ivname is still " " when the boxes are drawn, so the "Statement" test in the box routines
        ' never matches here.
        ivname = " "
        ' When exportboxs is 1, both the letterhead and the boxes are printed, whatever the
        ' company setup says.
        If Val(CompSetup0.printLhead0) = 1 Or exportboxs = 1 Then
            PrintLetterhead(e)
        End If
        If Val(CompSetup0.printBox0) = 1 Or exportboxs = 1 Then
            PrintsmallformBoxs(e, ivname)
        Else
            ' Without the printed boxes, a two-address layout still gets one rule at y 256 to part
            ' the two address areas. The colour goes back to black straight after, so the heading
            ' and body are not drawn blue.
            If Val(CompSetup0.TwoAddress0) = 1 Then ' draw Line
                PDrawWidth = 0.8
                If Val(CompSetup0.blueBox0) = 1 Then
                    PForeColor = Color.RoyalBlue
                End If
                PrintLine(e, 20, 256, 465, 256)
                PForeColor = Color.Black
            End If
        End If
        PFontName = "Times New Roman"
        PFontSize = 16
        PFontBold = True
        PFontItalic = False
        PFontUnderline = False
        PForeColor = Color.Black
        InvoiceStatus(ivname)
        Dim Z As Integer
        Dim RIC As Integer
        ' Rub holds the heading text as InvoiceStatus leaves it, and it is centred in the 250-wide
        ' heading box. For example, text 90 wide with a box edge at 500 starts at 500 + (250 - 90)
        ' / 2 = 580, five points below the box top.
        Z = TextWidth(e, Rub)
        PrintText(e, Rub, Val(HEAD0(1).width0) + ((250 - Z) / 2), CInt(Val(HEAD0(1).height0)) + 5)
        ' Q carries the lowest body position, 665 on this form, into printinvoicebody. It comes
        ' back 0 when the items did not fit, which PrintPage turns into another page, so the
        ' footer below is drawn only on the last page.
        Q = 665
        printinvoicebody(e, ivname, Q)
        If Q = 0 Then
            pageNum = pageNum + 1
        Else
            ' When P is 2, the page gets no goods-received block or condition box. Fonts are reset
            ' to 10 pt plain so the next page or copy starts from a known state.
            If P = 2 Then
                PFontSize = 10
                PFontName = "Times New Roman"
                PFontBold = False
                PFontItalic = False
                pageNum = 0
                Exit Sub
            End If
            PFontSize = 10 ' end of first page
            RIC = 705
            ' With P at 1, the goods-received block goes 55 and 80 points under 705, at 760 and
            ' 785, below a body that ends near 665.
            If P = 1 Then
                PFontBold = True
                PrintText(e, "GOODS RECEIVED", 25, RIC + 55)
                PrintText(e, "Date", 25, RIC + 80)
                PrintText(e, "Signature    ", 180, RIC + 80)
                PFontBold = False
            Else
                RIC = 741
                PFontBold = True 'end of invoice
                RIC = 792
                PFontSize = 10
            End If
            ' The condition box always sits from 920 to 1092 (RIC - 5 with a height of 172),
            ' whichever branch ran above.
            RIC = 925
            If printCond = 1 Then ' condition box
                If Val(CompSetup0.blueBox0) = 1 Then
                    PForeColor = Color.RoyalBlue
                End If
                PDrawWidth = 0.8
                PrintRectangle(e, 15, RIC - 5, 755, 172)
                PFontName = "times new roman"
                PFontUnderline = False
                PForeColor = Color.Black
                PFontItalic = False
                PFontSize = 12
                PFontBold = True
                ' The width is measured with two trailing spaces but the title is printed without
                ' them, so it sits slightly left of the box centre near 390.
                Z = TextWidth(e, Trim$(CompSetup0.condition0) & "  ")
                PrintText(e, Trim$(CompSetup0.condition0), 390 - (Z / 2), RIC - 3)
                PFontSize = 8
                PFontBold = False
                RIC = RIC + 18
                ' Rub is reused here: loadfiletext puts the text of condition.fil in it, replacing
                ' the heading. TextLongprint then wraps it in Courier New from x 30, starting 18
                ' points under the title.
                loadfiletext("condition.fil", Rub, 0)
                PFontName = "Courier New"
                ' print long box
                TextLongprint(e, Rub, 735, 30, RIC, 12, 12, 0)
            End If
            pageNum = 0
        End If
    End Sub
    ''' <summary>
    ''' Draws the fixed frame of the long form. When blue is chosen, it stays in force for every
    ''' rule until the colour is set back to black at the end.
    ''' </summary>
    Public Sub PrintlongformBoxs(ByVal e As Object, ByVal ivname As String)
        If Val(CompSetup0.blueBox0) = 1 Then
            PForeColor = Color.RoyalBlue
        End If
        PDrawWidth = 0.8
        PrintRectangle(e, Val(HEAD0(1).width0), Val(HEAD0(1).height0), 255, 34, 0, 5)
        ' A statement always gets the single 100-high address box. Otherwise, when the setup asks
        ' for two addresses, two 74-high boxes at 184 and 260 are drawn, with "1>" and "2>" marks
        ' in the left margin.
        If Val(CompSetup0.TwoAddress0) = 1 And ivname <> "Statement" Then
            PrintRectangle(e, 15, 184, 460, 74, 0, 5)
            PrintRectangle(e, 15, 260, 460, 74, 0, 5)
            PFontName = "Times New Roman"
            PFontSize = 8
            PrintText(e, "2>", -4, 405)
            PrintText(e, "2>", -4, 780)
            PrintText(e, "1>", -4, 329)
            PrintText(e, "1>", -4, 755)
        Else
            PrintRectangle(e, 15, 225, 455, 100, 0, 5)
            PFontName = "Times New Roman"
            PFontSize = 10
            PrintText(e, ">", -4, 370)
            PrintText(e, ">", -4, 780)
        End If
        ' The right-hand panel, 485 to 770 across and 200 to 350 down, is cut by rules every 25
        ' points and a divider at 630 into six rows of two cells.
        PrintRectangle(e, 485, 200, 285, 150)
        PDrawWidth = 0.4
        PrintLine(e, 485, 225, 770, 225)
        PrintLine(e, 485, 250, 770, 250)
        PrintLine(e, 485, 275, 770, 275)
        PrintLine(e, 485, 300, 770, 300)
        PrintLine(e, 485, 325, 770, 325)
        PrintLine(e, 630, 200, 630, 350)
        PDrawWidth = 0.8
        ' The item area runs from 367 to 1000. The four column rules start at 380, under the
        ' heading strip drawn later from 357 to 378, and run down to 1000.
        PrintRectangle(e, 15, 367, 755, 633)
        PDrawWidth = 0.4
        PrintLine(e, 75, 380, 75, 1000)
        PrintLine(e, 550, 380, 550, 1000)
        PrintLine(e, 630, 380, 630, 1000)
        PrintLine(e, 675, 380, 675, 1000)
        PDrawWidth = 0.8
        ' The footer runs from 1000 to 1110 and is split at 460. The left part has a 40-high top
        ' row cut at 163 and 311 into three cells of about 148. The right part is split at 630,
        ' with a rule at 1085.
        PrintRectangle(e, 15, 1000, 755, 110)
        PrintLine(e, 460, 1000, 460, 1110)
        PDrawWidth = 0.4
        PrintLine(e, 15, 1040, 460, 1040)
        PrintLine(e, 163, 1000, 163, 1040)
        PrintLine(e, 311, 1000, 311, 1040)
        PrintLine(e, 460, 1085, 770, 1085)
        PrintLine(e, 630, 1000, 630, 1110)
        PDrawWidth = 0.8
        PrintRectangle(e, 20, 357, 742, 21, 0, 4)
        PDrawWidth = 0.5
        PFontSize = 5
        PrintText(e, "Software Copyright www.invoiceprint.example", 15, 1110)
        ' After the 5 pt small print, the font and colour are left at 10 pt Times New Roman black.
        PFontSize = 10
        PFontName = "Times New Roman"
        PForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Follows the same flow as PrintsmallformData, with long-form positions. The body runs down to
    ''' 970, and for P = 1 the page ends with the goods-received block at 1060 and 1085. This form
    ''' has no condition box.
    ''' </summary>
    Public Sub PrintlongformData(ByVal e) ' printing long form
        Dim ivname As String
        ivname = " "
        If Val(CompSetup0.printLhead0) = 1 Or exportboxs = 1 Then PrintLetterhead(e)
        If Val(CompSetup0.printBox0) = 1 Or exportboxs = 1 Then
            PrintlongformBoxs(e, ivname)
        Else
            If Val(CompSetup0.TwoAddress0) = 1 Then
                PDrawWidth = 0.8
                If Val(CompSetup0.blueBox0) = 1 Then
                    PForeColor = Color.RoyalBlue
                End If
                PrintLine(e, 20, 256, 465, 256)
                PForeColor = Color.Black
            End If
        End If
        PFontName = "Times New Roman"
        PFontSize = 16
        PFontBold = True
        PFontItalic = False
        PFontUnderline = False
        PForeColor = Color.Black
        InvoiceStatus(ivname)
        Dim Z As Integer
        Dim RIC As Integer
        Z = TextWidth(e, Rub)
        PrintText(e, Rub, Val(HEAD0(1).width0) + ((250 - Z) / 2), CInt(Val(HEAD0(1).height0)) + 5)
        Q = 970
        printinvoicebody(e, ivname, Q)
        ' Q at 0 from printinvoicebody means the items go on to a further page, so only the page
        ' count moves on.
        If Q = 0 Then
            pageNum = pageNum + 1
        Else
            If P = 2 Then
                PFontSize = 10
                PFontName = "Times New Roman"
                PFontBold = False
                PFontItalic = False
                pageNum = 0
                Exit Sub
            End If
            PFontSize = 10 ' end of first page
            RIC = 1005
            If P = 1 Then
                PFontBold = True
                PrintText(e, "GOODS RECEIVED", 25, RIC + 55)
                PrintText(e, "Date", 25, RIC + 80)
                PrintText(e, "Signature    ", 180, RIC + 80)
                PFontBold = False
                ' For P = 1 the routine returns after the block, so the reset below runs only for
                ' other values of P.
                pageNum = 0
                Exit Sub
            End If
            PFontBold = False
            pageNum = 0
        End If
    End Sub
    ''' <summary>
    ''' Keeps only the characters 0 to 9 and drops everything else, signs and decimal points
    ''' included, so "AB-12.5" gives "125". An empty string, or one with no digits, gives "".
    ''' </summary>
    Public Function xmlnumber(ByVal rubtext As String) As String
        Dim X As Integer
        Dim L As Integer
        Dim newtext As String
        newtext = ""
        L = Len(rubtext)
        For X = 1 To L
            If Asc(Mid$(rubtext, X, 1)) < Asc("0") Or Asc(Mid$(rubtext, X, 1)) > Asc("9") Then
            Else
                newtext = newtext + Mid$(rubtext, X, 1)
            End If
        Next
        Return newtext
    End Function
    ''' <summary>
    ''' Replaces asterisks, angle brackets and double quotes with spaces, and ampersands with plus
    ''' signs, one character for one, so the length never changes. For example, "A&amp;B &lt;x&gt;"
    ''' becomes "A+B  x ". Text containing none of these characters is returned as it came in.
    ''' </summary>
    Public Function xmlclean(ByVal rubtext As String) As String ' clean text
        If InStr(rubtext, "&") > 0 Or InStr(rubtext, "<") > 0 Or InStr(rubtext, ">") > 0 Or InStr(rubtext, Chr(34)) > 0 Or InStr(rubtext, "*") > 0 Then
            Dim X As Integer
            Dim L As Integer
            L = Len(rubtext)
            For X = 1 To L '   *  &   >    <    "
                If Mid$(rubtext, X, 1) = "*" Then Mid$(rubtext, X, 1) = " "
                If Mid$(rubtext, X, 1) = "&" Then Mid$(rubtext, X, 1) = "+"
                If Mid$(rubtext, X, 1) = ">" Then Mid$(rubtext, X, 1) = " "
                If Mid$(rubtext, X, 1) = "<" Then Mid$(rubtext, X, 1) = " "
                If Mid$(rubtext, X, 1) = Chr(34) Then Mid$(rubtext, X, 1) = " "
            Next
        End If
        Return rubtext
    End Function
    ''' <summary>
    ''' View Order shows exactly one chosen file in viewform. The check rejects no selection, a
    ''' blank item or more than one item, so the loop below runs once.
    ''' </summary>
    Private Sub viewBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles viewBut.Click
        If fileListBox1.SelectedIndex = -1 Or Trim(fileListBox1.Text) = "" Or fileListBox1.SelectedIndices.Count > 1 Then
            MsgBox("None or More than One File was Selected " & Chr(13) & "Please Pick Only one", MsgBoxStyle.Critical)
            Exit Sub
        End If
        fileListBox1.Focus()
        ' The form is disabled, with a wait cursor, while the modal viewer is open, and is
        ' restored once the loop ends.
        Cursor = Cursors.WaitCursor
        loadnote.Visible = True
        Enabled = False
        On Error Resume Next
        Dim fname As String
        For Each idx As Integer In fileListBox1.SelectedIndices
            fname = fileListBox1.Items(idx).ToString
            ' loading data file
            xmlName = BCaseF(Mid(fname, 1, Len(fname) - 4))
            ' This is set before the read so that, under On Error Resume Next, a failed read
            ' leaves " " rather than the previous file's text. A file that can't be read is
            ' named and not shown.
            textstr = " "
            Err.Clear()
            ' The path is NetPath, then filefolder, then the list item joined with no separator,
            ' so each part has to carry its own path separator.
            textstr = My.Computer.FileSystem.ReadAllText(NetPath & filefolder & fname)
            If Err.Number <> 0 Then MsgBox(NetPath & filefolder & fname & " could not be read " & Str(Err.Number) & " - " & Err.Description) : Continue For
            ' The shared prefix, invoice number, counters, page number and totals are cleared, so
            ' the viewer starts at page 1 with nothing carried over from an earlier file.
            Pre = " "
            InvNumber = 0
            J = 0
            I = 0
            pageNum = 1
            temptot = 0
            tot = 0
            subtot = 0
            Gtot = 0
            ' The first three characters of xmlName choose the layout. PO_ in any letter case
            ' gives a purchase order (viewtype 8); anything else gives a web order (viewtype 9).
            If UCase(Mid(xmlName, 1, 3)) = "PO_" Then
                viewtype = 8
            Else
                viewtype = 9
            End If
            ' ShowDialog blocks until the viewer is closed, and only then does the loop move on.
            viewform.ShowDialog()
        Next
        Enabled = True
        loadnote.Visible = False
        Activate()
        BringToFront()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Print Order, unlike View, accepts several chosen files and prints each one as a print job of
    ''' its own, in list order.
    ''' </summary>
    Private Sub PrintBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintBut.Click
        If fileListBox1.SelectedIndex = -1 Or Trim(fileListBox1.Text) = "" Then
            MsgBox("No File was selected", MsgBoxStyle.Critical)
            Exit Sub
        End If
        fileListBox1.Focus()
        Cursor = Cursors.WaitCursor
        loadnote.Visible = True
        Enabled = False
        ' A file that fails to read or print is skipped, and the form is still re-enabled.
        On Error Resume Next
        Dim fname As String
        For Each idx As Integer In fileListBox1.SelectedIndices
            fname = fileListBox1.Items(idx).ToString
            ' Dropping the last four characters removes a four-character extension such as .xml
            ' before the name is stored in xmlName.
            xmlName = BCaseF(Mid(fname, 1, Len(fname) - 4))
            textstr = " "
            Err.Clear()
            textstr = My.Computer.FileSystem.ReadAllText(NetPath & filefolder & fname)
            If Err.Number <> 0 Then MsgBox(NetPath & filefolder & fname & " could not be read " & Str(Err.Number) & " - " & Err.Description) : Continue For
            ' Each order prints as View Order shows it, from cleared numbers and totals.
            Pre = " " : InvNumber = 0 : J = 0 : I = 0 : pageNum = 1
            temptot = 0 : tot = 0 : subtot = 0 : Gtot = 0
            If UCase(Mid(xmlName, 1, 3)) = "PO_" Then viewtype = 8 Else viewtype = 9
            ' Print raises PrintDoc1_PrintPage once per page until HasMorePages is false, with
            ' viewtype choosing the routine.
            PrintDoc1.Print()
        Next
        Enabled = True
        loadnote.Visible = False
        Activate()
        BringToFront()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Prints a page with the routine viewtype names: 1 the standard form, 2 the small form, 3 the
    ''' cut form, 4 the long form, 8 a PO_ order, 9 a web order. Another page follows while the
    ''' routine asks for one: a form leaves Q = 0, an order moves pageNum on. A docket is printed
    ''' copys times.
    ''' </summary>
    Private Sub PrintDoc1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc1.PrintPage
        ' Under the Mono runtime, when sending to a printer rather than a preview, drawing is
        ' scaled by 0.72; in every other case the scale is 1.
        PrintScale = If(Type.GetType("Mono.Runtime") IsNot Nothing And Not PrintDoc1.PrintController.IsPreview, 0.72F, 1)
        Select Case viewtype
            Case 1 : PrintSTDformData(e)
            Case 2 : PrintsmallformData(e)
            Case 3 : PrintcutformData(e)
            Case 4 : PrintlongformData(e)
            Case 8 : printPOxml(e)
            Case 9 : printwebxml(e)
        End Select
        ' Order routines ask for another page by leaving pageNum above 1; forms ask by leaving Q
        ' at 0.
        If viewtype >= 8 Then
            e.HasMorePages = pageNum > 1
        Else
            e.HasMorePages = (Q = 0)
            ' When a form's last page is done and copys is above 1, copys is lowered, J and
            ' pageNum are reset, and the form runs again. With copys at 3, the form prints three
            ' times and copys ends at 1.
            If Not e.HasMorePages And copys > 1 Then copys = copys - 1 : J = 0 : pageNum = 1 : e.HasMorePages = True
        End If
    End Sub

    ''' <summary>
    ''' Prints a web order from tags in textstr: a header, the bill-to and ship-to blocks, an item
    ''' table, the totals, then barcodes at fixed positions. If the body passes 850, pageNum becomes
    ''' 2 and the routine returns. The next call then skips the body and prints only the barcodes.
    ''' </summary>
    Public Sub printwebxml(ByVal e) ' printing xml web orders
        Dim X As Integer
        Dim L As Integer
        Dim Y As Integer
        Dim Z As Integer
        Dim X1 As String
        Dim orderno As String
        Dim invno As String
        Dim RIC As Integer
        If pageNum = 2 Then
            L = 100
            ' On the barcode-only page, the invoice and order numbers are read again, each search
            ' starting at position 1.
            RIC = 1 : invno = gettextf(RIC, textstr, "<InvoiceNumber>", "</InvoiceNumber>")
            RIC = 1 : orderno = gettextf(RIC, textstr, "<OrderNumber>", "</OrderNumber>")
        Else
            X1 = " "
            orderno = " "
            invno = " "
            On Error GoTo L1
            PForeColor = Color.Black
            PrintTopBox(e, "XML ORDER " & xmlName & " / INVOICE " & Pre & InvNumber.ToString, 0) ' no pur or tel number
            PFontBold = True
            PFontItalic = True
            X = 5
            L = 70
            PFontName = "times new roman"
            PFontUnderline = False
            PFontItalic = False
            PFontSize = 10
            L = L + 35
            PFontBold = False
            PDrawWidth = 0.5
            PDrawWidth = 0.25
            PrintLine(e, 0, L, 765, L) ' separate invoice number
            L = L + 5
            ' Setting RIC to 1 before a lookup restarts the search at the top of the file. Where
            ' it is not reset, as for the date parts, the search goes on from where the previous
            ' tag was found, so those tags have to follow one another in this order.
            RIC = 1
            invno = gettextf(RIC, textstr, "<InvoiceNumber>", "</InvoiceNumber>")
            PrintText(e, invno, 10, L)
            L = L + 15
            RIC = 1
            orderno = gettextf(RIC, textstr, "<OrderNumber>", "</OrderNumber>")
            Rub = gettextf(RIC, textstr, "<InvoiceDay>", "</InvoiceDay>")
            Rub = Rub & "-" & gettextf(RIC, textstr, "<InvoiceMonth>", "</InvoiceMonth>")
            Rub = Rub & "-" & gettextf(RIC, textstr, "<InvoiceYear>", "</InvoiceYear>")
            Rub = Rub & "    " & gettextf(RIC, textstr, "<Time>", "</Time>")
            PrintText(e, "Order Date : " & Rub, 10, L)
            RIC = 1
            PrintText(e, "ORDER No. " & orderno, 300, L) ' order number
            L = L + 20
            PrintLine(e, 0, L, 765, L)
            L = L + 20
            ' Y keeps the top of the address block, so the ship-to column at x 400 starts level
            ' with bill-to at x 10. Both columns read the same name, email and phone tags; only
            ' the address, city and postcode differ.
            Y = L
            PrintText(e, "Bill To:   ", 10, L) ' bill to
            L = L + 15
            RIC = 1 : X1 = gettextf(RIC, textstr, "<FirstName>", "</FirstName>")
            RIC = 1 : Rub = gettextf(RIC, textstr, "<LastName>", "</LastName>")
            If Trim(X1) <> "" Then
                PrintText(e, Trim(X1) & " " & Rub, 10, L)
                L = L + 15
            Else
                PrintText(e, Rub, 10, L)
                L = L + 15
            End If
            RIC = 1 : Rub = gettextf(RIC, textstr, "<BillingAddress>", "</BillingAddress>")
            PrintText(e, Rub, 10, L)
            L = L + 15
            RIC = 1 : X1 = gettextf(RIC, textstr, "<BillingCity>", "</BillingCity>")
            RIC = 1 : Rub = gettextf(RIC, textstr, "<BillingPostcode>", "</BillingPostcode>")
            PrintText(e, X1 & "  " & Rub, 10, L)
            L = L + 15
            RIC = 1 : Rub = gettextf(RIC, textstr, "<Email>", "</Email>")
            PrintText(e, Rub, 10, L)
            L = L + 15
            RIC = 1 : Rub = gettextf(RIC, textstr, "<Phone>", "</Phone>")
            PrintText(e, "PH." & Rub, 10, L)
            L = L + 15
            L = Y
            PrintText(e, "Ship To :   ", 400, L) ' ship to
            L = L + 15
            RIC = 1 : X1 = gettextf(RIC, textstr, "<FirstName>", "</FirstName>")
            RIC = 1 : Rub = gettextf(RIC, textstr, "<LastName>", "</LastName>")
            If Trim(X1) <> "" Then
                PrintText(e, Trim(X1) & " " & Rub, 400, L)
                L = L + 15
            Else
                PrintText(e, Rub, 400, L)
                L = L + 15
            End If
            RIC = 1 : Rub = gettextf(RIC, textstr, "<ShippingAddress>", "</ShippingAddress>")
            PrintText(e, Rub, 400, L)
            L = L + 15
            RIC = 1 : X1 = gettextf(RIC, textstr, "<ShippingCity>", "</ShippingCity>")
            RIC = 1 : Rub = gettextf(RIC, textstr, "<ShippingPostcode>", "</ShippingPostcode>")
            PrintText(e, X1 & "  " & Rub, 400, L)
            L = L + 15
            RIC = 1 : Rub = gettextf(RIC, textstr, "<Email>", "</Email>")
            PrintText(e, Rub, 400, L)
            L = L + 15
            RIC = 1 : Rub = gettextf(RIC, textstr, "<Phone>", "</Phone>")
            PrintText(e, "PH." & Rub, 400, L)
            L = L + 15 ' bill ship to
            RIC = 1 : PFontSize = 8
            ' The item table starts a fixed 110 points below the top of the address block, however
            ' many address lines were printed.
            Y = Y + 110
            PrintLine(e, 0, Y, 765, Y)
            Y = Y + 5
            PrintText(e, "Qty. ", 10, Y)
            PrintText(e, "Part No. ", 60, Y)
            PrintText(e, "Description ", 150, Y)
            PrintText(e, "Unit", 650, Y, False)
            PrintText(e, "Total", 750, Y, False)
            Y = Y + 15
            PrintLine(e, 0, Y, 765, Y)
            Y = Y + 10
            RIC = 1 ' info box
            ' Items are looked up by their number attribute from 1 upward, each search going on
            ' from the last item found. The loop stops at the first number that gives no text, so
            ' a gap in the numbering ends the table.
            Z = 1
            Do
                X1 = gettextf(RIC, textstr, "<InvoiceItem number=" & Chr(34) & Z.ToString & Chr(34), "</InvoiceItem")
                If Trim(X1) > "" Then
                    X = 1
                    Rub = gettextf(X, X1, "<ItemQty>", "</ItemQty>")  ' quantity
                    PrintText(e, Rub, 10, Y)
                    X = 1
                    Rub = gettextf(X, X1, "<ItemSKU>", "</ItemSKU>")  ' part number
                    PrintText(e, Rub, 60, Y)
                    X = 1
                    Rub = gettextf(X, X1, "<ItemName>", "</ItemName>")  ' description
                    PrintText(e, Rub, 150, Y)
                    X = 1
                    ' ItemPriceExclGST is printed as the line total and divided by the quantity
                    ' for the unit price. For example, 30 with quantity 4 gives 7.5000 each. A
                    ' zero or non-numeric quantity is taken as 1, and the shared tot is left
                    ' holding the last line's quantity.
                    Rub = gettextf(X, X1, "<ItemPriceExclGST>", "</ItemPriceExclGST>")
                    PrintText(e, Format(Val(Rub), "0.0000"), 750, Y, False) ' total
                    X = 1 : tot = Val(gettextf(X, X1, "<ItemQty>", "</ItemQty>"))
                    If tot = 0 Then tot = 1
                    Rub = (Val(Rub) / tot).ToString
                    PrintText(e, Format(Val(Rub), "0.0000"), 650, Y, False) ' ea
                    Z = Z + 1
                Else
                    Exit Do
                End If
                Y = Y + 15
            Loop
            PrintLine(e, 0, Y, 765, Y)
            Y = Y + 20
            X = 1 'info box
            Rub = gettextf(X, textstr, "<PaymentType>", "</PaymentType>")  ' payment type
            PrintText(e, "Payment Type = " & Rub, 10, Y)
            X = 1 : Rub = gettextf(X, textstr, "<InvoiceTotalExclGST>", "</InvoiceTotalExclGST>") ' Total ExGST
            ' Format "c" shows the totals in the currency format of the current culture.
            PrintText(e, "Ex GST Total =   " & Format(Val(Rub), "c"), 750, Y, False) ' Total ExGST
            Y = Y + 15
            X = 1 : Rub = gettextf(X, textstr, "<InvoiceTotalGST>", "</InvoiceTotalGST>") ' gst
            PrintText(e, "GST Total =   " & Format(Val(Rub), "c"), 750, Y, False) ' GST
            Y = Y + 15
            X = 1 : Rub = gettextf(X, textstr, "<InvoiceTotalInclGST>", "</InvoiceTotalInclGST>")
            PrintText(e, "Total =   " & Format(Val(Rub), "c"), 750, Y, False)
            Y = Y + 15
            ' A body ending below 850 leaves no room for the barcodes at 900, so they move to a
            ' following page.
            If Y > 850 Then
                pageNum = pageNum + 1
                Exit Sub
            End If
        End If
        ' The one barcode control is reused, with its Text set before each image is taken. The
        ' invoice number goes at the left and the order number at the right on y 900, and the
        ' IvTopRec0 prefix and record number go below the order number at y 1000, each 280 by 60.
        C1BarCode1.Text = Trim(invno)
        Y = 900
        X = 10
        PrintImage(e, C1BarCode1.GetImage(Imaging.ImageFormat.Bmp), X, Y, 280, 60)
        C1BarCode1.Text = Trim(orderno)
        Y = 900
        X = 485
        PrintImage(e, C1BarCode1.GetImage(Imaging.ImageFormat.Bmp), X, Y, 280, 60)
        C1BarCode1.Text = IvTopRec0.IPre0 & Trim(IvTopRec0.recordnum0)
        Y = 1000
        X = 485
        PrintImage(e, C1BarCode1.GetImage(Imaging.ImageFormat.Bmp), X, Y, 280, 60)
        ' pageNum at 0 tells PrintPage that this was the last page.
        pageNum = 0
        Exit Sub
' An error raised while the handler is active is reported here, and pageNum at 0 ends the job so
' no further page is requested.
L1:     ' error in xml file
        MsgBox(" Error in document " & Str(Err.Number) & Err.Description)
        pageNum = 0
    End Sub

    ''' <summary>
    ''' Prints a GS1 purchase order (a PO_ file) from the tags getxml reads, as printwebxml prints a
    ''' web order: the order number and delivery date, the bill-to party, each line's quantity, item
    ''' codes, net price and amount, the order total and instructions, then the order and invoice
    ''' barcodes, on a page of their own when the body ends past 850.
    ''' </summary>
    Public Sub printPOxml(ByVal e)
        Dim X As Integer
        Dim Y As Integer
        Dim RIC As Integer
        Dim X1 As String
        Dim coline As String
        Dim orderno As String
        ' The order number is read from inside the orderIdentification element, before the branch,
        ' so the barcode-only page has it too.
        RIC = InStr(textstr, "<orderIdentification>")
        orderno = gettextf(RIC, textstr, "<uniqueCreatorIdentification>", "</uniqueCreatorIdentification>")
        If pageNum <> 2 Then
            On Error GoTo L1
            PForeColor = Color.Black
            PrintTopBox(e, "XML ORDER " & xmlName & " / INVOICE " & Pre & InvNumber.ToString, 0)
            PFontName = "times new roman"
            PFontBold = False : PFontItalic = False : PFontUnderline = False
            PFontSize = 10
            PDrawWidth = 0.25
            Y = 105
            PrintLine(e, 0, Y, 765, Y)
            Y = Y + 5
            PrintText(e, "ORDER No. " & orderno, 10, Y)
            ' RIC goes on from the order number, so the first requestedDeliveryDate after it is
            ' used, and its date child is read from that extract.
            coline = gettextf(RIC, textstr, "<requestedDeliveryDate>", "</requestedDeliveryDate>")
            X = 1
            PrintText(e, "Delivery Date : " & gettextf(X, coline, "<date>", "</date>"), 300, Y)
            Y = Y + 20
            PrintLine(e, 0, Y, 765, Y)
            Y = Y + 20
            X = 1 : coline = gettextf(X, textstr, "<billTo>", "</billTo>")
            PrintText(e, "Bill To:   ", 10, Y)
            X = 1 : PrintText(e, "GLN " & gettextf(X, coline, "<gln>", "</gln>"), 400, Y)
            ' The party values in turn: the branch, name, address, phone and fax.
            X = 1
            ' X goes on from each value to the next. The loop stops once gettextf leaves X at 0,
            ' printing one line per value, with &amp; shown as &.
            Do
                X1 = gettextf(X, coline, "<additionalPartyIdentificationValue>", "</additionalPartyIdentificationValue>")
                If X = 0 Then Exit Do
                Y = Y + 15
                PrintText(e, X1.Replace("&amp;", "&"), 10, Y)
            Loop
            Y = Y + 25
            PrintLine(e, 0, Y, 765, Y)
            Y = Y + 5
            PFontSize = 8
            PrintText(e, "Qty. ", 10, Y)
            PrintText(e, "Buyer Code ", 60, Y)
            PrintText(e, "Supplier Code ", 250, Y)
            PrintText(e, "Net Price", 650, Y, False)
            PrintText(e, "Net Amount", 750, Y, False)
            Y = Y + 15
            PrintLine(e, 0, Y, 765, Y)
            Y = Y + 10
            RIC = 1
            ' Each pass takes the next line item after RIC, and the loop ends when no further item
            ' text is found.
            Do
                X1 = gettextf(RIC, textstr, "<multiShipmentOrderLineItem", "</multiShipmentOrderLineItem")
                If Trim(X1) = "" Then Exit Do
                X = 1 : PrintText(e, gettextf(X, X1, "<value>", "</value>"), 10, Y)
                ' X is not reset between these two calls, so the first
                ' additionalTradeItemIdentificationValue is printed as the buyer code and the next
                ' one as the supplier code.
                X = 1 : PrintText(e, gettextf(X, X1, "<additionalTradeItemIdentificationValue>", "</additionalTradeItemIdentificationValue>"), 60, Y)
                PrintText(e, gettextf(X, X1, "<additionalTradeItemIdentificationValue>", "</additionalTradeItemIdentificationValue>"), 250, Y)
                ' Prices come from the monetaryAmount inside netPrice and netAmount, shown with
                ' two decimals.
                X = 1 : coline = gettextf(X, X1, "<netPrice>", "</netPrice>")
                X = 1 : PrintText(e, Format(Val(gettextf(X, coline, "<monetaryAmount>", "</monetaryAmount>")), "0.00"), 650, Y, False)
                X = 1 : coline = gettextf(X, X1, "<netAmount>", "</netAmount>")
                X = 1 : PrintText(e, Format(Val(gettextf(X, coline, "<monetaryAmount>", "</monetaryAmount>")), "0.00"), 750, Y, False)
                Y = Y + 15
            Loop
            PrintLine(e, 0, Y, 765, Y)
            Y = Y + 20
            X = 1 : coline = gettextf(X, textstr, "<totalMonetaryAmountOfOrder>", "</totalMonetaryAmountOfOrder>")
            X = 1 : PrintText(e, "Order Total =   " & Format(Val(gettextf(X, coline, "<monetaryAmount>", "</monetaryAmount>")), "c"), 750, Y, False)
            ' The line and order instructions.
            X = 1
            ' Every longText in the whole file is printed below the order total, one line each,
            ' with line and order instructions alike.
            Do
                X1 = gettextf(X, textstr, "<longText>", "</longText>")
                If X = 0 Then Exit Do
                Y = Y + 15
                PrintText(e, X1, 10, Y)
            Loop
            Y = Y + 15
            If Y > 850 Then
                pageNum = pageNum + 1
                Exit Sub
            End If
        End If
        ' Only two barcodes are printed here, both at y 900: the order number at the left, and the
        ' IvTopRec0 prefix and record number at the right.
        C1BarCode1.Text = Trim(orderno)
        PrintImage(e, C1BarCode1.GetImage(Imaging.ImageFormat.Bmp), 10, 900, 280, 60)
        C1BarCode1.Text = IvTopRec0.IPre0 & Trim(IvTopRec0.recordnum0)
        PrintImage(e, C1BarCode1.GetImage(Imaging.ImageFormat.Bmp), 485, 900, 280, 60)
        pageNum = 0
        Exit Sub
' As in printwebxml, the message is shown and pageNum at 0 stops any further page.
L1:
        MsgBox(" Error in document " & Str(Err.Number) & Err.Description)
        pageNum = 0
    End Sub
End Class

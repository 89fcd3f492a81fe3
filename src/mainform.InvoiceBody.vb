' Prints the body of an invoice-style document: InvoiceStatus picks the document kind (returned in
' ivname) and its printed title (left in Rub). printinvoicebody stamps and saves the invoice,
' prints the address blocks, an optional barcode, the header fields and the item lines, then the
' conditions box. Item printing is paged through shared state: J keeps the last line index across
' calls and bottom is set to 0 when a page ends early. All output goes through shared font
' settings (PFontSize, PFontBold, PFontName, PForeColor) that each call sets before drawing, and
' Rub is reused as scratch text.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1BarCode


Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The checks run in order and later ones overwrite earlier ones. P = 1 or 2 at the end beats
    ''' every status, and status P, Q, E, B or J beats the credit check. The "Tax" wording is chosen
    ''' whenever TaxBeforMarkup0 reads as 0, which includes blank or non-numeric text.
    ''' </summary>
    Public Sub InvoiceStatus(ByRef ivname As String)

        'sets printing Name,and Title of Invoice or Statement

        If IvTopRec0.Stat0 = "L" Then
            ivname = "LayBy"
            If Val(AllSetup0.TaxBeforMarkup0) = 0 Then
                Rub = "Lay By Tax Invoice"
            Else
                Rub = "Lay By Invoice"
            End If
        End If

        If IvTopRec0.Stat0 = "N" Then
            ivname = "Invoice"
            If Val(AllSetup0.TaxBeforMarkup0) = 0 Then
                Rub = "Tax Invoice"
            Else
                Rub = "Invoice"
            End If
        End If

        If IvTopRec0.Stat0 = "H" Then
            ivname = "Invoice"
            If Val(AllSetup0.TaxBeforMarkup0) = 0 Then
                Rub = "Hire Tax Invoice"
            Else
                Rub = "Hire Invoice"
            End If
        End If

        ' For H, N or L this replaces the title set above but keeps ivname.
        If InStr("HNL", IvTopRec0.Stat0) > 0 And CompSetup0.InvStatement0 = "1" Then
            If Val(AllSetup0.TaxBeforMarkup0) = 0 Then
                Rub = "Tax Invoice / Statement"
            Else
                Rub = "Invoice / Statement"
            End If
        End If

        ' Applies to any status reached so far, e.g. total 100 with 150 part paid gives -50, so
        ' the document becomes a Credit unless a later status below replaces it.
        If Val(IvTopRec0.invTotal0) - Val(IvTopRec0.PartPaid0) < 0 Then
            ivname = "Credit"
            If Val(AllSetup0.TaxBeforMarkup0) = 0 Then
                Rub = "Adjustment Credit Note"
            Else
                Rub = "Credit Note"
            End If
        End If

        If IvTopRec0.Stat0 = "P" Then
            ivname = "Receipt"
            If Val(AllSetup0.TaxBeforMarkup0) = 0 Then
                Rub = "Tax Invoice Receipt"
            Else
                Rub = "Receipt"
            End If
        End If

        If IvTopRec0.Stat0 = "Q" Then ivname = "Quote" : Rub = "Quotation"

        If IvTopRec0.Stat0 = "Q" And Val(CompSetup0.Proforma0) = 1 Then
            ' The prompt is shown even when P = 1 or 2, and those lines below still replace the
            ' answer.
            If MsgBox("Yes = PRINT AS PRO-FORMA INVOICE " & vbCr & "No  = PRINT AS QUOTE", vbQuestion + vbYesNo) = vbYes Then
                ivname = "Pro-Forma"
                Rub = "Pro-Forma Invoice"
            End If
        End If

        If IvTopRec0.Stat0 = "E" Then ivname = "Estimate" : Rub = "Estimation Only"

        If IvTopRec0.Stat0 = "B" Then ivname = "Backorder" : Rub = "Backorder"
        If IvTopRec0.Stat0 = "J" Then ivname = "Job" : Rub = "Job Card"
        If P = 1 Then ivname = "Docket" : Rub = "Delivery Docket"
        If P = 2 Then ivname = "Pick-Slip" : Rub = "Pick Slip"

    End Sub

    ''' <summary>
    ''' Prints one page of the body for e. J must hold the last printed line index, 0 for the first
    ''' page. bottom is the lowest T item lines may reach; it comes back as 0 when the page ended
    ''' before all lines and the conditions box were printed.
    ''' </summary>
    Private Sub printinvoicebody(ByVal e As Object, ByVal ivname As String, ByRef bottom As Integer)

        ' The invoice date is stamped only while the invoice has never been printed or emailed, so
        ' reprints keep the first date.
        If Val(IvTopRec0.printStat0) = 0 And Val(IvTopRec0.sentEmail0) = 0 Then
            IvTopRec0.IDay0 = dateday0
            IvTopRec0.IMonth0 = datemonth0
            IvTopRec0.IYear0 = dateyear0
        End If
        ' Only a plain print (not docket, pick slip or email) marks the invoice as printed, and
        ' the record is saved before any drawing.
        If P = 0 And emailType = 0 Then
            IvTopRec0.printStat0 = "1"
        End If

        saveInvoice(IvTopRec0.IPre0, CInt(Val(IvTopRec0.recordnum0)))

        Dim L As Integer
        Dim T As Integer

        ' T and L come back by reference from the address routine, but T is reset to 395 before
        ' the item lines.
        If Val(CompSetup0.TwoAddress0) = 1 Then
            print2address(e, T, L)
        Else
            print1address(e, T, L)
        End If

        ' The barcode text joins the order number and the invoice prefix plus record number behind
        ' bracketed prefixes. It is drawn only when Rub holds one of the two titles InvoiceStatus
        ' sets for P = 1 or 2.
        If Val(CompSetup0.useXML20) = 1 Then
            C1BarCode1.Text = "(400)" & Trim(IvTopRec0.order0) & "(90)" & IvTopRec0.IPre0 & Trim(IvTopRec0.recordnum0)

            If Rub = "Pick Slip" Or Rub = "Delivery Docket" Then
                T = 130
                L = 485
                Using barcode As Image = C1BarCode1.GetImage(Imaging.ImageFormat.Bmp)
                    PrintImage(e, barcode, L, T, 280, 60) 'xml Order
                End Using
            End If
        End If

        PrintText(e, "Purchase Order", 500, 204, True)
        PrintText(e, Trim(IvTopRec0.order0), 645, 204, True)

        PrintText(e, "Delivery" & ivname, 500, 254, True)
        PrintText(e, IvTopRec0.IPre0 & Trim(IvTopRec0.recordnum0), 645, 254, True)

        PrintText(e, "Delivery Date", 500, 304, True)
        PrintText(e, IvTopRec0.IDay0 & datedash0 & IvTopRec0.IMonth0 & datedash0 & IvTopRec0.IYear0, 645, 304, True)

        PFontSize = 10

        PrintText(e, "Description", 210, 360, True)
        ' The two quantity columns, heading and values, are only printed together and both show
        ' Qty0.
        If CompSetup0.noPrintQty0 <> "1" Then
            PrintText(e, "Qty.Ordered", 550, 360, True)
            PrintText(e, "Qty.Delivered", 674, 360, True)
        End If

        PFontSize = 10

        ' T holds the vertical position of the current item line, starting below the headings
        ' at 360.
        T = 395

        Dim descWidth As Integer

        ' And binds tighter than Or, so this reads (rate0 <> "R" And Printretail0 = "1") Or
        ' PrintBin0 = "1" Or P = 2, and any of these narrows descriptions to 385.
        If IvTopRec0.rate0 <> "R" And CompSetup0.Printretail0 = "1" Or CompSetup0.PrintBin0 = "1" Or P = 2 Then
            descWidth = 385
        Else
            descWidth = 485
        End If

        Dim partnum2 As String

        ' J is not reset here: each call resumes at the line after the one the previous page
        ' stopped on. If J already equals PageLen0 the loop is skipped and only the page number
        ' and conditions print.
        Do Until J = CInt(Val(IvTopRec0.PageLen0))

            J = J + 1

            ' With HideLines0 on (except on pick slips), lines with a non-zero sell price are
            ' hidden unless their part number starts with "-", such as total lines.
            If Val(CompSetup0.HideLines0) = 1 And P <> 2 And Val(ivlist0(J).Sell0) <> 0 And Mid(ivlist0(J).partnum0, 1, 1) <> "-" Then Continue Do
            ' Lines marked with a leading "|" are hidden on every document except job cards while
            ' vlineJobPrint0 is not 1.
            If IvTopRec0.Stat0 <> "J" Or Val(CompSetup0.vlineJobPrint0) = 1 Then
                If Mid(ivlist0(J).partnum0, 1, 1) = "|" Or Mid(ivlist0(J).partname0, 1, 1) = "|" Then Continue Do
            End If

            If CompSetup0.noPrintQty0 <> "1" Then
                PrintText(e, ivlist0(J).Qty0, 620, T, False)
                PrintText(e, ivlist0(J).Qty0, 750, T, False)
            End If

            partnum2 = Trim(ivlist0(J).partnum0)

            If CompSetup0.PrtCatNum0 = "1" Then

                ' Only stock lines (a file name or a leading ">") can swap in a catalog number.
                ' The loaded record is used only if its part number matches the line
                ' case-insensitively and its catalog number is not blank.
                If Trim(ivlist0(J).FileName0) <> "" Or Mid(ivlist0(J).partnum0, 1, 1) = ">" Then

                    loadone(Trim(ivlist0(J).FileName0) & ".Pbr", partarayENDI, Val(ivlist0(J).recordNum0), 1, 448)
                    If UCase(Trim(partrec0.partnum0)) = UCase(Trim(ivlist0(J).partnum0)) And Trim(partrec0.catalogNum0) <> "" Then partnum2 = Trim(partrec0.catalogNum0)
                End If
            End If

            PFontSize = 10

            ' Totals and sub-totals print bold, and PFontBold is cleared after the description.
            If UCase(Mid(ivlist0(J).partnum0, 1, 9)) = "- TOTAL -" Or UCase(Mid(ivlist0(J).partnum0, 1, 13)) = "- SUB-TOTAL -" Then PFontBold = True

            If CompSetup0.printNoPart0 = "1" Then
                If Trim(ivlist0(J).FileName0) <> "" Or Mid(ivlist0(J).partnum0, 1, 1) = ">" Then
                    Rub = RTrim(ivlist0(J).partname0)
                    TextLongprint(e, Rub, descWidth, 80, T, 2, 11, 0)
                Else
                    Rub = RTrim(ivlist0(J).partnum0 & ivlist0(J).partname0)
                    TextLongprint(e, Rub, descWidth, 80, T, 2, 11, 0)
                End If
            Else
                If Trim(ivlist0(J).FileName0) <> "" Or Mid(ivlist0(J).partnum0, 1, 1) = ">" Then

                    ' The part number gets its own column only when it measures under 100 wide;
                    ' the description then starts 100 further right with 100 less width.
                    If CompSetup0.ColumnPart0 = "1" And (TextWidth(e, RTrim(partnum2)) < 100) Then
                        PrintText(e, partnum2, 80, T, True)
                        TextLongprint(e, RTrim(ivlist0(J).partname0), descWidth - 100, 180, T, 2, 11, 0)
                    Else
                        Rub = RTrim(partnum2 & "  " & ivlist0(J).partname0)
                        TextLongprint(e, Rub, descWidth, 80, T, 2, 11, 180)

                    End If
                Else
                    Rub = RTrim(ivlist0(J).partnum0 & ivlist0(J).partname0)
                    TextLongprint(e, Rub, descWidth, 80, T, 2, 11, 0)
                End If
            End If
            PFontBold = False

            ' A 3-unit gap separates item lines.
            T = T + 3

            printCond = 0

            ' Conditions print when condPrn0 is 1, or on view type 2 with conditionsF20 on; either
            ' way a paid (P) document with condPaid0 = 1 has them suppressed.
            If Val(CompSetup0.condPrn0) = 1 Then  'print condition
                printCond = 1
                If IvTopRec0.Stat0 = "P" And Val(CompSetup0.condPaid0) = 1 Then printCond = 0
            End If

            If printCond = 0 Then
                If viewtype = 2 And CompSetup0.conditionsF20 = "1" Then printCond = 1
                If IvTopRec0.Stat0 = "P" And Val(CompSetup0.condPaid0) = 1 Then printCond = 0
            End If


            ' The conditions box takes bottom-150 to bottom+30, so after the last line, a T past
            ' bottom-148 forces a new page. With bottom = 1000, a last line ending at 860 returns
            ' with J = PageLen0, and the next call prints the box alone.
            If viewtype <> 2 Then

                'New Page section
                If printCond = 1 And T > bottom - 148 And J >= CInt(Val(IvTopRec0.PageLen0)) Then

                    PrintText(e, "Page" & Str(pageNum), 765, 185, False)
                    bottom = 0
                    Return
                End If

            End If

            ' A page break between lines; J keeps the last printed index so the next call
            ' continues from J + 1.
            If T > bottom And J < CInt(Val(IvTopRec0.PageLen0)) Then
                PFontSize = 10
                PrintText(e, "Page" & Str(pageNum), 765, 185, False)
                bottom = 0
                Return
            End If

        Loop


        ' The first page carries no page number unless it ends early above.
        If pageNum > 1 Then
            PFontSize = 10
            PrintText(e, "Page" & Str(pageNum), 765, 185, False)
        End If

        If printCond = 1 And viewtype <> 2 Then

            If J >= CInt(Val(IvTopRec0.PageLen0)) Then

                T = T + 5

                ' The box is placed from the bottom edge. With bottom = 1000, T becomes 1030
                ' and then 850, and the 180-high box spans 850 to 1030.
                T = bottom + 30

                T = T - 180

                ' The box outline is optional, and blue only when blueBox0 is set; the colour goes
                ' back to black straight after.
                If Val(CompSetup0.printBox0) = 1 Or exportboxs = 1 Then

                    If Val(CompSetup0.blueBox0) = 1 Then PForeColor = Color.RoyalBlue
                    PDrawWidth = 0.8
                    PrintRectangle(e, 15, T, 755, 180, 0, 0)

                End If

                PFontName = "times new roman"
                PFontUnderline = False
                PForeColor = Color.Black
                PFontItalic = False
                PFontSize = 12

                PFontBold = True

                Dim Twidth As Integer

                ' The title is measured with two trailing spaces but printed without them, and
                ' centred on 390: a width of 200 gives x = 290.
                Rub = Trim(CompSetup0.condition0) & "  "

                Twidth = TextWidth(e, Rub)

                Rub = Trim(CompSetup0.condition0)

                PrintText(e, Rub, 390 - Twidth / 2, T, True)

                PFontSize = 8

                PFontBold = False
                T = T + 24

                ' The conditions body is read from condition.fil into Rub, so Rub no longer holds
                ' the document title after this method.
                loadfiletext("condition.fil", Rub, 0)

                PFontName = "Courier New"

                TextLongprint(e, Rub, 735, 30, T - 5, 12, 12, 0)

                PFontName = "Times New Roman"

            End If
        End If

    End Sub

    ''' <summary>
    ''' Lays out the bill-to block from T = 184 and the deliver-to block from T = 260 in 14-unit
    ''' lines. Five bill-to lines reach 240 at most, so the blocks don't overlap. T ends at 342 and
    ''' L at 25 for the caller.
    ''' </summary>
    Private Sub print2address(ByVal e As Object, ByRef T As Integer, ByRef L As Integer)

        L = 5
        T = 180

        PFontSize = 9
        PFontName = "Times New Roman"
        PFontBold = False
        PFontItalic = False

        T = T + 5

        PrintText(e, " Invoice TO: ", 15, T, True)

        T = T - 1

        ' A linked account number above 1 prints the linked customer's record (loaded into
        ' CHECKcust0) as the bill-to party; 0 or 1 uses the invoice's own name and address.
        If Val(IvTopRec0.LinkedActnum0) > 1 Then
            'no official bill to address
            loadone("Anamedata.bw3", 0, Val(IvTopRec0.LinkedActnum0), 9, custln)
            PFontSize = 12
            If Trim(CHECKcust0.first0) = "" Then
                PrintText(e, Trim(CHECKcust0.name0), 100, T, True)
            Else
                PrintText(e, Trim(CHECKcust0.first0) & "  " & Trim(CHECKcust0.name0), 100, T, True)
            End If

            If Trim(CHECKcust0.contact0) <> "" Then
                T = T + 14
                PrintText(e, Trim(CHECKcust0.contact0), 100, T, True)
            End If

            T = T + 14

            ' add2Tag0 = 0 selects the main address fields, anything else the D-prefixed delivery
            ' fields.
            If Val(CHECKcust0.add2Tag0) = 0 Then
                PrintText(e, Trim(CHECKcust0.add0), 100, T, True)

                T = T + 14

                ' A city wider than 300 goes on its own line with the postcode one line lower at x
                ' = 350. Otherwise city and postcode share a line, two spaces apart.
                If TextWidth(e, Trim(CHECKcust0.city0)) > 300 Then
                    PrintText(e, Trim(CHECKcust0.city0), 100, T, True)
                    T = T + 14
                    PrintText(e, Trim(CHECKcust0.post0), 350, T, True)
                Else
                    PrintText(e, Trim(CHECKcust0.city0) & "  " & Trim(CHECKcust0.post0), 100, T, True)
                End If
            Else
                PrintText(e, Trim(CHECKcust0.Dadd0), 100, T, True)

                T = T + 14
                If TextWidth(e, Trim(CHECKcust0.Dcity0)) > 300 Then
                    PrintText(e, Trim(CHECKcust0.Dcity0), 100, T, True)
                    T = T + 14
                    PrintText(e, Trim(CHECKcust0.Dpost0), 350, T, True)
                Else
                    PrintText(e, Trim(CHECKcust0.Dcity0) & "  " & Trim(CHECKcust0.Dpost0), 100, T, True)
                End If

            End If
        Else
            PFontSize = 12
            If Trim(IvTopRec0.first0) = "" Then
                PrintText(e, Trim(IvTopRec0.name0), 100, T, True)
            Else
                PrintText(e, Trim(IvTopRec0.first0) & "  " & Trim(IvTopRec0.name0), 100, T, True)
            End If

            If Trim(IvTopRec0.contact0) <> "" Then
                T = T + 14
                PrintText(e, Trim(IvTopRec0.contact0), 100, T, True)
            End If

            T = T + 14

            If Val(IvTopRec0.add2tag0) = 0 Then
                PrintText(e, Trim(IvTopRec0.add0), 100, T, True)

                T = T + 14
                If TextWidth(e, Trim(IvTopRec0.city0)) > 300 Then
                    PrintText(e, Trim(IvTopRec0.city0), 100, T, True)
                    T = T + 14
                    PrintText(e, Trim(IvTopRec0.post0), 350, T, True)
                Else
                    PrintText(e, Trim(IvTopRec0.city0) & "  " & Trim(IvTopRec0.post0), 100, T, True)
                End If
            Else
                PrintText(e, Trim(IvTopRec0.Dadd0), 100, T, True)
                T = T + 14
                If TextWidth(e, Trim(IvTopRec0.Dcity0)) > 300 Then
                    PrintText(e, Trim(IvTopRec0.Dcity0), 100, T, True)
                    T = T + 14
                    PrintText(e, Trim(IvTopRec0.Dpost0), 350, T, True)
                Else
                    PrintText(e, Trim(IvTopRec0.Dcity0) & "  " & Trim(IvTopRec0.Dpost0), 100, T, True)
                End If
            End If
        End If
        
        'deliver address
        L = 5
        T = 250

        PFontSize = 9
        PFontName = "Times New Roman"
        PFontBold = False
        PFontItalic = False

        T = T + 11

        PrintText(e, " Deliver TO: ", 15, T, True)

        T = T - 1

        PFontSize = 12

        ' Deliver-to always uses the invoice's own name and contact.
        If Trim(IvTopRec0.first0) = "" Then
            PrintText(e, Trim(IvTopRec0.name0), 100, T, True)
        Else
            PrintText(e, Trim(IvTopRec0.first0) & "  " & Trim(IvTopRec0.name0), 100, T, True)
        End If

        If Trim(IvTopRec0.contact0) <> "" Then
            T = T + 14
            PrintText(e, Trim(IvTopRec0.contact0), 100, T, True)
        End If

        T = T + 14
        ' The address choice is the reverse of the bill-to block: add2tag0 = 0 prints the
        ' D-prefixed fields here and the main ones when it is set.
        If Val(IvTopRec0.add2tag0) = 0 Then
            PrintText(e, Trim(IvTopRec0.Dadd0), 100, T, True)

            T = T + 14
            If TextWidth(e, Trim(IvTopRec0.Dcity0)) > 300 Then
                PrintText(e, Trim(IvTopRec0.Dcity0), 100, T, True)
                T = T + 14
                PrintText(e, Trim(IvTopRec0.Dpost0), 350, T, True)
            Else
                PrintText(e, Trim(IvTopRec0.Dcity0) & "  " & Trim(IvTopRec0.Dpost0), 100, T, True)
            End If
        Else
            PrintText(e, Trim(IvTopRec0.add0), 100, T, True)

            T = T + 14
            If TextWidth(e, Trim(IvTopRec0.city0)) > 300 Then
                PrintText(e, Trim(IvTopRec0.city0), 100, T, True)
                T = T + 14
                PrintText(e, Trim(IvTopRec0.post0), 350, T, True)
            Else
                PrintText(e, Trim(IvTopRec0.city0) & "  " & Trim(IvTopRec0.post0), 100, T, True)
            End If
        End If

        T = 342

        L = 25

        PFontSize = 10


        PFontSize = 11

    End Sub


End Class

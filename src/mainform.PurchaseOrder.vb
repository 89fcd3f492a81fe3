' Turns a purchase order XML, already loaded into textstr, into a saved invoice. getxml fills the
' header record IvTopRec0 from the order, billTo and delivery-date sections, then matches a
' customer by the first four characters of the order number, asking the user when no match is
' found. It then takes the next free number in the prefix's invoice book and stamps it on the
' customer record. Up to 80 order lines go into ivlist0, priced against the parts list and
' totalled. Finally it adjusts stock, saves, optionally prints, writes a receipt XML and deletes
' or renames the source file.
Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    Sub getxml(ByRef filenam As String)

        Dim custnum As Integer
        Dim qp As Integer
        Dim partcode As String
        Dim num As Integer
        Dim linenum As Integer
        Dim coline As String
        Dim orderno As String = " "
        Dim instanceId As String = " "
        Dim found As Integer

        coline = " "
        orderno = " "
        found = 0
        cleanInvTop(IvTopRec0)
        PForeColor = Color.Black

        'txtref = filename for order
        IvTopRec0.spare10 = xmlName
        num = 1
        ' num is a start position for gettextf, which reads the text between the two tags;
        ' positions carry over between calls, so num is reset to 1 before each new search from the
        ' top.
        instanceId = gettextf(num, textstr, "<sh:InstanceIdentifier>", "</sh:InstanceIdentifier>") 'Always in standard invoice
        'order number is a string number
        num = InStr(textstr, "<orderIdentification>")
        orderno = gettextf(num, textstr, "<uniqueCreatorIdentification>", "</uniqueCreatorIdentification>")
        IvTopRec0.order0 = orderno
        ' Year, month, day order gives a string such as "20090203" that sorts by date; its
        ' characters 1-4 and 5-6 are later read back as year and month for the stock update.
        IvTopRec0.crdate0 = dateyear0 & datemonth0 & dateday0 'sorted by date to find last date ordered"20090203"
        IvTopRec0.time0 = Format$(TimeOfDay, "HH:mm")
        IvTopRec0.IDay0 = dateday0
        IvTopRec0.IMonth0 = datemonth0
        IvTopRec0.IYear0 = dateyear0
        ' This search carries on from num, after the order number.
        coline = gettextf(num, textstr, "<requestedDeliveryDate>", "</requestedDeliveryDate>")
        If Trim(coline) > "" Then
            num = 1
            ' The date is held as yyyy-mm-dd, so "2009-02-03" is rebuilt as "03-02-2009" from
            ' characters 9-10, 6-7 and 1-4.
            Rub = gettextf(num, coline, "<date>", "</date>")
            'orde date
            IvTopRec0.job0 = Mid$(Rub, 9, 2) & "-" & Mid$(Rub, 6, 2) & "-" & Mid$(Rub, 1, 4)
        End If
        'buyer code will be linked to ordered by buyers code.
        num = 1
        coline = gettextf(num, textstr, "<billTo>", "</billTo>") 'Always in standard invoice

        num = 1
        ' Without a billTo block no customer can be matched, so the invoice is abandoned at the
        ' Else.
        If Trim(coline) > "" Then
            num = 1
            Rub = gettextf(num, coline, "<gln>", "</gln>")
            IvTopRec0.MOB0 = Rub      'store GLN but not used yet ready for future compatibility.

            num = 1
            Dim partyNum As Integer
            partyNum = 0

            ' The loop ends only when gettextf leaves num at 0; each pass takes the next party
            ' value in billTo.
            While num <> 0
                Rub = gettextf(num, coline, "<additionalPartyIdentificationValue>", "</additionalPartyIdentificationValue>")
                'This gets the name and address for mailing
                Rub = Rub.Replace("&amp;", "&")
                ' partyNum counts each party value in billTo: 2 is the name, 3 the address, 4 the
                ' phone, 5 the fax. Any others are ignored.
                partyNum = partyNum + 1
                If partyNum = 2 Then
                    IvTopRec0.name0 = Rub
                End If


                'huge assumption
                'address is 3 lines long
                If partyNum = 3 Then
                    ' The address is padded or cut to exactly 50 characters so LastIndexOf always
                    ' finds a space.
                    IvTopRec0.add0 = Mid$(Rub & Space(50), 1, 50) 'some addresses are long truncation needed to fit the screen
                    ' H is a zero-based index, so Mid(..., 1, H) keeps the text before that space
                    ' and the city starts at the space itself; an address shorter than 50 gives H
                    ' = 49, keeping it whole with a blank city.
                    H = IvTopRec0.add0.LastIndexOf(" ")
                    'Finds last space and breaks there to stop wrapping
                    'moves to next line if to big.
                    IvTopRec0.add0 = Mid$(Rub & Space(50), 1, H)
                    IvTopRec0.city0 = Mid$(Rub & Space(90), H + 1, 40)
                End If
                'assume delivery address is the same as the normal
                If partyNum = 3 Then
                    ' Same split as above, giving the delivery address.
                    IvTopRec0.Dadd0 = Mid$(Rub & Space(50), 1, 50) 'some addresses are long truncation needed to fit the screen
                    H = IvTopRec0.Dadd0.LastIndexOf(" ")
                    'Finds last space and breaks there to stop wrapping
                    'moves to next line if to big.
                    IvTopRec0.Dadd0 = Mid$(Rub & Space(50), 1, H)
                    IvTopRec0.Dcity0 = Mid$(Rub & Space(90), H + 1, 40)
                End If

                If partyNum = 4 Then
                    IvTopRec0.ph0 = Rub
                End If
                If partyNum = 5 Then
                    IvTopRec0.fax0 = Rub
                End If
            End While
            'Convert orders to Branch costumer account
            IvTopRec0.post0 = " "
            IvTopRec0.Dpost0 = " "
            ' Repeats until the customer is found, the user cancels, or the user picks an account
            ' whose code matches.
            Do
                qp = 0
                ' Customer and order are matched by the numeric value of their first four
                ' characters, so "0123" and "123 " are equal; slot 1 is skipped because it is
                ' reused below as a catch-all.
                For qp = 2 To custendi
                    If Val(Mid$(custaray0(qp).code0 & "   ", 1, 4)) = Val(Mid$(orderno & "    ", 1, 4)) Then
                        custnum = qp
                        Exit For
                    End If
                Next
                ' qp passes custendi only when no match ended the loop, including when custendi is
                ' below 2.
                If qp > custendi Then
                    ' An empty or non-numeric reply gives Val = 0, which is treated like Cancel.
                    custnum = Val(InputBox("Customer Account Not found for [ " & Mid$(orderno & "    ", 1, 4) & " ] " & vbCr & Trim(IvTopRec0.name0) & vbCr & Trim(IvTopRec0.add0) & vbCr & Trim(IvTopRec0.city0), "Enter the GarroNex Account Number OR 1/Cancel as per order", "1"))
                    If custnum <= 1 Then Exit Do
                    ' The customer list is reloaded before the chosen account is checked against
                    ' the order.
                    Call Loadcust("Anamedata.bw3", custendi, custln)
                    If Val(Mid$(custaray0(custnum).code0 & "   ", 1, 4)) <> Val(Mid$(orderno & "    ", 1, 4)) Then
                        MsgBox("The Branch Number in the Code field dose not match." & vbCr & "BW " & Mid$(custaray0(custnum).code0 & "   ", 1, 4) & " / Order " & Mid$(orderno & "    ", 1, 4))
                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Loop
            ' Only a 0 or negative entry reaches this prompt; "1" drops straight to the catch-all
            ' account.
            If custnum < 1 Then
                If MsgBox("DO YOU WISH TO STOP MAKING INVOICES " & vbCr & "Program will need to close to do this", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.MsgBoxSetForeground) = MsgBoxResult.Yes Then
                    End
                End If
            End If
            ' Account 1 stands in for unknown customers and takes the order's four-character
            ' branch code.
            If custnum <= 1 Then
                custnum = 1
                custaray0(custnum).code0 = Mid$(orderno & "    ", 1, 4)
            End If
            IvTopRec0.code0 = custaray0(custnum).code0
            IvTopRec0.Actnum0 = custnum.ToString & " "
            ' A matched customer replaces the XML name and address with the account's own details
            ' and terms.
            If custnum > 1 Then 'Alternate address look up here
                IvTopRec0.name0 = custaray0(custnum).name0
                IvTopRec0.add0 = custaray0(custnum).add0
                IvTopRec0.city0 = custaray0(custnum).city0
                IvTopRec0.post0 = custaray0(custnum).post0
                IvTopRec0.Dpost0 = custaray0(custnum).Dpost0
                IvTopRec0.term0 = custaray0(custnum).term0
                IvTopRec0.rate0 = custaray0(custnum).rate0
                IvTopRec0.md0 = custaray0(custnum).md0
                IvTopRec0.first0 = custaray0(custnum).first0
                IvTopRec0.LinkedActnum0 = custaray0(custnum).LINK0

                custrec0 = custaray0(custnum)


                ' A fresh five-element contact array is made before the customer's contact record
                ' is loaded into it.
                contactaray0.cLine0 = New contactline(4) {}
                rwmod.loadone("ANamecont.bw1", 0, custnum, 13, 750)

                Call getInvoiceContactF(0)

            Else

                ' Unknown customers get fixed terms and blank first-name and contact fields.
                IvTopRec0.term0 = "30"
                IvTopRec0.rate0 = "R"
                IvTopRec0.md0 = "D"
                IvTopRec0.first0 = Space(15)
                IvTopRec0.contact0 = Space(30)
            End If
        Else
            MsgBox("No GLN Found in XML " & xmlName, MsgBoxStyle.Critical, "INVOICE CAN NOT BE MADE")
            Exit Sub
        End If

        IvTopRec0.Stat0 = "N"
        If xmlUtilfil0.Jobtyp0 = "1" Then IvTopRec0.Stat0 = "J"
        ' Checked last, so a quote setting wins over a job setting.
        If xmlUtilfil0.Qottyp0 = "1" Then IvTopRec0.Stat0 = "Q"
        IvTopRec0.Staff0 = pinSetup0.user0
        IvTopRec0.ServiceMan0 = pinSetup0.user0



        'No numbers just going to find next free number 
        Pre = prefixBox.Text

        IvTopRec0.IPre0 = prefixBox.Text
        ' InvNumber comes back as 0 when the book can't be opened or is full.
        FindEmptyInvoice(Pre & "invtop.iv3", 0, InvNumber, IvTopLn)
        If InvNumber = 0 Then
            MsgBox("Can not open Invoice book (User Cancelled)" & Chr(13) & " OR " & Chr(13) & "Invoice number max size is set to " & AllSetup0.InvPerBook0 & Chr(13) & "And Invoice book " & Pre & " is Full!" & Chr(13) & "Please change Book Prefix first.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' The customer record is loaded, given the new last-invoice details, and saved back.
        Call loadone("Anamedata.bw3", 0, custnum, 10, custln)

        custrec0.credact0 = dateday0 & "-" & datemonth0 & "-" & dateyear0
        'heading for customer account 
        custrec0.lastinv0 = Pre & InvNumber.ToString
        custrec0.lastdate0 = dateday0 & "-" & datemonth0 & "-" & dateyear0

        Call saveone("Anamedata.bw3", 0, custnum, 10, custln)
        'get real line number
        linenum = 1
        ' All 80 line slots are cleared, because every slot is passed to the stock update later,
        ' filled or not.
        qp = 1
        Do
            cleanInvline(ivlist0(qp))
            qp = qp + 1
        Loop Until qp > 80
        qp = 0
        Ivtot = Nothing
        ivtax = Nothing

        ' linenum is the search position for the next order line, so each pass takes the following
        ' multiShipmentOrderLineItem.
        While (1)

            coline = gettextf(linenum, textstr, "<multiShipmentOrderLineItem", "</multiShipmentOrderLineItem")
            ' An 81st line stops the import; the first 80 are kept.
            If Trim(coline) > "" AndAlso qp >= 80 Then
                MsgBox("Invoice Number " & Pre & InvNumber.ToString & " has more than 80 lines Please Check!")
                Exit While
            End If
            If Trim(coline) > "" Then
                qp = qp + 1
                num = 1

                '<additionalTradeItemIdentification>
                '<additionalTradeItemIdentificationType>BUYER_ITEM_CODE</additionalTradeItemIdentificationType>
                '<additionalTradeItemIdentificationValue>ALO11-11</additionalTradeItemIdentificationValue>
                '</additionalTradeItemIdentification>
                '<additionalTradeItemIdentification>
                '<additionalTradeItemIdentificationType>SUPPLIER_ITEM_CODE</additionalTradeItemIdentificationType>
                '<additionalTradeItemIdentificationValue>0284123</additionalTradeItemIdentificationValue>
                '</additionalTradeItemIdentification>

                Rub = gettextf(num, coline, "<value>", "</value>")
                ' The first value element in the line is read as the quantity.
                ivlist0(qp).Qty0 = Format$(Val(Rub), "0.##").padright(6)

                num = 1
                ' The first identification value is the buyer's code; the second call continues
                ' from num and takes the supplier's code.
                partcode = gettextf(num, coline, "<additionalTradeItemIdentificationValue>", "</additionalTradeItemIdentificationValue>")

                Rub = gettextf(num, coline, "<additionalTradeItemIdentificationValue>", "</additionalTradeItemIdentificationValue>")

                ivlist0(qp).partnum0 = Trim(partcode).padright(15)
                ' A buyer code with no leading number, such as "ALO11-11", gives Val = 0, so the
                ' first seven characters of the supplier code ("0284123") are used for the lookup.
                If Val(partcode) = 0 Then partcode = Mid(Rub, 1, 7)

                'Find Product Code and confirm price 
                found = 0
                Dim lineQty As Decimal
                For partrec As Integer = 1 To partarayENDI
                    ' Matching ignores case and surrounding spaces; the first catalogue match
                    ' wins.
                    If UCase(Trim(part0(partrec).catalogNum0)) = UCase(Trim(partcode)) Then
                        ivlist0(qp).partnum0 = part0(partrec).partnum0

                        ivlist0(qp).partname0 = part0(partrec).partname0

                        ivlist0(qp).recordNum0 = partrec.ToString.PadRight(5)
                        ivlist0(qp).FileName0 = Trim(xmlUtilfil0.xmlstockfile0).PadRight(8)
                        found = partrec 'store record number for stock items!.
                        Exit For
                    End If
                Next

                'pricing

                'get product cost
                num = 1
                Rub = gettextf(num, coline, "<netPrice>", "</netPrice>")
                num = 1

                ' The amount is read from inside the netPrice block just taken.
                Rub = gettextf(num, Rub, "<monetaryAmount>", "</monetaryAmount>")


                'Strip off GST calculate on ex price based on franchise

                If found <> 0 Then
                    ' Takes 1/11 off the wholesale price to remove GST: a wholesale of 110 gives
                    ' 100.
                    tot = Val(part0(found).wholeSale0) - Val(part0(found).wholeSale0) / 11

                    ' A difference over one cent from the order's price brings a warning, and the
                    ' list price is used instead.
                    If Val(Rub) - tot > 0.01 Or Val(Rub) - tot < -0.01 Then
                        MsgBox("Pricing in Invoice Number " & Pre & InvNumber.ToString & " May be Wrong Please Check!")
                        ivlist0(qp).cost0 = tot
                    Else
                        ivlist0(qp).cost0 = Trim(Rub).padright(10)
                    End If
                Else
                    ivlist0(qp).cost0 = Trim(Rub).padright(10)
                End If

                num = 1
                Rub = gettextf(num, coline, "<netAmount>", "</netAmount>")
                num = 1
                Rub = gettextf(num, Rub, "<monetaryAmount>", "</monetaryAmount>")

                tax = Val(AllSetup0.taxdefault0)
                ivlist0(qp).tax0 = AllSetup0.taxdefault0

                ' Sell price is cost plus the default tax rate: a cost of 100 at tax 10 gives 110.
                ivlist0(qp).Sell0 = (Val(ivlist0(qp).cost0) + (Val(ivlist0(qp).cost0) * (tax / 100))).ToString
                IvTopRec0.PageLen0 = qp.ToString
                lineQty = Val(ivlist0(qp).Qty0)
                ' Totals add up over lines, so a line of qty 2 at sell 110 and cost 100 adds 220
                ' to Ivtot and 20 to ivtax.
                Ivtot = Ivtot + (Val(ivlist0(qp).Sell0) * lineQty)
                ivtax = ivtax + (Val(ivlist0(qp).cost0) * lineQty * (tax / 100))

            Else
                Exit While
            End If
        End While

        IvTopRec0.invTotal0 = Format$(Ivtot, "0.00")
        IvTopRec0.invtaxtot0 = Format$(ivtax, "0.00")
        ' Every slot from 1 to 80 is passed to the stock update, filled or not, with the month and
        ' year taken from crdate0.
        For qp = 1 To 80
            AdjustStockAndSales(1, ivlist0(qp), _
                            IvTopRec0.Stat0,
                            Val(Mid(Trim(IvTopRec0.crdate0), 5, 2)),
                            Val(Mid(Trim(IvTopRec0.crdate0), 1, 4)), 0) '1:inv, or, 2: quote, 3: reorder
        Next qp
        ' num is not reset here, so the search begins wherever the last lookup left it.
        coline = gettextf(num, textstr, "<totalMonetaryAmountOfOrder>", "</totalMonetaryAmountOfOrder>")
        If Trim(coline) > "" Then
            num = 1
            Rub = gettextf(num, coline, "<monetaryAmount>", "</monetaryAmount>")
        End If
        'comments 
        coline = gettextf(num, textstr, "<additionalOrderLineInstruction>", "</additionalOrderLineInstruction>") 'Always in standard invoice
        If Trim(coline) > "" Then
            num = 1
            ' Steps through every longText in the block until gettextf sets num to 0.
            While num <> 0
                Rub = gettextf(num, coline, "<longText>", "</longText>")
            End While
        End If
        coline = gettextf(num, textstr, "<additionalOrderInstruction>", "</additionalOrderInstruction>") 'Always in standard invoice
        If Trim(coline) > "" Then
            num = 1
            While num <> 0
                Rub = gettextf(num, coline, "<longText>", "</longText>")
            End While
        End If


        ' The invoice is saved before any printing or receipt output.
        saveInvoice(Pre, InvNumber)

        If xmlUtilfil0.devdock0 = "1" Then
            ' With docket printing on, the invoice prints in the configured layout, twice when
            ' IxTwo0 is 1.
            viewtype = Val(CompSetup0.InvLayout0)
            If Val(CompSetup0.IxTwo0) = 1 Then
                copys = 2
            Else
                copys = 1
            End If
            J = 0
            P = 1
            alinex = Val(CompSetup0.LEFTaline0) * 3.78
            aliney = Val(CompSetup0.TOPaline0) * 3.78

            pageNum = 1
            ' Page and total counters are cleared so each print run starts on page 1 with zero
            ' totals.
            temptot = Nothing
            tot = Nothing
            subtot = Nothing
            Gtot = Nothing
            My.Application.DoEvents()
            PrintDoc1.Print()
        End If


        Call writeReceiptXml(instanceId)

        ' Printing the order as well uses layout 8, with the same counter resets.
        If xmlUtilfil0.printord0 Then
            J = 0
            alinex = Val(CompSetup0.LEFTaline0) * 3.78
            aliney = Val(CompSetup0.TOPaline0) * 3.78
            viewtype = 8
            pageNum = 1
            temptot = Nothing
            tot = Nothing
            subtot = Nothing
            Gtot = Nothing
            My.Application.DoEvents()
            PrintDoc1.Print()
        End If

        ' The source file is deleted, or renamed with the XML name and the new invoice number so
        ' it won't be picked up again.
        If xmlUtilfil0.killord0 = "1" Then
            Kill(NetPath & filefolder & filenam)
        Else
            Rename(NetPath & filefolder & filenam, NetPath & filefolder & xmlName & "-" & Pre & InvNumber.ToString & ".xml")
        End If

    End Sub

End Class

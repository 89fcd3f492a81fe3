' Turns a web order held as XML text into a saved invoice, and writes an XML application receipt
' acknowledgement for the current invoice. getWebXml reads tags from the shared textstr into
' IvTopRec0 and ivlist0 and picks a customer account by e-mail or by hand. It then claims a free
' invoice number, records the sale on the customer record, posts stock and sales, saves and
' optionally prints, and finally deletes or renames the source file. writeReceiptXml reads
' IvTopRec0 fields such as crdate0, time0 and order0, which getWebXml fills, plus the HEAD0
' entries, and builds the acknowledgement as a standard business document under NetPath\XML.
Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the acknowledgement by hand-written string concatenation, not an XML library, so each
    ''' value goes out exactly as prepared here; fileorderno is written under the acknowledgement's
    ''' own identification and, with a CMD- prefix, as the original command identifier.
    ''' </summary>
    Sub writeReceiptXml(ByRef fileorderno As String)

        ' Covers only the clipboard and directory steps, so a busy clipboard or an existing folder
        ' does not stop the file from being written.
        On Error Resume Next

        ' Leaves the current customer's e-mail on the clipboard; custrec0 is whichever record was
        ' last loaded into it.
        Clipboard.Clear()
        Clipboard.SetText(custrec0.email0)


        IO.Directory.CreateDirectory(NetPath & "XML")
        ' Set before the xmlclean calls below, which read the HEAD0 text.
        xmlCleantag = 1

        ' From here on any error, including a failing Substring in the parsing below, goes to err.
        On Error GoTo err
        Dim order1 As IO.StreamWriter
        Dim orderFullName As String



        Dim preText As String
        Dim orderno As String
        preText = Trim(xmlclean(HEAD0(1).textdata0))
        orderno = Trim(xmlclean(HEAD0(2).textdata0))

        Dim nam As String
        Dim add As String
        Dim pos As String
        Dim pho As String
        Dim country As String
        Dim ocountry As String
        Dim salutation As String
        Dim firstname As String
        Dim lastname As String
        Dim accID As String
        Dim emailm As String


        ' The last word of the name field is split off, then the next word back; for "SMITH JOHN
        ' 555", pho is "555", lastname "SMITH" and firstname "JOHN". The field needs at least one
        ' space, or the Substring call raises an error and no file is written.
        nam = Trim(xmlclean(HEAD0(3).textdata0))
        pho = Trim(nam.Substring(nam.LastIndexOf(" ")))
        firstname = " "
        salutation = " "
        lastname = " "
        nam = Trim(nam.Substring(0, nam.LastIndexOf(" ")))
        If nam.LastIndexOf(" ") > 0 Then lastname = Trim(nam.Substring(0, nam.LastIndexOf(" ")))

        If nam.LastIndexOf(" ") > 0 Then firstname = UCase(Trim(nam.Substring(nam.LastIndexOf(" "))))


        add = UCase(Trim(xmlclean(HEAD0(4).textdata0)))
        accID = "0"

        ' accID is the text before the character that precedes the last F; for "123 F45M" the last
        ' F is at index 4, so Substring(0, 3) gives "123" to xmlnumber.
        If add.LastIndexOf("F") > 0 Then accID = xmlnumber(add.Substring(0, add.LastIndexOf("F") - 1))

        ' For "123 F45M" the last F is at index 4 and the last M at 7, so the three characters
        ' "F45" go to xmlnumber.
        emailm = "0"
        ' Needs both an M and an F in add; otherwise emailm stays "0".
        ' The M number follows the F number: the text from the last F up to the last M.
        If InStr(add, "M") > 0 And InStr(add, "F") > 0 Then emailm = xmlnumber(add.Substring(add.LastIndexOf("F"), add.LastIndexOf("M") - add.LastIndexOf("F")))
        'Checked add, because the first part of the mailing address keeps changeing the F may be missing.

        pos = xmlnumber(Trim(HEAD0(5).textdata0))

        add = UCase(Trim(xmlclean(HEAD0(8).textdata0)))

        ' Padding with 13 spaces keeps both Substring calls in range for short text: the first 13
        ' characters become the identifier used as sender and gln, and the rest, trimmed, goes to
        ' ocountry.
        ocountry = Trim((add & Space(13)).Substring(13))
        country = xmlnumber((add & Space(13)).Substring(0, 13))

        Dim [cDate] As String
        ' crdate0 holds YYYYMMDD digits (as built in getWebXml) and time0 HH:MM, giving
        ' YYYY-MM-DDTHH:MM:00.000+08:00; the same stamp is used for creation, original creation
        ' and received times.
        [cDate] = Mid(IvTopRec0.crdate0, 1, 4) & "-" & Mid(IvTopRec0.crdate0, 5, 2) & "-" & Mid(IvTopRec0.crdate0, 7, 2) & "T" & IvTopRec0.time0 & ":00.000+08:00"

        Dim shipto As String
        Dim orderno2 As String
        ' The four-digit year from crdate0 plus the record number; it identifies the document and,
        ' with MSG-, TRA- and CMD- prefixes, the message, transaction and command.
        orderno2 = Mid(IvTopRec0.crdate0, 1, 4) & Trim(IvTopRec0.recordnum0)
        ' Fixed value written as the receiver identifier and as every gln inside the
        ' acknowledgement body.
        shipto = "9377778020419"

        ' The order number written under originalEntityIdentification comes from IvTopRec0,
        ' replacing the value read from HEAD0(2).
        orderno = Trim(IvTopRec0.order0)
        ' For prefix "A" and record number 12 this is NetPath\XML\ORA-A12.XML.
        orderFullName = NetPath & "XML\ORA-" & IvTopRec0.IPre0 & Trim(IvTopRec0.recordnum0) & ".XML"

        ' A new StreamWriter replaces any existing file of that name and writes UTF-8, matching
        ' the declaration written next.
        order1 = New IO.StreamWriter(orderFullName)

        order1.Write("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & "?> " & vbCrLf)
        order1.Write("<sh:StandardBusinessDocument xmlns:sh=" & Chr(34) & "http://www.unece.org/cefact/namespaces/StandardBusinessDocumentHeader" & Chr(34) & " xmlns:eanucc=" & Chr(34) & "urn:ean.ucc:2" & Chr(34) & " xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) & " xsi:schemaLocation=" & Chr(34) & "http://www.unece.org/cefact/namespaces/StandardBusinessDocumentHeader ..\Schemas\sbdh\StandardBusinessDocumentHeader.xsd urn:ean.ucc:2 ..\Schemas\ApplicationReceiptAcknowledgementProxy.xsd" & Chr(34) & "> " & vbCrLf)
        order1.Write("<sh:StandardBusinessDocumentHeader>" & vbCrLf)
        order1.Write("<sh:HeaderVersion>1.0</sh:HeaderVersion>" & vbCrLf)
        order1.Write("<sh:Sender>" & vbCrLf)
        ' The sender identifier is the first 13 characters of HEAD0(8), so that field decides who
        ' the document claims to come from.
        order1.Write("<sh:Identifier Authority=" & Chr(34) & "EAN.UCC" & Chr(34) & ">" & country & "</sh:Identifier>" & vbCrLf)
        order1.Write("</sh:Sender>" & vbCrLf)
        order1.Write("<sh:Receiver>" & vbCrLf)
        order1.Write("<sh:Identifier Authority=" & Chr(34) & "EAN.UCC" & Chr(34) & ">" & shipto & "</sh:Identifier>" & vbCrLf)
        order1.Write("</sh:Receiver>" & vbCrLf)
        order1.Write("<sh:DocumentIdentification>" & vbCrLf)
        order1.Write("<sh:Standard>EAN.UCC</sh:Standard>" & vbCrLf)
        order1.Write("<sh:TypeVersion>2.0.2</sh:TypeVersion>" & vbCrLf)
        order1.Write("<sh:InstanceIdentifier>" & orderno2 & "</sh:InstanceIdentifier>" & vbCrLf)
        order1.Write("<sh:Type>ApplicationReceiptAcknowledgement</sh:Type>" & vbCrLf)
        order1.Write("<sh:CreationDateAndTime>" & [cDate] & "</sh:CreationDateAndTime>" & vbCrLf)
        order1.Write("</sh:DocumentIdentification>" & vbCrLf)
        order1.Write("</sh:StandardBusinessDocumentHeader>" & vbCrLf)


        order1.Write("<eanucc:message>" & vbCrLf)
        order1.Write("<entityIdentification>" & vbCrLf)
        order1.Write("<uniqueCreatorIdentification>MSG-" & orderno2 & "</uniqueCreatorIdentification>" & vbCrLf)
        order1.Write("<contentOwner>" & vbCrLf)
        order1.Write("<gln>" & country & "</gln>" & vbCrLf)
        order1.Write("</contentOwner>" & vbCrLf)
        order1.Write("</entityIdentification>" & vbCrLf)

        order1.Write("<eanucc:transaction>" & vbCrLf)
        order1.Write("<entityIdentification>" & vbCrLf)
        order1.Write("<uniqueCreatorIdentification> TRA-" & orderno2 & "</uniqueCreatorIdentification>" & vbCrLf)
        order1.Write("<contentOwner>" & vbCrLf)
        order1.Write("<gln>" & country & "</gln>" & vbCrLf)
        order1.Write("</contentOwner>" & vbCrLf)
        order1.Write("</entityIdentification>" & vbCrLf)

        order1.Write("<command>" & vbCrLf)
        order1.Write("<eanucc:documentCommand>" & vbCrLf)
        order1.Write("<documentCommandHeader type=" & Chr(34) & "ADD" & Chr(34) & ">" & vbCrLf)
        order1.Write("<entityIdentification>" & vbCrLf)
        order1.Write("<uniqueCreatorIdentification> CMD-" & orderno2 & "</uniqueCreatorIdentification>" & vbCrLf)
        order1.Write("<contentOwner>" & vbCrLf)
        order1.Write("<gln>" & country & "</gln>" & vbCrLf)
        order1.Write("</contentOwner>" & vbCrLf)
        order1.Write("</entityIdentification>" & vbCrLf)
        order1.Write("</documentCommandHeader>" & vbCrLf)

        order1.Write("<documentCommandOperand>" & vbCrLf)
        order1.Write("<eanucc:applicationReceiptAcknowledgement creationDateTime=" & Chr(34) & [cDate] & Chr(34) & " documentStatus=" & Chr(34) & "ORIGINAL" & Chr(34) & ">" & vbCrLf)
        order1.Write("<contentVersion>" & vbCrLf)
        order1.Write("<versionIdentification>2.0.2</versionIdentification>" & vbCrLf)
        order1.Write("</contentVersion>" & vbCrLf)
        order1.Write("<documentStructureVersion>" & vbCrLf)
        order1.Write("<versionIdentification>2.0.2</versionIdentification>" & vbCrLf)
        order1.Write("</documentStructureVersion>" & vbCrLf)

        order1.Write("<applicationReceiptAcknowledgementIdentification>" & vbCrLf)
        ' fileorderno, passed in by the caller, identifies this acknowledgement; the order's own
        ' number is written further down.
        order1.Write("<uniqueCreatorIdentification>" & fileorderno & "</uniqueCreatorIdentification>" & vbCrLf)
        order1.Write("<contentOwner>" & vbCrLf)
        order1.Write("<gln>" & shipto & "</gln>" & vbCrLf)
        order1.Write("</contentOwner>" & vbCrLf)
        order1.Write("</applicationReceiptAcknowledgementIdentification>" & vbCrLf)
        order1.Write("<sBDHApplicationReceiptAcknowledgement>" & vbCrLf)
        order1.Write("<statusType>RECEIVED</statusType>" & vbCrLf)
        order1.Write("<commandApplicationReceiptAcknowledgement>" & vbCrLf)
        order1.Write("<originalCommandType>ADD</originalCommandType>" & vbCrLf)
        order1.Write("<statusType>RECEIVED</statusType>" & vbCrLf)
        order1.Write("<originalEntityIdentification>" & vbCrLf)
        order1.Write("<uniqueCreatorIdentification>CMD-" & fileorderno & "</uniqueCreatorIdentification>" & vbCrLf)
        order1.Write("<contentOwner>" & vbCrLf)
        order1.Write("<gln>" & shipto & "</gln>" & vbCrLf)
        order1.Write("</contentOwner>" & vbCrLf)
        order1.Write("</originalEntityIdentification>" & vbCrLf)
        order1.Write("<documentApplicationReceiptAcknowledgement>" & vbCrLf)
        order1.Write("<originalDocumentCreationDateTime>" & [cDate] & "</originalDocumentCreationDateTime>" & vbCrLf)
        ' The acknowledged document's type and its status are written as fixed values; only
        ' identifiers and the time stamp vary per order.
        order1.Write("<originalDocumentType>34</originalDocumentType>" & vbCrLf)
        order1.Write("<statusType>RECEIVED</statusType>" & vbCrLf)
        order1.Write("<originalDocumentReceivedDateTime>" & [cDate] & "</originalDocumentReceivedDateTime>" & vbCrLf)
        order1.Write("<originalEntityIdentification>" & vbCrLf)
        order1.Write("<uniqueCreatorIdentification>" & orderno & "</uniqueCreatorIdentification>" & vbCrLf)
        order1.Write("<contentOwner>" & vbCrLf)
        order1.Write("<gln>" & shipto & "</gln>" & vbCrLf)
        order1.Write("</contentOwner>" & vbCrLf)
        order1.Write("</originalEntityIdentification>" & vbCrLf)
        order1.Write("</documentApplicationReceiptAcknowledgement>" & vbCrLf)
        order1.Write("</commandApplicationReceiptAcknowledgement>" & vbCrLf)
        order1.Write("</sBDHApplicationReceiptAcknowledgement>" & vbCrLf)
        order1.Write("</eanucc:applicationReceiptAcknowledgement>" & vbCrLf)
        order1.Write("</documentCommandOperand>" & vbCrLf)


        order1.Write("</eanucc:documentCommand>" & vbCrLf)
        order1.Write("</command>" & vbCrLf)
        order1.Write("</eanucc:transaction>" & vbCrLf)

        order1.Write("</eanucc:message>" & vbCrLf)

        order1.Write("</sh:StandardBusinessDocument>" & vbCrLf)
        ' The file is complete only after Close; an error before this leaves the writer open and
        ' the file partly written.
        order1.Close()
        Exit Sub
err:
        ' Error 70 is Permission denied, for example when the file is locked; the code counts to a
        ' million as a pause and Resume runs the failing statement again, with no limit on
        ' retries.
        If Err.Number = 70 Then
            Dim a As Integer
            a = 1
            Do
                a = a + 1
            Loop Until a > 1000000
            Resume
        End If
        ' Reset closes files opened with VB file I/O before the message names the file and the
        ' error.
        Reset()
        MsgBox(orderFullName & " could not be Saved " & Str(Err.Number) & " - " & Err.Description)
        Exit Sub

    End Sub


    Public Sub getWebXml(ByRef filenam As String)

        Dim CL As Integer
        Dim HL As Integer
        Dim cus As Integer
        Dim iv As Integer

        Dim email0 As String

        Dim item As String
        Dim sku As String

        Dim ordno As String

        item = " "

        ' Clears the header record so fields missing from the XML do not keep values from the
        ' previous invoice.
        cleanInvTop(IvTopRec0)
        Printing.PForeColor = Color.Black
        IvTopRec0.spare10 = xmlName

        CL = 1

        ' CL is set back to 1 before each header lookup, so no lookup depends on where the
        ' previous one left it.
        IvTopRec0.job0 = gettextf(CL, textstr, "<InvoiceNumber>", "</InvoiceNumber>")

        CL = 1
        ordno = gettextf(CL, textstr, "<OrderNumber>", "</OrderNumber>")

        IvTopRec0.order0 = ordno

        CL = 1
        ' Val and Format pad each part, so year 7, month 3 and day 9 give "0007", "03" and "09";
        ' crdate0 is the eight-digit YYYYMMDD string that writeReceiptXml and the stock update cut
        ' up by position.
        Rub = Format(Val(gettextf(CL, textstr, "<InvoiceYear>", "</InvoiceYear>")), "0000")

        CL = 1
        Rub = Rub & Format(Val(gettextf(CL, textstr, "<InvoiceMonth>", "</InvoiceMonth>")), "00")

        CL = 1
        Rub = Rub & Format(Val(gettextf(CL, textstr, "<InvoiceDay>", "</InvoiceDay>")), "00")
        IvTopRec0.crdate0 = Rub

        CL = 1
        IvTopRec0.time0 = gettextf(CL, textstr, "<Time>", "</Time>")

        ' Day, month and year fields take the shared current date, while crdate0 keeps the date
        ' from the order.
        IvTopRec0.IDay0 = dateday0
        IvTopRec0.IMonth0 = datemonth0
        IvTopRec0.IYear0 = dateyear0

        CL = 1
        IvTopRec0.PaymentType0 = gettextf(CL, textstr, "<PaymentType>", "</PaymentType>")

        CL = 1
        IvTopRec0.first0 = gettextf(CL, textstr, "<FirstName>", "</FirstName>")

        CL = 1
        IvTopRec0.name0 = gettextf(CL, textstr, "<LastName>", "</LastName>")


        CL = 1
        IvTopRec0.add0 = gettextf(CL, textstr, "<BillingAddress>", "</BillingAddress>")

        CL = 1
        IvTopRec0.city0 = gettextf(CL, textstr, "<BillingCity>", "</BillingCity>")

        CL = 1
        IvTopRec0.post0 = gettextf(CL, textstr, "<BillingPostcode>", "</BillingPostcode>")

        CL = 1
        email0 = gettextf(CL, textstr, "<Email>", "</Email>")
        IvTopRec0.emailIv0 = email0

        CL = 1
        IvTopRec0.ph0 = gettextf(CL, textstr, "<Phone>", "</Phone>")

        CL = 1
        IvTopRec0.Dadd0 = gettextf(CL, textstr, "<ShippingAddress>", "</ShippingAddress>")

        CL = 1
        IvTopRec0.Dcity0 = gettextf(CL, textstr, "<ShippingCity>", "</ShippingCity>")

        CL = 1
        IvTopRec0.Dpost0 = gettextf(CL, textstr, "<ShippingPostcode>", "</ShippingPostcode>")
        Do
            'finds customer
            cus = 0

            ' E-mails shorter than 8 characters skip the search and leave cus at 0, and record 1 is
            ' never searched; if no match is confirmed, the For leaves cus at custendi + 1. Either
            ' way the account is asked for below.
            If Len(Trim(email0)) >= 8 Then
                For cus = 2 To custendi
                    If LCase(Trim(custaray0(cus).email0)) = LCase(Trim(email0)) Then
                        If MsgBox(cus & "A customer was found > " & custaray0(cus).name0 & vbCr & "Is this customer the same as > " & IvTopRec0.name0, vbYesNo) = vbYes Then Exit For
                    End If
                Next 'cus
            End If
            ' Only an index confirmed by the user inside the range ends the search.
            If cus > 1 And cus <= custendi Then
                Exit Do
            End If
            ' Val of a cancelled box or non-numeric text is 0, so cancel, 0 and the default 1 all
            ' give the record-1 path.
            cus = Val(InputBox("Customer Account Not found for [ " & Mid(ordno & "    ", 1, 4) & " ] " & vbCr & Trim(IvTopRec0.name0) & vbCr & Trim(IvTopRec0.add0) & vbCr & Trim(IvTopRec0.city0), "Enter the GarroNex Account Number OR 1/Cancel as per order", "1"))

            If cus <= 1 Then
                Exit Do
            End If

            ' Reloads the customer array before the branch check; a mismatch shows both codes and
            ' starts the e-mail search again.
            Loadcust("Anamedata.bw3", custendi, custln)
            ' The first four characters of the account code and of the order number are compared
            ' as numbers, so "0012" and "12  " match.
            If Val(Mid(custaray0(cus).code0 & "   ", 1, 4)) <> Val(Mid(ordno & "    ", 1, 4)) Then
                MsgBox("The Branch Number in the Code field dose not match." & vbCr & "BW " & Mid(custaray0(cus).code0 & "   ", 1, 4) & " / Order " & Mid(ordno & "    ", 1, 4))
            Else
                Exit Do
            End If
        Loop


        ' Record 1 takes the order's first four characters as its code and is used for any order
        ' with no chosen account.
        If cus <= 1 Then
            cus = 1
            custaray0(cus).code0 = Mid(ordno & "    ", 1, 4)
        End If
        IvTopRec0.code0 = custaray0(cus).code0


        IvTopRec0.Actnum0 = cus.ToString & " "


        If cus > 1 Then
            IvTopRec0.term0 = custaray0(cus).term0
            IvTopRec0.rate0 = custaray0(cus).rate0
            IvTopRec0.md0 = custaray0(cus).md0
            IvTopRec0.MOB0 = custaray0(cus).MOB0
            IvTopRec0.LinkedActnum0 = custaray0(cus).LINK0
            custrec0 = custaray0(cus)
            ' Replaces the contact lines with five empty ones (0 to 4) before the account's
            ' contact record is loaded into them.
            contactaray0.cLine0 = New contactline(4) {}
            loadone("ANamecont.bw1", 0, cus, 13, 750)
            getInvoiceContactF(0)
        Else
            ' Orders with no account get fixed terms, rate and md values and a blank 30-character
            ' contact.
            IvTopRec0.term0 = "30"
            IvTopRec0.rate0 = "R"
            IvTopRec0.md0 = "D"
            IvTopRec0.contact0 = Space(30)
        End If

        IvTopRec0.Stat0 = "N"
        ' Q is tested last, so when both job and quote types are set the invoice becomes a quote.
        If xmlUtilfil0.Jobtyp0 = "1" Then IvTopRec0.Stat0 = "J"
        If xmlUtilfil0.Qottyp0 = "1" Then IvTopRec0.Stat0 = "Q"

        IvTopRec0.Staff0 = pinSetup0.user0
        IvTopRec0.ServiceMan0 = pinSetup0.user0

        Pre = prefixBox.Text
        IvTopRec0.IPre0 = prefixBox.Text
        ' FindEmptyInvoice leaves InvNumber at 0 when no free number is found or the user cancels.
        FindEmptyInvoice(Pre & "invtop.iv3", 0, InvNumber, IvTopLn)

        If InvNumber = 0 Then
            MsgBox("Can not open Invoice book (User Cancelled)" & vbCr & " OR " & vbCr & "Invoice number max size is set to " & AllSetup0.InvPerBook0 & vbCr & "And Invoice book " & Pre & " is Full!" _
                   & vbCr & "Please change Book Prefix first.", vbCritical)
            ' Jumping to fin saves nothing, leaves the customer record alone and keeps the source
            ' file in place.
            GoTo fin
        End If

        ' The customer record is reread from the file, updated with today's date and the new
        ' invoice number (for example "A123"), and written back; with no account this is record 1.
        loadone("Anamedata.bw3", 0, cus, 10, custln)
        custrec0.credact0 = dateday0 & "-" & datemonth0 & "-" & dateyear0
        custrec0.lastinv0 = Pre & InvNumber.ToString
        custrec0.lastdate0 = dateday0 & "-" & datemonth0 & "-" & dateyear0
        saveone("Anamedata.bw3", 0, cus, 10, custln)


        iv = 1
        CL = 1

        ' All 80 line slots are cleared, since every one of them is passed to the stock update
        ' later.
        For CL = 1 To 80
            cleanInvline(ivlist0(CL))
        Next
        CL = 0
        Do

            ' iv is not reset between items, and the number attribute must be exactly CL + 1;
            ' items are read in sequence until a number is missing, so with items 1, 2 and 4 only
            ' 1 and 2 are read.
            item = gettextf(iv, textstr, "<InvoiceItem number=" & Chr(34) & (CL + 1).ToString & Chr(34), "</InvoiceItem")
            ' The limit is 80 lines, as for a PO_ order. The lines already read stay on the invoice.
            If Trim(item) > "" AndAlso CL >= 80 Then
                MsgBox("Invoice Number " & Pre & InvNumber.ToString & " has more than 80 lines Please Check!")
                Exit Do
            End If
            If Trim(item) > "" Then
                CL = CL + 1

                HL = 1
                Rub = gettextf(HL, item, "<ItemQty>", "</ItemQty>")
                ' Format "0.##" drops trailing zeros, so "2.500" becomes "2.5", then the text is
                ' padded to 6 characters.
                ivlist0(CL).Qty0 = Format(Val(Rub), "0.##").PadRight(6)

                HL = 1
                sku = gettextf(HL, item, "<ItemSKU>", "</ItemSKU>")
                ivlist0(CL).partnum0 = Trim(sku).PadRight(15)

                HL = 1
                Rub = gettextf(HL, item, "<ItemName>", "</ItemName>")
                ivlist0(CL).partname0 = Trim(Rub).PadRight(45)

                HL = 1


                Rub = gettextf(HL, item, "<ItemPriceExclGST>", "</ItemPriceExclGST>")

                HL = 1
                tot = Val(gettextf(HL, item, "<ItemQty>", "</ItemQty>"))

                ' The excl-GST price is treated as the line total and divided by the quantity for
                ' a unit cost; price 30 and quantity 3 give 10, and quantity 0 divides by 1.
                If tot = 0 Then tot = 1
                Rub = (Val(Rub) / tot).ToString
                ivlist0(CL).cost0 = Trim(Rub).PadRight(10)

                ' The SKU is matched, trimmed and case-insensitive, against groupNam0; the first
                ' match replaces the web part number and name with the stock record's and stores
                ' its index and stock file name; with no match the web values stay.
                For partCount As Integer = 1 To partarayENDI
                    If UCase(Trim(part0(partCount).groupNam0)) = UCase(Trim(sku)) Then
                        ivlist0(CL).partnum0 = part0(partCount).partnum0
                        ivlist0(CL).partname0 = part0(partCount).partname0
                        ivlist0(CL).recordNum0 = partCount.ToString.PadRight(5)
                        ivlist0(CL).FileName0 = Trim(xmlUtilfil0.xmlstockfile0).PadRight(8)
                        Exit For
                    End If
                Next
                tax = Val(AllSetup0.taxdefault0)
                ivlist0(CL).tax0 = AllSetup0.taxdefault0

                ' The sell price adds the default tax to the unit cost; cost 10 with tax 15 gives
                ' 11.5.
                ivlist0(CL).Sell0 = (Val(ivlist0(CL).cost0) + Val(ivlist0(CL).cost0) * (tax / 100)).ToString

                ' PageLen0 ends up holding the number of lines read.
                IvTopRec0.PageLen0 = CL.ToString
            Else
                Exit Do
            End If
        Loop
        For CL = 1 To 80

            ' Each of the 80 slots is posted, with the month and year taken by position from
            ' crdate0.
            AdjustStockAndSales(1, ivlist0(CL), IvTopRec0.Stat0, Val(Mid(Trim(IvTopRec0.crdate0), 5, 2)), Val(Mid(Trim(IvTopRec0.crdate0), 1, 4)), 0)
        Next 'CL
        saveInvoice(Pre, InvNumber)

        If xmlUtilfil0.printord0 Then
            J = 0
            ' Alignment and running totals are reset so the print routine starts this invoice from
            ' its first page.
            Printing.alinex = Val(CompSetup0.LEFTaline0) * 3.78
            Printing.aliney = Val(CompSetup0.TOPaline0) * 3.78
            viewtype = 9
            pageNum = 1
            temptot = 0
            tot = 0
            subtot = 0
            Gtot = 0


            ' Lets pending window messages run before printing starts.
            My.Application.DoEvents()

            PrintDoc1.Print()
        End If
        ' The source file is deleted, or renamed in its folder to xmlName-prefix-number.xml, so
        ' for prefix A and invoice 123 it ends in "-A123.xml".
        If xmlUtilfil0.killord0 = "1" Then
            Kill(NetPath & filefolder & filenam)
        Else
            Rename(NetPath & filefolder & filenam, NetPath & filefolder & xmlName & "-" & Pre & InvNumber.ToString & ".xml")
        End If


fin:

    End Sub

End Class

''' <summary>
''' Routines the forms and rwmod share: tag text from the order files, blank records, dates and
''' tax years, the year's sales file, the customer's contact and starting another program.
''' </summary>
Public Module routines

    ''' <summary>
    ''' The text between starttag and the next endtag, searched from pos (1-based; below 1 searches
    ''' from the start). pos moves past the endtag; when either tag is missing the result is "" and
    ''' pos is 0, which ends the callers' While num &lt;&gt; 0 loops.
    ''' </summary>
    Public Function gettextf(ByRef pos As Integer, ByVal text As String, ByVal starttag As String, ByVal endtag As String) As String
        Dim startAt As Integer, endAt As Integer
        If pos < 1 Then pos = 1
        startAt = InStr(pos, text, starttag)
        If startAt > 0 Then endAt = InStr(startAt + Len(starttag), text, endtag)
        If startAt = 0 Or endAt = 0 Then
            pos = 0
            Return ""
        End If
        pos = endAt + Len(endtag)
        Return Mid(text, startAt + Len(starttag), endAt - startAt - Len(starttag))
    End Function

    ''' <summary>The order's name as it is kept, printed and used in the renamed file.</summary>
    Public Function BCaseF(ByVal ordername As String) As String
        Return Trim(ordername)
    End Function

    ''' <summary>A copy of rec with every fixed-length field blanked to spaces.</summary>
    Private Function BlankRec(ByVal rec As ValueType) As ValueType
        Dim fixedLen As VBFixedStringAttribute
        For Each field As Reflection.FieldInfo In rec.GetType.GetFields
            fixedLen = Attribute.GetCustomAttribute(field, GetType(VBFixedStringAttribute))
            If fixedLen IsNot Nothing Then field.SetValue(rec, Space(fixedLen.Length))
        Next
        Return rec
    End Function

    Public Sub cleanInvTop(ByRef rec As InvTop)
        rec = BlankRec(rec)
    End Sub

    Public Sub cleanInvline(ByRef rec As InvLine)
        rec = BlankRec(rec)
    End Sub

    Public Sub ClearcustRecord()
        custrec0 = BlankRec(custrec0)
    End Sub

    ''' <summary>Today's day, month and year, and the separator printed between them.</summary>
    Public Sub loaddate()
        dateday0 = Format(Now, "dd")
        datemonth0 = Format(Now, "MM")
        dateyear0 = Format(Now, "yyyy")
        datedash0 = "-"
    End Sub

    ''' <summary>
    ''' The tax year a month falls in. It runs July to June and is named by the year it ends in:
    ''' June 2026 is in 2026, July 2026 in 2027.
    ''' </summary>
    Public Function taxYearF(ByVal monthin As Integer, ByVal yearin As Integer) As Integer
        If monthin >= 7 Then Return yearin + 1
        Return yearin
    End Function

    Public Sub TaxYearSet()
        taxyear = taxYearF(Month(Now), Year(Now))
    End Sub

    ''' <summary>
    ''' The tax held in one sell price, so that sell less it is the ex-tax price. Tax added before
    ''' the markup is the rate on the cost; otherwise the sell price holds it: at 10, 110 holds 10.
    ''' </summary>
    Public Function GetTaxF(ByVal cost As Decimal, ByVal sell As Decimal, ByVal taxrate As Decimal, ByVal TaxBeforMarkup As Integer) As Decimal
        If TaxBeforMarkup = 1 Then Return cost * taxrate / 100
        Return sell * taxrate / (100 + taxrate)
    End Function

    ''' <summary>
    ''' Starts a sales file: one cleared 13-entry sales record for each record of the stock file,
    ''' under the same record number, from firstrec to lastrec (0 and 0: the whole stock file).
    ''' </summary>
    Public Sub resetsalesFile(ByVal stockname As String, ByVal salesname As String, ByVal firstrec As Integer, ByVal lastrec As Integer, ByVal ln As Integer)
        Dim k As Integer
        On Error GoTo OE10
        If firstrec < 1 Then firstrec = 1
        If lastrec < 1 Then lastrec = FileLen(NetPath & stockname) \ 448
        salefileRec0.salesmonth0 = New salerec(12) {}
        For k = 0 To 12
            salefileRec0.salesmonth0(k) = BlankRec(salefileRec0.salesmonth0(k))
        Next
        FileOpen(1, NetPath & salesname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        For k = firstrec To lastrec
            FilePut(1, salefileRec0.salesmonth0, k, False)
        Next
        FileClose(1)
        Exit Sub
OE10:
        FileClose(1)
        MsgBox(salesname & " Sales file could not be started " & Str(Err.Number) & " - " & Err.Description)
    End Sub

    ''' <summary>
    ''' Sets the invoice's contact from the customer's chosen contact line (contactNum0, 1 to 5) in
    ''' contactaray0. contactFor says whose contact is set; 0 is the invoice's.
    ''' </summary>
    Public Sub getInvoiceContactF(ByVal contactFor As Integer)
        Dim n As Integer = Val(custrec0.contactNum0)
        If n < 1 Or n > 5 Then n = 1
        IvTopRec0.contact0 = contactaray0.cLine0(n - 1).contact0
    End Sub

    ''' <summary>
    ''' Starts a program that stands in the start folder (where Util.fil is read, not NetPath).
    ''' </summary>
    Public Sub loadprogramNoDir(ByVal progname As String)
        On Error GoTo OE10
        Process.Start(IO.Path.Combine(CurDir(), progname))
        Exit Sub
OE10:
        MsgBox("PROGRAM FILE COULD NOT LOAD " & IO.Path.Combine(CurDir(), progname) & vbCr & Err.Description, MsgBoxStyle.Exclamation)
    End Sub

End Module

' Reads and writes the program's fixed-length record files and a few text files under NetPath or
' memoPath, moving records between disk and shared module-level globals such as part0, custaray0,
' HEAD0 and the invoice records. Single records go through loadone and saveone, which open a
' Random file with OpenShare.LockReadWrite, pick the global by a numeric typ code and report the
' record count through endi. The bulk loaders instead read whole files in sequence through a
' FileStream and slice each record by character position. Nearly every routine shares one error
' scheme: errors 70 and 75 (permission denied, path/file access error) are retried once a second,
' and after six tries the user chooses. Call order matters: Loadbuild and SaveNewRec use part0 as
' LOADpartFile fills it, Savenewcust relies on Loadcust sizing custaray0, and saveInvoice releases
' the invoice record FindEmptyInvoice reserves.
Imports System.IO
Module rwmod
    Public SortIndex As Integer
    ''' <summary>
    ''' Five-character fixed string written by saveone when typ is 0; VBFixedString makes FilePut
    ''' store exactly five characters for it.
    ''' </summary>
    <VBFixedString(5)> Public reci0 As String

    ''' <summary>
    ''' Sorts arr in place over the inclusive index range start to last, ordering the elements by
    ''' their ToString text. Every element is copied as a string into str, and Array.Sort reorders
    ''' the str keys and the arr items together, so arr ends in the keys' order. Example: start 2
    ''' and last 5 give a length of 4, sorting elements 2 to 5 and leaving the rest where they were.
    ''' The Nothing comparer means the default comparison, which for strings follows the current
    ''' culture.
    ''' </summary>
    Public Sub ArraySort(ByRef arr As Array, ByVal insortindex As Integer, ByVal start As Integer, ByVal last As Integer)
        SortIndex = insortindex

        Dim idx As Integer

        ' UBound gives the highest index, so str has one slot for each element from 0 to ub;
        ' GetValue(idx) lines up with it only when arr is zero-based.
        Dim ub As Integer = UBound(arr)
        Dim str(ub) As String
        For idx = 0 To ub
            str(idx) = arr.GetValue(idx).ToString
        Next
        ' Sort
        Array.Sort(str, arr, start, (last - start) + 1, Nothing)
    End Sub

    ''' <summary>
    ''' Reads the whole of NetPath &amp; openname into textstr when rw is 0, otherwise overwrites
    ''' that file with textstr (append False). Locked-file errors are retried; any other error, or
    ''' Cancel after the retries, only shows a message and returns, and on a failed read textstr
    ''' keeps what the caller passed in.
    ''' </summary>
    Public Sub loadfiletext(ByVal openname As String, ByRef textstr As String, ByVal rw As Integer)
        Dim locknum As Integer
        On Error GoTo OE10
        If rw = 0 Then
            textstr = My.Computer.FileSystem.ReadAllText(NetPath & openname)
        Else
            My.Computer.FileSystem.WriteAllText(NetPath & openname, textstr, False)
        End If
        Exit Sub
OE10:
        ' Errors 70 and 75 wait one second and Resume re-runs the statement that failed. locknum
        ' counts the tries: tries one to five retry silently, the sixth asks the user, Retry
        ' starts a fresh count of six and Cancel drops through to the failure message. So a file
        ' that stays locked reaches the user after about six seconds.
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If (MsgBox(NetPath & openname & " is " & Err.Description & " - " & Str(Err.Number),
                            MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal,
                            "File locked") = MsgBoxResult.Retry) Then
                    locknum = 0 : Resume
                End If
            Else : Resume
            End If
        End If
        ' Reached for any other error number or after Cancel on the lock prompt; the sub returns
        ' normally without raising.
        MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fills listtofill with the bare names of the files in frompath1 whose names match the Like
    ''' pattern patern, for example "*.fil". The list is cleared first unless dontclearlist is 1,
    ''' which lets several calls with different patterns add to one list. Only the top folder is
    ''' searched. Refresh and DoEvents let the list repaint before the caller goes on.
    ''' </summary>
    Public Sub fileFillList(ByVal listtofill As ListBox, ByVal frompath1 As String, ByVal patern As String, Optional dontclearlist As Integer = 0)
        Dim tempname As String
        On Error GoTo OE10
        If dontclearlist = 1 Then
        Else
            listtofill.Items.Clear()
        End If
        Dim num1 As Integer
        ' Names match the trimmed pattern in any letter case, as on Windows; Mono's own search
        ' is case-sensitive and takes a trailing blank literally.
        For Each foundFile As String In My.Computer.FileSystem.GetFiles(frompath1)
            num1 = foundFile.ToString.LastIndexOfAny("\/".ToCharArray)
            ' LastIndexOfAny is zero-based and Mid is one-based, so +2 starts just after the last
            ' backslash, or slash under Mono. For "C:\d\a.fil" it is at 4 and Mid from 6 gives "a.fil".
            num1 = num1 + 2
            ' Example: for "C:\d\Parts.fil" and patern "*.FIL ", "parts.fil" Like "*.fil" is True,
            ' so "Parts.fil" is added with its own letter case.
            If LCase(Mid(foundFile, num1)) Like LCase(Trim(patern)) Then listtofill.Items.Add(Mid(foundFile, num1))
        Next
        listtofill.Refresh()
        Application.DoEvents()
        Exit Sub
OE10:
        ' Any error lands here, with no lock retry. Cancel calls Application.Exit, after which the
        ' lines below still run.
        If MsgBox(" Error in file list load " & vbCr & Trim(tempname) & vbCr & Err.Description &
                  vbCr & "Cancel will end program !", MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = _
             MsgBoxResult.Cancel Then
            Application.Exit()
        End If
        ' Unless the user cancels, the folder is created when missing and Resume Next carries on
        ' after the failing statement. If GetFiles failed, the list stays as it was after clearing.
        IO.Directory.CreateDirectory(frompath1)
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes one record to openname exactly as given, with no NetPath prefix, as a Random file
    ''' with record length ln. typ 2 writes Utilfile0 to record rcnum and typ 4 writes User0(rcnum);
    ''' any other typ only opens, counts and closes. endi returns the record count measured before
    ''' the write.
    ''' </summary>
    Public Sub saveNoPath(ByVal openname As String, ByRef endi As Integer, ByRef rcnum As Integer, ByVal typ As Integer, ByVal ln As Integer)
        Dim locknum As Integer
        On Error GoTo OE10
        ' File number 1 is fixed here and in most routines of this module, and FileOpen fails on a
        ' number already open, so these routines cannot be nested while one of them holds file 1.
        FileOpen(1, openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        ' LOF over ln, rounded by Format "0": 1000 bytes with ln 300 give 3.33 and so 3 records,
        ' while 1100 bytes give 3.67 and so 4.
        endi = Val(Format(LOF(1) / ln, "0"))
        ' A record number one past the end appends, since FilePut extends a Random file.
        If typ = 2 Then FilePut(1, Utilfile0, rcnum)
        If typ = 4 Then FilePut(1, User0(rcnum), rcnum)
        FileClose(1)
        Exit Sub
OE10:
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If (MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number), MsgBoxStyle.SystemModal Or
                           MsgBoxStyle.RetryCancel, "File locked") = MsgBoxResult.Retry) Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        ' On failure endi is 0 and file 1 is closed whether or not it opened; for typ 4 an extra
        ' hint line is added to the message.
        endi = 0
        FileClose(1)
        Dim NoBizData As String
        If typ = 4 Then NoBizData = "TO FIX CHECK OPTION 4 IN COMPANY WIZARD OR Ring GarroNex for Help"
        MsgBox(openname & " Record could not be saved " & Str(Err.Number) & " - " & Err.Description _
            & " (save no path sub)" & vbCr & vbCr & NoBizData, MsgBoxStyle.Exclamation Or MsgBoxStyle.SystemModal Or
               MsgBoxStyle.Question)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Reads one record from openname exactly as given into Utilfile0 (typ 2) or User0(rcnum) (typ
    ''' 4); User0 must already have an element at rcnum. A missing file is not an error: endi
    ''' becomes 0 and the globals keep their old values.
    ''' </summary>
    Public Sub loadNoPath(ByVal openname As String, ByRef endi As Integer, ByRef rcnum As Integer, ByVal typ As Integer, ByVal ln As Integer)
        Dim locknum As Integer
        On Error GoTo OE10
        If System.IO.File.Exists(openname) = False Then
            endi = 0
            Exit Sub
        End If
        FileOpen(1, openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        endi = Val(Format(LOF(1) / ln, "0"))
        If typ = 2 Then FileGet(1, Utilfile0, rcnum)
        If typ = 4 Then FileGet(1, User0(rcnum), rcnum)
        FileClose(1)
        Exit Sub
OE10:
        ' The same six-try lock retry; Cancel on the prompt falls through to the failure message
        ' below.
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number),
                          MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal,
                          "File locked") = MsgBoxResult.Retry Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        endi = 0
        FileClose(1)
        Dim NoBizData As String
        If typ = 4 Then NoBizData = "CHECK OPTION 4 IN COMPANY WIZARD OR Ring GarroNex for Help"
        ' Cancel runs End, which stops the program at once without form closing events; OK returns
        ' with endi 0.
        If MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description _
            & " (load No Path sub)" & vbCr & "DANGER If you press OK data may be lost" _
            & vbCr & "If you press CANCEL Program will close" & vbCr & NoBizData,
            MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            End
        End If
    End Sub
    ''' <summary>
    ''' Reads record rcnum of NetPath &amp; openname into the global chosen by typ and returns the
    ''' file's record count through endi; rcnum itself is not changed. A missing file returns endi 0
    ''' without reading. typ 0, and any typ without a branch below, only counts records. Some typs
    ''' fill an array element indexed by rcnum, such as cat0 or HEAD0, so that array must already
    ''' reach rcnum.
    ''' </summary>
    Public Sub loadone(ByVal openname As String, ByRef endi As Integer, ByRef rcnum As Integer, ByVal typ As Integer, ByVal ln As Integer)
        Dim locknum As Integer
        On Error GoTo OE10
        If System.IO.File.Exists(NetPath & openname) = False Then
            endi = 0
            Exit Sub
        End If
        FileOpen(1, NetPath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        ' The Format "0" text is converted back into the Integer endi, rounding a part record as
        ' in saveNoPath.
        endi = Format(LOF(1) / ln, "0")
        ' Only the count is wanted for typ 0, so an empty file is closed here.
        If endi = 0 And typ = 0 Then
            FileClose(1)
            Exit Sub
        End If
        If typ = 1 Then FileGet(1, partrec0, rcnum)
        If typ = 2 Then FileGet(1, cat0(rcnum), rcnum)
        If typ = 3 Then FileGet(1, CATREC0, rcnum)
        If typ = 5 Then FileGet(1, HEAD0(rcnum), rcnum)
        If typ = 6 Then FileGet(1, AllSetup0, rcnum)
        If typ = 7 Then FileGet(1, CompSetup0, rcnum)
        If typ = 9 Then FileGet(1, CHECKcust0, rcnum)
        If typ = 10 Then
            FileGet(1, custrec0, rcnum)
            ' A blank or zero contact number comes back as "1", the same default saveone applies
            ' before writing.
            If Val(custrec0.contactNum0) = 0 Then custrec0.contactNum0 = "1"
        End If
        If typ = 11 Then
            ' Record 1 of the memo and notes files is never read here; the text becomes two blanks
            ' instead, so rcnum 1 always gives an empty memo or note.
            If rcnum = 1 Then
                memo0.TextMemo0 = "  "
            Else
                FileGet(1, memo0, rcnum)
            End If
        End If
        If typ = 12 Then
            If rcnum = 1 Then
                notes0.TextNotes0 = "  "
            Else
                FileGet(1, notes0, rcnum)
            End If
        End If
        ' The trailing False tells FileGet the array has a fixed size, so no array descriptor is
        ' read and the record holds only element data; the array is filled with as many elements
        ' as it already has.
        If typ = 13 Then FileGet(1, contactaray0.cLine0, rcnum, False)
        If typ = 14 Then FileGet(1, custbank0, rcnum)
        If typ = 20 Then FileGet(1, IvTopRec0, rcnum)
        ' IvBot10.line0 and IvBot20.line0 are read with the element counts they hold at the time;
        ' saveInvoice dimensions them to 20 and 60.
        If typ = 21 Then FileGet(1, IvBot10.line0, rcnum, False)
        If typ = 22 Then FileGet(1, IvBot20.line0, rcnum, False)
        If typ = 23 Then FileGet(1, linkpartrec0, rcnum)
        ' The same month array AdjustStockAndSales reads and writes, with 13 elements.
        If typ = 24 Then FileGet(1, salefileRec0.salesmonth0, rcnum, False)
        If typ = 25 Then FileGet(1, Buildrec0, rcnum)
        If typ = 26 Then FileGet(1, pinSetup0, rcnum)
        If typ = 27 Then FileGet(1, PhSetup0, rcnum)
        If typ = 30 Then FileGet(1, suppRec0, rcnum)
        If typ = 31 Then FileGet(1, strivbot10, rcnum)
        If typ = 32 Then FileGet(1, rcb0, rcnum)
        If typ = 33 Then FileGet(1, xmlUtilfil0, rcnum)
        FileClose(1)
        Exit Sub
OE10:
        ' Lock retry as in loadfiletext, with the record number shown in the prompt.
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If MsgBox("rec-" & rcnum.ToString & openname & " is " & Err.Description & " - " & Str(Err.Number),
                          MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal,
                          "File Locked") = MsgBoxResult.Retry Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        ' endi is 0 after any failure; Cancel on the next box ends the program with End.
        endi = 0
        FileClose(1)
        If MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description _
            & " loadone" _
            & vbCr & "DANGER If you press OK data may be lost" _
            & vbCr & "If you press CANCEL Program will close",
            MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then End
    End Sub
    ''' <summary>
    ''' Writes the global chosen by typ to record rcnum of NetPath &amp; openname and returns in
    ''' endi the record count measured before the write. Some typs first stamp the record number
    ''' into the record so the stored copy names its own slot: typ 1 as "####0" (42 gives "42"), typ
    ''' 10 as "00000" (42 gives "00042") and typ 20 as "0000" (42 gives "0042"). A typ without a
    ''' branch below only opens, counts and closes.
    ''' </summary>
    Public Sub saveone(ByVal openname As String, ByRef endi As Integer, ByRef rcnum As Integer, ByVal typ As Integer, ByVal ln As Integer)
        Dim locknum As Integer
        On Error GoTo OE10
        FileOpen(1, NetPath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        endi = Format(LOF(1) / ln, "0")
        If typ = 0 Then FilePut(1, reci0, rcnum)
        If typ = 1 Then partrec0.recordNum0 = Format(rcnum, "####0") : FilePut(1, partrec0, rcnum)
        If typ = 2 Then FilePut(1, cat0(rcnum), rcnum)
        If typ = 3 Then FilePut(1, CATREC0, rcnum)
        If typ = 5 Then FilePut(1, HEAD0(rcnum), rcnum)
        If typ = 6 Then FilePut(1, AllSetup0, rcnum)
        If typ = 7 Then FilePut(1, CompSetup0, rcnum)
        If typ = 8 Then FilePut(1, bank0(rcnum), rcnum)
        If typ = 10 Then
            custrec0.custnum0 = Trim(Format(rcnum, "00000"))
            If Val(custrec0.contactNum0) = 0 Then custrec0.contactNum0 = "1"
            FilePut(1, custrec0, rcnum)
        End If
        If typ = 11 Then FilePut(1, memo0, rcnum)
        If typ = 12 Then FilePut(1, notes0, rcnum)
        If typ = 13 Then FilePut(1, contactaray0.cLine0, rcnum, False)
        If typ = 14 Then FilePut(1, custbank0, rcnum)
        If typ = 17 Then FilePut(1, pgroup0(rcnum), rcnum)
        ' jClass0 is indexed from 0 while records start at 1, so record rcnum takes element rcnum
        ' - 1: record 3 is written from jClass0(2).
        If typ = 18 Then FilePut(1, jClass0(rcnum - 1), rcnum)
        If typ = 20 Then
            IvTopRec0.recordnum0 = Format(rcnum, "0000")
            FilePut(1, IvTopRec0, rcnum)
        End If
        If typ = 21 Then FilePut(1, IvBot10.line0, rcnum, False)
        If typ = 22 Then FilePut(1, IvBot20.line0, rcnum, False)
        ' typ 23 ignores the incoming rcnum, appends IvBot20.line0 after the last record and hands
        ' the new record number back through rcnum. Example: with 7 records endi is 7, the page
        ' goes to record 8 and rcnum becomes 8. saveInvoice relies on this to place a new second
        ' page.
        If typ = 23 Then FilePut(1, IvBot20.line0, endi + 1, False) : rcnum = endi + 1
        If typ = 24 Then FilePut(1, salefileRec0.salesmonth0, rcnum, False)
        If typ = 25 Then FilePut(1, hotkey0(rcnum), rcnum)
        If typ = 26 Then FilePut(1, pinSetup0, rcnum)
        If typ = 27 Then FilePut(1, PhSetup0, rcnum)
        If typ = 30 Then FilePut(1, suppRec0, rcnum)
        If typ = 31 Then FilePut(1, strivbot10, rcnum)
        If typ = 32 Then FilePut(1, rcb0, rcnum) 'Recent Customer recal
        If typ = 33 Then FilePut(1, xmlUtilfil0, rcnum)
        FileClose(1)
        Exit Sub
OE10:
        ' Lock retry as in loadfiletext.
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If MsgBox(NetPath & openname & " is " & Err.Description & " - " & Str(Err.Number),
                          MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal,
                          "File Locked") = MsgBoxResult.Retry Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        endi = 0
        FileClose(1)
        ' Any other error, or Cancel on the lock prompt, arrives here with endi 0; Cancel on this
        ' box ends the program with End.
        If MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description _
            & " (save one sub)" _
            & vbCr & "DANGER If you press OK data may be lost" _
            & vbCr & "If you press CANCEL Program will close",
            MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then End
        Exit Sub
    End Sub
    ''' <summary>
    ''' Stores partrec0 as a part in NetPath &amp; openname, reusing the first record whose part
    ''' number is blank or else appending, and returns the slot in rcnum and the record count in
    ''' endi. The record is also copied to part0(rcnum), so part0 needs room there; LOADpartFile
    ''' sizes it 500 past the file. Search and write all run while file 1 is open with
    ''' LockReadWrite, so no other process can open the file between choosing the slot and writing
    ''' it.
    ''' </summary>
    Public Sub SaveNewRec(ByVal openname As String, ByRef endi As Integer, ByRef rcnum As Integer, ByVal ln As Integer)
        Dim locknum As Integer
        Dim partrectemp As Partrec
        On Error GoTo OE10
        FileOpen(1, NetPath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        endi = Format(LOF(1) / ln, "0")

        rcnum = 0
        For k = 1 To endi
            ' The in-memory part0 entry is checked first and the disk record only when that is
            ' blank, so a slot filled in the file since part0 was loaded is not reused. Example:
            ' part0(12) blank but record 12 on disk holding a part number moves the scan on to 13.
            If Trim(part0(k).partnum0) = "" Then
                FileGet(1, partrectemp, k)
                If Trim(partrectemp.partnum0) = "" Then rcnum = k : Exit For
            End If
        Next k
        ' No blank slot: append at endi + 1. With 50000 records endi would become 50001, so a
        ' message is shown, endi returns 0 and nothing is written, while rcnum is left at 50001.
        If rcnum = 0 Then
            rcnum = endi + 1 : endi = endi + 1
            If endi > 50000 Then MsgBox(" Record File is FULL 50000 only") : FileClose(1) : endi = 0 : Exit Sub
        End If

        ' Str(12) gives " 12" with a leading blank, and Trim leaves "12".
        partrec0.recordNum0 = Trim(Str(rcnum))
        part0(rcnum) = partrec0
        Rub = " "
        FilePut(1, partrec0, rcnum)
        FileClose(1)
        Exit Sub
OE10:
        ' Lock retry as in loadfiletext.
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number),
                          MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal,
                          "File locked") = MsgBoxResult.Retry Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        endi = 0
        FileClose(1)
        If MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description _
                  & " (save new rec sub)" _
            & vbCr & "DANGER If you press OK data may be lost" _
            & vbCr & "If you press CANCEL Program will close",
            MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then End
    End Sub
    ''' <summary>
    ''' Posts one invoice line to two files named from its FileName0: the yearly sales file, where
    ''' the year total and the month totals change, and the stock file, where Stock0 or backord0
    ''' moves. AddTo 0 applies the line and any other value reverses it with the same amounts.
    ''' invLinedata0.recordNum0 is the record index in both files. A blank FileName0, one starting
    ''' with Chr(0), or a stat found in "PQE" leaves everything unchanged.
    ''' </summary>
    Public Sub AdjustStockAndSales(ByVal musthaveCk As Integer, ByVal invLinedata0 As InvLine, ByVal stat As String,
                                   ByVal monthin As Integer, ByVal yearin As Integer, ByVal AddTo As Integer)

        Dim qtp, sprice, totexgst As Decimal
        Dim salls As String
        Dim yeartouse As Integer

        Dim locknum As Integer
        Dim invPartrectemp As Partrec

        'first sales record file
        If Trim(invLinedata0.FileName0) = "" Or Mid(invLinedata0.FileName0, 1, 1) = Chr(0) Then Exit Sub
        If InStr("PQE", stat) > 0 Then Exit Sub
        qtp = 0
        ' linkQty0 multiplies the quantity when set: Qty0 2 with linkQty0 6 gives qtp 12, while a
        ' blank or zero linkQty0 leaves qtp at Qty0.
        If Val(invLinedata0.linkQty0) = 0 Then
            qtp = Val(invLinedata0.Qty0)
        Else
            qtp = Val(invLinedata0.linkQty0) * Val(invLinedata0.Qty0)
        End If
        sprice = Val(invLinedata0.Sell0)
        totexgst = GetTaxF(Val(invLinedata0.cost0), sprice, Val(invLinedata0.tax0), Val(invLinedata0.TaxBeforMarkup0))
        ' Rounded to between two and four decimals, for example 1.23456 becomes 1.2346. Like the
        ' sold value, it counts the linked units, qtp.
        totexgst = Val(Format((sprice - totexgst) * qtp, "0.00##"))
        yeartouse = taxYearF(monthin, yearin)
        ' The sales file name is the trimmed FileName0, then the year taxYearF returns for monthin
        ' and yearin, then ".Pbs".
        salls = Trim(invLinedata0.FileName0) & yeartouse.ToString & ".Pbs"

        ' Error handling starts only here, so a failure in the steps above goes to the caller.
        On Error GoTo OE10
        'First Sales
        FileOpen(1, NetPath & salls, OpenMode.Random, , OpenShare.LockReadWrite, saleLn)
        ' Element 0 gathers every posting and element monthin the posting's month, so monthin must
        ' index within the 13 elements; the whole array is read and written as one record with
        ' ArrayIsDynamic False.
        salefileRec0.salesmonth0 = New salerec(12) {}
        FileGet(1, salefileRec0.salesmonth0, CInt(Val(invLinedata0.recordNum0)), False)
        ' Each total moves by the line: quantity by qtp, cost by cost0 times qtp, sold by sprice
        ' times qtp and the ex-tax figure by totexgst. Example: qtp 3, cost0 4.00 and Sell0 10.00
        ' add 3, 12.00 and 30.00 to both element 0 and the month.
        If AddTo = 0 Then
            salefileRec0.salesmonth0(0).partsoldQut0 = Val(salefileRec0.salesmonth0(0).partsoldQut0) + qtp
            salefileRec0.salesmonth0(monthin).partsoldQut0 = Val(salefileRec0.salesmonth0(monthin).partsoldQut0) + qtp
            salefileRec0.salesmonth0(0).partcost0 = Val(salefileRec0.salesmonth0(0).partcost0) + (Val(invLinedata0.cost0) * qtp)
            salefileRec0.salesmonth0(monthin).partcost0 = Val(salefileRec0.salesmonth0(monthin).partcost0) + (Val(invLinedata0.cost0) * qtp)
            salefileRec0.salesmonth0(0).partsold0 = Val(salefileRec0.salesmonth0(0).partsold0) + (sprice * qtp)
            salefileRec0.salesmonth0(monthin).partsold0 = Val(salefileRec0.salesmonth0(monthin).partsold0) + (sprice * qtp)
            salefileRec0.salesmonth0(0).partSoldEx0 = Val(salefileRec0.salesmonth0(0).partSoldEx0) + totexgst
            salefileRec0.salesmonth0(monthin).partSoldEx0 = Val(salefileRec0.salesmonth0(monthin).partSoldEx0) + totexgst
        Else
            salefileRec0.salesmonth0(0).partsoldQut0 = Val(salefileRec0.salesmonth0(0).partsoldQut0) - qtp
            salefileRec0.salesmonth0(monthin).partsoldQut0 = Val(salefileRec0.salesmonth0(monthin).partsoldQut0) - qtp
            salefileRec0.salesmonth0(0).partcost0 = Val(salefileRec0.salesmonth0(0).partcost0) - (Val(invLinedata0.cost0) * qtp)
            salefileRec0.salesmonth0(monthin).partcost0 = Val(salefileRec0.salesmonth0(monthin).partcost0) - (Val(invLinedata0.cost0) * qtp)
            salefileRec0.salesmonth0(0).partsold0 = Val(salefileRec0.salesmonth0(0).partsold0) - (sprice * qtp)
            salefileRec0.salesmonth0(monthin).partsold0 = Val(salefileRec0.salesmonth0(monthin).partsold0) - (sprice * qtp)
            salefileRec0.salesmonth0(0).partSoldEx0 = Val(salefileRec0.salesmonth0(0).partSoldEx0) - totexgst
            salefileRec0.salesmonth0(monthin).partSoldEx0 = Val(salefileRec0.salesmonth0(monthin).partSoldEx0) - totexgst
        End If
        FilePut(1, salefileRec0.salesmonth0, CInt(Val(invLinedata0.recordNum0)), False)
        FileClose(1)
        'next stock

        salls = Trim(invLinedata0.FileName0) & ".Pbr"
        ' The stock file has 448-character part records, the layout LOADpartFile slices, whose
        ' last field Spare0 ends at character 448.
        FileOpen(1, NetPath & salls, OpenMode.Random, , OpenShare.LockReadWrite, 448)

        FileGet(1, invPartrectemp, CInt(Val(invLinedata0.recordNum0)))
        If AddTo = 0 Then
            ' Stock moves only for a stat found in "NJLH"; stat "B" changes the back-order count
            ' instead.
            If InStr("NJLH", stat) > 0 Then
                ' The must-have check only warns: after the message the stock is still reduced and
                ' may fall below zero.
                If Val(invPartrectemp.Musthave0) = 1 And musthaveCk = 1 Then
                    If Val(invPartrectemp.Stock0) < qtp Then
                        ' The file is closed while the dialog waits so other workstations are not
                        ' locked out, then reopened and the part read again before the write.
                        FileClose(1)
                        MsgBox("The Must have Stock option was Ticked and this item does not have enough stock!" & vbCr _
                               & invPartrectemp.partnum0 & invPartrectemp.partname0 & vbCr _
                               & "In stock -> " & invPartrectemp.Stock0 & "Needed -> " & qtp.ToString,
                               MsgBoxStyle.Exclamation)

                        FileOpen(1, NetPath & salls, OpenMode.Random, , OpenShare.LockReadWrite, 448)
                        FileGet(1, invPartrectemp, CInt(Val(invLinedata0.recordNum0)))
                    End If
                End If
                invPartrectemp.Stock0 = (Val(invPartrectemp.Stock0) - qtp).ToString
                ' With minstk0 at 1 a negative result is offered to be set to zero. OK stores "0
                ' ", eight characters like the Stock0 field of the part record; Cancel keeps the
                ' negative figure. File 1 is closed during the prompt and reopened afterwards.
                If Val(invPartrectemp.minstk0) = 1 Then
                    If Val(invPartrectemp.Stock0) < 0 Then
                        FileClose(1)
                        If MsgBox("Minimum Stock is set to 0 " & vbCr & invPartrectemp.partnum0 & invPartrectemp.partname0 & vbCr _
                                  & "In stock = " & invPartrectemp.Stock0 & "  Press OK to Set to 0 ",
                                  MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Ok Then _
                            invPartrectemp.Stock0 = "0       "
                        FileOpen(1, NetPath & salls, OpenMode.Random, , OpenShare.LockReadWrite, 448)
                    End If
                End If
            End If
            If stat = "B" Then invPartrectemp.backord0 = (Val(invPartrectemp.backord0) + qtp).ToString
        Else
            ' Reversal puts stock back for N, J, L and H and takes back-orders off for B; the
            ' must-have and minimum checks are not run.
            If InStr("NJLH", stat) > 0 Then invPartrectemp.Stock0 = (Val(invPartrectemp.Stock0) + qtp).ToString
            If stat = "B" Then invPartrectemp.backord0 = (Val(invPartrectemp.backord0) - qtp).ToString
        End If
        ' The part is written back to the same record it was read from.
        FilePut(1, invPartrectemp, CInt(Val(invLinedata0.recordNum0)))
        FileClose(1)
        Exit Sub
OE10:
        ' Lock retry as in loadfiletext; the prompt names whichever file, sales or stock, was
        ' being opened.
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If MsgBox(salls & " is " & Err.Description & " - " & Str(Err.Number),
                          MsgBoxStyle.YesNo Or MsgBoxStyle.SystemModal Or MsgBoxStyle.RetryCancel,
                          "File Locked") = MsgBoxResult.Retry Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        ' Any other error ends here; a sales file already written before the failure keeps its
        ' change.
        FileClose(1)
        MsgBox("Stock File not found to adjust stock! Part =" & invLinedata0.partnum0 & " Record could not be saved in AdjustStock!" _
            & " File name =" & salls & Str(Err.Number) & " - " & Err.Description, MsgBoxStyle.OkOnly)
    End Sub
    Public Sub saveInvoice(ByVal Prefix As String, ByVal rcnum As Integer)
        Dim filename As String
        Dim dummynum As Integer
        Dim rcnum1 As Integer

        ReDim IvBot10.line0(19)
        ReDim IvBot20.line0(59)
        For I = 0 To 19
            IvBot10.line0(I) = ivlist0(I + 1)
        Next I
        filename = Prefix & "invbot.iv4"
        dummynum = 0
        saveone(filename, dummynum, rcnum, 21, IvbotLn)

        If Val(IvTopRec0.PageLen0) > 20 Then
            For I = 0 To 59
                IvBot20.line0(I) = ivlist0(I + 21)
            Next I
            ' An existing second-page record is overwritten in place; otherwise typ 23 appends one
            ' and returns its number in J, which is kept in Page2recnum0. Example: invbot2.iv4
            ' with 4 records puts the page in record 5 and Page2recnum0 becomes "5".
            If Val(IvTopRec0.Page2recnum0) > 0 Then
                filename = Prefix & "invbot2.iv4"
                dummynum = 0
                rcnum1 = Val(IvTopRec0.Page2recnum0)
                saveone(filename, dummynum, rcnum1, 22, Ivbot2Ln)
            Else
                filename = Prefix & "invbot2.iv4"
                rcnum1 = 0
                saveone(filename, rcnum1, J, 23, Ivbot2Ln)
                IvTopRec0.Page2recnum0 = J.ToString
            End If
        End If
        ' FindEmptyInvoice writes locktag0 "1" when it claims a record and only reuses deleted
        ' records tagged "0"; saving sets the tag back to "0".
        IvTopRec0.recordnum0 = Format(rcnum, "0000") : IvTopRec0.IPre0 = Prefix : IvTopRec0.locktag0 = "0"
        filename = Prefix & "invtop.iv3"
        rcnum1 = 0
        saveone(filename, rcnum1, rcnum, 20, IvTopLn)
    End Sub
    ''' <summary>
    ''' Appends the item lines of one stored invoice to plist0, reading page 1 from record ivrecnum
    ''' of prefix &amp; "invbot.iv4" and, when ivpagelen is over 20 and ivpage2recnum is above 0,
    ''' page 2 from that record of "invbot2.iv4". lineAraycount is the caller's running count, so
    ''' several invoices can be gathered into one list. Both files are opened first, so both must
    ''' exist even for a one-page invoice. Retail0 receives iDate, bin0 the running position,
    ''' linkQty0 the invoice record number and spare0 the prefix.
    ''' </summary>
    Public Sub LOADinvlines(ByVal prefix As String, ByRef lineAraycount As Integer, ByVal ivpagelen As Integer, ByVal ivpage2recnum As Integer, ByVal ivrecnum As Integer, ByVal iDate As String)
        Dim locknum As Integer
        Dim templine As String
        On Error GoTo OE10
        Dim bstream As New FileStream(NetPath & prefix & "invbot.iv4", FileMode.Open, FileAccess.Read, FileShare.ReadWrite, IvbotLn)
        Dim bstream2 As New FileStream(NetPath & prefix & "invbot2.iv4", FileMode.Open, FileAccess.Read, FileShare.ReadWrite, Ivbot2Ln)
        Dim bread As New StreamReader(bstream)
        Dim bread2 As New StreamReader(bstream2)
        Dim invbottomline2(Ivbot2Ln) As Char
        Dim invbottomline(IvbotLn) As Char
        ' Record n starts at IvbotLn times (n - 1); Seek counts bytes while ReadBlock counts
        ' characters, which agree when each stored character takes one byte.
        bstream.Seek(IvbotLn * (ivrecnum - 1), SeekOrigin.Begin)
        bread.ReadBlock(invbottomline, 0, IvbotLn)
        templine = New String(invbottomline)
        For I = 0 To 19
            ' A line is kept when its 60-character text from position 20 is not blank or its Sell0
            ' is not zero, and it is not a "- TOTAL -" or "- SUB-TOTAL -" row.
            If Trim(Mid(templine, (I * 128) + 20, 60)) <> "" Or Val(Mid(templine, (I * 128) + 95, 10)) <> 0 Then
                If Mid(templine, (I * 128) + 20, 9) <> "- TOTAL -" And Mid(templine, (I * 128) + 20, 13) <> "- SUB-TOTAL -" Then
                    lineAraycount = lineAraycount + 1
                    plist0(lineAraycount).recordNum0 = Mid(templine, (I * 128) + 1, 5)
                    plist0(lineAraycount).FileName0 = Mid(templine, (I * 128) + 6, 8)
                    plist0(lineAraycount).Qty0 = Mid(templine, (I * 128) + 14, 6)
                    plist0(lineAraycount).partnum0 = Mid(templine, (I * 128) + 20, 15)
                    plist0(lineAraycount).partname0 = Mid(templine, (I * 128) + 35, 45)
                    plist0(lineAraycount).Points0 = Mid(templine, (I * 128) + 80, 1)
                    plist0(lineAraycount).cost0 = Mid(templine, (I * 128) + 81, 10)
                    plist0(lineAraycount).tax0 = Mid(templine, (I * 128) + 91, 4)
                    plist0(lineAraycount).Sell0 = Mid(templine, (I * 128) + 95, 10)
                    plist0(lineAraycount).Retail0 = iDate
                    plist0(lineAraycount).TaxBeforMarkup0 = Mid(templine, (I * 128) + 115, 1)
                    plist0(lineAraycount).bin0 = Format(lineAraycount, "000000")
                    plist0(lineAraycount).linkQty0 = Format(ivrecnum, "00000")
                    plist0(lineAraycount).spare0 = prefix
                End If
            End If
        Next I
        ' Page 2 holds 60 more lines in the same 128-character layout.
        If ivpagelen > 20 And ivpage2recnum > 0 Then

            bstream2.Seek(Ivbot2Ln * (ivpage2recnum - 1), SeekOrigin.Begin)
            bread2.ReadBlock(invbottomline2, 0, Ivbot2Ln)
            templine = New String(invbottomline2)
            For I = 0 To 59
                If Trim(Mid(templine, (I * 128) + 20, 60)) <> "" Or Val(Mid(templine, (I * 128) + 95, 10)) <> 0 Then
                    If Mid(templine, (I * 128) + 20, 9) <> "- TOTAL -" And Mid(templine, (I * 128) + 20, 13) <> "- SUB-TOTAL -" Then
                        lineAraycount = lineAraycount + 1
                        plist0(lineAraycount).recordNum0 = Mid(templine, (I * 128) + 1, 5)
                        plist0(lineAraycount).FileName0 = Mid(templine, (I * 128) + 6, 8)
                        plist0(lineAraycount).Qty0 = Mid(templine, (I * 128) + 14, 6)
                        plist0(lineAraycount).partnum0 = Mid(templine, (I * 128) + 20, 15)
                        plist0(lineAraycount).partname0 = Mid(templine, (I * 128) + 35, 45)
                        plist0(lineAraycount).Points0 = Mid(templine, (I * 128) + 80, 1)
                        plist0(lineAraycount).cost0 = Mid(templine, (I * 128) + 81, 10)
                        plist0(lineAraycount).tax0 = Mid(templine, (I * 128) + 91, 4)
                        plist0(lineAraycount).Sell0 = Mid(templine, (I * 128) + 95, 10)
                        plist0(lineAraycount).Retail0 = iDate
                        plist0(lineAraycount).TaxBeforMarkup0 = Mid(templine, (I * 128) + 115, 1)
                        plist0(lineAraycount).bin0 = Format(lineAraycount, "000000")
                        plist0(lineAraycount).linkQty0 = Format(ivrecnum, "00000")
                        plist0(lineAraycount).spare0 = prefix
                    End If
                End If
            Next I
        End If
        bread = Nothing
        bread2 = Nothing
        If bstream IsNot Nothing Then bstream.Close()
        If bstream2 IsNot Nothing Then bstream2.Close()
        Exit Sub
OE10:
        ' Lock retry as in loadfiletext, naming the book prefix.
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If MsgBox("Book " & prefix & " is " & Err.Description & " - " & Str(Err.Number),
                          MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal,
                          "File Locked") = MsgBoxResult.Retry Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        bread = Nothing
        bread2 = Nothing
        If bstream IsNot Nothing Then bstream.Close()
        If bstream2 IsNot Nothing Then bstream2.Close()
        ' Cancel ends the program; OK returns with the lines read before the error left in plist0
        ' and counted in lineAraycount.
        If MsgBox("book " & prefix & Str(ivrecnum) & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description _
            & " (load Invoice lines sub)" _
            & vbCr & "DANGER If you press OK data may be lost" & vbCr & "If you press CANCEL Program will close",
                  MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then End
    End Sub
    ''' <summary>
    ''' Claims a record for a new invoice in NetPath &amp; openname and returns its number in rcnum,
    ''' or 0 when the book is full. A record named "* DELETED *" with locktag0 "0" among the last 21
    ''' is reused first; otherwise the invoice is appended while the count is below
    ''' AllSetup0.InvPerBook0. The claimed record is written at once from IvTopRec0 with locktag0
    ''' "1". The endi argument is ByVal and only used locally.
    ''' </summary>
    Public Sub FindEmptyInvoice(ByVal openname As String, ByVal endi As Integer, ByRef rcnum As Integer, ByVal ln As Integer)
        Dim locknum As Integer
        Dim testRec As InvTop
        On Error GoTo OE10
        FileOpen(1, NetPath & openname, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.LockReadWrite, ln)
        endi = Format(LOF(1) / ln, "0")
        ' An empty file starts with record 1.
        If endi = 0 Then
            rcnum = 1
            IvTopRec0.recordnum0 = "0001" : IvTopRec0.locktag0 = "1"
            FilePut(1, IvTopRec0, rcnum)
            FileClose(1)
            Exit Sub
        End If

        ' The scan covers the last 21 records, or all of them when there are fewer: endi 100 scans
        ' 80 to 100, and endi 15 scans 1 to 15.
        If endi - 20 < 1 Then J = 1 Else J = endi - 20
        For I = J To endi
            FileGet(1, testRec, I)
            If UCase(Trim(testRec.name0)) = "* DELETED *" And testRec.locktag0 = "0" Then
                rcnum = I
                IvTopRec0.recordnum0 = Format(rcnum, "0000")
                IvTopRec0.locktag0 = "1"
                FilePut(1, IvTopRec0, rcnum)
                FileClose(1)
                MsgBox("A Deleted Invoice was found in the last 20 Invoices!" & vbCr _
                       & "The new Invoice will be saved to " & Mid(openname, 1, 1) & rcnum.ToString,
                       MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Save New Invoice")
                Exit Sub
            End If
        Next
        ' Re-measured before appending. Example: InvPerBook0 500 with 500 records returns rcnum 0
        ' and writes nothing.
        endi = Format(LOF(1) / ln, "0")
        If endi >= Val(AllSetup0.InvPerBook0) Then rcnum = 0 : FileClose(1) : Exit Sub
        rcnum = endi + 1
        IvTopRec0.recordnum0 = Format(rcnum, "0000") : IvTopRec0.locktag0 = "1"
        FilePut(1, IvTopRec0, rcnum)
        FileClose(1)
        Exit Sub
OE10:
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number),
                          MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal,
                          "File Locked") = MsgBoxResult.Retry Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        ' Unlike most handlers here, any other failure ends the program once the message is
        ' closed.
        endi = 0
        FileClose(1)
        MsgBox(openname & " Record could not be loaded " & Str(Err.Number) & " - " & Err.Description & " FindEmptyInvoice" & vbCr _
                & "Program will end for Safety", MsgBoxStyle.OkOnly)
        End
    End Sub
    ''' <summary>
    ''' Loads every part record of NetPath &amp; openname into part0 by character position and
    ''' returns the count in endi. part0 and parttemp0 get the count plus 500 elements, or 500 when
    ''' the file is missing or empty, leaving room for SaveNewRec to append. part0 index K matches
    ''' record K; recordNum0 comes from K, and the first five characters of each record are not
    ''' copied.
    ''' </summary>
    Public Sub LOADpartFile(ByVal openname As String, ByRef endi As Integer, ByVal ln As Integer)
        Dim locknum As Integer
        Dim K As Integer
        On Error GoTo OE10
        If System.IO.File.Exists(NetPath & openname) = False Then
            endi = 0
            ReDim part0(500)
            ReDim parttemp0(500)
            Exit Sub
        End If
        ' The Random open on file number 2 only measures the file, and a locked file goes through
        ' the retry below; the bulk read then uses a FileStream opened with FileShare.ReadWrite.
        FileOpen(2, NetPath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        endi = Format(LOF(2) / ln, "0")
        If endi = 0 Then
            FileClose(2)
            ReDim part0(500)
            ReDim parttemp0(500)
            Exit Sub
        End If
        FileClose(2)
        endi = 1
        Dim bstream As New FileStream(NetPath & openname, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, ln)
        ' Example: a 44800-byte file with ln 448 gives 100 records, and part0 then runs from 0 to
        ' 600.
        Dim recordCount As Integer = Val(bstream.Length) / ln
        ReDim part0(recordCount + 500)
        ReDim parttemp0(recordCount + 500)
        Dim bread As New StreamReader(bstream)
        Dim bline(ln) As Char
        Dim templine As String
        For K = 1 To recordCount
            bread.ReadBlock(bline, 0, ln)
            templine = New String(bline)
            part0(K).recordNum0 = Trim(Format(K, "####0"))
            part0(K).groupNam0 = Mid(templine, 6, 15)
            part0(K).partnum0 = Mid(templine, 21, 15)
            part0(K).partname0 = Mid(templine, 36, 45)
            part0(K).catalogNum0 = Mid(templine, 81, 20)
            part0(K).LinkPartNum0 = Mid(templine, 101, 15)
            part0(K).LinkPartQut0 = Mid(templine, 116, 6)
            part0(K).LinkPartrecnum0 = Mid(templine, 122, 5)
            part0(K).minstk0 = Mid(templine, 127, 1)
            part0(K).Points0 = Mid(templine, 128, 1)
            part0(K).Musthave0 = Mid(templine, 129, 1)
            part0(K).Build0 = Mid(templine, 130, 1)
            part0(K).AskQut0 = Mid(templine, 131, 1)
            part0(K).AskPrice0 = Mid(templine, 132, 1)
            part0(K).AskDiscount0 = Mid(templine, 133, 1)
            part0(K).AskCostAt0 = Mid(templine, 134, 1)

            part0(K).buy0 = Mid(templine, 135, 10)
            part0(K).cost0 = Mid(templine, 145, 10)
            part0(K).tax0 = Mid(templine, 155, 4)
            part0(K).wholeSale0 = Mid(templine, 159, 10)
            part0(K).Bulk0 = Mid(templine, 169, 10)
            part0(K).Trade0 = Mid(templine, 179, 10)
            ' Retail0 alone is normalised: Val then Format "00000.00##" turn "12.5" into
            ' "00012.50" and 3.14159 into "00003.1416".
            part0(K).Retail0 = Format(Val(Mid(templine, 189, 10)), "00000.00##")
            part0(K).RollBackCode0 = Mid(templine, 199, 3)
            part0(K).RBPoints0 = Mid(templine, 202, 1)
            part0(K).buy20 = Mid(templine, 203, 10)
            part0(K).cost20 = Mid(templine, 213, 10)
            part0(K).wholeSale20 = Mid(templine, 223, 10)
            part0(K).bulk20 = Mid(templine, 233, 10)
            part0(K).Trade20 = Mid(templine, 243, 10)
            part0(K).Retail20 = Mid(templine, 253, 10)
            part0(K).PerPack0 = Mid(templine, 263, 6)
            part0(K).NormHeld0 = Mid(templine, 269, 6)
            part0(K).ReOrderAt0 = Mid(templine, 275, 6)
            part0(K).Stock0 = Mid(templine, 281, 8)
            part0(K).OnOrder0 = Mid(templine, 289, 6)
            part0(K).PartDate0 = Mid(templine, 295, 5)
            part0(K).SuppAct0 = Mid(templine, 300, 5)
            part0(K).AddValInStock0 = Mid(templine, 305, 1)
            part0(K).TaxBeforMarkup0 = Mid(templine, 306, 1)
            part0(K).categoryNum0 = Mid(templine, 307, 3)
            part0(K).TempTag0 = Mid(templine, 310, 1)
            part0(K).NoPrint0 = Mid(templine, 311, 1)
            part0(K).Documents0 = Mid(templine, 312, 1)
            part0(K).partpict0 = Mid(templine, 313, 35)
            part0(K).bin0 = Mid(templine, 348, 6)
            part0(K).Hire0 = Mid(templine, 354, 1)
            part0(K).backord0 = Mid(templine, 355, 6)
            part0(K).oldStock0 = Mid(templine, 361, 6)
            part0(K).partnote0 = Mid(templine, 367, 50)
            part0(K).Height0 = Mid(templine, 417, 4)
            part0(K).Width0 = Mid(templine, 421, 4)
            part0(K).Thick0 = Mid(templine, 425, 4)
            part0(K).Weight0 = Mid(templine, 429, 8)
            part0(K).tagopen0 = Mid(templine, 437, 1)
            part0(K).Spare0 = Mid(templine, 438, 11)
        Next
        bread = Nothing
        bstream.Close()
        endi = recordCount
        Exit Sub
OE10:
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number),
                          MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal,
                          "File Locked") = MsgBoxResult.Retry Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        bread = Nothing
        If bstream IsNot Nothing Then bstream.Close()
        FileClose(2)
        ' The message shows K, the record reached when the error happened; endi is 0, but part0
        ' keeps whatever it held or had been filled with.
        MsgBox("A Stock book has not been Selected " & openname & Str(K) & "OR a Record could not be loaded " & Err.Description)
        endi = 0
    End Sub
    ''' <summary>
    ''' Creates a customer named "NEW NAME" in NetPath &amp; openname, reusing the first record from
    ''' 2 upward whose name is blank both in custaray0 and on disk, or else appending, and returns
    ''' the slot in rcnum. Record 1 is never reused, since Loadcust keeps the cash customer there.
    ''' The record also goes into custaray0(rcnum), which Loadcust dimensions 500 past the file.
    ''' </summary>
    Public Sub Savenewcust(ByVal openname As String, ByRef endi As Integer, ByRef rcnum As Integer, ByVal ln As Integer)
        Dim locknum As Integer
        On Error GoTo OE10
        FileOpen(1, NetPath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        endi = Format(LOF(1) / ln, "0")
        rcnum = 0
        For k = 2 To endi
            If Trim(custaray0(k).name0) = "" Then
                FileGet(1, CHECKcust0, k)
                If Trim(CHECKcust0.name0) = "" Then rcnum = k : Exit For
            End If
        Next k
        If rcnum = 0 Then
            ' An empty file is treated as holding record 1, so the first customer goes to record
            ' 2. Past 30000 records the append is refused with endi 0 and nothing written.
            If endi = 0 Then endi = 1
            rcnum = endi + 1 : endi = endi + 1
            If endi > 30000 Then MsgBox("Customer File is FULL 30000 only") : FileClose(1) : endi = 0 : Exit Sub
        End If
        ClearcustRecord()
        ' Stored as five digits: record 7 gives "00007".
        custrec0.custnum0 = Trim(Format(rcnum, "00000"))
        custrec0.name0 = "NEW NAME"
        custaray0(rcnum) = custrec0
        FilePut(1, custrec0, rcnum)
        FileClose(1)
        Exit Sub
OE10:
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number),
                          MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal,
                          "File Locked") = MsgBoxResult.Retry Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        endi = 0
        FileClose(1)
        MsgBox(openname & " Save New Cust Record could not be saved " & Str(Err.Number) & " - " & Err.Description)
        endi = 0
    End Sub
    ''' <summary>
    ''' Loads every customer record of NetPath &amp; openname into custaray0 by character position,
    ''' returns the count in endi, and on both success paths sets entry 1 to the cash customer.
    ''' custnum0 comes from the index K rather than the record.
    ''' </summary>
    Public Sub Loadcust(ByVal openname As String, ByRef endi As Integer, ByVal ln As Integer)
        Dim locknum As Integer
        Dim K As Integer
        On Error GoTo OE10
        FileOpen(2, NetPath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        endi = Format(LOF(2) / ln, "0")
        ' With fewer than two records the arrays get endi + 500 elements, entry 1 becomes the cash
        ' customer in memory only and endi returns 1; nothing is written to the file.
        If endi < 2 Then
            FileClose(2)
            ReDim custaray0(endi + 500)
            ReDim custtemparay0(endi + 500)

            ClearcustRecord()
            custrec0.custnum0 = "1"
            custrec0.name0 = "Cash Customer"
            custrec0.rate0 = "R"
            custrec0.term0 = "5"
            custrec0.md0 = "D"
            custaray0(1) = custrec0
            MsgBox("Starting a new customer file", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Invoicing")
            endi = 1 : Exit Sub
        End If
        FileClose(2)
        endi = 1
        Dim bstream As New FileStream(NetPath & openname, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, ln)
        ' Example: with ln 576, where the last sliced field ends, a 57600-byte file gives 100
        ' records.
        endi = Val(bstream.Length) / ln
        Dim bread As New StreamReader(bstream)
        ReDim custaray0(endi + 500)
        ReDim custtemparay0(endi + 500)
        Dim bline(ln) As Char
        Dim templine As String
        For K = 1 To endi
            bread.ReadBlock(bline, 0, ln)
            templine = New String(bline)
            custaray0(K).custnum0 = Trim(Format(K, "00000"))
            custaray0(K).name0 = Mid(templine, 6, 40)
            custaray0(K).first0 = Mid(templine, 46, 15)
            custaray0(K).contact0 = Mid(templine, 61, 30)
            custaray0(K).add0 = Mid(templine, 91, 50)
            custaray0(K).city0 = Mid(templine, 141, 40)
            custaray0(K).post0 = Mid(templine, 181, 8)
            custaray0(K).ph0 = Mid(templine, 189, 14)
            custaray0(K).fax0 = Mid(templine, 203, 14)
            custaray0(K).MOB0 = Mid(templine, 217, 14)
            custaray0(K).term0 = Mid(templine, 231, 2)
            custaray0(K).spare10 = Mid(templine, 233, 16)
            custaray0(K).code0 = Mid(templine, 249, 16)
            custaray0(K).pointYN0 = Mid(templine, 265, 1)
            custaray0(K).pointBAL0 = Mid(templine, 266, 14)
            custaray0(K).lastinv0 = Mid(templine, 280, 6)
            custaray0(K).lastdate0 = Mid(templine, 286, 10)
            custaray0(K).rate0 = Mid(templine, 296, 1)
            custaray0(K).md0 = Mid(templine, 297, 1)
            custaray0(K).credact0 = Mid(templine, 298, 15)
            custaray0(K).taxnum0 = Mid(templine, 313, 14)
            custaray0(K).serday0 = Mid(templine, 327, 3)
            custaray0(K).email0 = Mid(templine, 330, 48)
            custaray0(K).LINK0 = Mid(templine, 378, 5)

            custaray0(K).add2Tag0 = Mid(templine, 383, 1)
            custaray0(K).Dadd0 = Mid(templine, 384, 50)
            custaray0(K).Dcity0 = Mid(templine, 434, 40)
            custaray0(K).Dpost0 = Mid(templine, 474, 8)
            custaray0(K).locktag0 = Mid(templine, 482, 1)
            custaray0(K).doc0 = Mid(templine, 483, 1)
            custaray0(K).ccat0 = Mid(templine, 484, 3)
            custaray0(K).ActToPay0 = Mid(templine, 487, 1)
            custaray0(K).ActType0 = Mid(templine, 488, 1)
            custaray0(K).spare0 = Mid(templine, 489, 13)
            custaray0(K).employtag0 = Mid(templine, 502, 1)
            custaray0(K).contactNum0 = Mid(templine, 503, 1)
            ' chTag0 is not read: character 504 is skipped and the tag starts blank in memory.
            custaray0(K).chTag0 = " "
            custaray0(K).nogstTag0 = Mid(templine, 505, 1)
            custaray0(K).deActive0 = Mid(templine, 506, 1)
            custaray0(K).CredLimit0 = Mid(templine, 507, 5)
            custaray0(K).spare20 = Mid(templine, 513, 10)
            custaray0(K).free0 = Mid(templine, 523, 54)
        Next
        ' Entry 1 is replaced by a fresh cash customer, which saveone typ 10 writes to record 1 of
        ' "Anamedata.bw3", stamping custnum0 as "00001"; that file name is fixed whatever openname
        ' was.
        ClearcustRecord()
        custrec0.name0 = "*** Cash Customer ***"
        custrec0.rate0 = "R"
        custrec0.term0 = "5"
        custrec0.md0 = "D"
        custrec0.pointYN0 = "0"
        custrec0.custnum0 = Trim(Format(1, "00000"))
        custaray0(1) = custrec0
        bread = Nothing
        bstream.Close()
        saveone("Anamedata.bw3", 0, 1, 10, custln)
        Exit Sub
OE10:
        ' Lock retry as in loadfiletext.
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number),
                          MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal,
                          "File Locked") = MsgBoxResult.Retry Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        bread = Nothing
        If bstream IsNot Nothing Then bstream.Close()
        FileClose(2)
        MsgBox(openname & Str(K) & " Record could not be loaded " & Err.Description)
        endi = 0
    End Sub
    ''' <summary>
    ''' Saves memorec0 into the first free record of memoPath &amp; openname and returns the slot in
    ''' rcnum. A record is free when Val of its characters 21 and 22 is 0; with none free the record
    ''' after the last is used, and a missing file starts at record 1. Before writing, the slot is
    ''' read again and, when its From0 is no longer zero, the whole search restarts at FindRecord.
    ''' After the write, memotag0 of record 1 is set to "1".
    ''' </summary>
    Public Sub FindEmptyMemoRecAndSave(ByVal openname As String, ByRef endi As Integer, ByRef rcnum As Integer, ByVal ln As Integer)
        Dim locknum As Integer
        Dim I As Integer
        Dim tempinfo As IO.FileInfo
FindRecord:
        On Error GoTo OE10
        endi = 1
        tempinfo = New IO.FileInfo(memoPath & openname)
        If tempinfo.Exists = False Then rcnum = 1 : GoTo savemeto
        Dim bstream As New FileStream(memoPath & openname, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, ln)
        endi = Val(bstream.Length) / ln
        Dim bread As New StreamReader(bstream)
        Dim bline(ln) As Char
        rcnum = 0
        For I = 1 To endi
            bread.ReadBlock(bline, 0, ln)
            ' Val of two blanks is 0, so blanks there also mark the record free.
            If Val(Mid(New String(bline), 21, 2)) = 0 Then
                rcnum = I
                Exit For
            End If
        Next
        If rcnum = 0 Then endi = endi + 1 : rcnum = endi
        ' Only a warning: past 450 records the memo is still saved.
        If endi > 450 Then MsgBox("Memo list will be full soon please delete old Memos to make more room!", MsgBoxStyle.Critical)
        bread = Nothing : bstream.Close()
savemeto:
        FileOpen(1, memoPath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        ' This second check runs under the Random open with LockReadWrite, so the slot cannot
        ' change between the check and the FilePut below.
        FileGet(1, mtemprec0, rcnum)
        If Val(mtemprec0.From0) = 0 Then
            memorec0.Recnum0 = rcnum.ToString
            FilePut(1, memorec0, rcnum)
            FileGet(1, mtemprec0, 1) ' save record number to memo tag.
            mtemprec0.memotag0 = "1"
            FilePut(1, mtemprec0, 1)
            FileClose(1)
            Exit Sub
        End If
        FileClose(1)
        GoTo FindRecord
OE10:
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If MsgBox(memoPath & openname & " is " & Err.Description & " - " & Str(Err.Number),
                          MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal,
                          "File locked") = MsgBoxResult.Retry Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        bread = Nothing : If bstream IsNot Nothing Then bstream.Close()
        FileClose(1)
        MsgBox(memoPath & openname & Str(I) & " Record could not be loaded " & Err.Description)
        endi = 0
    End Sub

    ''' <summary>
    ''' Loads the build list of NetPath &amp; openname into PartBuild0, keeping records whose part
    ''' number (characters 6 to 20) is not blank and packing them from PartBuild0(1), so endi
    ''' returns the kept count and recBnum0 holds each entry's record number. part0 must already be
    ''' loaded: characters 92 to 96 give the part's index in part0. A matching part number refreshes
    ''' number, catalog number and name from part0; a mismatch warns and marks the name with a
    ''' leading "*".
    ''' </summary>
    Public Sub Loadbuild(ByVal openname As String, ByRef endi As Integer, ByVal ln As Integer)
        Dim locknum As Integer
        Dim m As Integer
        Dim k As Integer
        On Error GoTo OE10
        If System.IO.File.Exists(NetPath & openname) = False Then
            ' A missing or empty file leaves 100 empty elements; otherwise there are 100 beyond
            ' the record count.
            endi = 0 : ReDim PartBuild0(endi + 100) : Exit Sub
        End If
        FileOpen(2, NetPath & openname, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        endi = Format(LOF(2) / ln, "0")
        If endi = 0 Then FileClose(2) : ReDim PartBuild0(endi + 100) : Exit Sub
        FileClose(2)
        endi = 1
        Dim bstream As New FileStream(NetPath & openname, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, ln)
        endi = Val(bstream.Length) / ln
        Dim bread As New StreamReader(bstream)
        ReDim PartBuild0(endi + 100)
        m = 0
        Dim bline(ln) As Char

        For k = 1 To endi
            bread.ReadBlock(bline, 0, ln)
            ' Example: records 1 and 3 filled and 2 blank give PartBuild0(1) with recBnum0
            ' "00001", PartBuild0(2) with "00003", and endi 2.
            If Trim(Mid(New String(bline), 6, 15)) = "" Then Continue For
            m = m + 1
            PartBuild0(m).Partfilenum0 = Mid(New String(bline), 92, 5)
            J = Val(PartBuild0(m).Partfilenum0)
            PartBuild0(m).recBnum0 = Trim(Format(k, "00000"))
            PartBuild0(m).partnum0 = Mid(New String(bline), 6, 15)
            PartBuild0(m).catalogNum0 = Mid(New String(bline), 21, 20)
            PartBuild0(m).partname0 = Mid(New String(bline), 41, 45)
            PartBuild0(m).PartQty0 = Mid(New String(bline), 86, 6)
            ' Case and surrounding blanks are ignored, so "abc " and "ABC" count as the same part.
            If UCase(Trim(PartBuild0(m).partnum0)) <> UCase(Trim(part0(J).partnum0)) Then
                MsgBox(Trim(PartBuild0(m).partnum0) & " has been changed or deleled in the main file" & vbCr & "See Build items shown in red.",
                       MsgBoxStyle.Exclamation, " BUILD ITEM MISSING ")
                PartBuild0(m).partname0 = "*" & PartBuild0(m).partname0
            Else
                PartBuild0(m).partnum0 = part0(J).partnum0
                PartBuild0(m).catalogNum0 = part0(J).catalogNum0
                PartBuild0(m).partname0 = part0(J).partname0
            End If
        Next
        bread = Nothing : endi = m
        bstream.Close()
        Exit Sub
OE10:
        If Err.Number = 70 Or Err.Number = 75 Then
            timedelay(1)
            locknum = locknum + 1
            If locknum = 6 Then
                If MsgBox(openname & " is " & Err.Description & " - " & Str(Err.Number),
                          MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal,
                          "File Locked") = MsgBoxResult.Retry Then locknum = 0 : Resume
            Else : Resume
            End If
        End If
        bread = Nothing : If bstream IsNot Nothing Then bstream.Close()
        FileClose(2)
        MsgBox(openname & Str(k) & " Record could not be loaded " & Err.Description)
        endi = 0
    End Sub
    ''' <summary>
    ''' Spins on the calling thread until the stopwatch's Elapsed.Seconds reaches sec1; the retry
    ''' handlers pass 1, a wait of one second.
    ''' </summary>
    Public Sub timedelay(ByVal sec1 As Integer)
        Dim stw As New Stopwatch
        stw.Start()
        Do Until stw.Elapsed.Seconds >= sec1
        Loop
    End Sub
    ''' <summary>
    ''' Loads this computer's letterhead: 18 records of 192 characters from NetPath &amp; "lhead-"
    ''' &amp; computer &amp; ".fil" into HEAD0(1) to HEAD0(18), then sets the main form's name label
    ''' from record 1 and loads the logo and four pay images named in records 17 and 13 to 16. On
    ''' Error Resume Next skips any failing step and runs the next.
    ''' </summary>
    Public Sub LOADHEAD()
        On Error Resume Next
        Dim dd1 As New IO.FileInfo(NetPath & "lhead-" & computer & ".fil")

        ' On first use for a computer, its pinSetup record picks letterhead 1, and lhead1.fil and
        ' the letterhead pictures are copied to names carrying that computer's name.
        If dd1.Exists = False Then
            loadone("pinSetup" & computer & ".fil", 0, 1, 26, pinsetupln)
            pinSetup0.letterheadnum0 = "1"
            FileCopy(NetPath & "lhead1.fil", NetPath & "lhead-" & computer & ".fil")

            FileCopy(NetPath & "lheadpic.bmp", NetPath & "lheadpic-" & computer & ".bmp")
            FileCopy(NetPath & "lheadpic.jpg", NetPath & "lheadpic-" & computer & ".jpg")
            dd1 = Nothing
            saveone("pinSetup" & computer & ".fil", 0, 1, 26, pinsetupln)
        End If
        For k = 1 To 18
            ' HEAD0 must reach index 18 for these reads.
            loadone("lhead-" & computer & ".fil", 18, k, 5, 192)
        Next k

        mainform.biznamelabel.Font = GetFontFromRecordf(1)
        mainform.biznamelabel.Text = Trim(HEAD0(1).textdata0)
        ' Each image name is relative to NetPath; a missing file clears the name in HEAD0 and the
        ' white resource image is used instead.
        If System.IO.File.Exists(NetPath & Trim(HEAD0(17).textdata0)) = True Then
            LogoImage = New Bitmap(NetPath & Trim(HEAD0(17).textdata0))
        Else
            HEAD0(17).textdata0 = ""
            LogoImage = New Bitmap(My.Resources.white)
        End If
        If System.IO.File.Exists(NetPath & Trim(HEAD0(13).textdata0)) = True Then
            payImage1 = New Bitmap(NetPath & Trim(HEAD0(13).textdata0))
        Else
            HEAD0(13).textdata0 = ""
            payImage1 = New Bitmap(My.Resources.white)
        End If
        If System.IO.File.Exists(NetPath & Trim(HEAD0(14).textdata0)) = True Then
            payImage2 = New Bitmap(NetPath & Trim(HEAD0(14).textdata0))
        Else
            HEAD0(14).textdata0 = ""
            payImage2 = New Bitmap(My.Resources.white)
        End If
        If System.IO.File.Exists(NetPath & Trim(HEAD0(15).textdata0)) = True Then
            payImage3 = New Bitmap(NetPath & Trim(HEAD0(15).textdata0))
        Else
            HEAD0(15).textdata0 = ""
            payImage3 = New Bitmap(My.Resources.white)
        End If
        If System.IO.File.Exists(NetPath & Trim(HEAD0(16).textdata0)) = True Then
            payImage4 = New Bitmap(NetPath & Trim(HEAD0(16).textdata0))
        Else
            HEAD0(16).textdata0 = ""
            payImage4 = New Bitmap(My.Resources.white)
        End If
    End Sub

    ''' <summary>
    ''' Builds an 18-point font from HEAD0(rcnum): a blank font name becomes Times New Roman, also
    ''' written back into HEAD0, and each flag of 1 adds its style to those already set. Example:
    ''' boldtype0 1 and underline0 1 give Bold Or Underline.
    ''' </summary>
    Private Function GetFontFromRecordf(ByVal rcnum As Integer) As Font
        Dim tofont1 As Font
        If Trim(HEAD0(rcnum).fontname0).Equals("") Then HEAD0(rcnum).fontname0 = "Times New Roman"
        tofont1 = New Font(Trim(HEAD0(rcnum).fontname0), 18, FontStyle.Regular)
        If Val(HEAD0(rcnum).boldtype0) = 1 Then tofont1 = New Font(tofont1, tofont1.Style Or FontStyle.Bold)
        If Val(HEAD0(rcnum).ittype0) = 1 Then tofont1 = New Font(tofont1, tofont1.Style Or FontStyle.Italic)
        If Val(HEAD0(rcnum).underline0) = 1 Then tofont1 = New Font(tofont1, tofont1.Style Or FontStyle.Underline)
        Return tofont1
    End Function
    ''' <summary>
    ''' Sets NetPath to pathnew, with a trailing backslash added, when catnames.fil is found there.
    ''' A missing file or any error goes to PATH01, where Reset closes all files opened with
    ''' FileOpen, then No ends the program and Yes sets NetPath to the current folder with a warning
    ''' not to enter data.
    ''' </summary>
    Public Sub LoadNetPath(ByVal pathnew As String)
        Dim dd1 As IO.FileInfo
        On Error GoTo PATH01
        pathnew = Trim(pathnew)
        ' Example: " D:\Data " trims to "D:\Data" and becomes "D:\Data\"; a path already ending in
        ' "\" is left as is.
        If Microsoft.VisualBasic.Right(pathnew, 1) <> "\" Then pathnew = pathnew & "\"

        dd1 = New IO.FileInfo(pathnew & "catnames.fil")
        ' This branch has no Exit Sub: NetPath is cleared and execution falls through into PATH01.
        If dd1.Exists = False Then
            NetPath = ""
        Else : NetPath = pathnew
            If Trim(NetPath) = "" Then NetPath = CurDir() & "\"
            Exit Sub
        End If
PATH01:
        Reset()
        If MsgBox(NetPath & vbCr & "Data Files were not found or Network not found. " & vbCr _
                  & " " & vbCr & "Press YES to fix or change Data folder" & vbCr _
                  & "Press NO to exit and check network then re-open.",
                  MsgBoxStyle.SystemModal Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Invalid Path or Network Path") = MsgBoxResult.Yes Then

        Else : End
        End If

        MsgBox("Network path has been temporarily set to the GarroNex Folder " & vbCr _
               & CurDir() & vbCr & vbCr & "PLEASE Check Company Data Folder Setups only in this mode." & vbCr & "DO NOT INPUT DATA ",
               MsgBoxStyle.SystemModal Or MsgBoxStyle.Exclamation Or MsgBoxStyle.Question)
        NetPath = CurDir() & "\"

    End Sub

End Module

' Draws three invoice page layouts onto the print surface passed as e: a full-page standard form,
' a cut form with a dotted line and a lower section, and a small form. Every drawing call reads
' shared pen and font fields (PFontName, PFontSize, PDrawWidth, PForeColor), so each routine sets
' them before drawing and resets them afterwards. Each Data routine first prints the letterhead
' and its matching Boxs frame when enabled. It then centres Rub in the header box and calls
' printinvoicebody with a lowest y in Q. When Q comes back zero, pageNum advances and the footer
' is skipped; otherwise P chooses the footer and pageNum is reset to zero.
Imports C1.Win.C1BarCode
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic

Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the client name and address block from a fixed origin of T=225. T and L are ByRef, so
    ''' the caller sees the final position. The first name is placed before the surname only when
    ''' present. A contact line is added only when non-empty, and it pushes every later line down 18
    ''' units.
    ''' </summary>
    Private Sub print1address(ByVal e As Object, ByRef T As Integer, ByRef L As Integer)
        L = 5 : T = 225
        PFontSize = 12
        PFontName = "Times New Roman"
        PFontBold = False : PFontItalic = False
        T = T + 5
        PrintText(e, "To: ", 65, T, True)
        If Trim(IvTopRec0.first0) = "" Then
            PrintText(e, Trim(IvTopRec0.name0), 100, T, True)
        Else
            PrintText(e, Trim(IvTopRec0.first0) & "  " & Trim(IvTopRec0.name0), 100, T, True)
        End If
        If Trim(IvTopRec0.contact0) <> "" Then
            T = T + 18
            PrintText(e, Trim(IvTopRec0.contact0), 100, T, True)
        End If
        T = T + 18
        ' Val of a blank or non-numeric tag gives 0, so the add0/city0/post0 address is used
        ' unless add2tag0 holds a non-zero number; otherwise the D-prefixed address is used.
        If Val(IvTopRec0.add2tag0) = 0 Then
            PrintText(e, Trim(IvTopRec0.add0), 100, T, True)
            T = T + 18
            ' A city wider than 300 units moves the postcode to its own line at x=350. For
            ' example, a city of width 320 prints at T and the postcode at T+18. Otherwise city
            ' and postcode share one line, separated by two spaces.
            If TextWidth(e, Trim(IvTopRec0.city0)) > 300 Then
                PrintText(e, Trim(IvTopRec0.city0), 100, T, True)
                T = T + 18
                PrintText(e, Trim(IvTopRec0.post0), 350, T, True)
            Else
                PrintText(e, Trim(IvTopRec0.city0) & "  " & Trim(IvTopRec0.post0), 100, T, True)
            End If
        Else
            PrintText(e, Trim(IvTopRec0.Dadd0), 100, T, True)
            T = T + 18
            If TextWidth(e, Trim(IvTopRec0.Dcity0)) > 300 Then
                PrintText(e, Trim(IvTopRec0.Dcity0), 100, T, True)
                T = T + 18
                PrintText(e, Trim(IvTopRec0.Dpost0), 350, T, True)
            Else
                PrintText(e, Trim(IvTopRec0.Dcity0) & "  " & Trim(IvTopRec0.Dpost0), 100, T, True)
            End If
        End If

        ' The phone line is at a fixed T=337, whatever the height of the address above. Each
        ' number present moves L on: with all three present, fax starts at 205 and mobile at 355.
        ' With no phone, fax starts at 25 and mobile at 175.
        T = 337
        L = 25
        PFontSize = 10
        If Trim(IvTopRec0.ph0) <> "" Then
            PrintText(e, "Client Ph " & Trim(IvTopRec0.ph0), L + 6, T, True)
            L = L + 180
        End If
        If Trim(IvTopRec0.fax0) <> "" Then
            PrintText(e, "Fax " & Trim(IvTopRec0.fax0), L, T, True)
            L = L + 150
        End If
        If Trim(IvTopRec0.MOB0) <> "" Then
            PrintText(e, "Mob " & Trim(IvTopRec0.MOB0), L, T, True)
        End If
        ' Exits with size 11 and the Times New Roman font still set for whatever the caller prints
        ' next.
        PFontSize = 11

    End Sub

    ''' <summary>
    ''' Draws the standard form frame. The header box is placed at the HEAD0(1) width and height
    ''' values, 255 by 34, which is where PrintSTDformData centres the title. Two stacked address
    ''' boxes with 1&gt; and 2&gt; markers are used only when two addresses are enabled and the form
    ''' is not a Statement; otherwise one larger address box is drawn.
    ''' </summary>
    Public Sub PrintSTDformBoxs(ByVal e As Object, ByVal ivname As String)

        ' When blueBox0 is not 1, PForeColor is left as it is, so the frame uses whatever colour
        ' was last set.
        If Val(CompSetup0.blueBox0) = 1 Then
            PForeColor = Color.RoyalBlue
        End If
        PDrawWidth = 0.8
        PrintRectangle(e, Val(HEAD0(1).width0), Val(HEAD0(1).height0), 255, 34, 0, 5)
        If (Val(CompSetup0.TwoAddress0) = 1) And (ivname <> "Statement") Then
            PrintRectangle(e, 15, 184, 460, 74, 0, 5)
            PrintRectangle(e, 15, 260, 460, 74, 0, 5)
            PFontName = "Times New Roman" : PFontSize = 8
            PrintText(e, "2>", -4, 405, True)
            PrintText(e, "2>", -4, 780, True)
            PrintText(e, "1>", -4, 329, True)
            PrintText(e, "1>", -4, 755, True)
        Else
            PrintRectangle(e, 15, 225, 455, 100, 0, 5)
            PFontName = "Times New Roman" : PFontSize = 10
            PrintText(e, ">", -4, 370, True)
            PrintText(e, ">", -4, 780, True)
        End If
        ' Right-hand information grid: 285 by 150, split into six rows of 25 by the lines below,
        ' with a column divider at x=630.
        PrintRectangle(e, 485, 200, 285, 150, 0, 0)

        'horz small box

        PDrawWidth = 0.4
        PrintLine(e, 485, 225, 770, 225)
        PrintLine(e, 485, 250, 770, 250)
        PrintLine(e, 485, 275, 770, 275)
        PrintLine(e, 485, 300, 770, 300)
        PrintLine(e, 485, 325, 770, 325)
        PrintLine(e, 630, 200, 630, 350)
        'print out columns
        PDrawWidth = 0.8
        ' Item table from y 367 to 845. The column lines start at 380, just under the heading
        ' strip drawn afterwards at 357 to 378.
        PrintRectangle(e, 15, 367, 755, 478, 0, 0)
        PDrawWidth = 0.4
        PrintLine(e, 75, 380, 75, 845)
        PrintLine(e, 550, 380, 550, 845)
        PrintLine(e, 630, 380, 630, 845)
        PrintLine(e, 675, 380, 675, 845)

        PDrawWidth = 0.8
        PrintRectangle(e, 20, 357, 742, 21, 0, 4)

        ' Totals grid from 845 to 975, with five rows of 26 units (871, 897, 923, 949) and a
        ' divider at 630.
        PrintRectangle(e, 460, 845, 310, 130, 0, 0)
        PDrawWidth = 0.4
        PrintLine(e, 460, 871, 770, 871)
        PrintLine(e, 460, 897, 770, 897)
        PrintLine(e, 460, 923, 770, 923)
        PrintLine(e, 460, 949, 770, 949)
        PrintLine(e, 630, 845, 630, 975)

        PDrawWidth = 0.8
        ' Lower-left box, with a top row from 855 to 895 split into three cells about 143 wide at
        ' 15, 158 and 301. PrintSTDformData centres the spare and code fields in the first two of
        ' these cells.
        PrintRectangle(e, 15, 855, 430, 117, 0, 5)
        PDrawWidth = 0.4
        PrintLine(e, 15, 895, 445, 895)
        PrintLine(e, 158, 855, 158, 895)
        PrintLine(e, 301, 855, 301, 895)

        PDrawWidth = 0.5
        PFontSize = 5
        PrintText(e, "Software Copyright www.invoicesoftware.example", 0, 1095, True)
        ' Colour goes back to black. The size ends at 8, so any caller that needs another size
        ' must set it.
        PFontSize = 10 : PFontName = "Times New Roman" : PForeColor = Color.Black

        PFontSize = 8

    End Sub

    Public Sub PrintSTDformData(e As Object)
        Dim ivname As String
        ivname = " "
        ' An exportboxs value of 1 forces both the letterhead and the frame, whatever the setup
        ' flags say.
        If Val(CompSetup0.printLhead0) = 1 Or (exportboxs = 1) Then
            PrintLetterhead(e)
        End If

        If Val(CompSetup0.printBox0) = 1 Or (exportboxs = 1) Then
            PrintSTDformBoxs(e, ivname)
        Else
            ' Without a printed frame, a two-address setup still gets one divider at y=256 between
            ' the two address areas.
            If Val(CompSetup0.TwoAddress0) = 1 Then
                PDrawWidth = 0.8
                If Val(CompSetup0.blueBox0) = 1 Then
                    PForeColor = Color.RoyalBlue
                End If
                PrintLine(e, 20, 256, 465, 256)
                PForeColor = Color.Black
            End If
        End If

        PFontName = "Times New Roman" : PFontSize = 16
        PFontBold = True
        PFontItalic = False
        PFontUnderline = False

        PForeColor = Color.Black
        InvoiceStatus(ivname)
        Dim L As Integer
        L = TextWidth(e, Rub)
        ' Centres on a width of 250. For example, width0=500 and a text width of 90 give x = 500 +
        ' 80 = 580, printed 5 units below the box top.
        PrintText(e, Rub, Val(HEAD0(1).width0) + (250 - L) / 2, CInt(Val(HEAD0(1).height0)) + 5, True)

        ' Q=815 keeps the item rows above the totals grid at 845. Q is read back after the call.
        Q = 815
        printinvoicebody(e, ivname, Q)

        ' A zero Q is treated as a continued page, so the footer appears only on the page where
        ' the body finishes.
        If Q = 0 Then
            pageNum = pageNum + 1
        Else
            ' P=2 prints no footer at all; it only resets the font and pageNum.
            If P = 2 Then
                PFontSize = 10 : PFontName = "Times New Roman" : PFontBold = False : PFontItalic = False
                pageNum = 0
                Exit Sub
            End If
            PFontSize = 10
            Dim E1 As Integer
            E1 = 860
            ' PrintSpare0 is compared as the string "1", not through Val, so " 1" or "01" does not
            ' match.
            If CompSetup0.PrintSpare0 = "1" And (Trim(IvTopRec0.spare10) <> "") Then

                ' Centres inside a 140-wide cell that starts at 15. A label of width 60 gives L=40
                ' and x=55. Assigning to the Integer L rounds halves to even, so 39.5 becomes 40.
                ' The value prints 16 units lower.
                L = (140 - TextWidth(e, Trim(AllSetup0.InvSpareName0))) / 2
                PrintText(e, Trim(AllSetup0.InvSpareName0), 15 + L, E1, True)
                L = (140 - TextWidth(e, Trim(IvTopRec0.spare10))) / 2

                PrintText(e, Trim(IvTopRec0.spare10), 15 + L, E1 + 16, True)
            End If

            ' The points line sits at E1-31 = 829, between the table and the lower box. Status "P"
            ' shows only the balance; any other status adds this document's points as payable when
            ' paid.
            If custrec0.pointYN0 = "1" Then

                PFontSize = 10
                PFontBold = True
                If IvTopRec0.Stat0 = "P" Then
                    PrintText(e, "Your Available Loyalty Points = " & Trim(custrec0.pointBAL0), 85, E1 - 31, True)
                Else
                    PrintText(e, "Loyalty  Points Available = " & Trim(custrec0.pointBAL0) + " + " + Trim(IvTopRec0.pointBAL0) + " This " & ivname & " When Paid", 24, E1 - 31, True)
                End If
                PFontBold = False
            End If

            If CompSetup0.PrintCode0 = "1" And (Trim(IvTopRec0.code0) <> "") Then

                L = (140 - TextWidth(e, Trim(AllSetup0.InvCodeName0))) / 2
                PrintText(e, Trim(AllSetup0.InvCodeName0), 160 + L, E1, True)
                L = (140 - TextWidth(e, Trim(IvTopRec0.code0))) / 2

                PrintText(e, Trim(IvTopRec0.code0), 160 + L, E1 + 16, True)
            End If

            ' P=1 adds a goods-received sign-off below the 895 divider in the lower-left box, then
            ' exits.
            If P = 1 Then
                PFontBold = True
                PrintText(e, "GOODS RECEIVED", 25, 920, True)
                PrintText(e, "Date", 25, 945, True)
                PrintText(e, "Signature    ", 180, 945, True)
                pageNum = 0
                PFontBold = False
                Exit Sub
            End If

            PFontBold = True
            E1 = 945 : PFontSize = 10

            PFontSize = 10 : PFontName = "Times New Roman" : PFontBold = False : PFontItalic = False

            pageNum = 0
        End If

    End Sub

    ''' <summary>
    ''' Cut form frame. The header, address and information grid are drawn as on the standard form,
    ''' but the item table ends at 720, with a small totals box from 720 to 760. Below a dotted line
    ''' at 765 come two boxes from 770 to 880 and two more from 995 to 1085. Only the upper address
    ''' markers are printed.
    ''' </summary>
    Public Sub PrintcutformBoxs(ByVal e As Object, ByVal ivname As String)

        If Val(CompSetup0.blueBox0) = 1 Then
            PForeColor = Color.RoyalBlue
        End If
        PDrawWidth = 0.8
        PrintRectangle(e, Val(HEAD0(1).width0), Val(HEAD0(1).height0), 255, 34, 0, 5)
        If (Val(CompSetup0.TwoAddress0) = 1) And (ivname <> "Statement") Then
            PrintRectangle(e, 15, 184, 460, 74, 0, 5)
            PrintRectangle(e, 15, 260, 460, 74, 0, 5)
            PFontName = "Times New Roman" : PFontSize = 8
            PrintText(e, "2>", -4, 405, True)
            PrintText(e, "1>", -4, 329, True)
        Else
            PrintRectangle(e, 15, 225, 455, 100, 0, 5)
            PFontName = "Times New Roman" : PFontSize = 10
            PrintText(e, ">", -4, 370, True)
        End If
        PrintRectangle(e, 485, 200, 285, 150, 0, 0)

        'horz small box

        PDrawWidth = 0.4
        PrintLine(e, 485, 225, 770, 225)
        PrintLine(e, 485, 250, 770, 250)
        PrintLine(e, 485, 275, 770, 275)
        PrintLine(e, 485, 300, 770, 300)
        PrintLine(e, 485, 325, 770, 325)
        PrintLine(e, 630, 200, 630, 350)
        'print out columns
        PDrawWidth = 0.8
        PrintRectangle(e, 15, 367, 755, 353, 0, 0)
        PDrawWidth = 0.4
        PrintLine(e, 75, 380, 75, 720)
        PrintLine(e, 550, 380, 550, 720)
        PrintLine(e, 630, 380, 630, 720)
        PrintLine(e, 675, 380, 675, 720)

        PDrawWidth = 0.8
        PrintRectangle(e, 460, 720, 310, 40, 0, 0)
        PrintLine(e, 630, 720, 630, 760)

        PDrawWidth = 0.8
        PrintRectangle(e, 20, 357, 742, 21, 0, 4)

        PDrawWidth = 0.4
        ' The dotted line runs to x=800, wider than the 770 edge of every box.
        PrintdotLine(e, 15, 765, 800, 765)

        PDrawWidth = 0.8
        PrintRectangle(e, 15, 770, 430, 110, 0, 5)
        PDrawWidth = 0.4
        PrintLine(e, 15, 810, 445, 810)
        PrintLine(e, 158, 770, 158, 810)
        PrintLine(e, 301, 770, 301, 810)


        PDrawWidth = 0.8
        PrintRectangle(e, 460, 770, 310, 110, 0, 0)
        PDrawWidth = 0.4
        PrintLine(e, 460, 855, 770, 855)
        PrintLine(e, 630, 770, 630, 880)

        PDrawWidth = 0.8
        PrintRectangle(e, 15, 995, 430, 90, 0, 5)

        PrintRectangle(e, 460, 995, 310, 90, 0, 0)
        PDrawWidth = 0.5
        PFontSize = 5
        PrintText(e, "Software Copyright www.invoicesoftware.example", 0, 1095, True)

        ' If printing the Wingdings glyph raises an error, the handler prints a Times New Roman
        ' ">" at the same spot. Exit Sub keeps the handler from running on success. The success
        ' path leaves PFontName set to Wingdings, and PrintcutformData sets the font name again
        ' right after.
        On Error GoTo l

        PFontSize = 12 : PFontName = "Wingdings"
        PrintText(e, "#", -4, 753, True)
        PFontSize = 10 : PForeColor = Color.Black


        Exit Sub
l:
        PFontSize = 10 : PFontName = "Times New Roman"
        PrintText(e, ">", -4, 753, True)

        PForeColor = Color.Black
    End Sub

    Public Sub PrintcutformData(e As Object)
        Dim ivname As String
        ivname = " "
        If Val(CompSetup0.printLhead0) = 1 Or (exportboxs = 1) Then
            PrintLetterhead(e)
        End If

        If Val(CompSetup0.printBox0) = 1 Or (exportboxs = 1) Then
            PrintcutformBoxs(e, ivname)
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

        PFontName = "Times New Roman" : PFontSize = 16
        PFontBold = True
        PFontItalic = False
        PFontUnderline = False

        PForeColor = Color.Black
        InvoiceStatus(ivname)
        Dim L As Integer
        L = TextWidth(e, Rub)
        PrintText(e, Rub, Val(HEAD0(1).width0) + (250 - L) / 2, CInt(Val(HEAD0(1).height0)) + 5, True)

        ' Q=690 keeps the item rows above the totals box that starts at 720.
        Q = 690
        printinvoicebody(e, ivname, Q)

        If Q = 0 Then
            pageNum = pageNum + 1
        Else
            If P = 2 Then
                PFontSize = 10 : PFontName = "Times New Roman" : PFontBold = False : PFontItalic = False
                pageNum = 0
                Exit Sub
            End If
            PFontSize = 10
            Dim E1 As Integer
            E1 = 775

            ' The footer text goes inside the lower-left box, below its divider at 810.
            E1 = 813 : PFontSize = 10
            'print account no.....
            If Val(IvTopRec0.IPre0) = 0 Then
                Rub = IvTopRec0.IPre0 & Trim(IvTopRec0.recordnum0)
            Else
                Rub = IvTopRec0.IPre0 & Trim(IvTopRec0.recordnum0) & datedash0 & Mid(dateyear0, 3, 2) & datemonth0 & dateday0
            End If

            PrintText(e, ivname & " No. = " & Rub & "     Account No. = " & Trim(IvTopRec0.Actnum0), 18, E1, True)
            PrintText(e, "Account Name = " & IvTopRec0.name0, 18, E1 + 15, True)

            PFontBold = True : E1 = 846 : PFontSize = 10

            ' Unlike the standard form, the cut form prints the document and account lines for any
            ' P except 2; P=1 adds the sign-off below them.
            If P = 1 Then
                PrintText(e, "GOODS RECEIVED", 18, 845, True)
                PrintText(e, "Date", 18, 862, True)
                PrintText(e, "Signature    ", 180, 862, True)
            End If
            PFontBold = False : PFontItalic = False
            pageNum = 0
            Exit Sub


        End If


        ' Reached only when Q was zero, that is on a continued page.
        PFontSize = 10

    End Sub

    ''' <summary>
    ''' Small form frame. The header, address and information grid match the other forms, but the
    ''' item table stops at 700. One 755-wide box from 700 to 810 is split at x=460. Its left part
    ''' has three cells 148 wide (15, 163, 311) above a line at 740. Its right part is divided at
    ''' 630 and has a row line at 785.
    ''' </summary>
    Public Sub PrintsmallformBoxs(ByVal e As Object, ByVal ivname As String)

        If Val(CompSetup0.blueBox0) = 1 Then
            PForeColor = Color.RoyalBlue
        End If
        PDrawWidth = 0.8
        PrintRectangle(e, Val(HEAD0(1).width0), Val(HEAD0(1).height0), 255, 34, 0, 5)
        If (Val(CompSetup0.TwoAddress0) = 1) And (ivname <> "Statement") Then
            PrintRectangle(e, 15, 184, 460, 74, 0, 5)
            PrintRectangle(e, 15, 260, 460, 74, 0, 5)
            PFontName = "Times New Roman" : PFontSize = 8
            PrintText(e, "2>", -4, 405, True)
            PrintText(e, "2>", -4, 780, True)
            PrintText(e, "1>", -4, 329, True)
            PrintText(e, "1>", -4, 755, True)
        Else
            PrintRectangle(e, 15, 225, 455, 100, 0, 5)
            PFontName = "Times New Roman" : PFontSize = 10
            PrintText(e, ">", -4, 370, True)
            PrintText(e, ">", -4, 780, True)
        End If
        PrintRectangle(e, 485, 200, 285, 150, 0, 0)

        'horz small box

        PDrawWidth = 0.4
        PrintLine(e, 485, 225, 770, 225)
        PrintLine(e, 485, 250, 770, 250)
        PrintLine(e, 485, 275, 770, 275)
        PrintLine(e, 485, 300, 770, 300)
        PrintLine(e, 485, 325, 770, 325)
        PrintLine(e, 630, 200, 630, 350)
        'print out columns
        PDrawWidth = 0.8
        PrintRectangle(e, 15, 367, 755, 333, 0, 0)
        PDrawWidth = 0.4
        PrintLine(e, 75, 380, 75, 700)
        PrintLine(e, 550, 380, 550, 700)
        PrintLine(e, 630, 380, 630, 700)
        PrintLine(e, 675, 380, 675, 700)

        PDrawWidth = 0.8
        PrintRectangle(e, 15, 700, 755, 110, 0, 0)
        PrintLine(e, 460, 700, 460, 810)
        PDrawWidth = 0.4
        PrintLine(e, 15, 740, 460, 740)
        PrintLine(e, 163, 700, 163, 740)
        PrintLine(e, 311, 700, 311, 740)
        PrintLine(e, 460, 785, 770, 785)
        PrintLine(e, 630, 700, 630, 810)

        PDrawWidth = 0.8
        PrintRectangle(e, 20, 357, 742, 21, 0, 4)

        PDrawWidth = 0.5
        PFontSize = 5
        PrintText(e, "Software Copyright www.invoicesoftware.example", 15, 1095, True)

        PFontSize = 10 : PFontName = "Times New Roman" : PForeColor = Color.Black

    End Sub


End Class

''' <summary>
''' Page drawing for PrintDoc1. Every routine takes the page's PrintPageEventArgs as e and draws
''' in its default units, hundredths of an inch (A4 is 827 x 1169). Every position is moved by
''' alinex and aliney, the setup's alignment in mm times 3.78. Text uses the current font
''' (PFontName, PFontSize in points, PFontBold, PFontItalic, PFontUnderline) and PForeColor;
''' lines and boxes use a PForeColor pen PDrawWidth wide.
''' </summary>
Public Module Printing
    Public PForeColor As Color = Color.Black
    Public PFontName As String = "Times New Roman"
    Public PFontSize As Single = 10
    Public PFontBold As Boolean
    Public PFontItalic As Boolean
    Public PFontUnderline As Boolean
    Public PDrawWidth As Single = 0.5
    Public alinex As Single
    Public aliney As Single
    ' Text units per hundredth of an inch: 0.72 on a printer page under Mono, whose text is placed
    ' and measured in points while its lines and images count hundredths of an inch as on Windows.
    Public PrintScale As Single = 1

    Private TextFormat As StringFormat

    Private Function PageGraphics(ByVal e As Object) As Graphics
        Return CType(e, System.Drawing.Printing.PrintPageEventArgs).Graphics
    End Function

    ''' <summary>
    ''' Typographic layout (no padding around the text) with trailing spaces measured, so a width
    ''' taken with TextWidth is the width PrintText draws.
    ''' </summary>
    Private Function Fmt() As StringFormat
        If TextFormat Is Nothing Then
            TextFormat = New StringFormat(StringFormat.GenericTypographic)
            TextFormat.FormatFlags = TextFormat.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap
        End If
        Return TextFormat
    End Function

    ''' <summary>
    ''' A blank name is Times New Roman, as is a font that cannot take the style.
    ''' </summary>
    Private Function MakeFont(ByVal name As String, ByVal size As Single, ByVal style As FontStyle) As Font
        name = Trim(name)
        If name = "" Then name = "Times New Roman"
        If size <= 0 Then size = 10
        Try
            Return New Font(name, size, style, GraphicsUnit.Point)
        Catch ex As ArgumentException
            Return New Font("Times New Roman", size, style, GraphicsUnit.Point)
        End Try
    End Function

    Private Function CurrentFont() As Font
        Dim style As FontStyle = FontStyle.Regular
        If PFontBold Then style = style Or FontStyle.Bold
        If PFontItalic Then style = style Or FontStyle.Italic
        If PFontUnderline Then style = style Or FontStyle.Underline
        Return MakeFont(PFontName, PFontSize, style)
    End Function

    ''' <summary>
    ''' The font of letterhead line k: its own name, bold, italic and underline ("1" is on).
    ''' </summary>
    Private Function HeadFont(ByVal k As Integer, ByVal size As Single) As Font
        Dim style As FontStyle = FontStyle.Regular
        If Val(HEAD0(k).boldtype0) = 1 Then style = style Or FontStyle.Bold
        If Val(HEAD0(k).ittype0) = 1 Then style = style Or FontStyle.Italic
        If Val(HEAD0(k).underline0) = 1 Then style = style Or FontStyle.Underline
        Return MakeFont(HEAD0(k).fontname0, size, style)
    End Function

    Private Function MakePen() As Pen
        Return New Pen(PForeColor, PDrawWidth)
    End Function

    Private Function Measure(ByVal g As Graphics, ByVal text As String, ByVal f As Font) As Single
        If text = "" Then Return 0
        Return g.MeasureString(text, f, PointF.Empty, Fmt).Width / PrintScale
    End Function

    Private Sub DrawAt(ByVal g As Graphics, ByVal text As String, ByVal f As Font, ByVal br As Brush, ByVal x As Single, ByVal y As Single)
        g.DrawString(text, f, br, x * PrintScale, y * PrintScale, Fmt)
    End Sub

    ''' <summary>
    ''' Draws text centred on cx, y being its top (alignment not yet added).
    ''' </summary>
    Private Sub DrawCentred(ByVal g As Graphics, ByVal text As String, ByVal f As Font, ByVal cx As Single, ByVal y As Single)
        Using br As New SolidBrush(PForeColor)
            DrawAt(g, text, f, br, cx - Measure(g, text, f) / 2 + alinex, y + aliney)
        End Using
    End Sub

    ''' <summary>
    ''' Draws text with its top at y. Left aligned it starts at x; otherwise it ends at x.
    ''' </summary>
    Public Sub PrintText(ByVal e As Object, ByVal text As String, ByVal x As Single, ByVal y As Single, Optional ByVal leftAligned As Boolean = True)
        If text = "" Then Exit Sub
        Dim g As Graphics = PageGraphics(e)
        Using f As Font = CurrentFont(), br As New SolidBrush(PForeColor)
            If Not leftAligned Then x = x - Measure(g, text, f)
            DrawAt(g, text, f, br, x + alinex, y + aliney)
        End Using
    End Sub

    ''' <summary>
    ''' The width of text in the current font, in page units.
    ''' </summary>
    Public Function TextWidth(ByVal e As Object, ByVal text As String) As Integer
        Using f As Font = CurrentFont()
            Return CInt(Math.Ceiling(Measure(PageGraphics(e), text, f)))
        End Using
    End Function

    ''' <summary>
    ''' Prints text wrapped at spaces (and at its own line breaks) into lines no wider than width.
    ''' The first line starts at x, the others at x2 (0 means x) and end where the first may end.
    ''' At most maxLines lines are printed, lineStep apart; y moves down lineStep for every line
    ''' printed, so it ends one line below the last. An empty text still takes one line. A word too
    ''' long for a line is cut where the line is full.
    ''' </summary>
    Public Sub TextLongprint(ByVal e As Object, ByVal text As String, ByVal width As Single, ByVal x As Single, ByRef y As Integer, ByVal maxLines As Integer, ByVal lineStep As Integer, ByVal x2 As Single)
        Dim g As Graphics = PageGraphics(e)
        Dim lines As Integer = 0
        Dim lx As Single
        Dim n As Integer
        If x2 = 0 Then x2 = x
        text = Replace(Replace(Replace(text & "", vbCrLf, vbLf), vbCr, vbLf), vbTab, "    ")
        text = text.TrimEnd(vbLf.ToCharArray)
        Using f As Font = CurrentFont(), br As New SolidBrush(PForeColor)
            For Each para As String In Split(text, vbLf)
                Do
                    If lines >= maxLines Then Exit Sub
                    If lines = 0 Then lx = x Else lx = x2
                    n = FitCount(g, para, f, width - (lx - x))
                    DrawAt(g, RTrim(para.Substring(0, n)), f, br, lx + alinex, y + aliney)
                    y = y + lineStep
                    lines = lines + 1
                    para = LTrim(para.Substring(n))
                Loop While para <> ""
            Next
        End Using
    End Sub

    ''' <summary>
    ''' How many characters of s start a line no wider than w: the whole of s if it fits, else up
    ''' to the last space that fits, else as many characters as fit (at least one).
    ''' </summary>
    Private Function FitCount(ByVal g As Graphics, ByVal s As String, ByVal f As Font, ByVal w As Single) As Integer
        If s.Length = 0 OrElse Measure(g, s, f) <= w Then Return s.Length
        Dim lo As Integer = 0
        Dim hi As Integer = s.Length - 1
        Dim m As Integer
        Do While lo < hi
            m = (lo + hi + 1) \ 2
            If Measure(g, s.Substring(0, m), f) <= w Then lo = m Else hi = m - 1
        Loop
        Dim sp As Integer = s.LastIndexOf(" "c, lo)
        If sp > 0 AndAlso Trim(s.Substring(0, sp)) <> "" Then Return sp
        Return Math.Max(lo, 1)
    End Function

    ''' <summary>
    ''' A box outline; a radius above 0 rounds its corners, a non-zero fill fills it with
    ''' PForeColor.
    ''' </summary>
    Public Sub PrintRectangle(ByVal e As Object, ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, Optional ByVal fill As Integer = 0, Optional ByVal radius As Single = 0)
        Dim g As Graphics = PageGraphics(e)
        x = x + alinex : y = y + aliney
        Using path As New System.Drawing.Drawing2D.GraphicsPath, p As Pen = MakePen()
            If radius > 0 And w > 0 And h > 0 Then
                Dim d As Single = Math.Min(2 * radius, Math.Min(w, h))
                path.AddArc(x, y, d, d, 180, 90)
                path.AddArc(x + w - d, y, d, d, 270, 90)
                path.AddArc(x + w - d, y + h - d, d, d, 0, 90)
                path.AddArc(x, y + h - d, d, d, 90, 90)
                path.CloseFigure()
            Else
                path.AddRectangle(New RectangleF(x, y, w, h))
            End If
            If fill <> 0 Then
                Using br As New SolidBrush(PForeColor)
                    g.FillPath(br, path)
                End Using
            End If
            g.DrawPath(p, path)
        End Using
    End Sub

    Public Sub PrintLine(ByVal e As Object, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Using p As Pen = MakePen()
            PageGraphics(e).DrawLine(p, x1 + alinex, y1 + aliney, x2 + alinex, y2 + aliney)
        End Using
    End Sub

    ''' <summary>
    ''' A dotted line: dots 2 long and 3 apart, whatever the pen width (a dash pattern counts in
    ''' pen widths, and a thin pen's own dots would run together).
    ''' </summary>
    Public Sub PrintdotLine(ByVal e As Object, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Dim w As Single = Math.Max(PDrawWidth, 0.1F)
        Using p As Pen = MakePen()
            p.DashPattern = New Single() {2 / w, 3 / w}
            PageGraphics(e).DrawLine(p, x1 + alinex, y1 + aliney, x2 + alinex, y2 + aliney)
        End Using
    End Sub

    ''' <summary>
    ''' Draws image scaled into the rectangle. Nothing draws nothing.
    ''' </summary>
    Public Sub PrintImage(ByVal e As Object, ByVal image As Image, ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single)
        If image Is Nothing Then Exit Sub
        PageGraphics(e).DrawImage(image, New RectangleF(x + alinex, y + aliney, w, h))
    End Sub

    ''' <summary>
    ''' A box across the top (0 to 765 by 0 to 100) holding the business name and title. A
    ''' non-zero contactLine adds the letterhead's contact line, HEAD0(3).
    ''' </summary>
    Public Sub PrintTopBox(ByVal e As Object, ByVal title As String, ByVal contactLine As Integer)
        Dim g As Graphics = PageGraphics(e)
        Using p As Pen = MakePen()
            g.DrawRectangle(p, alinex, aliney, 765, 100)
        End Using
        Using f As Font = HeadFont(1, 18)
            DrawCentred(g, Trim(HEAD0(1).textdata0), f, 382, If(contactLine <> 0, 8, 18))
        End Using
        Using f As Font = MakeFont("Times New Roman", 12, FontStyle.Bold)
            DrawCentred(g, title, f, 382, If(contactLine <> 0, 42, 55))
        End Using
        If contactLine <> 0 Then
            Using f As Font = MakeFont("Times New Roman", 10, FontStyle.Regular)
                DrawCentred(g, Trim(HEAD0(3).textdata0), f, 382, 70)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The letterhead: the logo at the top left when HEAD0(17) names one, and the non-blank
    ''' lines HEAD0(1) to HEAD0(12), each in its own font, line 1 at 18 point and the rest at 10,
    ''' centred and stacked from the top. The spacing closes up so the lines end above 180.
    ''' </summary>
    Public Sub PrintLetterhead(ByVal e As Object)
        Dim g As Graphics = PageGraphics(e)
        Dim k As Integer
        Dim total As Single = 0
        Dim scale As Single = 1
        Dim y As Single = 5

        If Trim(HEAD0(17).textdata0) <> "" Then PrintImage(e, LogoImage, 15, 10, 150, 100)

        For k = 1 To 12
            If Trim(HEAD0(k).textdata0) <> "" Then
                Using f As Font = HeadFont(k, If(k = 1, 18, 10))
                    total = total + f.GetHeight(g)
                End Using
            End If
        Next
        If total > 170 Then scale = 170 / total

        For k = 1 To 12
            If Trim(HEAD0(k).textdata0) <> "" Then
                Using f As Font = HeadFont(k, If(k = 1, 18, 10))
                    DrawCentred(g, Trim(HEAD0(k).textdata0), f, 390, y)
                    y = y + f.GetHeight(g) * scale
                End Using
            End If
        Next
    End Sub
End Module

' A small stand-in for the barcode control the program was built with, written from the
' program's own calls (designer and print code) and nothing else: it draws Code 128 bars
' with ZXing.Net. Text in application-identifier form, "(400)PO12345(90)A17", is encoded
' as GS1-128; any other text as plain Code 128. The text under the bars is Text as given.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports ZXing
Imports ZXing.OneD

Namespace C1.Win.C1BarCode

    Public Enum CodeTypeEnum
        Code128 = 2
    End Enum

    Public Class C1BarCode
        Inherits PictureBox

        ' Whole text made only of "(AI)data" pairs, AI being 2 to 4 digits.
        Private Shared ReadOnly Gs1Form As New Regex("^(\(\d{2,4}\)[^()]*)+$")
        Private Shared ReadOnly Gs1Pair As New Regex("\((\d{2,4})\)([^()]*)")
        ' AIs of predefined length: no FNC1 separator is needed after them.
        Private Shared ReadOnly FixedAis As String() = {"00", "01", "02", "03", "04", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "31", "32", "33", "34", "35", "36", "41"}
        Private Const Fnc1 As Char = ChrW(&HF1) ' Code128Writer's escape character for FNC1

        Private _barHeight As Integer = 45
        Private _barWide As Integer = 1
        Private _showText As Boolean = True

        Public Property CodeType As CodeTypeEnum = CodeTypeEnum.Code128

        Public Property BarHeight As Integer
            Get
                Return _barHeight
            End Get
            Set(value As Integer)
                _barHeight = Math.Max(1, value)
                Redraw()
            End Set
        End Property

        Public Property BarWide As Integer
            Get
                Return _barWide
            End Get
            Set(value As Integer)
                _barWide = Math.Max(1, value)
                Redraw()
            End Set
        End Property

        Public Property ShowText As Boolean
            Get
                Return _showText
            End Get
            Set(value As Boolean)
                _showText = value
                Redraw()
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                Redraw()
            End Set
        End Property

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            Redraw()
        End Sub

        ' The barcode of Text as a new Bitmap; the format is accepted for the callers' sake only.
        Public Function GetImage(format As System.Drawing.Imaging.ImageFormat) As Image
            Dim text As String = If(MyBase.Text, "")
            Dim bars As ZXing.Common.BitMatrix = Nothing
            If text.Trim() <> "" Then
                Dim hints As New Dictionary(Of EncodeHintType, Object)
                Dim contents As String = text
                If Gs1Form.IsMatch(text) Then
                    hints(EncodeHintType.GS1_FORMAT) = True ' the writer puts FNC1 first
                    contents = ""
                    Dim needSeparator As Boolean = False
                    For Each m As Match In Gs1Pair.Matches(text)
                        Dim ai As String = m.Groups(1).Value
                        If needSeparator Then contents &= Fnc1
                        contents &= ai & m.Groups(2).Value
                        needSeparator = Array.IndexOf(FixedAis, ai.Substring(0, 2)) < 0
                    Next
                End If
                Try
                    bars = New Code128Writer().encode(contents, BarcodeFormat.CODE_128, 0, 1, hints)
                Catch ex As ArgumentException ' characters or length Code 128 cannot carry
                    bars = Nothing
                End Try
            End If
            If bars Is Nothing Then
                Dim blank As New Bitmap(1, 1)
                blank.SetPixel(0, 0, Color.White)
                Return blank
            End If

            Dim textHeight As Integer = If(_showText, CInt(Math.Ceiling(Font.GetHeight())) + 2, 0)
            Dim bmp As New Bitmap(bars.Width * _barWide, _barHeight + textHeight)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                For x As Integer = 0 To bars.Width - 1
                    If bars(x, 0) Then g.FillRectangle(Brushes.Black, x * _barWide, 0, _barWide, _barHeight)
                Next
                If _showText Then
                    Using sf As New StringFormat()
                        sf.Alignment = StringAlignment.Center
                        g.DrawString(text, Font, Brushes.Black, New RectangleF(0, _barHeight + 1, bmp.Width, textHeight), sf)
                    End Using
                End If
            End Using
            Return bmp
        End Function

        Private Sub Redraw()
            Dim old As Image = Image
            Image = GetImage(Nothing)
            If old IsNot Nothing Then old.Dispose()
        End Sub

    End Class

End Namespace

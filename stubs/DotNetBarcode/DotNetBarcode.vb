' Stand-in for the DotNetBarcode library, which no registry serves. It holds only what
' ClsTablePrint calls: the symbol is encoded by ZXing.Net and its modules are drawn scaled into
' the box given to WriteBar.
Public Class DotNetBarcode

    Public Enum Types
        Jan8
        Jan13
        Code39
        QRCode
    End Enum

    Public Type As Types = Types.Jan13
    Public PrintChar As Boolean = True
    Public AddChechDigit As Boolean = True

    Public Sub WriteBar(ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal g As Graphics)
        text = text.Trim
        If text = "" Then Exit Sub
        If AddChechDigit AndAlso ((Type = Types.Jan8 AndAlso text.Length = 7) OrElse (Type = Types.Jan13 AndAlso text.Length = 12)) Then
            text &= JanCheckDigit(text)
        End If
        Dim formats() As ZXing.BarcodeFormat = {ZXing.BarcodeFormat.EAN_8, ZXing.BarcodeFormat.EAN_13, ZXing.BarcodeFormat.CODE_39, ZXing.BarcodeFormat.QR_CODE}
        Dim hints As New Collections.Generic.Dictionary(Of ZXing.EncodeHintType, Object)
        hints(ZXing.EncodeHintType.MARGIN) = 0
        hints(ZXing.EncodeHintType.CHARACTER_SET) = "UTF-8"
        Dim matrix As ZXing.Common.BitMatrix = New ZXing.MultiFormatWriter().encode(text, formats(Type), 0, 0, hints)

        Dim barHeight As Single = height
        If PrintChar AndAlso Type <> Types.QRCode Then
            Using font As New Font(FontFamily.GenericMonospace, Math.Max(height / 5, 1), GraphicsUnit.World)
                barHeight = height - font.GetHeight(g)
                Dim size As SizeF = g.MeasureString(text, font)
                g.DrawString(text, font, Brushes.Black, x + (width - size.Width) / 2, y + barHeight)
            End Using
        End If
        ' One unit per module; a QR symbol stays square, with the smaller side of the box.
        Dim moduleW As Single = width / matrix.Width
        Dim moduleH As Single = barHeight / matrix.Height
        If Type = Types.QRCode Then
            moduleW = Math.Min(moduleW, moduleH)
            moduleH = moduleW
        End If
        ' Each run of neighbouring dark modules in a row is one rectangle, so a wide bar is not split.
        For row As Integer = 0 To matrix.Height - 1
            Dim col As Integer = 0
            Do While col < matrix.Width
                Dim runEnd As Integer = col
                Do While runEnd < matrix.Width AndAlso matrix(runEnd, row)
                    runEnd += 1
                Loop
                If runEnd > col Then
                    g.FillRectangle(Brushes.Black, x + col * moduleW, y + row * moduleH, (runEnd - col) * moduleW, moduleH)
                End If
                col = runEnd + 1
            Loop
        Next
    End Sub

    ''' <summary>
    ''' The JAN (EAN) check digit: digits from the right are weighted 3, 1, 3, ...
    ''' </summary>
    Private Function JanCheckDigit(ByVal digits As String) As String
        Dim sum As Integer = 0
        For i As Integer = 0 To digits.Length - 1
            Dim weight As Integer = If((digits.Length - i) Mod 2 = 1, 3, 1)
            sum += (AscW(digits(i)) - AscW("0"c)) * weight
        Next
        Return ((10 - sum Mod 10) Mod 10).ToString
    End Function

End Class

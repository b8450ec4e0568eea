Imports System.Drawing.Printing

' The jobs open forms and modal dialogs and share the registry and the printer, so the tests run
' one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestSupport

    Public ReadOnly A4Landscape As New Rectangle(0, 0, 1169, 827)

    ''' <summary>
    ''' Prints every page of the table through ClsTablePrint.PrintPage, each onto a Bitmap of an A4
    ''' landscape page with margins of one inch, drawn at scale times 1/100 inch per pixel.
    ''' </summary>
    Public Function PrintPages(tp As TablePrint.ClsTablePrint, Optional scale As Single = 1) As List(Of Bitmap)
        Dim pages As New List(Of Bitmap)
        Dim settings As PageSettings = New PrintDocument().DefaultPageSettings
        Do
            Dim bmp As New Bitmap(CInt(A4Landscape.Width * scale), CInt(A4Landscape.Height * scale))
            Dim e As PrintPageEventArgs
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.ScaleTransform(scale, scale)
                e = New PrintPageEventArgs(g, New Rectangle(100, 100, 969, 627), A4Landscape, settings)
                Assert.Equal(1, tp.PrintPage(e))
            End Using
            pages.Add(bmp)
            If Not e.HasMorePages Then Return pages
            Assert.True(pages.Count < 100, "PrintPage never ends the run")
        Loop
    End Function

    ''' <summary>
    ''' Runs action while a timer hands each window that opens to onDialog (from the message loop,
    ''' so that onDialog may open another modal window). Returns the windows in the order they
    ''' opened.
    ''' </summary>
    Public Function WithDialogs(action As Action, Optional onDialog As Action(Of Form) = Nothing) As List(Of Form)
        Dim seen As New List(Of Form)
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
        If onDialog Is Nothing Then onDialog = Sub(f) f.Close()
        Dim clock = Diagnostics.Stopwatch.StartNew()
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       ' A window still open after 20 seconds was not handled: close it, so
                                       ' that the test fails rather than waits.
                                       If clock.Elapsed.TotalSeconds > 20 AndAlso Not before.Contains(f) Then f.Close()
                                       If f.Visible AndAlso Not before.Contains(f) AndAlso Not seen.Contains(f) Then
                                           seen.Add(f)
                                           f.BeginInvoke(Sub() onDialog(f))
                                       End If
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return seen
    End Function

    ''' <summary>
    ''' Presses the button that gives the answer on a message box (Mono's Yes button is known by
    ''' its text only).
    ''' </summary>
    Public Sub Answer(box As Form, answer As DialogResult)
        Dim button As Button = AllControls(box).OfType(Of Button)().First(Function(b) b.DialogResult = answer OrElse b.Text = answer.ToString())
        button.PerformClick()
    End Sub

    Public Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>
    ''' All text of a message box, its caption first. Mono's message box draws its text itself and
    ''' keeps it in msgbox_text.
    ''' </summary>
    Public Function TextOf(box As Form) As String
        Dim message = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return box.Text & vbLf & If(message Is Nothing, "", CStr(message.GetValue(box))) & vbLf & String.Join(vbLf, AllControls(box).Select(Function(c) c.Text))
    End Function

    ''' <summary>
    ''' Prints a document, through the handler the library attached to it, with each page drawn
    ''' onto a Bitmap at scale times the page's 1/100 inch units per pixel.
    ''' </summary>
    Public Function RenderDocument(doc As PrintDocument, Optional scale As Single = 1) As List(Of Bitmap)
        Dim controller As New BitmapPrintController(scale)
        doc.PrintController = controller
        doc.Print()
        Return controller.Pages
    End Function

    Private Class BitmapPrintController
        Inherits PrintController
        Private ReadOnly _scale As Single
        Public ReadOnly Pages As New List(Of Bitmap)
        Private _graphics As Graphics

        Public Sub New(scale As Single)
            _scale = scale
        End Sub

        Public Overrides Function OnStartPage(document As PrintDocument, e As PrintPageEventArgs) As Graphics
            Dim bmp As New Bitmap(CInt(e.PageBounds.Width * _scale), CInt(e.PageBounds.Height * _scale))
            Pages.Add(bmp)
            _graphics = Graphics.FromImage(bmp)
            _graphics.Clear(Color.White)
            _graphics.ScaleTransform(_scale, _scale)
            Return _graphics
        End Function

        Public Overrides Sub OnEndPage(document As PrintDocument, e As PrintPageEventArgs)
            _graphics.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Opens the sample's main window as the program starts it, closing the message that its Load
    ''' shows where OLE DB is missing. Returns the window and the messages.
    ''' </summary>
    Public Function OpenSample(Optional ByRef messages As List(Of Form) = Nothing) As TestTablePrint_Barcode.FrmTest印刷
        Dim form As New TestTablePrint_Barcode.FrmTest印刷
        messages = WithDialogs(Sub() form.Show(), Sub(f) If f IsNot form Then f.Close())
        messages.Remove(form)
        Return form
    End Function

    ''' <summary>
    ''' Clicks a button of the sample's window and takes the print preview that it opens (closing
    ''' it and any message before it). Returns the previewed document, Nothing when no preview
    ''' opened.
    ''' </summary>
    Public Function ClickForPreview(form As Form, button As String, Optional ByRef messages As List(Of Form) = Nothing) As PrintDocument
        Dim doc As PrintDocument = Nothing
        messages = WithDialogs(Sub() Find(Of Button)(form, button).PerformClick(),
                               Sub(f)
                                   If TypeOf f Is PrintPreviewDialog Then doc = CType(f, PrintPreviewDialog).Document
                                   f.Close()
                               End Sub)
        messages.RemoveAll(Function(f) TypeOf f Is PrintPreviewDialog)
        Return doc
    End Function

    Public Function GetField(Of T)(obj As Object, name As String) As T
        Return CType(obj.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(obj), T)
    End Function

End Module

Imports System.Drawing
Imports System.Drawing.Printing

Module Utils
    ''' <summary>
    ''' Print a picture of the form as it stands on the screen on one page, scaled to fit inside the
    ''' margins. With ShowPrintDialog the print dialog comes first and Cancel prints nothing; with
    ''' Preview the page is shown in a preview instead of printed.
    ''' </summary>
    Public Sub PrintForm(ByVal TheForm As Form, ByVal ShowPrintDialog As Boolean, ByVal Preview As Boolean, ByVal Landscape As Boolean)
        Using Picture As New Bitmap(TheForm.Width, TheForm.Height), Doc As New PrintDocument
            ' The picture is taken from the screen, as Mono's DrawToBitmap leaves out the child
            ' controls; the menu that was clicked closes first.
            Application.DoEvents()
            Using Screen As Graphics = Graphics.FromImage(Picture)
                Screen.CopyFromScreen(TheForm.Location, Point.Empty, TheForm.Size)
            End Using
            Doc.DefaultPageSettings.Landscape = Landscape
            AddHandler Doc.PrintPage, _
                Sub(sender As Object, e As PrintPageEventArgs)
                    Dim Bounds As Rectangle = e.MarginBounds
                    Dim Scale As Single = Math.Min(Bounds.Width / Picture.Width, Bounds.Height / Picture.Height)
                    e.Graphics.DrawImage(Picture, Bounds.X, Bounds.Y, Picture.Width * Scale, Picture.Height * Scale)
                End Sub
            If ShowPrintDialog Then
                Using Dialog As New PrintDialog
                    Dialog.Document = Doc
                    If Dialog.ShowDialog(TheForm) <> DialogResult.OK Then Exit Sub
                End Using
            End If
            If Preview Then
                Using PreviewDialog As New PrintPreviewDialog
                    PreviewDialog.Document = Doc
                    PreviewDialog.ShowDialog(TheForm)
                End Using
            Else
                Doc.Print()
            End If
        End Using
    End Sub
End Module

' Stand-in for the ActiveReports PDF export: writes the document with PDFsharp and the IPA Gothic font.
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Imports DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports.Export.Pdf

    Public Class PdfExport

        Public Sub Export(ByVal doc As Global.DataDynamics.ActiveReports.Document.Document, ByVal strFile As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New IpaFontResolver
            Using pdf As New PdfDocument
                For Each pg In doc.Pages
                    Dim pp = pdf.AddPage()
                    pp.Width = XUnit.FromInch(doc.PageWidth)
                    pp.Height = XUnit.FromInch(doc.PageHeight)
                    Using g = XGraphics.FromPdfPage(pp)
                        For Each it In pg.Items
                            Dim rc As New XRect(it.X * 72, it.Y * 72, it.W * 72, it.H * 72)
                            Dim br As New XSolidBrush(XColor.FromArgb(it.Color.ToArgb))
                            Select Case it.Kind
                                Case PageItemKind.Rect
                                    g.DrawRectangle(br, rc)
                                Case PageItemKind.Line
                                    g.DrawLine(XPens.Black, rc.Left, rc.Top, rc.Right, rc.Bottom)
                                Case Else
                                    Dim fnt As New XFont("IPAGothic", it.FontSize, If(it.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular), New XPdfFontOptions(PdfFontEncoding.Unicode))
                                    Dim fmt As New XStringFormat With {.Alignment = CType(it.Align, XStringAlignment), .LineAlignment = XLineAlignment.Near}
                                    g.DrawString(it.Text, fnt, br, rc, fmt)
                            End Select
                        Next
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class

    '全書体を IPA ゴシックで
    Friend Class IpaFontResolver
        Implements IFontResolver

        ''' <summary>
        ''' Every family and style maps to IPAGothic read from one fixed file, whereas
        ''' ActiveReports' PDF export uses the fonts set on the report's controls.
        ''' </summary>
        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("IPAGothic", bold, italic)
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return System.IO.File.ReadAllBytes("/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf")
        End Function
    End Class

End Namespace

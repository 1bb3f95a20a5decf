' Stand-in for the ActiveReports document: the run report's pages, drawn on screen and printed.
Imports System.Drawing.Printing

Namespace DataDynamics.ActiveReports.Document

    Public Enum PageItemKind
        Text
        Line
        Rect
    End Enum

    '頁上の1要素(位置・大きさはインチ)
    Public Class PageItem
        Public Kind As PageItemKind
        Public X As Single
        Public Y As Single
        Public W As Single
        Public H As Single
        Public Text As String
        Public FontSize As Single
        Public Bold As Boolean
        Public Align As StringAlignment
        Public Color As Color
        Friend TotalFormat As String    '総頁数の書式(総頁数の欄のみ)
    End Class

    Public Class Page
        Public ReadOnly Items As New List(Of PageItem)
    End Class

    Public Class Document
        Public PageWidth As Single
        Public PageHeight As Single
        Public ReadOnly Pages As New List(Of Page)
        Public ReadOnly Bookmarks As New List(Of String)
        Public ReadOnly Printer As New PrinterSettings

        '全頁を Printer.PrinterName (空:既定のプリンター)へ
        Public Sub Print()
            Dim intPage As Integer = 0
            Using pd As New PrintDocument
                pd.PrinterSettings = Printer
                '用紙は帳票の大きさそのまま(Landscape は Mono+CUPS で2頁目以降が崩れる)
                pd.DefaultPageSettings.PaperSize = New PaperSize("Custom", CInt(PageWidth * 100), CInt(PageHeight * 100))
                AddHandler pd.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        'libgdiplus: ポイント単位×0.72 で 1/100 インチ(Graphics は頁をまたいで使い回される)
                        e.Graphics.ResetTransform()
                        e.Graphics.PageUnit = GraphicsUnit.Point
                        e.Graphics.ScaleTransform(0.72F, 0.72F)
                        e.Graphics.TranslateTransform(-e.PageSettings.HardMarginX, -e.PageSettings.HardMarginY)
                        DrawPage(e.Graphics, Pages(intPage), 100)
                        intPage += 1
                        e.HasMorePages = intPage < Pages.Count
                    End Sub
                pd.Print()
            End Using
        End Sub

        '1頁を描く(sngScale: 1インチ当たりの描画単位数)
        Public Sub DrawPage(ByVal g As Graphics, ByVal pg As Page, ByVal sngScale As Single)
            For Each it In pg.Items
                Dim rc As New RectangleF(it.X * sngScale, it.Y * sngScale, it.W * sngScale, it.H * sngScale)
                Using br As New SolidBrush(it.Color)
                    Select Case it.Kind
                        Case PageItemKind.Rect
                            g.FillRectangle(br, rc)
                        Case PageItemKind.Line
                            g.DrawLine(Pens.Black, rc.Left, rc.Top, rc.Right, rc.Bottom)
                        Case Else
                            ' Every text item is drawn in IPAGothic here, while ActiveReports uses
                            ' the font set on each control.
                            Using fnt As New Font("IPAGothic", it.FontSize * sngScale / 72, If(it.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.World),
                                  sf As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
                                sf.Alignment = it.Align
                                g.DrawString(it.Text, fnt, br, rc, sf)
                            End Using
                    End Select
                End Using
            Next
        End Sub
    End Class

End Namespace

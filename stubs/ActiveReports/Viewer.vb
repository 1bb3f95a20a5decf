' Stand-in for the ActiveReports viewer control: shows the document's pages one under another.
Namespace DataDynamics.ActiveReports.Viewer

    Public Class Viewer
        Inherits System.Windows.Forms.ScrollableControl

        Private Const mcintGap As Integer = 12
        Private mDoc As Global.DataDynamics.ActiveReports.Document.Document

        Public Sub New()
            AutoScroll = True
            DoubleBuffered = True
            BackColor = Color.Gray
        End Sub

        Public Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return mDoc
            End Get
            Set(ByVal value As Global.DataDynamics.ActiveReports.Document.Document)
                mDoc = value
                Dim sz = PageSize()
                AutoScrollMinSize = New Size(sz.Width + 2 * mcintGap, (sz.Height + mcintGap) * mDoc.Pages.Count + mcintGap)
                Invalidate()
            End Set
        End Property

        '1頁の画面上の大きさ(96dpi)
        Private Function PageSize() As Size
            Return New Size(CInt(mDoc.PageWidth * 96), CInt(mDoc.PageHeight * 96))
        End Function

        ''' <summary>
        ''' Each page is drawn at a fixed 96 dpi, one under another, with no zoom or toolbar, unlike
        ''' the ActiveReports viewer, which offers both.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            If mDoc Is Nothing Then Exit Sub
            Dim sz = PageSize()
            For i = 0 To mDoc.Pages.Count - 1
                Dim intY = AutoScrollPosition.Y + mcintGap + i * (sz.Height + mcintGap)
                If intY < ClientSize.Height AndAlso intY + sz.Height > 0 Then
                    e.Graphics.ResetTransform()
                    e.Graphics.TranslateTransform(AutoScrollPosition.X + mcintGap, intY)
                    e.Graphics.FillRectangle(Brushes.White, 0, 0, sz.Width, sz.Height)
                    mDoc.DrawPage(e.Graphics, mDoc.Pages(i), 96)
                End If
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            Focus()
            MyBase.OnMouseDown(e)
        End Sub
    End Class

End Namespace

' Stand-in for the ActiveReports report sections (page/group headers and footers, detail).
Namespace DataDynamics.ActiveReports

    Public Enum NewPage
        None
        Before
    End Enum

    Public Enum RepeatStyle
        None
        OnPage
    End Enum

    Public MustInherit Class Section
        Public Name As String = ""
        Public Height As Single
        Public Visible As Boolean = True
        Public BackColor As Color
        Public ReadOnly Controls As New List(Of ARControl)
        Public Event Format As EventHandler

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
        Public DataField As String = ""
        Public NewPage As NewPage
        Public RepeatStyle As RepeatStyle
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
        Friend Report As ActiveReport

        Public Sub AddBookmark(ByVal strText As String)
            With Report.Document.Bookmarks
                If Not .Contains(strText) Then .Add(strText)
            End With
        End Sub
    End Class

End Namespace

' Stand-in for the ActiveReports report controls (Label, TextBox, Line) and their enums.
Namespace DataDynamics.ActiveReports

    ''' <summary>
    ''' Only three summary types exist here; ActiveReports also has GrandTotal and PageTotal.
    ''' </summary>
    Public Enum SummaryType
        None
        SubTotal
        PageCount
    End Enum

    Public Enum SummaryFunc
        Sum
        Count
    End Enum

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    '部品の共通部分(位置・大きさはインチ)
    Public MustInherit Class ARControl
        Public Name As String = ""
        Public Text As String = ""
        Public DataField As String = ""
        Public Visible As Boolean = True
        Public Left As Single
        Public Top As Single
        Public Width As Single
        Public Height As Single = 0.2F
        Public FontSize As Single = 9
        Public FontBold As Boolean
        Public Alignment As StringAlignment
        Public ForeColor As Color = Color.Black
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    Public Class TextBox
        Inherits ARControl
        Public OutputFormat As String = ""
        Public SummaryType As SummaryType
        Public SummaryFunc As SummaryFunc
        Public SummaryGroup As String = ""
        Public SummaryRunning As SummaryRunning
    End Class

    '(Left,Top)から(Left+Width,Top+Height)への線
    Public Class Line
        Inherits ARControl
    End Class

End Namespace

' Stand-in for the ActiveReports report class: loads the layout resource and runs the report into pages.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Xml
Imports DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports

    Public Class Field
        Public Name As String
        Public Value As Object
    End Class

    Public Class FieldCollection
        Inherits ObjectModel.KeyedCollection(Of String, Field)

        Public Overloads Sub Add(ByVal strName As String)
            Add(New Field With {.Name = strName})
        End Sub

        Protected Overrides Function GetKeyForItem(ByVal item As Field) As String
            Return item.Name
        End Function
    End Class

    Public Class SectionCollection
        Inherits ObjectModel.KeyedCollection(Of String, Section)

        Protected Overrides Function GetKeyForItem(ByVal item As Section) As String
            Return item.Name
        End Function
    End Class

    Public Class ActiveReport

        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean = True
        End Class

        Public Event DataInitialize As EventHandler
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Sections As New SectionCollection
        Public ReadOnly Fields As New FieldCollection
        Public Document As Global.DataDynamics.ActiveReports.Document.Document
        '用紙(インチ)、余白は四辺共通
        Public PageWidth As Single = 8.27F
        Public PageHeight As Single = 11.69F
        ''' <summary>
        ''' One margin serves all four sides here, while ActiveReports keeps separate left, right,
        ''' top and bottom margins in PageSettings.Margins.
        ''' </summary>
        Public Margin As Single = 0.4F

#Region "実行中の状態"
        Private mPage As Page
        Private msngY As Single
        Private msngBodyTop As Single
        Private mHeads As List(Of GroupHeader)
        Private mFoots As List(Of GroupFooter)
        Private mintOpen As Integer         '開いているグループ数
        Private mSum As Dictionary(Of TextBox, Decimal)
#End Region

#Region "レイアウト読込"
        '型のアセンブリの埋込リソース(XML)から、セクションと部品を作る
        Public Sub LoadLayout(ByVal objType As Type, ByVal strResource As String)
            Dim xdoc As New XmlDocument
            Using st = objType.Assembly.GetManifestResourceStream(strResource)
                xdoc.Load(st)
            End Using
            SetAttributes(Me, xdoc.DocumentElement)
            For Each xsec As XmlElement In xdoc.DocumentElement.SelectNodes("*")
                Dim sec As Section = NewByName(xsec.Name)
                SetAttributes(sec, xsec)
                For Each xctl As XmlElement In xsec.SelectNodes("*")
                    Dim ctl As ARControl = NewByName(xctl.Name)
                    SetAttributes(ctl, xctl)
                    sec.Controls.Add(ctl)
                Next
                If TypeOf sec Is Detail Then CType(sec, Detail).Report = Me
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function NewByName(ByVal strName As String) As Object
            Return Activator.CreateInstance(GetType(ActiveReport).Assembly.GetType("DataDynamics.ActiveReports." & strName, True))
        End Function

        'XML属性を同名のフィールドへ
        Private Shared Sub SetAttributes(ByVal obj As Object, ByVal xel As XmlElement)
            For Each xat As XmlAttribute In xel.Attributes
                Dim fi = obj.GetType.GetField(xat.Name)
                fi.SetValue(obj, TypeDescriptor.GetConverter(fi.FieldType).ConvertFromInvariantString(xat.Value))
            Next
        End Sub
#End Region

#Region "実行"
        Public Sub Run()
            Dim recPrev As Dictionary(Of String, Object) = Nothing
            Dim rec, recNext As Dictionary(Of String, Object)
            Dim k As Integer

            Document = New Global.DataDynamics.ActiveReports.Document.Document With {.PageWidth = PageWidth, .PageHeight = PageHeight}
            mHeads = Sections.OfType(Of GroupHeader).ToList
            mFoots = Sections.OfType(Of GroupFooter).Reverse.ToList
            mSum = New Dictionary(Of TextBox, Decimal)
            For Each t In Sections.SelectMany(Function(s) s.Controls).OfType(Of TextBox)
                If t.SummaryType = SummaryType.SubTotal Then mSum(t) = 0
            Next
            mPage = Nothing
            mintOpen = 0

            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            StartPage()
            rec = Fetch()
            Do While rec IsNot Nothing
                Restore(rec)
                For k = Changed(recPrev, rec) To mHeads.Count - 1
                    PrintGroupHead(k)
                Next
                For Each t In mSum.Keys.ToList
                    ' Only Sum and Count are computed here; ActiveReports also offers other
                    ' summary functions such as Avg, Min and Max.
                    mSum(t) += If(t.SummaryFunc = SummaryFunc.Count, 1, ParseDec(Fields(t.DataField).Value))
                Next
                PrintSection(Sections.OfType(Of Detail).FirstOrDefault, True)
                '次の1件を先読みし、切れたグループのフッターを内側から
                recNext = Fetch()
                Restore(rec)
                For k = mHeads.Count - 1 To Changed(rec, recNext) Step -1
                    If k < mFoots.Count Then PrintSection(mFoots(k), True)
                    mintOpen = k
                Next
                recPrev = rec
                rec = recNext
            Loop
            EndPage()

            '総頁数を埋める
            For Each it In Document.Pages.SelectMany(Function(p) p.Items).Where(Function(x) x.TotalFormat IsNot Nothing)
                it.Text = Format(Document.Pages.Count, it.TotalFormat)
            Next
        End Sub

        Private Function Fetch() As Dictionary(Of String, Object)
            Dim e As New FetchEventArgs
            RaiseEvent FetchData(Me, e)
            If e.EOF Then Return Nothing
            Return Fields.ToDictionary(Function(f) f.Name, Function(f) f.Value)
        End Function

        Private Sub Restore(ByVal rec As Dictionary(Of String, Object))
            For Each f In Fields
                f.Value = rec(f.Name)
            Next
        End Sub

        '変わった一番外側のグループ(先頭・末尾は0、変化なしはグループ数)
        Private Function Changed(ByVal recA As Dictionary(Of String, Object), ByVal recB As Dictionary(Of String, Object)) As Integer
            If recA Is Nothing OrElse recB Is Nothing Then Return 0
            For k = 0 To mHeads.Count - 1
                If Not Equals(recA(mHeads(k).DataField), recB(mHeads(k).DataField)) Then Return k
            Next
            Return mHeads.Count
        End Function

        Private Shared Function ParseDec(ByVal objValue As Object) As Decimal
            Dim decV As Decimal
            Decimal.TryParse(Convert.ToString(objValue), NumberStyles.Number, CultureInfo.CurrentCulture, decV)
            Return decV
        End Function

        Private Sub PrintGroupHead(ByVal k As Integer)
            mintOpen = k
            ' Only a group header's NewPage.Before breaks the page here; ActiveReports also acts
            ' on NewPage.After and BeforeAfter.
            If mHeads(k).NewPage = NewPage.Before AndAlso msngY > msngBodyTop Then StartPage()
            For Each t In mSum.Keys.ToList
                If t.SummaryGroup = mHeads(k).Name AndAlso t.SummaryRunning <> SummaryRunning.All Then mSum(t) = 0
            Next
            PrintSection(mHeads(k), True)
            mintOpen = k + 1
        End Sub

        Private Function PageFooterHeight() As Single
            Dim pf = Sections.OfType(Of PageFooter).FirstOrDefault
            Return If(pf IsNot Nothing AndAlso pf.Visible, pf.Height, 0)
        End Function

        Private Sub StartPage()
            If mPage IsNot Nothing Then EndPage()
            mPage = New Page
            Document.Pages.Add(mPage)
            msngY = Margin
            PrintSection(Sections.OfType(Of PageHeader).FirstOrDefault, False)
            msngBodyTop = msngY
            For k = 0 To mintOpen - 1
                ' Only RepeatStyle.OnPage repeats an open group header after a break;
                ' ActiveReports' other repeat styles act as None here.
                If mHeads(k).RepeatStyle = RepeatStyle.OnPage Then PrintSection(mHeads(k), True)
            Next
        End Sub

        Private Sub EndPage()
            msngY = PageHeight - Margin - PageFooterHeight()
            PrintSection(Sections.OfType(Of PageFooter).FirstOrDefault, False)
        End Sub

        'バインド→Format→(入らなければ改ページ)→頁へ描く
        Private Sub PrintSection(ByVal sec As Section, ByVal blnFit As Boolean)
            If sec Is Nothing Then Exit Sub
            Bind(sec)
            sec.RaiseFormat()
            If Not sec.Visible Then Exit Sub
            ' Section heights stay fixed here, unlike ActiveReports, where CanGrow lets a section
            ' grow to fit its contents.
            If blnFit AndAlso msngY + sec.Height > PageHeight - Margin - PageFooterHeight() Then StartPage()

            If sec.BackColor.A > 0 Then
                mPage.Items.Add(New PageItem With {.Kind = PageItemKind.Rect, .X = Margin, .Y = msngY, .W = PageWidth - 2 * Margin, .H = sec.Height, .Color = sec.BackColor})
            End If
            For Each c In sec.Controls.Where(Function(x) x.Visible)
                Dim it As New PageItem With {.Kind = If(TypeOf c Is Line, PageItemKind.Line, PageItemKind.Text),
                    .X = Margin + c.Left, .Y = msngY + c.Top, .W = c.Width, .H = c.Height, .Text = c.Text,
                    .FontSize = c.FontSize, .Bold = c.FontBold, .Align = c.Alignment, .Color = c.ForeColor}
                Dim t = TryCast(c, TextBox)
                If t IsNot Nothing AndAlso t.SummaryType = SummaryType.PageCount AndAlso t.SummaryRunning = SummaryRunning.None Then it.TotalFormat = t.OutputFormat
                mPage.Items.Add(it)
            Next
            msngY += sec.Height
        End Sub

        '部品へ値を入れる(項目値・集計・頁番号)
        Private Sub Bind(ByVal sec As Section)
            For Each c In sec.Controls
                Dim t = TryCast(c, TextBox)
                Dim objV As Object
                If t IsNot Nothing AndAlso t.SummaryType = SummaryType.PageCount Then
                    objV = If(t.SummaryRunning = SummaryRunning.All, Document.Pages.Count, CObj(""))
                ElseIf t IsNot Nothing AndAlso t.SummaryType = SummaryType.SubTotal Then
                    objV = mSum(t)
                ElseIf c.DataField <> "" Then
                    objV = Fields(c.DataField).Value
                Else
                    Continue For
                End If
                If t IsNot Nothing AndAlso t.OutputFormat <> "" AndAlso IsNumeric(objV) Then objV = Format(CDec(objV), t.OutputFormat)
                c.Text = Convert.ToString(objV)
            Next
        End Sub
#End Region

    End Class

End Namespace

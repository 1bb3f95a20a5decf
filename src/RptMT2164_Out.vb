Option Strict Off
Option Explicit On

Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports System.ComponentModel
Imports System.ComponentModel.Design

''' <summary>
''' Prints gdtbMain through unbound fields, one row per fetch, with a header per store and a footer
''' per card.
''' </summary>
Public Class RptMT2164_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Index of the next gdtbMain row to fetch. This class only ever increments it, so one report
    ''' object delivers its rows once.
    ''' </summary>
    Dim mintI As Integer = 0
    ''' <summary>
    ''' Row stripe counter. DataInitialize sets it to 0 and each store header sets it to 1.
    ''' </summary>
    Dim mint行色 As Integer = 1 '行の色(背景)
    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' Read once, when the report object is built. gdtbMain must already hold every row before New
    ''' is called. Rows added later are never fetched, and the progress maximum stays at this count.
    ''' </summary>
    Private mintDitailMax As Integer = gdtbMain.Rows.Count
    Private mintMaxPage As Integer
    Private mintPage As Integer
    Private mbln1LinePrint As Boolean
    Private mintTenpo As Integer

    ''' <summary>
    ''' Holds the gdtbMain row being copied in FetchData. It is assigned there from mintI and read
    ''' only within that same call.
    ''' </summary>
    Private Row As DataRow


#Region " ActiveReports デザイナーで生成されたコード "

    ''' <summary>
    ''' Visual Basic runs the field initializers, including the gdtbMain row count, after MyBase.New
    ''' returns and before InitializeReport is called. The count is therefore fixed when the object
    ''' is built, and the layout is loaded only afterwards.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、ActiveReport デザイナーで必要です。
        InitializeReport()

    End Sub

    '以下の手続きは、ActiveReport デザイナーで必要です。
    'デザイナーを使用して変更できます。
    'コード エディタを使用して変更, しないでください。
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    ''' <summary>
    ''' Only GrpHead and Detail get Format handlers in this class. Each of these section fields is
    ''' filled from the layout by name in InitializeReport.
    ''' </summary>
    Private WithEvents GrpHead As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GrpHCrejit As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents GrpFCrejit As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GrpFoot As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    ''' <summary>
    ''' None of the controls below is created in code. InitializeReport assigns each one by casting
    ''' a section's Controls entry at a fixed position.
    ''' </summary>
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lblTenpo1 As DataDynamics.ActiveReports.Label
    Private lblTenpoCD As DataDynamics.ActiveReports.Label
    Private lblTenpoNM As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private lblH02 As DataDynamics.ActiveReports.Label
    Private lblH06 As DataDynamics.ActiveReports.Label
    Private lblH07 As DataDynamics.ActiveReports.Label
    Private lblH08 As DataDynamics.ActiveReports.Label
    Private lblH09 As DataDynamics.ActiveReports.Label
    Private lblH01 As DataDynamics.ActiveReports.Label
    Private lblH03 As DataDynamics.ActiveReports.Label
    Private lblH04 As DataDynamics.ActiveReports.Label
    Private lblH05 As DataDynamics.ActiveReports.Label
    Private lblH00 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblSDATE As DataDynamics.ActiveReports.Label
    Private lblKYAKU As DataDynamics.ActiveReports.Label
    Private lblKYAKUNM As DataDynamics.ActiveReports.Label
    Private lblKingaku As DataDynamics.ActiveReports.Label
    Private lblKAISU As DataDynamics.ActiveReports.Label
    Private lblKUBNNM As DataDynamics.ActiveReports.Label
    Private lblTenpoS As DataDynamics.ActiveReports.Label
    Private lblREGNO As DataDynamics.ActiveReports.Label
    Private lblDENP As DataDynamics.ActiveReports.Label
    Private LineCrejit As DataDynamics.ActiveReports.Line
    Private lblCREJIT As DataDynamics.ActiveReports.Label
    Private lblCrejitNm As DataDynamics.ActiveReports.Label
    Private txtCKingaku As DataDynamics.ActiveReports.TextBox
    Private TxtKEN As DataDynamics.ActiveReports.TextBox
    Private Line2 As DataDynamics.ActiveReports.Line
    Private TextBox As DataDynamics.ActiveReports.TextBox
    Private TextBox1 As DataDynamics.ActiveReports.TextBox
    'メモ: 以下のプロシージャは ActiveReports デザイナーで必要です。
    'ActiveReports デザイナーを使用して変更可能です。  
    'コード エディタを使って変更しないでください。
    Public Sub InitializeReport()
        ' The casts below take each section's Controls by position, so they must match the control
        ' order saved in this layout resource. Reordering controls in the designer breaks them.
        Me.LoadLayout(Me.GetType, "MT2164.RptMT2164_Out.rpx")
        ' Sections are looked up by the names stored in the layout. A section renamed in the
        ' designer must be renamed here too, and for GrpHead and Detail also in their Handles
        ' clauses.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHead = CType(Me.Sections("GrpHead"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHCrejit = CType(Me.Sections("GrpHCrejit"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFCrejit = CType(Me.Sections("GrpFCrejit"), DataDynamics.ActiveReports.GroupFooter)
        Me.GrpFoot = CType(Me.Sections("GrpFoot"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        ' Of the page header controls, txtPage, txtTotalPage, Label5 and Label6 are the ones
        ' DataInitialize changes when the run has one page.
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.txtSEQ = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.TextBox)
        ' GrpHead is the per-store header. It holds the store code and name labels and ten
        ' search-condition slots, each a name label plus From, Kara and To labels. It also holds
        ' the radio labels lbl11 to lbl13 and the column headings lblH00 to lblH10.
        Me.Line1 = CType(Me.GrpHead.Controls(0), DataDynamics.ActiveReports.Line)
        Me.lblTenpo1 = CType(Me.GrpHead.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblTenpoCD = CType(Me.GrpHead.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblTenpoNM = CType(Me.GrpHead.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHead.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHead.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHead.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHead.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHead.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHead.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHead.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHead.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHead.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHead.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHead.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHead.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHead.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHead.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHead.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHead.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHead.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHead.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHead.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHead.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHead.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHead.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHead.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHead.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHead.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHead.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHead.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHead.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHead.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHead.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHead.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHead.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHead.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHead.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHead.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHead.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHead.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHead.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHead.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHead.Controls(43), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHead.Controls(44), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHead.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHead.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.GrpHead.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lblH02 = CType(Me.GrpHead.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lblH06 = CType(Me.GrpHead.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lblH07 = CType(Me.GrpHead.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lblH08 = CType(Me.GrpHead.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lblH09 = CType(Me.GrpHead.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lblH01 = CType(Me.GrpHead.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lblH03 = CType(Me.GrpHead.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lblH04 = CType(Me.GrpHead.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lblH05 = CType(Me.GrpHead.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lblH00 = CType(Me.GrpHead.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHead.Controls(58), DataDynamics.ActiveReports.Label)
        ' This class writes nothing to the Detail labels. Detail_Format only sets the section's
        ' bookmark and background colour.
        Me.lblSDATE = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblKYAKU = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblKYAKUNM = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblKingaku = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblKAISU = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblKUBNNM = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblTenpoS = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblREGNO = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblDENP = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        ' The card footer's lblCREJIT and lblCrejitNm are read by Detail_Format to build each
        ' detail row's bookmark.
        Me.LineCrejit = CType(Me.GrpFCrejit.Controls(0), DataDynamics.ActiveReports.Line)
        Me.lblCREJIT = CType(Me.GrpFCrejit.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblCrejitNm = CType(Me.GrpFCrejit.Controls(2), DataDynamics.ActiveReports.Label)
        Me.txtCKingaku = CType(Me.GrpFCrejit.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.TxtKEN = CType(Me.GrpFCrejit.Controls(4), DataDynamics.ActiveReports.TextBox)
        ' GrpFoot has three controls, and this class writes to none of them.
        Me.Line2 = CType(Me.GrpFoot.Controls(0), DataDynamics.ActiveReports.Line)
        Me.TextBox = CType(Me.GrpFoot.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.TextBox1 = CType(Me.GrpFoot.Controls(2), DataDynamics.ActiveReports.TextBox)
    End Sub

#End Region

    ''' <summary>
    ''' Runs once before fetching. It sets the one-page and summary layout, the search-condition
    ''' headings, the unbound fields and the page-header values.
    ''' </summary>
    Private Sub RptMT2164_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize

        '全1頁の時は小計は表示しない
        If gintIniTotalPage = 1 Then
            ' With a single page, the page-number text and its label are hidden, and Label6 moves
            ' to left 9.66. SummaryRunning.All makes the total-page text count over the whole
            ' report.
            Me.Label6.Left = 9.66
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            ' Nothing else in this class changes txtPage or Label5, so with more than one page
            ' they keep their layout visibility.
            Me.txtPage.Visible = False
            Me.Label5.Visible = False

        End If
        ' Detail mode is set first, so the summary branch below only has to switch items off.
        Detail.Visible = True
        LineCrejit.Visible = True
        ' The card footer colour is set in code in both modes, so the colour saved in the layout
        ' never shows.
        GrpFCrejit.BackColor = System.Drawing.Color.Gainsboro
        ' lblH00 and lblH10 are not touched here, so they keep their layout visibility in both
        ' modes. lblH03 is changed again per row in FetchData.
        Me.lblH01.Visible = True
        Me.lblH02.Visible = True
        Me.lblH03.Visible = True
        Me.lblH04.Visible = True
        Me.lblH05.Visible = True
        Me.lblH06.Visible = True
        Me.lblH07.Visible = True
        Me.lblH08.Visible = True
        Me.lblH09.Visible = True

        ' In summary mode, detail rows, the card line and the column headings lblH01 to lblH09 are
        ' hidden, except lblH08. The card footer is printed on white instead of Gainsboro.
        If gblnMeisai = False Then
            Detail.Visible = False
            LineCrejit.Visible = False
            GrpFCrejit.BackColor = System.Drawing.Color.White
            Me.lblH01.Visible = False
            Me.lblH02.Visible = False
            Me.lblH03.Visible = False
            Me.lblH04.Visible = False
            Me.lblH05.Visible = False
            Me.lblH06.Visible = False
            Me.lblH07.Visible = False
            Me.lblH08.Visible = True
            Me.lblH09.Visible = False


        End If

        ' Fills the heading labels for the chosen ranges, radio options and column titles before
        ' any data is fetched.
        Call sub検索条件設定処理()

        'フィールドバインディング()
        Fields.Add("PGMID")
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("DATE")
        Fields.Add("TITLE")


        '■ データフィールド指定部 --------------------------------------------------------------------
        Fields.Add("TENPO")
        ' FetchData assigns these names through Me.Fields on every row, so each name it uses has
        ' to be added here first.
        Fields.Add("TENPOS")
        Fields.Add("TENPO_NM")
        Fields.Add("SDATE")
        Fields.Add("CREJIT")
        Fields.Add("CREJIT_NM")
        Fields.Add("KUBN")
        Fields.Add("KUBN_NM")
        Fields.Add("REGNO")
        Fields.Add("DENP")
        Fields.Add("KYAKU")
        Fields.Add("KYAKU_NM")
        Fields.Add("KINGAKU")
        Fields.Add("KAISU")
        Fields.Add("KAISU_NM")


        '   データをフィールドに格納

        mint行色 = 0
        '初期値設定
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True

        ' TITLE, PGMID, VER, SEQ and DATE are written only here, before the first fetch, and
        ' FetchData leaves them alone. They keep these values for the whole run, so DATE shows
        ' when this handler ran, not when a page prints.
        Me.Fields("TITLE").Value = gHeaderTitle

        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        ' No padding is added, so 42 prints "42".
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' The Japanese text, 年, 月 and 日 are copied as literal text around the date and time parts.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        'プログレスバー最大値
        gcntFP.mcntFPintPbar(0) = mintDitailMax

    End Sub

    ''' <summary>
    ''' Called once per record. It copies row mintI of gdtbMain into the report fields, or sets EOF
    ''' when the rows are used up.
    ''' </summary>
    Private Sub RptMT2164_Out_FetchData(ByVal sender As System.Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        ' Stops once every row has been handed out. With an empty gdtbMain the first call already
        ' ends the data, so only the page parts print.
        If mintI > mintDitailMax - 1 Then
            ' Setting EOF and leaving tells ActiveReports there are no more records. mintI is not
            ' advanced, so any further call also returns EOF.
            eArgs.EOF = True
            Exit Sub
        End If

        ' The row is read by position, so gdtbMain's own row order is the print order. No sorting
        ' of the data rows happens in this class.
        Row = gdtbMain.Rows(mintI)

        ' "####0" prints the code without padding, so 7 gives "7" and 99999 gives "99999". This
        ' keeps the text readable by the integer conversion in GrpHead_Format.
        Me.Fields("TENPO").Value = Format(Row.Item("TENPO"), "####0")
        ' Both the code and the name are set again in the If below, so the If alone decides the
        ' final TENPO and TENPO_NM for each row.
        Me.Fields("TENPO_NM").Value = FncTenpo_Nm_Get(Row.Item("TENPO"))

        '20090107 追加 ここから
        '店舗合計行出力のときの処理
        lblTenpoCD.Visible = True
        ' A store code of 99999 marks the all-store total row. Its code label is hidden, and its
        ' name is fixed to 全店合計 instead of being looked up.
        If CInt(Row.Item("TENPO")) = 99999 Then

            Me.Fields("TENPO").Value = Format(Row.Item("TENPO"), "####0")
            Me.Fields("TENPO_NM").Value = "全店合計"

            'ここまで追加
            lblTenpoCD.Visible = False

            ' TENPOS is filled only on total rows and blanked on store rows, so a store row never
            ' shows a value left from the previous fetch.
            Me.Fields("TENPOS").Value = Format(Row.Item("TENPOS"), "####0")
            ' The lblH03 heading follows the row kind. It is shown on total rows only in detail
            ' mode, and hidden on every store row.
            If gblnMeisai = True Then
                ' In summary mode this branch leaves lblH03 unchanged. DataInitialize and every
                ' store row set it to False, so it stays hidden there.
                lblH03.Visible = True


            End If


        Else
            Me.Fields("TENPO").Value = Format(Row.Item("TENPO"), "####0")
            Me.Fields("TENPO_NM").Value = FncTenpo_Nm_Get(Row.Item("TENPO"))
            Me.Fields("TENPOS").Value = ""
            lblH03.Visible = False

        End If

        ' Only the looked-up name is stored for KUBN. The raw item value goes to the lookup
        ' unformatted, and no KUBN field is written.
        Me.Fields("KUBN_NM").Value = FncKUBN_Nm_Get(Row.Item("KUBN"))
        ' Splits an 8-digit number into 4, 2 and 2 digits; for example, 12345678 becomes
        ' "1234/56/78".
        Me.Fields("SDATE").Value = Format(Row.Item("SDATE"), "0000/00/00")
        ' "#0" prints a whole number with no leading zeros and at least one digit, so 0 gives "0"
        ' and 1203 gives "1203". REGNO, DENP, KYAKU and CREJIT all use it.
        Me.Fields("REGNO").Value = Format(Row.Item("REGNO"), "#0")
        Me.Fields("DENP").Value = Format(Row.Item("DENP"), "#0")
        Me.Fields("KYAKU").Value = Format(Row.Item("KYAKU"), "#0")
        ' The customer name is looked up from the raw row item, not from the formatted KYAKU text.
        Me.Fields("KYAKU_NM").Value = FncKYAKU_Nm_Get(Row.Item("KYAKU"))
        ' Adds thousands separators and keeps at least one digit, so 1234567 prints "1,234,567"
        ' and 0 prints "0".
        Me.Fields("KINGAKU").Value = Format(Row.Item("KINGAKU"), "#,##0")
        Me.Fields("KAISU_NM").Value = FncKAISU_Nm_Get(Row.Item("KAISU"))
        ' CREJIT and CREJIT_NM are written last. Detail_Format builds its bookmark from the card
        ' footer labels, not from these fields.
        Me.Fields("CREJIT").Value = Format(Row.Item("CREJIT"), "#0")
        Me.Fields("CREJIT_NM").Value = FncCREJIT_Nm_Get(Row.Item("CREJIT"))


        '読込済件数加算
        mintI = mintI + 1

        'プログレスバー加算
        gcntFP.mcntFPintPbar(1) = mintI

        'プログレスバー加算
        Call gcntFP.cntsubFP_Disp(6)

        'EOF設定
        eArgs.EOF = False


    End Sub

    ''' <summary>
    ''' Runs as each detail row is laid out. It adds a two-level bookmark and chooses the row's
    ''' background from mint行色. For example, header text 12 with name A and card text 3 with name B
    ''' give the bookmark (店舗：12)A\(ｸﾚｼﾞｯﾄ:3)B.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' The backslash splits the bookmark into two levels, store then card, so card entries nest
        ' under their store. The texts are whatever the header and card footer labels hold when
        ' this detail row is formatted.
        Me.Detail.AddBookmark("(店舗：" & lblTenpoCD.Text & ")" & lblTenpoNM.Text & "\" & "(ｸﾚｼﾞｯﾄ:" & lblCREJIT.Text & ")" & lblCrejitNm.Text)
        ' Even counts give WhiteSmoke and odd counts give White. Because GrpHead_Format resets the
        ' counter, the pattern restarts at each store.
        If mint行色 Mod 2 = 0 Then
            Detail.BackColor = System.Drawing.Color.WhiteSmoke
        Else
            Detail.BackColor = System.Drawing.Color.White
        End If
        ' The counter is only ever incremented here and reset in GrpHead_Format, so its parity
        ' flips with every detail row formatted inside one store.
        mint行色 = mint行色 + 1

    End Sub

    ''' <summary>
    ''' Runs as each store header is laid out. It reads the store code back from lblTenpoCD, chooses
    ''' the header name from it, and resets the stripe counter used by Detail_Format.
    ''' </summary>
    Private Sub GrpHead_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpHead.Format

        Dim intTenpo As Integer


        ' Relies on Option Strict Off to turn the label text into an Integer. The code is written
        ' with "####0", so it holds digits only; an empty or non-numeric text cannot be converted
        ' here.
        intTenpo = lblTenpoCD.Text
        ' The same 99999 test is used in FetchData on the raw TENPO item, so the fetched fields
        ' and this header agree on hiding the code label for the total group.
        If intTenpo = 99999 Then
            lblTenpoCD.Visible = False
            ' The 99999 group's header reads 店舗合計, whatever TENPO_NM carries. Other stores get
            ' their name looked up again from the code.
            lblTenpoNM.Text = "店舗合計"
        Else
            ' Visible must be set back to True here. FetchData, or an earlier 99999 header, may
            ' have hidden the label, and the same label object serves every store header.
            lblTenpoCD.Visible = True
            ' The name is looked up with the integer read back from the label, whereas FetchData
            ' passes the raw row item. Any text lblTenpoNM already holds is replaced.
            lblTenpoNM.Text = FncTenpo_Nm_Get(intTenpo)
        End If

        ' Restarts the stripe counter for each store. The first detail row under every header is
        ' then White (1 Mod 2 = 1), and the next one WhiteSmoke.
        mint行色 = 1


    End Sub


    '条件設定用関数
    Private Sub sub検索条件設定処理()
        ' Builds the search-condition heading in three steps: it collects one row per active
        ' condition, reorders the rows by their POSY output position, then writes them into slots
        ' lbl1 to lbl10. It then fills the radio labels lbl11 to lbl13 and the column headings.
        Dim dtbTitle As New DataTable
        Dim intmax As Integer
        Dim strOrderby As String
        ' R_Count selects which entry of the radio and header arrays is read. It is reused for
        ' each block below.
        Dim R_Count As Integer ' 2016/02/15
        '77 -------------------------------------
        strOrderby = " POSY "
        ' The table arrives empty and receives its five columns and their defaults here, before
        ' any condition row is added.
        Call subdtbTilet_New_Set(dtbTitle)

        ' Starts at -1 because Sub検索条件格納 adds 1 per row, which leaves the last row index. For
        ' example, 3 rows give 2, and no rows give -1, so no slot is filled.
        intmax = -1

        Call Sub検索条件格納(dtbTitle, intmax)

        'ソート処理
        Dim dvSortDeteil As DataView
        Dim drvOrderby As DataRowView
        Dim dtb As DataTable


        ' DefaultView is the table's own view. Setting Sort on it changes the order seen when
        ' iterating the view, not the order of rows stored in dtbTitle.
        dvSortDeteil = dtbTitle.DefaultView
        ' Clone copies only columns and defaults. ImportRow then copies each row in POSY order, so
        ' clearing dtbTitle afterwards leaves dtb intact.
        dtb = dtbTitle.Clone
        ' Ascending by POSY, so the condition with the smallest position fills slot 1.
        dvSortDeteil.Sort = strOrderby
        ' Each DataRowView exposes its underlying row. ImportRow appends a copy to dtb, so dtb
        ' ends up holding the rows in view order.
        For Each drvOrderby In dvSortDeteil
            dtb.ImportRow(drvOrderby.Row)
        Next

        dtbTitle.Clear()

        ' Sorting only reorders the rows, so intmax still equals the row count minus one for the
        ' sorted copy.
        dtbTitle = dtb
        ' Sub検索条件設定 fills slot k+1 from sorted row k. For example, with POSY values 5, 2 and 8,
        ' the POSY 2 condition goes to lbl1, the POSY 5 condition to lbl2, and the POSY 8
        ' condition to lbl3.
        Call Sub検索条件設定(dtbTitle, intmax)
        dtbTitle = Nothing

        '77 -------------------------------------

        'ラジオボックス項目設定
        R_Count = C_ラジオ2
        ' When this radio group's flag is 1, lbl11 shows the group name, two spaces and the chosen
        ' option's name. gintRbnFlag2 picks the option, so a value of 2 uses mstrchkNm2. A value
        ' outside 1 to 8 matches no Case and leaves lbl11 visible with its existing text.
        If gudtラジオボックス項目Data(R_Count).mintFlag = 1 Then
            Me.lbl11.Visible = True

            Select Case gintRbnFlag2
                Case 1
                    Me.lbl11.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm1
                Case 2
                    Me.lbl11.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm2
                Case 3
                    Me.lbl11.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm3
                Case 4
                    Me.lbl11.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm4
                Case 5
                    Me.lbl11.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm5
                Case 6
                    Me.lbl11.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm6
                Case 7
                    Me.lbl11.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm7
                Case 8
                    Me.lbl11.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm8
            End Select
        End If

        ' Uses the same steps as the block above, but for lbl12, with gintRbn1_Type choosing among
        ' mstrchkNm1 to mstrchkNm8 of the C_ラジオ1 entry.
        R_Count = C_ラジオ1
        If gudtラジオボックス項目Data(R_Count).mintFlag = 1 Then
            Me.lbl12.Visible = True

            Select Case gintRbn1_Type
                Case 1
                    Me.lbl12.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm1
                Case 2
                    Me.lbl12.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm2
                Case 3
                    Me.lbl12.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm3
                Case 4
                    Me.lbl12.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm4
                Case 5
                    Me.lbl12.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm5
                Case 6
                    Me.lbl12.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm6
                Case 7
                    Me.lbl12.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm7
                Case 8
                    Me.lbl12.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm8
            End Select
        End If

        ' Fills lbl13 from the C_ラジオ3 entry, with gintRbn3_Type choosing the option. When the flag
        ' is not 1, lbl13's visibility is not touched and keeps its layout state.
        R_Count = C_ラジオ3
        If gudtラジオボックス項目Data(R_Count).mintFlag = 1 Then
            Me.lbl13.Visible = True

            Select Case gintRbn3_Type
                Case 1
                    Me.lbl13.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm1
                Case 2
                    Me.lbl13.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm2
                Case 3
                    Me.lbl13.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm3
                Case 4
                    Me.lbl13.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm4
                Case 5
                    Me.lbl13.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm5
                Case 6
                    Me.lbl13.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm6
                Case 7
                    Me.lbl13.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm7
                Case 8
                    Me.lbl13.Text = gudtラジオボックス項目Data(R_Count).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(R_Count).mstrchkNm8
            End Select
        End If

        'ヘッダー項目部分タイトル名称取得
        R_Count = C_ヘッダー1
        ' The heading numbers are shifted by one: lblH00 takes mstrHeaderNm1 and lblH10 takes
        ' mstrHeaderNm11. All eleven headings come from the single C_ヘッダー1 entry, and their text
        ' is set whether or not DataInitialize made them visible.
        With gudt帳票ヘッダー項目Data(R_Count)
            Me.lblH00.Text = .mstrHeaderNm1
            Me.lblH01.Text = .mstrHeaderNm2
            Me.lblH02.Text = .mstrHeaderNm3
            Me.lblH03.Text = .mstrHeaderNm4
            Me.lblH04.Text = .mstrHeaderNm5
            Me.lblH05.Text = .mstrHeaderNm6
            Me.lblH06.Text = .mstrHeaderNm7
            Me.lblH07.Text = .mstrHeaderNm8
            Me.lblH08.Text = .mstrHeaderNm9
            Me.lblH09.Text = .mstrHeaderNm10
            Me.lblH10.Text = .mstrHeaderNm11
        End With

    End Sub
    ''タイトル構造体をDATATABLEに格納
    '77 -------------------------------------
    Private Sub subdtbTilet_New_Set(ByRef dtbtitle As DataTable)
        ' Clear only removes rows, and the columns are added next. The table passed in must not
        ' already have columns with these names, or Columns.Add raises DuplicateNameException.
        dtbtitle.Clear()

        ' NAME is the heading text and FROM and TO are the range texts. TOFLAG decides in
        ' Sub検索条件設定 whether the To part and its Kara label are shown, which happens only when it
        ' is 1.
        dtbtitle.Columns.Add("NAME", GetType(String))
        ' POSY is typed Int32, so the sort is numeric: positions 2, 10 and 9 order as 2, 9, 10
        ' rather than in text order.
        dtbtitle.Columns.Add("POSY", GetType(Int32))
        dtbtitle.Columns.Add("FROM", GetType(String))
        dtbtitle.Columns.Add("TO", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Int32))


        ' With these defaults, rows that never set TO or TOFLAG read as "" and 0, so their To part
        ' stays hidden.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("TO").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0
    End Sub
    '詳細サブルーチン
    '77 -------------------------------------
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        Dim dtbrow As DataRow
        Dim i As Integer

        ' i walks every constant from C_店舗 to C_年月日４ inclusive, and a value that matches no Case
        ' adds nothing. Within each Case, every Rows.Add is paired with one increment of intJ,
        ' which keeps intJ equal to the row count minus one.
        For i = C_店舗 To C_年月日４
            ' Inside the With block, .gudt項目Data refers to the range form's item table. The From
            ' and To texts are read from that same form's text boxes.
            With gFrmプリント範囲 '新項目
                Select Case i
                    Case C_店舗
                        ' The store range is listed when its flag is 1, or when a single store is
                        ' processed (a code other than 99999).
                        If .gudt項目Data(i).mintFlag = 1 Or gintIni処理店舗 <> 99999 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow
                            ' POSY is copied from the item's output position and later decides
                            ' which heading slot this row fills.
                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            ' Asterisks are removed from the item name before it is used as a
                            ' heading.
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            ' The From text is copied as typed on the form, with no formatting or
                            ' checking here.
                            dtbrow("FROM") = gFrmプリント範囲.txt店舗From.Text
                            ' The To part is filled only when all stores (99999) are processed.
                            ' For one store, TO and TOFLAG keep their defaults and only the From
                            ' code prints.
                            If gintIni処理店舗 = 99999 Then '2015/03/30 店舗全店のみを判定するように修正
                                dtbrow("TO") = gFrmプリント範囲.txt店舗To.Text

                                ' TOFLAG comes from the item setting, so even with all stores the
                                ' To part prints only when that setting is 1.
                                dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtbrow)
                        End If

                        ' This test is separate from the one above. With flag 10 or 11 and a
                        ' single store (a code other than 99999), the store adds two rows: its
                        ' From code and a 自由選択 row.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = "自由選択"
                            dtbrow("TO") = ""
                            dtbrow("TOFLAG") = 0

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_年月
                        ' Year-month is listed whenever its label is visible on the range form,
                        ' whatever its flag.
                        If gFrmプリント範囲.lbl年月.Visible = True Then '2011.01.24 Visibleの場合のみ処理を行う
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            ' For year-month, both From and To are always copied. TOFLAG from the
                            ' item setting decides whether the To part prints.
                            dtbrow("FROM") = gFrmプリント範囲.txt年月From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt年月To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_日付
                        ' Unlike year-month, the date row requires flag 1. Its TO and TOFLAG keep
                        ' the defaults "" and 0 when the To box is hidden.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' The date To part is taken and printed whenever its text box is visible
                            ' (期間指定), whatever the layout's ToTxtFlag; otherwise only the From date prints.
                            If gFrmプリント範囲.txt日付To.Visible = True Then
                                dtbrow("TO") = gFrmプリント範囲.txt日付To.Text
                                dtbrow("TOFLAG") = 1
                            End If

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_大分
                        ' Each remaining item follows one pattern: with flag 1, it copies NAME,
                        ' POSY, both range texts and the item's ToTxtFlag. 部門, 仕入先, メーカー and 季節
                        ' also add a 自由選択 row for flag 10 or 11.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt大分類From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt大分類To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_分類
                        ' Like 大分, 分類 has no free-selection case, so flags 10 and 11 add no row
                        ' for it.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt分類From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt分類To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_部門
                        ' 部門 adds at most one row, because flag 1 and flags 10 or 11 are different
                        ' values of the same field.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt部門From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt部門To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If

                        ' Flags 10 and 11 mean free selection. The heading then shows 自由選択 with no
                        ' To part instead of a range.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = "自由選択"
                            dtbrow("TO") = ""
                            dtbrow("TOFLAG") = 0

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_仕入先
                        ' For a flag other than 1, 10 or 11, neither test matches and 仕入先 adds no
                        ' row.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt仕入先To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If

                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow


                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = "自由選択"
                            dtbrow("TO") = ""
                            dtbrow("TOFLAG") = 0

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_メーカー
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            dtbrow("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If

                        ' Flags 10 and 11 produce the same heading row; nothing here tells them
                        ' apart.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = "自由選択"
                            dtbrow("TO") = ""
                            dtbrow("TOFLAG") = 0

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_商品
                        ' 商品 has only the flag-1 case, so flags 10 and 11 add no row for it.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt商品From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt商品To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_得意先
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt得意先From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt得意先To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_担当者
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt担当者From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt担当者To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_クラス
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            dtbrow("TO") = gFrmプリント範囲.txtクラスTo.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_委託
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt委託From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt委託To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_レポート
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow
                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            ' The To text is copied even when TOFLAG is 0. Sub検索条件設定 then leaves
                            ' the To part hidden for that slot.
                            dtbrow("TO") = gFrmプリント範囲.txtレポートTo.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_レジ
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow
                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            dtbrow("TO") = gFrmプリント範囲.txtレジTo.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_品番
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow
                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt品番From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt品番to.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_カラー
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow
                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            dtbrow("TO") = gFrmプリント範囲.txtカラーTo.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_サイズ
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow
                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            dtbrow("TO") = gFrmプリント範囲.txtサイズTo.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_季節
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow
                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt季節From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt季節To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                        ' 季節 is the last item with a free-selection case. It adds 自由選択 with an
                        ' empty To and TOFLAG 0.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = "自由選択"
                            dtbrow("TO") = ""
                            dtbrow("TOFLAG") = 0

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_年月日
                        ' The four date items each read their own pair of range boxes with their
                        ' own flag and POSY, so each one that is active fills a separate slot.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt年月日From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt年月日To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_年月日２
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt年月日２To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    Case C_年月日３
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt年月日３To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                    ' C_年月日４ is the loop's upper bound, so it is the last item considered.
                    Case C_年月日４
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbrow = dtbTitle.NewRow

                            dtbrow("POSY") = .gudt項目Data(i).mintPosY '【出力位置**】
                            dtbrow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "") '【項目名(帳票見出し)】
                            dtbrow("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            dtbrow("TO") = gFrmプリント範囲.txt年月日４To.Text
                            dtbrow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbrow)
                        End If
                End Select
            End With
        Next
    End Sub
    '77  ----------------------------------------------------
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        Dim i As Integer
        Dim dtbRow As DataRow

        ' Slots exist only for indexes 0 to 9. If more than ten conditions were collected, rows
        ' from index 10 on match no Case and are not printed. With intmax at -1 the loop does not
        ' run.
        For i = 0 To intmax
            ' Rows are read by index from the sorted copy, so index k holds the condition with the
            ' (k+1)-th smallest POSY.
            dtbRow = dtbTitle.Rows(i)
            Select Case i
                Case 0
                    ' CInt can read TOFLAG without a DBNull check, because the column defaults to
                    ' 0 and each added row either keeps that default or has the value set.
                    If CInt(dtbRow("TOFLAG")) = 1 Then
                        ' Kara is shown only together with To, so a single value prints as the
                        ' name and From alone.
                        Me.lbl1Kara.Visible = True
                        Me.lbl1To.Visible = True
                        ' With Option Strict Off, the Object read from the row is converted to
                        ' String for Text. NAME, FROM and TO are never DBNull here, since each
                        ' column has a default.
                        Me.lbl1To.Text = dtbRow("TO")
                    End If
                    ' This routine only ever turns visibility on. Slots beyond the collected count
                    ' keep whatever state the layout gave them.
                    Me.lbl1.Visible = True
                    Me.lbl1From.Visible = True
                    Me.lbl1.Text = dtbRow("NAME")
                    Me.lbl1From.Text = dtbRow("FROM")
                Case 1
                    If CInt(dtbRow("TOFLAG")) = 1 Then
                        Me.lbl2Kara.Visible = True
                        Me.lbl2To.Visible = True
                        Me.lbl2To.Text = dtbRow("TO")
                    End If
                    Me.lbl2.Visible = True
                    Me.lbl2From.Visible = True
                    Me.lbl2.Text = dtbRow("NAME")
                    Me.lbl2From.Text = dtbRow("FROM")
                Case 2
                    If CInt(dtbRow("TOFLAG")) = 1 Then
                        Me.lbl3Kara.Visible = True
                        Me.lbl3To.Visible = True
                        Me.lbl3To.Text = dtbRow("TO")
                    End If
                    Me.lbl3.Visible = True
                    Me.lbl3From.Visible = True
                    Me.lbl3.Text = dtbRow("NAME")
                    Me.lbl3From.Text = dtbRow("FROM")
                Case 3
                    If CInt(dtbRow("TOFLAG")) = 1 Then
                        Me.lbl4Kara.Visible = True
                        Me.lbl4To.Visible = True
                        Me.lbl4To.Text = dtbRow("TO")
                    End If
                    Me.lbl4.Visible = True
                    Me.lbl4From.Visible = True
                    Me.lbl4.Text = dtbRow("NAME")
                    Me.lbl4From.Text = dtbRow("FROM")
                ' Slot 5 and the slots after it repeat the steps of slot 1 with their own label
                ' set, so adding a slot means adding a Case and its four labels.
                Case 4
                    If CInt(dtbRow("TOFLAG")) = 1 Then
                        Me.lbl5Kara.Visible = True
                        Me.lbl5To.Visible = True
                        Me.lbl5To.Text = dtbRow("TO")
                    End If
                    Me.lbl5.Visible = True
                    Me.lbl5From.Visible = True
                    Me.lbl5.Text = dtbRow("NAME")
                    Me.lbl5From.Text = dtbRow("FROM")
                Case 5
                    If CInt(dtbRow("TOFLAG")) = 1 Then
                        Me.lbl6Kara.Visible = True
                        Me.lbl6To.Visible = True
                        Me.lbl6To.Text = dtbRow("TO")
                    End If
                    Me.lbl6.Visible = True
                    Me.lbl6From.Visible = True
                    Me.lbl6.Text = dtbRow("NAME")
                    Me.lbl6From.Text = dtbRow("FROM")
                Case 6
                    If CInt(dtbRow("TOFLAG")) = 1 Then
                        Me.lbl7Kara.Visible = True
                        Me.lbl7To.Visible = True
                        Me.lbl7To.Text = dtbRow("TO")
                    End If
                    Me.lbl7.Visible = True
                    Me.lbl7From.Visible = True
                    Me.lbl7.Text = dtbRow("NAME")
                    Me.lbl7From.Text = dtbRow("FROM")
                Case 7
                    If CInt(dtbRow("TOFLAG")) = 1 Then
                        Me.lbl8Kara.Visible = True
                        Me.lbl8To.Visible = True
                        Me.lbl8To.Text = dtbRow("TO")
                    End If
                    Me.lbl8.Visible = True
                    Me.lbl8From.Visible = True
                    Me.lbl8.Text = dtbRow("NAME")
                    Me.lbl8From.Text = dtbRow("FROM")
                Case 8
                    If CInt(dtbRow("TOFLAG")) = 1 Then
                        Me.lbl9Kara.Visible = True
                        Me.lbl9To.Visible = True
                        Me.lbl9To.Text = dtbRow("TO")
                    End If
                    Me.lbl9.Visible = True
                    Me.lbl9From.Visible = True
                    Me.lbl9.Text = dtbRow("NAME")
                    Me.lbl9From.Text = dtbRow("FROM")
                Case 9
                    ' In the tenth slot, for example, FROM "100", TO "200" and TOFLAG 1 print the
                    ' name, 100, the Kara label and 200. With TOFLAG 0, only the name and 100
                    ' print.
                    If CInt(dtbRow("TOFLAG")) = 1 Then
                        Me.lbl10Kara.Visible = True
                        Me.lbl10To.Visible = True
                        Me.lbl10To.Text = dtbRow("TO")
                    End If
                    Me.lbl10.Visible = True
                    Me.lbl10From.Visible = True
                    Me.lbl10.Text = dtbRow("NAME")
                    Me.lbl10From.Text = dtbRow("FROM")
            End Select
        Next

    End Sub


End Class

' One test a job, each through the program as a user starts it (mFrmMT2164.Main).
Public Class JobTests

    ''' <summary>
    ''' Prepare points the CSV write path at WorkDir, and F8's save dialog is accepted as it opens,
    ''' so the export is looked for here.
    ''' </summary>
    Private Shared ReadOnly CsvFile As String = Path.Combine(WorkDir, "クレジット明細表_MT2164.csv")

    <Fact>
    Public Sub StartOpensRangeDialogAndWritesLayoutFile()
        ' Prepare removes the layout file, so this start shows the defaults asserted below, and
        ' the file must exist afterwards for the read that follows.
        Prepare()
        Dim strTitle As String = "", strHead As String = "", strKeys As String = ""
        Run(OnDialog(Sub()
                         strTitle = Dlg().Text
                         ' The first nine header items end with the label and value pairs for
                         ' store, terminal and operator.
                         strHead = String.Join("|", Dlg().CntHP.mcntHP_NAME.Take(9))
                         ' Names of the enabled keys among F1-F12 and Shift+F1-F12, in key order;
                         ' F1 is 終了, so Press(1) ends the program and lets Run return.
                         strKeys = String.Join(" ", Enumerable.Range(1, 24).Where(Function(k) Dlg().CntFP.mcntFPintF_FUNC(k)).
                                                  Select(Function(k) Dlg().CntFP.mcntFPstrB_NAME(k)))
                         Assert.Equal("0", Dlg().txt店舗From.Text)
                         Assert.Equal("99999", Dlg().txt店舗To.Text)
                         ' The escaped slash stays a literal slash instead of the culture's date
                         ' separator, so the expected text matches on any machine.
                         Assert.Equal(Today.ToString("yyyy\/MM\/dd"), Dlg().txt日付From.Text)
                         Assert.Equal(Today.ToString("yyyy\/MM"), Dlg().txt年月From.Text)
                         Assert.Equal(Today.ToString("yyyy\/MM\/01"), Dlg().txt年月日From.Text)
                         Assert.True(Dlg().rbn2_6.Checked AndAlso Dlg().txt日付To.Visible)
                         Assert.True(Dlg().chk1_2.Checked AndAlso Dlg().chk2_1.Checked AndAlso Not Dlg().chk1_1.Checked)
                         Press(1)
                     End Sub))
        Assert.Equal("MT2164クレジット明細表", strTitle)
        Assert.StartsWith("クレジット明細表|WELVOLOR_MATE|Ver 1.0.0.0|店舗番号:|1|端末番号:|1|担当者:|00001", strHead)
        Assert.Equal("終了 中止 表示 即印字 ＰＤＦ ＣＳＶ 担当者 設定", strKeys)
        ' The next start reads the layout file back.
        Dim strXml As String = File.ReadAllText(LayoutFile, Sjis)
        ' Putting 500 in place of the zero-padded To store 99999 and then finding 500 in the box
        ' shows that the second start reads the file back.
        File.WriteAllText(LayoutFile, strXml.Replace("0000000099999,0000000005", "0000000000500,0000000005"), Sjis)
        Run(OnDialog(Sub()
                         Assert.Equal("500", Dlg().txt店舗To.Text)
                         Press(1)
                     End Sub))
    End Sub

    <Fact>
    Public Sub F8WritesCsvOfChosenStoresAndPeriod()
        Prepare()
        Seed()
        ' Removed first, so the lines read at the end can only come from this run.
        File.Delete(CsvFile)
        Run(OnDialog(Sub()
                         ' Stores 1-2 over 15-16 December keep rows 100, 101 and 200; store 3, the
                         ' cancellation, the non-card row and the 30 November row drop out.
                         Input("1", "2", "2026/12/15", "2026/12/16")
                         Dlg().chk1_1.Checked = True
                         Press(8)
                     End Sub),
            Answer("CommonDialog", True),
            OnDialog(Sub()
                         Assert.Equal("ＣＳＶ書出しが終わりました。", Msg())
                         Press(1)
                     End Sub))
        ' Per store, one line for each payment, ordered by card and each ending in a comma; store
        ' 99999 repeats them all grouped by card, so return 200 follows row 100 under card 1.
        Assert.Equal({"クレジット明細表(MT2164)",
                      "店舗,店舗名称,ｸﾚｼﾞｯﾄ会社,ｸﾚｼﾞｯﾄ会社名称,区分,日付,店舗,レジ,伝票,顧客,顧客名称,金額,支払回数,",
                      "1,本店,1,ＡＢＣカード,売上,20261216,1,1,100,500,山田太郎,1000,一括,",
                      "1,本店,2,ＸＹＺカード,売上,20261215,1,1,101,0,,2000,３回,",
                      "2,駅前店,1,ＡＢＣカード,返品,20261216,2,2,200,0,,500,一括,",
                      "99999,店舗合計,1,ＡＢＣカード,売上,20261216,1,1,100,500,山田太郎,1000,一括,",
                      "99999,店舗合計,1,ＡＢＣカード,返品,20261216,2,2,200,0,,500,一括,",
                      "99999,店舗合計,2,ＸＹＺカード,売上,20261215,1,1,101,0,,2000,３回,"}, Lines(CsvFile))
    End Sub

    ''' <summary>
    ''' Takes the document before closing the form, which brings the dialog back for the next step;
    ''' each page becomes its trimmed text items joined by |, so the assertions match runs of
    ''' neighbouring texts.
    ''' </summary>
    Private Shared Function Pages(f As mFrmRptPrint) As String()
        Dim doc = f.Viewer1.Document
        f.Close()
        Return doc.Pages.Select(Function(pg) String.Join("|", pg.Items.Where(Function(it) it.Kind = DataDynamics.ActiveReports.Document.PageItemKind.Text).
                                                                     Select(Function(it) it.Text.Trim()))).ToArray()
    End Function

    <Fact>
    Public Sub F5ShowsReportGroupedByStoreAndCardWithTotals()
        Prepare()
        Seed()
        Dim strDetail() As String = Nothing, strSum() As String = Nothing
        Run(OnDialog(Sub()
                         Input("1", "2", "2026/12/15", "2026/12/16")
                         Dlg().chk1_1.Checked = True
                         Press(5)
                     End Sub),
            OnForm(Of mFrmRptPrint)(Sub(f) strDetail = Pages(f)),
            OnDialog(Sub()
                         ' Option 3 with one date: the month of 16 December also takes in the
                         ' 15th's row, so the totals equal the first report's, while 30 November
                         ' stays out.
                         Input("1", "2", "2026/12/16", opt:=3)
                         Dlg().chk2_1.Checked = False
                         Press(5)
                     End Sub),
            OnForm(Of mFrmRptPrint)(Sub(f) strSum = Pages(f)),
            OnDialog(Sub() Press(1)))
        ' A page per store and one for the store total; a line per payment, the card and store totals.
        Assert.Equal(3, strDetail.Length)
        Assert.Contains("|1|3|/|頁|", strDetail(0))
        Assert.Contains("|3|3|/|頁|", strDetail(2))
        Assert.Contains("店舗:|1|本店", strDetail(0))
        Assert.Contains("2026/12/16|500|山田太郎|1,000|一括|売上", strDetail(0))
        Assert.Contains("1|ＡＢＣカード|1,000|1|", strDetail(0))
        ' Card line: code, name, amount and count; the store total 3,000 is 1,000 plus 2,000.
        Assert.Contains("2|ＸＹＺカード|2,000|1|店舗計|3,000", strDetail(0))
        Assert.Contains("店舗:|2|駅前店", strDetail(1))
        Assert.Contains("店舗:|店舗合計", strDetail(2))
        ' Return 200 is added, not subtracted: ABC is 1,000 + 500 = 1,500 over 2 rows, and 3,500
        ' adds XYZ's 2,000.
        Assert.Contains("|1|ＡＢＣカード|1,500|2|", strDetail(2))
        Assert.Contains("|2|ＸＹＺカード|2,000|1|店舗計|3,500", strDetail(2))
        ' The condition block gives its labels before its values in text order: stores 1-2, the
        ' month, both dates, then the period option's caption.
        Assert.Contains("店舗コード:|基準年月:|基準日付:|～|～|1|2|2026/12|2026/12/15|2026/12/16|期間指定      期間指定", strDetail(0))
        ' Without 明細を印字する only the totals; the period option 3 is printed.
        Assert.DoesNotContain("山田太郎", String.Join("|", strSum))
        Assert.Contains("1|ＡＢＣカード|1,500|2|2|ＸＹＺカード|2,000|1|店舗計|3,500", strSum(2))
        Assert.Contains("期間指定      月　次", strSum(0))
    End Sub

    <Fact>
    Public Sub F7WritesPdfAndShowsIt()
        Prepare()
        Seed()
        Dim strPdf As String = Path.Combine(WorkDir, "クレジット明細表_MT2164.PDF")
        File.Delete(strPdf)
        Dim blnShown As Boolean
        Run(OnDialog(Sub()
                         Input("1", "2", "2026/12/16")
                         Press(7)
                     End Sub),
            Answer("CommonDialog", True),
            OnForm(Of mFrmRptPrint)(Sub(f) blnShown = Pages(f).Length = 1),
            OnDialog(Sub() Press(1)))
        Assert.True(blnShown)
        ' Reading the text through pdftotext, which must be on the PATH, shows the file holds the
        ' report and not merely that it exists.
        Dim strText As String = PdfText(strPdf)
        Assert.Contains("クレジット明細表", strText)
        Assert.Contains("ＡＢＣカード", strText)
    End Sub

    ' Shift+F5 chooses the printer: F6 prints there and the next start shows it in the header.
    <Fact>
    Public Sub ShiftF5ChoosesPrinterThatF6PrintsTo()
        Prepare()
        Seed()
        ' The printer named PDF is expected to leave its files in HOME/PDF; counting them first
        ' lets the wait at the end spot the new one.
        Dim strOut As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Directory.CreateDirectory(strOut)
        Dim intBefore As Integer = Directory.GetFiles(strOut).Length
        Dim strPrinter As String = ""
        ' Key 17 is Shift+F5 (13 + 4), which opens the settings form where the printer is picked.
        Run(OnDialog(Sub() Press(17)),
            OnForm(Of FrmMT2164_設定)(Sub(f)
                                        f.lstPrinter.SelectedItem = "PDF"
                                        f.btnOK.PerformClick()
                                    End Sub),
            OnDialog(Sub()
                         Input("1", "1", "2026/12/16")
                         Press(6)
                     End Sub),
            OnDialog(Sub() Press(1)))
        Run(OnDialog(Sub()
                         ' This start has the saved choice both in header item 11 and in
                         ' gstrPrinterNm.
                         strPrinter = Dlg().CntHP.mcntHP_NAME(11) & "," & gstrPrinterNm
                         Press(1)
                     End Sub))
        Assert.Equal("PDF,PDF", strPrinter)
        ' A printer chosen and then removed: F6 says so and the program goes on.
        File.WriteAllText(LayoutFile, File.ReadAllText(LayoutFile, Sjis).Replace(">PDF<", ">GONE<"), Sjis)
        Dim strFail As String = ""
        Run(OnDialog(Sub() Press(6)), Answer("MessageBox", True, Sub(f) strFail = MsgText(f)),
            OnDialog(Sub()
                         strFail &= "|" & Msg()
                         Press(1)
                     End Sub))
        Assert.StartsWith("印字できませんでした。", strFail)
        ' Nothing comes after the |, so the dialog's message line is empty once the box is
        ' answered.
        Assert.EndsWith("|", strFail)
        ' Waits up to 60 seconds for the first run's printout to reach the folder, then one more
        ' second before the newest file is read.
        Dim deadline As Date = Now.AddSeconds(60)
        Do While Directory.GetFiles(strOut).Length = intBefore AndAlso Now < deadline
            Threading.Thread.Sleep(500)
        Loop
        Threading.Thread.Sleep(1000)
        Dim strNew As String = Directory.GetFiles(strOut).OrderBy(Function(f) File.GetLastWriteTime(f)).Last()
        Assert.Contains("店舗合計", PdfText(strNew))
    End Sub

    ' Shift+F1 takes only an operator of the master; F1 saves it and the next start shows it.
    <Fact>
    Public Sub ShiftF1ChangesOperatorAndF1SavesIt()
        Prepare()
        Seed()
        Dim strMsg As String = "", strHead As String = ""
        Dim enter = Function(no As String) OnForm(Of cls共通.mFrmPassWord)(Sub(f)
                                                                            f.txt担当者.Text = no
                                                                            f.btnOK.PerformClick()
                                                                        End Sub)
        ' Key 13 is Shift+F1; 99 is not in TANTO, which the seed fills with 42 only, so the
        ' message is read before 42 is entered.
        Run(OnDialog(Sub() Press(13)), enter("99"),
            OnDialog(Sub()
                         strMsg = Msg()
                         Press(13)
                     End Sub), enter("42"),
            OnDialog(Sub()
                         strHead = Dlg().CntHP.mcntHP_NAME(8)
                         Press(1)
                     End Sub))
        Assert.Equal("担当者番号が登録されていません。", strMsg)
        Assert.Equal("00042", strHead)
        ' Settings reads the saved settings again; the number is kept zero-padded to five digits.
        Assert.Equal("00042", Settings().Xml初期設定.Xml担当者)
        Exec("INSERT INTO TANTO VALUES (1, 7, '山田')")
        ' This start shows 00042 from the settings; the dialog is then closed without F1, yet
        ' 00007 is in the settings afterwards.
        Run(OnDialog(Sub()
                         strHead = Dlg().CntHP.mcntHP_NAME(8)
                         Press(13)
                     End Sub), enter("7"), OnDialog(Sub() Dlg().Close()))
        Assert.Equal("00042", strHead)
        Assert.Equal("00007", Settings().Xml初期設定.Xml担当者)
    End Sub

    ' A bad box blocks output with message 17; F3 puts the first values back and output goes on.
    <Fact>
    Public Sub F3DropsBadInputAndOutputGoesOn()
        ' Without Seed the tables are empty, so valid input ends in the no-data box.
        Prepare()
        Dim strMemo As String = "", strMsg17 As String = "", strAfter As String = "", strNoData As String = ""
        Run(OnDialog(Sub()
                         Dlg().txt店舗From.Text = "abc"
                         ' Focusing into the store box and out again runs its check before F5; the
                         ' message line then holds the store guide read below.
                         Dlg().txt店舗From.Focus()
                         Dlg().txt店舗To.Focus()
                         strMemo = Msg()
                         Press(5)
                         strMsg17 = Msg()
                         ' After F3 the assertions expect the box back at 0, the error flag
                         ' cleared and the message line empty.
                         Press(3)
                         strAfter = Dlg().txt店舗From.Text & Dlg().mblnERR_On & Msg()
                         ' Typed without slashes; the later read expects 2026/12/16, so the box
                         ' reformats it.
                         Dlg().txt日付From.Text = "20261216"
                         Press(5)
                     End Sub),
            Answer("MessageBox", True, Sub(f) strNoData = MsgText(f)),
            OnDialog(Sub()
                         strAfter &= Dlg().txt日付From.Text
                         ' Renaming the table makes the next extraction fail; this is shown in a
                         ' message box, and the dialog comes back.
                         Exec("ALTER TABLE CARD_JNL RENAME TO CARD_JNL_X")
                         Press(5)
                     End Sub),
            Answer("MessageBox", True, Sub(f) strNoData &= "|" & MsgText(f)),
            OnDialog(Sub() Press(1)))
        Assert.Equal("店舗を設定してください。　０－９９９９９", strMemo)
        Assert.Equal("入力エラーがあります。エラーの項目を訂正してください。", strMsg17)
        Assert.Equal("0False2026/12/16", strAfter)
        Assert.StartsWith("該当するデータがありません。|データを抽出できませんでした。", strNoData)
    End Sub

End Class

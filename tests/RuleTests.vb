' The rules the output jobs rest on: the fetch conditions, the store/total rows, the file choice, the start's errors.
Public Class RuleTests

    Private Shared ReadOnly CsvFile As String = Path.Combine(WorkDir, "クレジット明細表_MT2164.csv")

    ' Runs F8 after the steps (the first one answers the range dialog) and gives the CSV's rows as
    ' store, card company, its name, date, source store.
    Private Shared Function CsvRows(ParamArray steps() As Stp) As String()
        ' Deleting first means the rows read below can only come from this run's export;
        ' File.Delete does not throw when the file is absent.
        File.Delete(CsvFile)
        ' The caller's steps run first, then the file dialog is answered with OK and the next
        ' dialog gets button 1, so the F8 press must be in the caller's steps.
        Run(steps.Concat({Answer("CommonDialog", True), OnDialog(Sub() Press(1))}).ToArray())
        ' The first two lines are skipped and each remaining row keeps only fields 0, 2, 3, 5 and
        ' 6, so "a,b,c,d,e,f,g" becomes "a,c,d,f,g".
        Return Lines(CsvFile).Skip(2).Select(Function(s) String.Join(",", s.Split(","c).Where(Function(v, i) {0, 2, 3, 5, 6}.Contains(i)))).ToArray()
    End Function

    ' Base date 2026/12/16 (a Wednesday); the week starts on Monday, the business year in April, months end on the last day.
    <Theory>
    <InlineData(1, "20261216")>
    <InlineData(2, "20261215 20261216")>
    <InlineData(3, "20261201 20261215 20261216 20261231")>
    <InlineData(4, "20261130 20261201 20261215 20261216 20261231")>
    <InlineData(5, "20261130 20261201 20261215 20261216 20261231 20270101")>
    Public Sub PeriodOptionFetchesOnlyItsPeriodForAllStores(intOption As Integer, strDates As String)
        Prepare()
        Seed()
        ' Four extra entries sit around the base date; the one on 20270401 is expected under no
        ' option, so it checks the upper bound.
        Jnl(20261201, 2, 400, 1, 0, 100, 2, 2, 1)
        Jnl(20261231, 3, 401, 1, 0, 100, 2, 2, 1)
        Jnl(20270101, 1, 402, 1, 0, 100, 2, 2, 1)
        Jnl(20270401, 1, 403, 1, 0, 100, 2, 2, 1)
        Dim strRows() As String = CsvRows(OnDialog(Sub()
                                                       Input("0", "99999", "2026/12/16", opt:=intOption)
                                                       Press(8)
                                                   End Sub))
        ' Field 3 of the trimmed row is the date; yyyymmdd strings sort by plain text order, so
        ' the distinct dates come out in calendar order.
        Assert.Equal(strDates, String.Join(" ", strRows.Select(Function(r) r.Split(","c)(3)).Distinct().OrderBy(Function(d) d)))
        ' Whatever the option, the base-date row for store 3 must be totalled under 99999.
        Assert.Contains("99999,1,ＡＢＣカード,20261216,3", strRows)
    End Sub

    ' Store flag 10 in the layout file: the stores ticked in the free selection.
    <Fact>
    Public Sub FreeSelectionFetchesOnlyTickedStores()
        Prepare()
        Seed()
        ' The layout file is read only after this first run.
        Run(OnDialog(Sub() Press(1)))
        ' String.Replace leaves the text as it is when the pattern is not found, so a changed
        ' layout format would make this edit do nothing.
        File.WriteAllText(LayoutFile, File.ReadAllText(LayoutFile, Sjis).Replace("店舗コード*:   ,0001,", "店舗コード*:   ,0010,"), Sjis)
        Assert.Equal({"99999,1,ＡＢＣカード,20261216,2", "99999,1,ＡＢＣカード,20261216,3"},
                     CsvRows(OnForm(Of Frmプリント範囲.mFrm店舗選択)(Sub(f)
                                                                    ' Unticking item 0 should leave stores 2 and 3, the
                                                                    ' two rows expected above.
                                                                    f.clb一覧.SetItemChecked(0, False)
                                                                    f.btnOK.PerformClick()
                                                                End Sub),
                             OnDialog(Sub()
                                          Input("", "", "2026/12/16")
                                          Press(8)
                                      End Sub)))
    End Sub

    ' A 処理店舗 other than 99999: that store alone, under its own code.
    <Fact>
    Public Sub SingleStoreModeFetchesOnlyThatStore()
        ' With 処理店舗 set to "2", the typed range 0 to 99999 must not widen the fetch.
        Prepare(Sub(obj) obj.Xml初期設定.Xml処理店舗 = "2")
        Seed()
        Assert.Equal({"2,1,ＡＢＣカード,20261216,2"},
                     CsvRows(OnDialog(Sub()
                                          ' The store-from box is disabled in this mode, so its
                                          ' typed value should have no effect.
                                          Assert.False(Dlg().txt店舗From.Enabled)
                                          Input("0", "99999", "2026/12/16")
                                          Press(8)
                                      End Sub)))
    End Sub

    ' Cancelling writes nothing; a folder chosen is offered again after a restart (CSV_WRITE_Last 1).
    <Fact>
    Public Sub CsvCancelWritesNothingAndLastFolderIsOfferedAgain()
        Prepare()
        Seed()
        Dim strSub As String = Path.Combine(WorkDir, "last")
        Directory.CreateDirectory(strSub)
        File.Delete(CsvFile)
        File.Delete(Path.Combine(strSub, "a.csv"))
        Dim strOffered As String = ""
        Dim f8 As Stp = OnDialog(Sub()
                                     Input("1", "2", "2026/12/16")
                                     Press(8)
                                 End Sub)
        Dim strCancel As String = ""
        ' The first dialog is cancelled and the message is captured; then F8 runs again and the
        ' file dialog's editable combo box gets the new path before OK.
        Run(f8, Answer("CommonDialog", False), OnDialog(Sub()
                                                            strCancel = Msg()
                                                            Press(8)
                                                        End Sub),
            Answer("CommonDialog", True, Sub(f) AllControls(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text =
                                                Path.Combine(strSub, "a.csv")),
            OnDialog(Sub() Press(1)))
        Assert.False(File.Exists(CsvFile))
        Assert.Equal("ＣＳＶ書出しを中止しました。", strCancel)
        ' Four lines in the chosen file show that the second export went to the folder that was
        ' picked.
        Assert.Equal(4, Lines(Path.Combine(strSub, "a.csv")).Length)
        ' The dialog is cancelled here, but the path the common DB holds at the moment it opens is
        ' kept for the check below.
        Run(f8, Answer("CommonDialog", False, Sub(f) strOffered = gobjCommDB.mstrCSV_Write_Path), OnDialog(Sub() Press(1)))
        Assert.Equal(strSub, strOffered)
    End Sub

    ''' <summary>
    ''' Depth-first walk that yields each control, then all of its descendants.
    ''' </summary>
    Private Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    <Fact>
    Public Sub StartFailsOnUnreadableSettingsAndMissingDatabase()
        Dim strDir As String = Path.Combine(WorkDir, "broken")
        Directory.CreateDirectory(Path.Combine(strDir, "INI"))
        ' The settings XML is cut off on purpose, so it cannot be parsed.
        File.WriteAllText(Path.Combine(strDir, "INI", "初期設定.xml"), "<XmlData><Xml会社>1", Sjis)
        Dim obj As New clsCommDB.mclsCommDB With {.mstrPATH = strDir}
        Assert.False(obj.pfc共通開始())
        ' The data source points at a file that does not exist, and the open must fail without
        ' creating it.
        obj.Xml初期設定.Xmlオラクル = "Data Source=" & Path.Combine(strDir, "none.db")
        Assert.False(obj.pfcDBOpen())
        Assert.False(File.Exists(Path.Combine(strDir, "none.db")))
    End Sub

End Class

' One test a job, each through the program as a user starts it (mFrmMT2164.Main).
Public Class JobTests

    Private Shared ReadOnly CsvFile As String = Path.Combine(WorkDir, "クレジット明細表_MT2164.csv")

    <Fact>
    Public Sub StartOpensRangeDialogAndWritesLayoutFile()
        Prepare()
        Dim strTitle As String = "", strHead As String = "", strKeys As String = ""
        Run(OnDialog(Sub()
                         strTitle = Dlg().Text
                         strHead = String.Join("|", Dlg().CntHP.mcntHP_NAME.Take(9))
                         strKeys = String.Join(" ", Enumerable.Range(1, 24).Where(Function(k) Dlg().CntFP.mcntFPintF_FUNC(k)).
                                                  Select(Function(k) Dlg().CntFP.mcntFPstrB_NAME(k)))
                         Assert.Equal("0", Dlg().txt店舗From.Text)
                         Assert.Equal("99999", Dlg().txt店舗To.Text)
                         Assert.Equal(Today.ToString("yyyy\/MM\/dd"), Dlg().txt日付From.Text)
                         Assert.Equal(Today.ToString("yyyy\/MM"), Dlg().txt年月From.Text)
                         Assert.True(Dlg().rbn2_6.Checked AndAlso Dlg().txt日付To.Visible)
                         Assert.True(Dlg().chk1_2.Checked AndAlso Dlg().chk2_1.Checked AndAlso Not Dlg().chk1_1.Checked)
                         Press(1)
                     End Sub))
        Assert.Equal("MT2164クレジット明細表", strTitle)
        Assert.StartsWith("クレジット明細表|WELVOLOR_MATE|Ver 1.0.0.0|店舗番号:|1|端末番号:|1|担当者:|00001", strHead)
        Assert.Equal("終了 中止 表示 即印字 ＰＤＦ ＣＳＶ 担当者 設定", strKeys)
        ' The next start reads the layout file back.
        Dim strXml As String = File.ReadAllText(LayoutFile, Sjis)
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
        Run(OnDialog(Sub()
                         Input("1", "2", "2026/12/15", "2026/12/16")
                         Dlg().chk1_1.Checked = True
                         Press(8)
                     End Sub),
            Answer("CommonDialog", True),
            OnDialog(Sub()
                         Press(1)
                     End Sub))
        Assert.Equal({"クレジット明細表(MT2164)",
                      "店舗,店舗名称,ｸﾚｼﾞｯﾄ会社,ｸﾚｼﾞｯﾄ会社名称,区分,日付,店舗,レジ,伝票,顧客,顧客名称,金額,支払回数,",
                      "1,本店,1,ＡＢＣカード,売上,20261216,1,1,100,500,山田太郎,1000,一括,",
                      "1,本店,2,ＸＹＺカード,売上,20261215,1,1,101,0,,2000,３回,",
                      "2,駅前店,1,ＡＢＣカード,返品,20261216,2,2,200,0,,500,一括,",
                      "99999,店舗合計,1,ＡＢＣカード,売上,20261216,1,1,100,500,山田太郎,1000,一括,",
                      "99999,店舗合計,1,ＡＢＣカード,返品,20261216,2,2,200,0,,500,一括,",
                      "99999,店舗合計,2,ＸＹＺカード,売上,20261215,1,1,101,0,,2000,３回,"}, Lines(CsvFile))
    End Sub

End Class

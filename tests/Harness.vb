Imports System.Text
Imports System.Threading

' Starts the program as a user does (mFrmMT2164.Main) with a settings file and a database of the test's own,
' and walks a list of steps on the program's UI thread: each step waits for its condition, then acts.
Friend Module Harness

    Friend ReadOnly Sjis As Encoding = Encoding.GetEncoding("Shift_JIS")
    ' The program's folder as the program sees it (Application.StartupPath), where it reads INI\.
    Friend ReadOnly AppDir As String = Application.StartupPath
    Friend ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "mt2164tests")
    Friend ReadOnly DbFile As String = Path.Combine(WorkDir, "MT2164.db")
    Friend ReadOnly LayoutFile As String = Path.Combine(AppDir, "INI", "MT2164_ｸﾚｼﾞｯﾄ明細表.xml")

    Friend Class Stp
        Friend Cond As Func(Of Boolean)
        Friend Act As Action
    End Class

    Friend Function Wait(cond As Func(Of Boolean), act As Action) As Stp
        Return New Stp With {.Cond = cond, .Act = act}
    End Function

    ' Waits for the range dialog, then acts on it.
    Friend Function OnDialog(act As Action) As Stp
        Return Wait(Function() Dlg() IsNot Nothing AndAlso Dlg().Visible AndAlso Top() Is Dlg(), act)
    End Function

    ' Waits until a form of that type is on top, then acts on it.
    Friend Function OnForm(Of T As Form)(act As Action(Of T)) As Stp
        Return Wait(Function() TypeOf Top() Is T AndAlso Top().Visible, Sub() act(CType(Top(), T)))
    End Function

    ' Answers a message box or a file dialog (found by its type name) with its OK or Cancel button.
    Friend Function Answer(typePart As String, ok As Boolean, Optional seen As Action(Of Form) = Nothing) As Stp
        Return Wait(Function() Top() IsNot Nothing AndAlso Top().GetType().FullName.Contains(typePart) AndAlso Top().Visible,
                    Sub()
                        Dim f As Form = Top()
                        If seen IsNot Nothing Then seen(f)
                        CType(If(ok, f.AcceptButton, f.CancelButton), Button).PerformClick()
                    End Sub)
    End Function

    Friend Function Dlg() As Frmプリント範囲.mFrmプリント範囲
        Return gFrmプリント範囲
    End Function

    Friend Function Top() As Form
        Dim n As Integer = Application.OpenForms.Count
        Return If(n = 0, Nothing, Application.OpenForms(n - 1))
    End Function

    ' Clicks a key of the dialog's key panel (1-12 F1-F12, 13-24 Shift+F1-F12).
    Friend Sub Press(intKey As Integer)
        Dlg().CntFP.Controls.OfType(Of Button)().First(Function(b) CInt(b.Tag) = intKey).PerformClick()
    End Sub

    Friend Function Msg() As String
        Return Dlg().CntFP.mcntFPstrMsg
    End Function

    ' The text of a message box.
    Friend Function MsgText(f As Form) As String
        Return f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f)
    End Function

    ' A fresh database from the shipped SQL, the common settings pointing at it, and no layout file.
    Friend Sub Prepare(Optional setting As Action(Of clsCommDB.mclsCommDB) = Nothing)
        Directory.CreateDirectory(WorkDir)
        Directory.CreateDirectory(Path.Combine(AppDir, "INI"))
        File.Delete(DbFile)
        File.WriteAllBytes(DbFile, New Byte() {})
        Exec(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DB", "MT2164.sql")))
        File.Delete(LayoutFile)
        Dim obj As New clsCommDB.mclsCommDB With {.mstrPATH = AppDomain.CurrentDomain.BaseDirectory}
        Assert.True(obj.pfc共通開始())
        obj.Xml初期設定.Xmlオラクル = "Data Source=" & DbFile
        obj.Xml初期設定.XmlCSV_WRITE_PATH = WorkDir
        obj.Xml初期設定.XmlCSV_WRITE_PATHLast = WorkDir
        obj.Xml初期設定.XmlPDF_PATH = WorkDir
        If setting IsNot Nothing Then setting(obj)
        obj.mstrPATH = AppDir
        obj.psb共通終了()
    End Sub

    Friend Function Settings() As clsCommDB.mclsCommDB
        Dim obj As New clsCommDB.mclsCommDB With {.mstrPATH = AppDir}
        Assert.True(obj.pfc共通開始())
        Return obj
    End Function

    ' Runs SQL on the test database; values are bound to :P0, :P1, ...
    Friend Sub Exec(sql As String, ParamArray values() As Object)
        Using cnn As New OracleClient.OracleConnection("Data Source=" & DbFile)
            cnn.Open()
            Dim cmd As New OracleClient.OracleCommand(sql, cnn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("P" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' Masters and card-payment journal rows of stores 1-3 (the rules each row tests are in its comment).
    Friend Sub Seed()
        Exec("INSERT INTO TENPO VALUES (1, 1, '本店'); INSERT INTO TENPO VALUES (1, 2, '駅前店'); INSERT INTO TENPO VALUES (1, 3, '郊外店');" &
             "INSERT INTO SNAME VALUES (1, 1, 1, 'ＡＢＣカード'); INSERT INTO SNAME VALUES (1, 1, 2, 'ＸＹＺカード');" &
             "INSERT INTO SNAME VALUES (1, 22, 1, '一括'); INSERT INTO SNAME VALUES (1, 22, 3, '３回');" &
             "INSERT INTO KMF VALUES (1, 500, '山田太郎'); INSERT INTO TANTO VALUES (1, 42, '佐藤')")
        Jnl(20261216, 1, 100, 1, 500, 1000, 2, 1, 1)
        Jnl(20261215, 1, 101, 1, 0, 2000, 2, 2, 3)
        Jnl(20261216, 2, 200, 2, 0, 500, 2, 1, 1)
        Jnl(20261216, 3, 300, 1, 0, 700, 2, 1, 1)     'store 3
        Jnl(20261216, 1, 102, 11, 0, 900, 2, 1, 1)    'KUBN 11: a cancellation
        Jnl(20261216, 1, 103, 1, 0, 800, 1, 1, 1)     'DATA2 1: not a card
        Jnl(20261130, 1, 104, 1, 0, 300, 2, 1, 1)     'the month before
    End Sub

    Friend Sub Jnl(sdate As Integer, tenpo As Integer, denp As Integer, kubn As Integer, ccd As Long, kingaku As Integer,
                   data2 As Integer, crejit As Integer, kaisu As Integer)
        Exec("INSERT INTO CARD_JNL VALUES (:P0, :P1, :P2, :P3, 1, :P4, :P5, :P6, :P7, :P8, :P9)",
             sdate, tenpo, tenpo, denp, kubn, ccd, kingaku, data2, crejit, kaisu)
    End Sub

    ' Sets the dialog's input as a user types it: stores, base date (and To date), period option.
    Friend Sub Input(tenpoFrom As String, tenpoTo As String, dateFrom As String, Optional dateTo As String = "",
                     Optional opt As Integer = 6)
        With Dlg()
            .txt店舗From.Text = tenpoFrom
            .txt店舗To.Text = tenpoTo
            CType(.GetType().GetField("rbn2_" & opt, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or
                  Reflection.BindingFlags.Public).GetValue(Dlg()), RadioButton).Checked = True
            .txt日付From.Text = dateFrom
            .txt日付To.Text = If(dateTo = "", dateFrom, dateTo)
        End With
    End Sub

    ' The module's objects as a new process has them (a test process runs the program more than once).
    Private Sub Reset()
        gobjCommDB = New clsCommDB.mclsCommDB
        gobjTenpo = New clsTENPO.mclsTENPO
        gobjBumon = New clsBUMON.mclsBUMON
        gobjSystm = New clsSYSTM.mclsSYSTM
        gobjTanto = New clsTANTO.mclsTANTO
        gobjSyohn = New clsSYOHN.mclsSYOHN
        gobjEigyo = New clsEIGYO.mclsEIGYO
        gobjSName = New clsSNAME.mclsSNAME
        gobjKMF = New clsKMF.mclsKMF
        gFrmMs_Get = New frmMASTER_GET.mfrmMASTER_GET
        gobjPassWord = New cls共通.mFrmPassWord
        gFrmモニター明細 = New Frmモニター明細.mFrmモニター明細
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        mcnnMate = New OracleClient.OracleConnection
        gdtbMain = New DataTable
        gstrVER = "Ver "
        ReDim gudtCommandData(5)
        ReDim gudtチェックボックス項目Data(2)
        ReDim gudtラジオボックス項目Data(3)
        ReDim gudt項目Data(23)
    End Sub

    ' Runs the program until it closes; fails when a step throws or isn't reached in time.
    Friend Sub Run(ParamArray steps() As Stp)
        Dim err As Exception = Nothing
        Dim intI As Integer = 0
        Dim th As New Thread(
            Sub()
                Reset()
                Dim deadline As Date = Now.AddSeconds(90)
                Dim tm As New Windows.Forms.Timer With {.Interval = 100}
                Dim fail = Sub(ex As Exception)
                               err = If(err, ex)
                               For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
                                   f.Close()
                               Next
                           End Sub
                ' A timer's tick doesn't come again while it runs: the step's act is posted, so that the timer
                ' goes on during the modal forms it opens.
                AddHandler tm.Tick,
                    Sub()
                        If err IsNot Nothing OrElse intI >= steps.Length Then Exit Sub
                        Try
                            If Now > deadline Then Throw New TimeoutException("step " & intI & " not reached; on top: " & Top()?.GetType().FullName)
                            If steps(intI).Cond() Then
                                Dim stp As Stp = steps(intI)
                                intI += 1
                                Top().BeginInvoke(New Action(Sub()
                                                                 Try
                                                                     stp.Act()
                                                                 Catch ex As Exception
                                                                     fail(ex)
                                                                 End Try
                                                             End Sub))
                            End If
                        Catch ex As Exception
                            fail(ex)
                        End Try
                    End Sub
                tm.Start()
                mFrmMT2164.Main()
                tm.Stop()
            End Sub)
        th.SetApartmentState(ApartmentState.STA)
        th.IsBackground = True
        th.Start()
        If Not th.Join(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("the program hangs at step " & intI)
        If err IsNot Nothing Then Throw New Exception("step " & intI, err)
        Assert.Equal(steps.Length, intI)
    End Sub

    Friend Function PdfText(file As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & file & """ -") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
        Dim strText As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return strText
    End Function

    Friend Function Lines(file As String) As String()
        Return IO.File.ReadAllLines(file, Sjis)
    End Function

End Module

Imports System.Globalization
Imports System.Reflection

Namespace Frmプリント範囲
    ' 印刷範囲の入力画面(項目・チェック・ラジオは定義配列どおりに配置する)
    Public Class mFrmプリント範囲

#Region "構造体"
        Public Structure Command項目
            Dim mstrConnand As String
        End Structure

        'グループ(Flag,名称,位置,大きさ)と8個のボックス(Flag,X,Y,名称,初期チェック)
        Public Structure チェックボックス項目
            Dim mintFlag As Integer
            Dim mstrGbxNm As String
            Dim mintLocationX, mintLocationY, mintSizeWidth, mintSizeHeight As Integer
            ''' <summary>
            ''' fncUdt reads these numbered fields by their exact names, built from strings, so
            ''' renaming any of them makes layout and initial checks fail at run time.
            ''' </summary>
            Dim mblnchkNm1Flag, mblnchkNm2Flag, mblnchkNm3Flag, mblnchkNm4Flag, mblnchkNm5Flag, mblnchkNm6Flag, mblnchkNm7Flag, mblnchkNm8Flag As Boolean
            Dim mintchkNm1_X, mintchkNm2_X, mintchkNm3_X, mintchkNm4_X, mintchkNm5_X, mintchkNm6_X, mintchkNm7_X, mintchkNm8_X As Integer
            Dim mintchkNm1_Y, mintchkNm2_Y, mintchkNm3_Y, mintchkNm4_Y, mintchkNm5_Y, mintchkNm6_Y, mintchkNm7_Y, mintchkNm8_Y As Integer
            Dim mstrchkNm1, mstrchkNm2, mstrchkNm3, mstrchkNm4, mstrchkNm5, mstrchkNm6, mstrchkNm7, mstrchkNm8 As String
            Dim mblnchkNm1_Chk, mblnchkNm2_Chk, mblnchkNm3_Chk, mblnchkNm4_Chk, mblnchkNm5_Chk, mblnchkNm6_Chk, mblnchkNm7_Chk, mblnchkNm8_Chk As Boolean
        End Structure

        ''' <summary>
        ''' Holds one input item, kept at indexes 1 to 23 in the order of mstr項目名. Flag 1 shows the
        ''' item, PosX/PosY place it, NnsMaxByte sets both the width and the byte limit,
        ''' InitFrom/InitTo give the start values and the allowed numeric range, and Memo1 is the
        ''' error text.
        ''' </summary>
        Public Structure 項目
            Dim mstrName As String
            Dim mintFlag, mintKey, mintPosX, mintPosY, mintIndex, mintTabStop, mintHome, mintOrder As Integer
            Dim mintNoteFlag As Integer         '2:日付
            Dim mstrNoteContents As String      '年月:yyyy/MM
            Dim mintToTxtFlag As Integer
            Dim mlngInitFrom, mlngInitTo As Long
            Dim mstrInitFrom, mstrInitTo As String
            Dim mintNnsMaxByte, mintCopyFlag As Integer
            Dim mstrMemo1, mstrMemo2 As String  'Memo1:エラーメッセージ
        End Structure
#End Region

#Region "イベント"
        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        ''' <summary>
        ''' Carries the function key number, 1 to 24, for every enabled key other than cancel and
        ''' the 担当者 change.
        ''' </summary>
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        ''' <summary>
        ''' For text events the integer is the box Tag: 2*item-1 for From and 2*item for To.
        ''' </summary>
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        ''' <summary>
        ''' Radio events carry the button number, 1 to 8, and are raised only for the button that
        ''' became checked.
        ''' </summary>
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)
#End Region

#Region "変数定義"
        ''' <summary>
        ''' The caller must fill these arrays before Load. Checkbox data is read at indexes 1 and 2,
        ''' radio data at 1 to 3, and item data at 1 to 23.
        ''' </summary>
        Public gudtCommandData() As Command項目
        Public gudtチェックボックス項目Data() As チェックボックス項目
        Public gudtラジオボックス項目Data() As チェックボックス項目
        Public gudt項目Data() As 項目
        Public mstr画面定義_File As String
        ''' <summary>
        ''' Indexes 1 to 24 match keys F1 to F12, then Shift+F1 to Shift+F12; subFkey_Function
        ''' copies them to the footer panel.
        ''' </summary>
        Public Fkey(24) As Boolean
        Public gdtbTenpo As New DataTable
        Public gdtbBumon As New DataTable
        Public gFrm店舗選択 As New mFrm店舗選択
        ''' <summary>
        ''' The season list reuses the store-selection form class with an empty name for each entry.
        ''' </summary>
        Private mFrm季節選択 As New mFrm店舗選択
        ''' <summary>
        ''' True while any text box is flagged in mblnErr; fncTxt_Chk uses the earlier value to
        ''' clear the message once the last error is fixed.
        ''' </summary>
        Public mblnERR_On As Boolean
        ''' <summary>
        ''' When True, leaving a text box and pressing F5 to F12 both skip validation.
        ''' </summary>
        Public mblnChk_Cancel As Boolean
        Public glngIni担当者 As Long
        Public mcnnMate As OracleClient.OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB

        '項目名(C_店舗～C_年月日４の順)
        Private ReadOnly mstr項目名() As String = {"", "店舗", "年月", "日付", "大分類", "分類", "部門", "仕入先", "メーカー",
            "商品", "得意先", "担当者", "クラス", "委託", "レポート", "レジ", "品番", "カラー", "サイズ", "季節",
            "年月日", "年月日２", "年月日３", "年月日４"}
        'テキスト(From:2*項目-1 To:2*項目)、項目ラベル、「～」
        Private mtxt(46) As NnsTextBox.NnsTextBox
        Private mlbl(23) As Label
        Private mlblKara(23) As Label
        Private mblnErr(46) As Boolean
        'グループ 1,2:チェック 3～5:ラジオ1～3
        Private mgbx(5) As GroupBox
        ''' <summary>
        ''' Indexed by group (1 to 5) and button (1 to 8); row 0 and column 0 are unused.
        ''' </summary>
        Private mbox(5, 8) As ButtonBase
#End Region

#Region "画面作成"
        Public Sub New()
            InitializeComponent()
            ' Runs in the constructor, before Load, so that subLayout and subValue_Init find every
            ' control. Named fields such as rbn2_6 and txt店舗From are Nothing until this call.
            subItem_Create()
        End Sub

        ' 全項目のテキスト・ラベルとボックスを作り、同名のフィールドがあればそこへ入れる
        Private Sub subItem_Create()
            Dim intI, intJ, intNo As Integer
            Dim strPfx As String
            For intI = 1 To 23
                mlbl(intI) = New Label With {.AutoSize = True, .Name = "lbl" & mstr項目名(intI)}
                mlblKara(intI) = New Label With {.AutoSize = True, .Text = "～"}
                Me.Controls.Add(mlbl(intI))
                Me.Controls.Add(mlblKara(intI))
                subField_Set(mlbl(intI))
                For intJ = 1 To 2
                    ' Example: item 3 gives From = 3*2-2+1 = 5 and To = 6.
                    intNo = intI * 2 - 2 + intJ
                    ' The Tag stores the array index; the event handlers and fncTxt_Chk read it
                    ' back to find the item.
                    mtxt(intNo) = New NnsTextBox.NnsTextBox With {.Tag = intNo, .Name = "txt" & mstr項目名(intI) & If(intJ = 1, "From", "To")}
                    AddHandler mtxt(intNo).Enter, AddressOf subTxt_Enter
                    AddHandler mtxt(intNo).Leave, AddressOf subTxt_Leave
                    AddHandler mtxt(intNo).TextChanged, AddressOf subTxt_Chg
                    Me.Controls.Add(mtxt(intNo))
                    subField_Set(mtxt(intNo))
                Next
            Next
            For intI = 1 To 5
                ' Groups 1 and 2 become chk1 and chk2, and groups 3 to 5 become rbn1 to rbn3. So
                ' the name rbn2_6 is group 4, button 6.
                strPfx = If(intI <= 2, "chk" & intI, "rbn" & (intI - 2))
                ' Stays hidden until subLayout applies the group's flag.
                mgbx(intI) = New GroupBox With {.Name = "gbx" & strPfx, .Visible = False}
                Me.Controls.Add(mgbx(intI))
                For intJ = 1 To 8
                    If intI <= 2 Then
                        Dim chk As New CheckBox
                        AddHandler chk.CheckedChanged, AddressOf subBox_Chg
                        mbox(intI, intJ) = chk
                    Else
                        Dim rbn As New RadioButton
                        AddHandler rbn.CheckedChanged, AddressOf subBox_Chg
                        mbox(intI, intJ) = rbn
                    End If
                    With mbox(intI, intJ)
                        .Name = strPfx & "_" & intJ
                        ' Example: group 4, button 6 gives Tag 46. subBox_Chg splits it with \10
                        ' and Mod 10, which works only because the button number stays below 10.
                        .Tag = intI * 10 + intJ
                        .AutoSize = True
                    End With
                    ' Each group box is the container for its buttons, so WinForms makes the radio
                    ' buttons exclusive within each group only.
                    mgbx(intI).Controls.Add(mbox(intI, intJ))
                    subField_Set(mbox(intI, intJ))
                Next
            Next
        End Sub

        Private Sub subField_Set(ByVal ctl As Control)
            ' Only a non-public instance field whose name equals the control's name is filled. A
            ' control with no such field is reached only through the arrays.
            Dim fld As FieldInfo = GetType(mFrmプリント範囲).GetField(ctl.Name, BindingFlags.Instance Or BindingFlags.NonPublic)
            If fld IsNot Nothing Then fld.SetValue(Me, ctl)
        End Sub

        Private Function fncGrp(ByVal intG As Integer) As チェックボックス項目
            ' Maps groups 1 and 2 to the checkbox data and groups 3 to 5 to radio data 1 to 3. The
            ' result is a Structure, so it is a copy, and changing it does not change the array.
            Return If(intG <= 2, gudtチェックボックス項目Data(intG), gudtラジオボックス項目Data(intG - 2))
        End Function

        ' ボックス定義の項目を名前で取り出す(例 "mintchkNm3_X")
        Private Shared Function fncUdt(ByVal udt As チェックボックス項目, ByVal strNm As String) As Object
            ' Fields declared with Dim in a Structure are public, so GetField finds them by name;
            ' the value comes back boxed and callers convert it with CBool, CInt or CStr.
            Return GetType(チェックボックス項目).GetField(strNm).GetValue(udt)
        End Function

        Private Function fncDate_Fmt(ByVal intI As Integer) As String
            ' Only the trimmed text "年月" gives the month pattern (7 characters); any other note,
            ' empty included, gives the day pattern.
            Return If(gudt項目Data(intI).mstrNoteContents.Trim = "年月", "yyyy/MM", "yyyy/MM/dd")
        End Function
#End Region

#Region "フォーム処理"
        Private Sub mFrmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            ' Val yields 0 for a non-numeric setting.
            glngIni担当者 = CLng(Val(gobjCommDB.Xml初期設定.Xml担当者))
            ' The shared footer handle points at this form's panel, so report progress also
            ' appears here.
            gcntFP = CntFP      '帳票の進捗もこのパネルに
            ' Stores are listed by code with the name aliased NM, which Sub店舗自由選択 reads.
            gdtbTenpo = fncMaster_Get("SELECT TENPO, NAME AS NM FROM TENPO WHERE KAISYA = :KAISYA ORDER BY TENPO")
            gdtbBumon = fncMaster_Get("SELECT BUMON, NAME AS NM FROM BUMON WHERE KAISYA = :KAISYA ORDER BY BUMON")
            'Monoでは枠の分だけ小さくなるため表示前に再設定
            Me.ClientSize = New Size(1016, 688)
            ' Layout must come before value setup: subLayout sets the date To box's visibility
            ' from the flags, and subValue_Init then narrows it through subDateTo_Disp. In the
            ' reverse order the date To box would show even when rbn2_6 is off.
            subLayout()
            subValue_Init()
        End Sub

        Private Sub mFrmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            ' The same Disp_New_Go is raised again after a cancel (中止), so the host refreshes the
            ' same way in both cases.
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        'コード(主キー)と名称(NM)
        Private Function fncMaster_Get(ByVal strSQL As String) As DataTable
            Dim dtb As DataTable = clsMASTER.mclsMASTER.fncTable_Get(mcnnMate, strSQL, "KAISYA", gintIni会社)
            ' Keying on the first column lets rows be looked up by code. A duplicate code would
            ' make setting the key throw.
            dtb.PrimaryKey = {dtb.Columns(0)}
            Return dtb
        End Function

        ' Flag 1の項目をPosX/PosYに、Toは ToTxtFlag 1の時だけ
        Private Sub subLayout()
            Dim intI, intK As Integer
            Dim txtF, txtT As NnsTextBox.NnsTextBox
            Dim udt As チェックボックス項目
            For intI = 1 To 23
                txtF = mtxt(intI * 2 - 1)
                txtT = mtxt(intI * 2)
                With gudt項目Data(intI)
                    mlbl(intI).Text = .mstrName.Trim
                    ' The 3-pixel offset lines the label text up with the 19-pixel box.
                    mlbl(intI).Location = New Point(.mintPosX, .mintPosY + 3)
                    ' Example: MaxByte 5 gives a width of 5*8+12 = 52 px, placed 130 px right of
                    ' the label's start.
                    txtF.SetBounds(.mintPosX + 130, .mintPosY, .mintNnsMaxByte * 8 + 12, 19)
                    mlblKara(intI).Location = New Point(txtF.Right + 6, .mintPosY + 3)
                    ' The To box starts 30 px after the From box, which leaves room for the "～"
                    ' label placed at +6.
                    txtT.SetBounds(txtF.Right + 30, .mintPosY, txtF.Width, 19)
                    txtF.MaxByte = .mintNnsMaxByte
                    txtT.MaxByte = .mintNnsMaxByte
                    mlbl(intI).Visible = (.mintFlag = 1)
                    txtF.Visible = (.mintFlag = 1)
                    txtT.Visible = (.mintFlag = 1 AndAlso .mintToTxtFlag = 1)
                    mlblKara(intI).Visible = txtT.Visible
                End With
            Next
            For intI = 1 To 5
                udt = fncGrp(intI)
                With mgbx(intI)
                    ' A hidden group also hides its buttons, whatever their own flags say.
                    .Visible = (udt.mintFlag = 1)
                    .Text = udt.mstrGbxNm.Trim
                    .SetBounds(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
                End With
                For intK = 1 To 8
                    With mbox(intI, intK)
                        ' Field names are built per button; for example, button 3 reads
                        ' mblnchkNm3Flag, mintchkNm3_X and mintchkNm3_Y.
                        .Visible = CBool(fncUdt(udt, "mblnchkNm" & intK & "Flag"))
                        ' The coordinates are relative to the group box, because the buttons are
                        ' its children.
                        .Location = New Point(CInt(fncUdt(udt, "mintchkNm" & intK & "_X")), CInt(fncUdt(udt, "mintchkNm" & intK & "_Y")))
                        .Text = CStr(fncUdt(udt, "mstrchkNm" & intK))
                    End With
                Next
            Next
        End Sub

        ' 初期値(日付項目は今日)、単独店舗、チェック状態
        Private Sub subValue_Init()
            Dim intI, intK As Integer
            Dim strF, strT As String
            Dim blnChk As Boolean
            For intI = 1 To 23
                With gudt項目Data(intI)
                    If .mintNoteFlag = 2 Then
                        ' The invariant culture makes the '/' in the pattern a literal slash. Both
                        ' From and To start at today's date.
                        strF = Today.ToString(fncDate_Fmt(intI), CultureInfo.InvariantCulture)
                        strT = strF
                    ElseIf intI = C_品番 Then
                        strF = .mstrInitFrom.Trim
                        strT = .mstrInitTo
                    Else
                        strF = CStr(.mlngInitFrom)
                        strT = CStr(.mlngInitTo)
                    End If
                End With
                mtxt(intI * 2 - 1).Text = strF
                mtxt(intI * 2).Text = strT
            Next
            ' 99999 means all stores. Otherwise both store boxes are fixed to the one store and
            ' disabled, and subAll_Chk then skips them.
            If gintIni処理店舗 <> 99999 Then
                txt店舗From.Text = CStr(gintIni処理店舗)
                txt店舗To.Text = CStr(gintIni処理店舗)
            End If
            txt店舗From.Enabled = (gintIni処理店舗 = 99999)
            txt店舗To.Enabled = txt店舗From.Enabled
            For intI = 1 To 5
                For intK = 1 To 8
                    blnChk = CBool(fncUdt(fncGrp(intI), "mblnchkNm" & intK & "_Chk"))
                    ' Checkboxes are set both ways. Radios are only ever set True, and setting one
                    ' unchecks its siblings. If no radio in a group is flagged, the earlier choice
                    ' remains, for example after a cancel (中止).
                    If TypeOf mbox(intI, intK) Is CheckBox Then
                        CType(mbox(intI, intK), CheckBox).Checked = blnChk
                    ElseIf blnChk Then
                        CType(mbox(intI, intK), RadioButton).Checked = True
                    End If
                Next
            Next
            ' Must run after the buttons are set, because rbn2_6's state decides whether the date
            ' To box shows.
            subDateTo_Disp()
            ' The values were just reset, so old error flags are dropped. The footer message is
            ' cleared separately, by the cancel key.
            Array.Clear(mblnErr, 0, mblnErr.Length)
            mblnERR_On = False
        End Sub

        '日付Toは期間指定(rbn2_6)の時だけ
        Private Sub subDateTo_Disp()
            ' rbn2_6 is group 4 (radio set 2), button 6.
            txt日付To.Visible = (gudt項目Data(C_日付).mintFlag = 1 AndAlso rbn2_6.Checked)
            mlblKara(C_日付).Visible = txt日付To.Visible
        End Sub

        Private Sub mFrmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            Select Case e.KeyCode
                Case Keys.F1 To Keys.F12
                    e.Handled = True
                    ' Example: F3 gives 3 and Shift+F3 gives 3+12 = 15. This matches the Fkey
                    ' indexes 1 to 24.
                    subFkey_Go(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
                Case Keys.Enter
                    ' Enter in a text box reports the box with TxtIn, then moves focus forward in
                    ' tab order (wrapping at the end). Moving focus fires Leave, and Leave runs
                    ' the validation.
                    If TypeOf ActiveControl Is NnsTextBox.NnsTextBox Then
                        e.SuppressKeyPress = True
                        RaiseEvent Frmプリント範囲_TxtIn(CInt(ActiveControl.Tag))
                        Me.SelectNextControl(ActiveControl, True, True, True, True)
                    End If
            End Select
        End Sub
#End Region

#Region "テキスト・ボックス"
        Private Sub subTxt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            ' Selecting all text means typing replaces the old value.
            CType(sender, TextBox).SelectAll()
            RaiseEvent Frmプリント範囲_Got(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            ' The check runs before Lost is raised, so the listener already sees mblnERR_On
            ' updated for this box.
            If mblnChk_Cancel = False Then fncTxt_Chk(CInt(CType(sender, Control).Tag))
            RaiseEvent Frmプリント範囲_Lost(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subTxt_Chg(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Frmプリント範囲_Txtchg(CInt(CType(sender, Control).Tag))
        End Sub

        ' 数字で InitFrom～InitTo、日付項目は実在日(8桁/6桁の数字は区切りを入れる)
        Private Function fncTxt_Chk(ByVal intNo As Integer) As Boolean
            ' Both boxes of a pair map to one item: (5+1)\2 = 3 and (6+1)\2 = 3.
            Dim intI As Integer = (intNo + 1) \ 2
            Dim strT As String = mtxt(intNo).Text.Trim
            Dim strFmt As String
            Dim lng As Long
            Dim dat As Date
            Dim blnOK As Boolean
            With gudt項目Data(intI)
                If .mintNoteFlag = 2 Then
                    strFmt = fncDate_Fmt(intI)
                    ' Pure digits whose length matches the pattern without slashes (8 for day, 6
                    ' for month) get slashes inserted; NumberStyles.None rejects signs and spaces.
                    ' Example: "12345678" becomes "1234/56/78".
                    If strT.Length = strFmt.Replace("/", "").Length AndAlso Long.TryParse(strT, NumberStyles.None, CultureInfo.InvariantCulture, lng) Then
                        strT = strT.Insert(4, "/")
                        ' After the first insert, 6 digits become 7 characters and 8 digits become
                        ' 9, so only the day pattern gets a second slash.
                        If strT.Length > 7 Then strT = strT.Insert(7, "/")
                    End If
                    ' The exact parse rejects dates that do not exist, and the reformatted text is
                    ' written back only when it parses.
                    blnOK = Date.TryParseExact(strT, strFmt, CultureInfo.InvariantCulture, DateTimeStyles.None, dat)
                    If blnOK Then mtxt(intNo).Text = strT
                ElseIf intI = C_品番 Then
                    blnOK = True
                Else
                    ' Numeric items must be plain digits within InitFrom to InitTo; empty text
                    ' fails.
                    blnOK = Long.TryParse(strT, NumberStyles.None, CultureInfo.InvariantCulture, lng) _
                        AndAlso lng >= .mlngInitFrom AndAlso lng <= .mlngInitTo
                End If
                mblnErr(intNo) = Not blnOK
                If blnOK = False Then
                    ' The failing item's Memo1 text goes to footer message slot 5.
                    CntFP.mcntFPstrMsg = .mstrMemo1.Trim
                    CntFP.cntsubFP_Disp(5)
                ElseIf mblnERR_On AndAlso Array.IndexOf(mblnErr, True) < 0 Then
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                End If
            End With
            mblnERR_On = (Array.IndexOf(mblnErr, True) >= 0)
            Return blnOK
        End Function

        ' 表示中で入力できる全テキスト(最初のエラーのメッセージを残す)
        Private Sub subAll_Chk()
            Dim intNo As Integer
            ' Flags are cleared first, so hidden or disabled boxes never keep a stale error.
            Array.Clear(mblnErr, 0, mblnErr.Length)
            ' Checking from 46 down to 1 lets each failure overwrite the message, so the one left
            ' is from the lowest-numbered failing box.
            For intNo = 46 To 1 Step -1
                If mtxt(intNo).Visible AndAlso mtxt(intNo).Enabled Then fncTxt_Chk(intNo)
            Next
            mblnERR_On = (Array.IndexOf(mblnErr, True) >= 0)
        End Sub

        ' Tag:グループ*10+ボックス番号(ラジオは選ばれた時だけ)
        Private Sub subBox_Chg(ByVal sender As Object, ByVal e As EventArgs)
            ' Example: Tag 46 gives group 4 and button 6.
            Dim intG As Integer = CInt(CType(sender, Control).Tag) \ 10
            Dim intK As Integer = CInt(CType(sender, Control).Tag) Mod 10
            If sender Is rbn2_6 Then
                ' CheckedChanged fires on both check and uncheck. Choosing rbn2_6 copies the From
                ' date into To, so the range starts as a single day; unchecking it hides To again.
                If rbn2_6.Checked Then txt日付To.Text = txt日付From.Text
                subDateTo_Disp()
            End If
            Select Case intG
                Case 1
                    RaiseEvent Frmプリント範囲_Chk1Chg(intK)
                Case 2
                    RaiseEvent Frmプリント範囲_Chk2chg(intK)
                Case Else
                    ' Each change of radio selection fires on both the button losing the check and
                    ' the one gaining it; only the gaining button is reported.
                    If CType(sender, RadioButton).Checked = False Then Exit Sub
                    If intG = 3 Then RaiseEvent Frmプリント範囲_Rbn1Chg(intK)
                    If intG = 4 Then RaiseEvent Frmプリント範囲_Rbn2Chg(intK)
                    If intG = 5 Then RaiseEvent Frmプリント範囲_Rbn3Chg(intK)
            End Select
        End Sub
#End Region

#Region "ファンクションキー"
        ''' <summary>
        ''' subFkey_Go reads the footer panel's array, not Fkey, so the host must call this after
        ''' changing Fkey. The panel is redrawn through slot 1.
        ''' </summary>
        Public Sub subFkey_Function()
            Dim intI As Integer
            For intI = 1 To 24
                CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        ''' <summary>
        ''' A mouse click on a footer key takes the same path as the keyboard.
        ''' </summary>
        Private Sub CntFP_FkeyClick(ByVal intKey As Integer) Handles CntFP.FkeyClick
            subFkey_Go(intKey)
        End Sub

        ' 3:中止と13:担当者はここで、他は Frmプリント範囲_Out へ
        Private Sub subFkey_Go(ByVal intKey As Integer)
            ' A disabled key is ignored, whether it came from the keyboard or a click.
            If CntFP.mcntFPintF_FUNC(intKey) = False Then Exit Sub
            Select Case intKey
                Case C_F中止
                    subValue_Init()
                    ' Every store in the free-selection list is selected again.
                    For intI As Integer = 0 To gFrm店舗選択.mintTenpo_Max - 1
                        gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True
                    Next
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                Case C_F担当
                    sub担当者変更()
                Case Else
                    ' Keys 5 to 12 validate all visible, enabled boxes first, so the Out listener
                    ' can read mblnERR_On. Other keys are passed on without a check.
                    If intKey >= 5 AndAlso intKey <= 12 AndAlso mblnChk_Cancel = False Then subAll_Chk()
                    RaiseEvent Frmプリント範囲_Out(intKey)
            End Select
        End Sub

        ' 担当者マスタにある番号だけ受け付ける
        Private Sub sub担当者変更()
            ' If the password dialog is cancelled, the current 担当者 is kept.
            If gobjPassWord.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            If clsMASTER.mclsMASTER.fncRow_Get(mcnnMate, "SELECT TANTO FROM TANTO WHERE KAISYA = :KAISYA AND TANTO = :TANTO",
                                               "KAISYA", gintIni会社, "TANTO", gobjPassWord.mlng担当者) Is Nothing Then
                CntFP.mcntFPstrMsg = "担当者番号が登録されていません。"
            Else
                glngIni担当者 = gobjPassWord.mlng担当者
                ' Header slot 8 shows the number padded to five digits; for example, 42 becomes
                ' "00042".
                CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                CntHP.mcntHP_Disp()
                CntFP.mcntFPstrMsg = ""
            End If
            ' The message slot is redrawn in both cases, either showing the error or clearing it.
            CntFP.cntsubFP_Disp(5)
        End Sub
#End Region

#Region "自由選択"
        Public Sub Sub店舗自由選択()
            Dim row As DataRow
            ' The list is filled only once. Later calls reuse it, together with the earlier check
            ' states.
            If gFrm店舗選択.mintTenpo_Max = 0 Then
                For Each row In gdtbTenpo.Rows
                    gFrm店舗選択.subItem_Add(CInt(row(0)), row("NM").ToString)
                Next
            End If
            gFrm店舗選択.Text = "店舗自由選択"
            gFrm店舗選択.subShow(Me)
        End Sub

        Public Sub Sub季節自由選択()
            Dim lngI As Long
            If mFrm季節選択.mintTenpo_Max = 0 Then
                ' Each season code from InitFrom to InitTo is added with an empty name; for
                ' example, 1 to 4 gives four entries. The range must fit in an Integer.
                For lngI = gudt項目Data(C_季節).mlngInitFrom To gudt項目Data(C_季節).mlngInitTo
                    mFrm季節選択.subItem_Add(CInt(lngI), "")
                Next
            End If
            ' The dialog title is the season item's name with '*' removed.
            mFrm季節選択.Text = Replace(gudt項目Data(C_季節).mstrName, "*", "").Trim
            mFrm季節選択.subShow(Me)
        End Sub
#End Region

    End Class

    ' 画面ヘッダー(0:タイトル 1:プログラム名 2:Ver 3～8:店舗・端末・担当者 11:プリンター)
    Public Class cntHeadPanel
        Inherits Panel

        ''' <summary>
        ''' Callers set these names; the labels change only when mcntHP_Disp is called.
        ''' </summary>
        Public mcntHP_NAME(11) As String
        Private mlblHP(11) As Label

        Public Sub New()
            ' The three arrays line up by slot, 0 to 11, giving X, Y and width. Every label is 20
            ' px high except the title, which is set to 34.
            Dim intX() As Integer = {300, 8, 8, 8, 78, 150, 220, 290, 350, 780, 900, 500}
            Dim intY() As Integer = {6, 8, 30, 56, 56, 56, 56, 56, 56, 8, 8, 56}
            Dim intW() As Integer = {416, 280, 280, 70, 60, 70, 60, 60, 60, 110, 110, 506}
            Dim intI As Integer
            Me.BackColor = Color.FromArgb(0, 64, 128)
            Me.ForeColor = Color.White
            For intI = 0 To 11
                mlblHP(intI) = New Label With {.Bounds = New Rectangle(intX(intI), intY(intI), intW(intI), 20)}
                Me.Controls.Add(mlblHP(intI))
            Next
            mlblHP(0).Height = 34
            mlblHP(0).Font = New Font(Me.Font.FontFamily, 16, FontStyle.Bold)
            mlblHP(0).TextAlign = ContentAlignment.MiddleCenter
            mlblHP(11).TextAlign = ContentAlignment.MiddleRight
            mcntHP_Init()
        End Sub

        ''' <summary>
        ''' Clearing the names does not change the labels until mcntHP_Disp is called.
        ''' </summary>
        Public Sub mcntHP_Init()
            Dim intI As Integer
            For intI = 0 To 11
                mcntHP_NAME(intI) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            Dim intI As Integer
            For intI = 0 To 11
                mlblHP(intI).Text = mcntHP_NAME(intI)
            Next
        End Sub
    End Class
End Namespace

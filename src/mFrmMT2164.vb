' Drives a credit-sales detail listing. On load it opens or reuses the shared database connection,
' copies the startup settings into globals, and reads a Shift_JIS XML screen definition, writing a
' default one first if none exists. It splits that definition's comma-separated records into the
' global item, checkbox, radio and report-header arrays and creates the gdtbMain columns. When
' shown, it hands those arrays to the range form gFrmプリント範囲, wires that form's events to handlers
' here, presets options from the command line and runs it modally. Print, PDF and CSV requests
' first have gFrmモニター明細 fetch rows for the entered store and date range, then copy them into
' gdtbMain once per ticked store option and sort them before output. Load must run before Shown,
' because every later step reads the arrays, command values and table columns that Load builds.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Drawing.Printing

Public Class mFrmMT2164
	Inherits System.Windows.Forms.Form

#Region "変数定義"
    Private mblnDBOpen As Boolean  'True:DBopen False:DBclose
    '============================================
    '変数定義
    '============================================
    Private mstr画面定義_File As String = "\INI\MT2164_ｸﾚｼﾞｯﾄ明細表.xml"
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' The same encoding is used for reading the definition in subXml_画面定義_Read and for writing the
    ''' default in subXML_NoFile, so a file this form creates reads back with identical Japanese
    ''' labels.
    ''' </summary>
    Dim Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Filled either by deserializing the XML file or by subXML_NoFile, then split field by field
    ''' in subXml_to_項目Data; the printer entry is also read in the Shown handler for the header
    ''' display.
    ''' </summary>
    Public mXml画面定義 As XmlData
    ''' <summary>
    ''' One serializer bound to XmlData is shared by the read and the write path, so element names
    ''' in the file must match the structure's field names exactly.
    ''' </summary>
    Private serializer As New XmlSerializer(GetType(XmlData))
    ''' <summary>
    ''' Row count of gdtbMain after the last extraction in Fncデータ取得実行; zero there turns the output
    ''' request into a no-data message.
    ''' </summary>
    Private mdecRec_Cnt As Decimal
    Private mdecRec_Cnt_M As Decimal
    Private mdecRec_Cnt_T As Decimal
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    ''' <summary>
    ''' Raw command-line text from Command(). It is assigned in Load before subXml_画面定義_Read,
    ''' because subXml_to_項目Data splits it at its end into gudtCommandData.
    ''' </summary>
    Private mstrCommand As String
    ''' <summary>
    ''' Each field holds one comma-separated record. Index 0 of every record is a placeholder that
    ''' no parser reads, so meaningful values start at index 1. The field order inside a record
    ''' depends on which converter handles it: item, checkbox, radio or report header.
    ''' </summary>
    Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String

        ''' <summary>
        ''' A non-blank value is shown in header slot 11 by the Shown handler, and subXml_to_項目Data
        ''' copies the value, blank or not, into gstrPrinterNm.
        ''' </summary>
        Public Xmlプリンター As String      '例）"Zebra LP-3000 ZPL"
                                            'プリンター選択設定（13.04.08）
    End Structure
#End Region

#Region "メイン処理"
    ''' <summary>
    ''' Entry point: creates this form and runs it as the application's main window, so closing it
    ''' ends the message loop.
    ''' </summary>
    Public Shared Sub Main()
        Dim obj As New mFrmMT2164
        Application.Run(obj)
    End Sub

    Private Sub mFrmMT2164_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        '===============================================================================
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' The operator number is written back as five digits just above (for example 42 becomes
        ' "00042"). The operator level and the last CSV folder follow. gstrIniCSV_WRITE_PATHLast
        ' is the value subＣＳＶ書出処理 updates after a successful export.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        Call gobjCommDB.psb共通終了()    ' (ログ書込 + COM ｵﾌﾞｼﾞｪｸﾄ破棄)

        ' mblnDBOpen is True only when Load opened the connection itself, so a connection that was
        ' already open before this form started is left open.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If
        ' The common object and every shared helper and form are dropped after the connection is
        ' closed. Anything that touches these globals after FormClosed would find Nothing.
        gobjCommDB = Nothing

        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSyohn = Nothing
        gobjEigyo = Nothing
        gobjSName = Nothing
        gobjKMF = Nothing

        gFrmMs_Get = Nothing
        gFrmプリント範囲 = Nothing      'Ver5.00.00 (2017.05.09)
        gFrmモニター明細 = Nothing      'Ver5.00.00 (2017.05.09)
    End Sub

    ''' <summary>
    ''' Startup sequence. It initialises the common object, connects the database, hands the
    ''' connection and common object to each helper, copies the XML settings into globals, and loads
    ''' the screen definition. It then reads the company's fiscal start and closing day into the
    ''' date manager and builds the gdtbMain schema. Either failure path shows a message and ends
    ''' the whole process with End.
    ''' </summary>
    Private Sub mFrmMT2164_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Appends this assembly's ProductVersion to the shared version text that the Shown handler
        ' places in header slot 2.
        gstrVER += Me.ProductVersion

        '  共通 初期処理(共通ﾉｰﾄﾜｰｸ Load + 環境変数,後 Xml)
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' End terminates the application at once, so the Exit Sub that follows is never reached on
        ' this path.
        If gobjCommDB.pfc共通開始() = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
            Exit Sub
        End If

        'DB OPEN
        If mcnnMate.State = ConnectionState.Closed Then
            ' If the shared connection is still closed, the common object opens one and this form
            ' adopts it, which marks it as its own to close later. If it is already open, it is
            ' pushed into the common object instead and left for its opener to close.
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
                Exit Sub
            Else
                mcnnMate = gobjCommDB.mcnnMate
                mblnDBOpen = True
            End If
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' Every helper object and both dialog forms get the same connection object. This must
        ' happen before the helper queries further down, such as fncシステム_get.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjEigyo.mcnnMate = gobjCommDB.mcnnMate
        gobjSName.mcnnMate = gobjCommDB.mcnnMate
        gobjKMF.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate
        gFrmモニター明細.gcnnMate = gobjCommDB.mcnnMate

        ' Gives the helpers and the two dialog forms the same common object, so message lookups
        ' and CSV writing share one state.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjEigyo.mobjcommDB = gobjCommDB
        gobjSName.mobjcommDB = gobjCommDB
        gobjKMF.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB
        gFrmモニター明細.gobjCommDB = gobjCommDB

        '開始日付時刻取得
        gobjCommDB.pfcGetSysdate()
        ' Start date and time are first taken from the database clock through pfcGetSysdate. The
        ' assignments from Now further down replace them.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time
        'パラメータ初期値取得
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level

        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level

        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode

        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック


        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        'プリンター選択設定（13.04.08）
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        '週開始曜日取得
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        ' Must be captured before the definition is parsed; for example the text "3" ends up in
        ' gudtCommandData(1) and later selects the third period option.
        mstrCommand = Command()
        '   初期処理
        Call subXml_画面定義_Read()   '画面項目設定情報↓
        ' Clears the system record, sets the company code and reads it. mudtSYSTM(0) then supplies
        ' the fiscal start and closing day that the date manager needs to compute week, month,
        ' quarter and year ranges.
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        Call gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日
        ' The local clock values replace the database times read above. For example a run at
        ' 14:05:09 stores 140509, and the date is stored as an eight-digit yyyyMMdd integer.
        gintSTART_Date = CInt(Format(Now, "yyyyMMdd"))
        gintSTART_Time = CInt(Format(Now, "HHmmss"))
        ' Adds the gdtbMain columns. It runs once here because adding an existing column name
        ' again to the same table would fail.
        subMainDataTable_Set()

    End Sub

    ''' <summary>
    ''' Configures the range form and runs it modally; the whole interactive session happens inside
    ''' its ShowDialog, driven by the events wired here. When the dialog returns, the chosen
    ''' operator is kept and this form closes, which leads into FormClosed.
    ''' </summary>
    Private Sub FrmMT2164_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' Each range-form event is routed to a handler in this class; gFrmプリント範囲_Out receives the
        ' function-key requests that start every output.
        With gFrmプリント範囲
            'ADD START 2013/10/03
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            'Add End   2013/10/03
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg


            ' Passes the definition path so the range form knows the same file this form read.
            .mstr画面定義_File = mstr画面定義_File

            ReDim .gudtCommandData(gudtCommandData.Length)
            'ＣＯＭＭＡＮＤ情報ＳＥＴ
            .gudtCommandData = gudtCommandData
            'チェックボックス
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            'ラジオボックス
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            '項目定義
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            ' Field 17 of the title record; in the default definition it is the report title text
            ' padded with spaces, which TrimEnd removes.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd
            ' Both the full-width and the half-width spaces are removed from the title before it
            ' follows the program ID in the caption.
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "") 'プログラムID


            '初期表示
            .CntHP.mcntHP_Init()
            ' Header slots 0–8 carry title, program name, version, store, terminal and operator.
            ' Numbers are formatted with "####0", so 7 shows as "7" here; slot 8 is redone with
            ' "00000" further down.
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName                    'プログラム名
            .CntHP.mcntHP_NAME(2) = gstrVER                     'ver
            .CntHP.mcntHP_NAME(3) = ("店舗番号:")
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = ("端末番号:")
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = ("担当者:")
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            'プリンター選択設定（13.04.08）
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター 'Xmlから
            End If
            .CntHP.mcntHP_Disp()

            'ファンクションキー表示
            .CntFP.mcntFP_Init()

            ' Each function key index gets an enabled flag, a key label, a button caption and back
            ' and fore colours. Indexes 13 and 17 carry the labels "F1 " and "F5 " with a trailing
            ' space, so they stay distinct from keys 1 and 5.
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True

            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black

            .CntFP.mcntFPintF_FUNC(3) = False

            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字" '"印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ


            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"   '"確認"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            Dim intI As Integer

            ' Copies the enabled flags for keys 1 to 24 into the form's Fkey array. The explicit
            ' assignments further down then override several of them; for example key 3 is turned
            ' on here although its flag above is False.
            For intI = 1 To 24  'cGFKEY_MAX
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next

            .CntFP.cntsubFP_Disp(1)
            .mblnChk_Cancel = False
            '担当者初期表示
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()
            ''メインメニュー選択
            .Fkey(1) = True
            ' These values win over the loop above; subFkey_Function then applies the final set to
            ' the range form.
            .Fkey(3) = True
            .Fkey(5) = True
            .Fkey(6) = True
            .Fkey(7) = True
            .Fkey(8) = True
            .Fkey(12) = False
            .Fkey(13) = True
            .Fkey(17) = True
            .subFkey_Function()

            ' Must follow the copy of gudtラジオボックス項目Data into the range form, because subCommand_処理
            ' sets the check flags on the range form's copy.
            Call subCommand_処理()
            ' With processing store 99999 the first store option starts unticked and the second
            ' ticked; any other store starts with only the first. Fncデータ取得実行 later reads chk1_1
            ' and chk1_2 as the per-store and all-store choices.
            If gintIni処理店舗 = 99999 Then
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = False
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = True
            Else
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = False
            End If
            ' The first box of the second checkbox group starts ticked; Fncデータ取得実行 reads chk2_1
            ' into gblnMeisai.
            .gudtチェックボックス項目Data(C_チェック2).mblnchkNm1_Chk = True
            ' Blocks until the range form closes; every display, print, PDF and CSV request is
            ' served meanwhile through the handlers wired above.
            .ShowDialog()
            glngIni担当者 = .glngIni担当者     '×で閉じた時も担当者を保存する
            Enabled = True      'Mono: a disabled form ignores Close
            Close()
        End With
    End Sub
    ''' <summary>
    ''' Presets the period radio group from the first command-line value, but only when the
    ''' definition marks that group as used (flag 1). A missing, non-numeric, zero or out-of-range
    ''' value selects option 6. For example "2" ticks option 2, and "9" or "abc" tick option 6. Only
    ''' a flag is set to True; flags already True are not cleared.
    ''' </summary>
    Private Sub subCommand_処理()
        With gFrmプリント範囲
            Dim intI As Integer
            intI = C_ラジオ2        '2:ラジオボックス
            If .gudtラジオボックス項目Data(intI).mintFlag = 1 Then     '使用時
                ' An empty string compares equal to Nothing in VB, and an empty command line
                ' splits into one empty entry, so starting without arguments lands here.
                If gudtCommandData(1).mstrConnand = Nothing Then
                    .gudtラジオボックス項目Data(intI).mblnchkNm6_Chk = True
                ElseIf IsNumeric(gudtCommandData(1).mstrConnand) = False Then
                    .gudtラジオボックス項目Data(intI).mblnchkNm6_Chk = True
                ElseIf CInt(gudtCommandData(1).mstrConnand) = 0 Then
                    .gudtラジオボックス項目Data(intI).mblnchkNm6_Chk = True
                Else
                    Select Case CInt(gudtCommandData(1).mstrConnand)
                        Case 1
                            .gudtラジオボックス項目Data(intI).mblnchkNm1_Chk = True
                        Case 2
                            .gudtラジオボックス項目Data(intI).mblnchkNm2_Chk = True
                        Case 3
                            .gudtラジオボックス項目Data(intI).mblnchkNm3_Chk = True
                        Case 4
                            .gudtラジオボックス項目Data(intI).mblnchkNm4_Chk = True
                        Case 5
                            .gudtラジオボックス項目Data(intI).mblnchkNm5_Chk = True
                        Case 6
                            .gudtラジオボックス項目Data(intI).mblnchkNm6_Chk = True
                        Case Else
                            .gudtラジオボックス項目Data(intI).mblnchkNm6_Chk = True
                    End Select
                End If
            Else        '未使用時

            End If
        End With
    End Sub
#End Region
#Region "メイン処理"
    ''' <summary>
    ''' Builds the absolute definition path from the application folder. An existing file is
    ''' deserialized and parsed. A missing one is first created from the built-in defaults and then
    ''' parsed, so later runs read the written file. Any exception while reading or parsing shows a
    ''' message and closes this form.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File  '画面項目設定情報
        If File.Exists(mstrXml画面定義_File) = True Then
            Dim sr As New StreamReader(mstrXml画面定義_File, Shift_JIS)

            Try
                ' The parse to the item arrays is inside the same Try, so a malformed field that
                ' fails CInt or CBool during conversion is handled by the same catch as a bad XML
                ' document.
                mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                sr.Close()
                Call subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    Else
                    End If
                End With
                sr.Close()
                Close()

            End Try

        Else
            ' Writes the default definition to mstrXml画面定義_File before parsing, so the in-memory
            ' values and the new file agree.
            Call subXML_NoFile()
            Call subXml_to_項目Data()
        End If

    End Sub
    ''' <summary>
    ''' Fills every XmlData field with a built-in default record and saves them to the definition
    ''' path in Shift_JIS. Item records follow the column names listed in Xml名称; checkbox and radio
    ''' records hold a group header followed by eight four-field box entries.
    ''' </summary>
    Private Sub subXML_NoFile()
        ' A legend for the item layout: Name, Flag, Key, PosX, PosY, Index, TabStop, Home, Order,
        ' Note flag and contents, ToTxtFlag, initial From and To, MaxByte, CopyFlag, two memos.
        ' subXml_to_項目Data never parses it.
        mXml画面定義.Xml名称 = "Dummy," _
            & "Name           ," _
            & "Flag,Key,PosX,PosY,Inde,Tabs,Home," _
            & "Order,Note,NoteContents          ," _
            & "ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag," _
            & "Memo1                                                      ," _
            & "Meno2             ,"

        ' Title record: flag 2, Home 999, and field 17 holding the report title that becomes
        ' gHeaderTitle. Because its flag is not 1, sub各項目定義変換処理 stores ToTxtFlag as 0.
        mXml画面定義.Xmlタイトル = "Dummy,           ," _
            & "0002,000,0000,0000,0000,0000,0999," _
            & "00000,0000,                      ,000000000,0000000000000," _
            & "0000000000000,0000000000,00000000,クレジット明細表　　　　　　             　       　   ," _
            & "                  ,"
        ' Worked split of this record: [1] label, [2] "0001" gives Flag 1, [3] Key 3, [4]/[5]
        ' position 270,124, [6] Index 1, [7] TabStop 1, [8] Home 3 and [9] Order 1. Then [10]
        ' NoteFlag 0, [11] note "店舗", [12] ToTxtFlag 1 (kept because Flag is 1), [13]/[14] initial
        ' range 0–99999, [15] MaxByte 5, [16] CopyFlag 1, [17] prompt, [18] blank memo.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ," _
            & "0001,003,0270,0124,0001,0001,0003," _
            & "00001,0000,店舗                  ,000000001,0000000000000," _
            & "0000000099999,0000000005,00000001," _
            & "店舗を設定してください。　０－９９９９９                   ," _
            & "                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ," _
            & "0001,000,0270,0176,0002,0001,0900," _
            & "00000,0002,年月                  ,000000000,0000000000000," _
            & "0000000999999,0000000007,00000000," _
            & "年月を設定してください。                                   ," _
            & "                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ," _
            & "0001,001,0270,0202,0003,0001,0900," _
            & "00000,0002,日付                  ,000000000,0000000000000," _
            & "0000088888888,0000000010,00000000," _
            & "基準日付を設定してください。                                   ," _
            & "                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ," _
            & "0000,004,0270,0224,0000,0001,0007," _
            & "00000,0000,大分類                ,000000001,0000000000000," _
            & "0000000009999,0000000004,00000001," _
            & "大分類を設定してください。　０－９９９９                   ," _
            & "                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ," _
            & "0000,005,0270,0224,0000,0001,0006," _
            & "00000,0000,分類                  ,000000001,0000000000000," _
            & "0000000009999,0000000004,00000001," _
            & "分類を設定してください。　０－９９９９                     ," _
            & "                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:      　 ," _
            & "0000,006,0270,0274,0000,0001,0005," _
            & "00001,0000,部門                  ,000000001,0000000000000," _
            & "0000000009999,0000000004,00000001," _
            & "部門を設定してください。　０－９９９９                     ," _
            & "                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ," _
            & "0000,007,0270,0386,0000,0000,0008," _
            & "00001,0000,仕入先                ,000000001,0000000000000," _
            & "0000000999999,0000000006,00000001," _
            & "仕入先を設定してください。　０－９９９９９９               ," _
            & "                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ," _
            & "0000,008,0270,0365,0000,0000,0009," _
            & "00001,0000,メーカー              ,000000001,0000000000000," _
            & "0000999999999,0000000009,00000001," _
            & "メーカーを設定してください。　０－９９９９９９９９９       ," _
            & "                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ," _
            & "0000,010,0270,0415,0000,0000,0101," _
            & "00001,0000,商品　　              ,000000001,0000000000000," _
            & "9999999999999,0000000013,00000001," _
            & "商品を設定してください。　０－９９９９９９９９９           ," _
            & "                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ," _
            & "0000,012,0270,0554,0000,0000,0022," _
            & "00001,0000,得意先　              ,000000001,0000000000000," _
            & "0000000999999,0000000005,00000001," _
            & "得意先を設定してください。　０－９９９９９９９９９         ," _
            & "                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0270,0234,0000,0000,0014," _
             & "00001,0000,担当者　　            ,000000001,0000000000000," _
            & "0000000099999,0000000005,00000001," _
            & "担当者を設定してください。　０－９９９９９９９９９         ," _
            & "                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0270,0256,0000,0000,0023," _
             & "00001,0000,クラス　　            ,000000001,0000000000000," _
            & "0000000009999,0000000004,00000001," _
            & "クラスを設定してください。　０－９９９９                   ," _
            & "                  ,"
        mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999," _
             & "00001,0001,　　                  ,000000001,0000000000070," _
             & "0000000000090,0000000002,00000000," _
             & "ＡＢランクの累積構成比を設定してください。　             　　　," _
             & "                  ,"
        mXml画面定義.Xmlレポート = "Dummy,レポート : ,0000,015,0270,0256,0000,0000,0999," _
             & "00001,0000,レポート　            ,000000001,0000000000000," _
             & "0000000009999,0000000004,00000001," _
             & "レポート番号を設定してください。　０－９９９９  　　       ," _
             & "                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999," _
             & "00001,0000,レジ番号　            ,000000001,0000000000000," _
             & "0000000009999,0000000004,00000001," _
             & "レジ番号を設定してください。　０－９９９９  　　      　　 ," _
             & "                  ,"
        ' The initial From here is blank and the initial To is a run of letters, neither a number.
        ' sub各項目定義変換処理 therefore keeps these two fields as strings for C_品番 instead of passing
        ' them to CLng.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030," _
             & "00001,0000,品番番号　            ,000000001,           ," _
             & "zzzzzzzzzzzzzzz,0000000015,00000001," _
             & "品番を設定してください。　　　　　　　　　　　　     　　  ," _
             & "                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308," _
             & "00001,0000,カラー　　            ,000000001,0000000000000," _
             & "0000000000999,0000000003,00000001," _
             & "カラー番号を設定してください。　　　　　　　　　　　　     ," _
             & "                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306," _
             & "00001,0000,サイズ                ,000000001,0000000000000," _
             & "0000000000099,0000000003,00000001," _
             & "サイズ番号を設定してください。　　　　　　　　　　　　     ," _
             & "                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0000,021,0220,0160,0000,0000,1303," _
             & "00001,0000,シーズン              ,000000001,0000000000000," _
             & "0000000000009,0000000001,00000001," _
             & "シーズン番号を設定してください。　　　　　　　　　　　　   ," _
             & "                  ,"

        mXml画面定義.Xml年月日 = "Dummy,  仕入期間*: ," _
              & "0000,001,0220,0215,0000,0000,0900," _
              & "00001,0002,年月日                ," _
              & "000000001,0000000000000,0000099999999," _
              & "0000000008,00000000,仕入対象期間を設定してください。" _
              & "                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ," _
            & "0000,001,0220,0265,0000,0000,0900," _
            & "00000,0002,年月日                ," _
            & "000000001,0000000000000,0000099999999," _
            & "0000000008,00000000,売上対象期間を設定してください。" _
            & "                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ," _
                  & "0000,001,0220,0486,0000,0000,0900," _
                  & "00000,0002,年月日                ," _
                  & "000000001,0000000000000,0000099999999," _
                  & "0000000008,00000000,年月日を設定してください。" _
                  & "                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ," _
                  & "0000,001,0220,0536,0000,0000,0900," _
                  & "00000,0002,年月日                ," _
                  & "000000001,0000000000000,0000099999999," _
                  & "0000000008,00000000,年月日を設定してください。" _
                  & "                                 ,                  ,"

        ' Group header: [1] used flag 1, [2] caption, [3]–[6] position 270,430 and size 590×62.
        ' Each box then takes four fields, enable flag, X, Y and caption, for boxes 1–8 at indexes
        ' 7–38. Here only the first two boxes are enabled.
        mXml画面定義.Xmlチェック1 = "Dummy,1,プリント店舗  ,270,430,590,062," _
                                    & "1,152,024,個別店舗," _
                                    & "1,388,024,店舗合計," _
                                    & "0,588,024,box3    ," _
                                    & "0,788,024,box4    ," _
                                    & "0,588,024,box5    ," _
                                    & "0,588,024,box6            ," _
                                    & "0,588,014,box7," _
                                    & "0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,1,明細を印字する,270,500,590,062," _
                                    & "1,152,024,明細を印字する," _
                                    & "0,388,024,店舗合計," _
                                    & "0,588,024,box3    ," _
                                    & "0,788,024,box4    ," _
                                    & "0,588,024,box5    ," _
                                    & "0,588,024,box6    ," _
                                    & "0,588,014,box7," _
                                    & "0,588,014,box8,"
        ' Flag 0 marks this group unused. Only the period group that follows has flag 1, and that
        ' is the flag subCommand_処理 tests before applying the command-line option. Its six options
        ' run 日次, 週, 月次, ４半期, 年次 and 期間指定, matching gintRbnFlag2 values 1–6.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,縦軸項目　　,820,100,180,250," _
                                    & "1,040,030,売上数  ," _
                                    & "1,040,055,売上額  ," _
                                    & "1,040,080,仕入数  ," _
                                    & "1,040,105,仕入額  ," _
                                    & "1,040,130,在庫数　," _
                                    & "1,040,155,在庫額　        ," _
                                    & "1,040,180,粗利益率," _
                                    & "1,040,205,粗利益額,"
        'Add Start 2016.01.28
        mXml画面定義.Xmlラジオ2 = "　Dummy,1,期間指定    ,030,114,220,300," _
                                    & "1,060,040,日 次   ," _
                                    & "1,060,080,週      ," _
                                    & "1,060,120,月　次  ," _
                                    & "1,060,160,４半期  ," _
                                    & "1,060,200,年　次  ," _
                                    & "1,060,240,期間指定        ," _
                                    & "0,588,014,box7," _
                                    & "0,588,014,box8,"
        'Add End 2016.01.28
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250," _
                                    & "1,040,030,売上数  ," _
                                    & "1,040,055,売上額  ," _
                                    & "1,040,080,仕入数  ," _
                                    & "1,040,105,仕入額  ," _
                                    & "1,040,130,在庫数　," _
                                    & "1,040,155,在庫額　        ," _
                                    & "1,040,180,粗利益率," _
                                    & "1,040,205,粗利益額,"
        'PDF用帳票定義
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,ｸﾚｼﾞｯﾄ会社,区分,日付,店舗,レジ" _
            & ",伝票,顧客,顧客名称,金額,支払回数,件数,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' sub帳票ヘッダー項目定義変換処理 reads indexes 1 to 30, so every header record, including the nearly
        ' empty C and D, needs at least 31 comma-separated fields.
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,日付,曜日,天候,客数,総売上,値引,返品" _
            & ",売上金額,消費税,税込売上,その他,入金,支払,加算Ｐ:,還元Ｐ:,調整Ｐ:,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' Blank printer means the header slot 11 is left unchanged at startup.
        mXml画面定義.Xmlプリンター = "" 'プリンター選択設定（13.04.08）

        ' False overwrites any existing file, and the same Shift_JIS encoding as the reader is
        ' used.
        Dim sr As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(sr, mXml画面定義)
        sr.Close()

    End Sub

    ''' <summary>
    ''' Splits each definition record on commas and hands the pieces to the converter for its kind.
    ''' Item records go to gudt項目Data, where index 0 is the title. Check and radio groups go to
    ''' their arrays, and report headers to gudt帳票ヘッダー項目Data. The printer name and the command-line
    ''' values come last. A record with too few fields raises an index error, which the caller's Try
    ''' catches when the file existed.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        Dim strData() As String

        gudt項目Data(0).mintHome = 14

        ' The title goes to slot 0; the Shown handler reads its Memo1 as gHeaderTitle.
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strData, 0)
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, C_店舗)
        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, C_年月)
        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, C_日付)
        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, C_大分)
        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, C_分類)
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, C_部門)
        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, C_仕入先)
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, C_メーカー)
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, C_商品)
        strData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strData, C_得意先)
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, C_担当者)
        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, C_クラス)
        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, C_委託)
        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, C_レポート)
        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, C_レジ)
        strData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strData, C_品番)
        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, C_カラー)
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, C_サイズ)
        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, C_季節)
        strData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strData, C_年月日)
        strData = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strData, C_年月日２)
        strData = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strData, C_年月日３)
        strData = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strData, C_年月日４)

        ' Both checkbox groups and all three radio groups are parsed with the same 39-field
        ' layout, even when a group is marked unused.
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        Call subチェックボックス定義変換処理(strData, C_チェック1)
        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, C_チェック2)
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ1)
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ2)
        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ3)
        'PDF用帳票定義
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)
        ' Copied even when blank, so gstrPrinterNm always reflects the current definition.
        gstrPrinterNm = mXml画面定義.Xmlプリンター
        'プリンタ選択設定（13.04.08）
        strData = Split(mstrCommand, ",")
        ' mstrCommand must already hold Command() here; Load assigns it before the definition is
        ' read.
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)
    End Sub
    ''' <summary>
    ''' Maps one checkbox group record into the global array. Fields 1–6 are used flag, caption,
    ''' location and size; then four fields per box for boxes 1–8, with the caption trimmed of
    ''' padding. Every index up to 38 must exist and the numeric fields must parse, or the
    ''' conversion throws.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal i As Integer)     '06/06/22 Add
        With gudtチェックボックス項目Data(i)
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            ' CBool accepts the numeric text, so "1" enables a box and "0" disables it.
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18).Trim

            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22).Trim

            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26).Trim

            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30).Trim

            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = strData(34).Trim

            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = strData(38).Trim

        End With

    End Sub

    '06/06/22 Add
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal i As Integer)
        ' Same 39-field layout as the checkbox converter, writing into the radio array: group
        ' header at 1–6, then flag, X, Y and caption for options 1–8.
        With gudtラジオボックス項目Data(i)
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18).Trim
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22).Trim
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26).Trim
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30).Trim

            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = strData(34).Trim

            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = strData(38).Trim

        End With

    End Sub
    ''' <summary>
    ''' Fills one item slot from fields 1–18 in the order given by the Xml名称 legend. ToTxtFlag is
    ''' kept only when Flag is exactly 1 and forced to 0 otherwise. Initial values are numeric
    ''' except for C_品番, whose From stays raw and whose To is trimmed. Memo fields keep their
    ''' padding, which callers trim where needed.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal i As Integer)
        gudt項目Data(i).mstrName = strData(1)

        gudt項目Data(i).mintFlag = CInt(strData(2))
        gudt項目Data(i).mintKey = CInt(strData(3))
        gudt項目Data(i).mintPosX = CInt(strData(4))
        gudt項目Data(i).mintPosY = CInt(strData(5))
        gudt項目Data(i).mintIndex = CInt(strData(6))
        gudt項目Data(i).mintTabStop = CInt(strData(7))
        gudt項目Data(i).mintHome = CInt(strData(8))
        gudt項目Data(i).mintOrder = CInt(strData(9))
        gudt項目Data(i).mintNoteFlag = CInt(strData(10))
        gudt項目Data(i).mstrNoteContents = strData(11)
        ' For example the default title has Flag 2, so its ToTxtFlag becomes 0 even though field
        ' 12 is parsed for every other item.
        If gudt項目Data(i).mintFlag = 1 Then
            gudt項目Data(i).mintToTxtFlag = CInt(strData(12))
        Else
            gudt項目Data(i).mintToTxtFlag = 0
        End If
        If i = C_品番 Then
            gudt項目Data(i).mstrInitFrom = strData(13)
            gudt項目Data(i).mstrInitTo = strData(14).Trim 'Ver2.20.00 2015.01.09
        Else
            ' CLng accepts the zero-padded text, so "0000000099999" becomes 99999.
            gudt項目Data(i).mlngInitFrom = CLng(strData(13))
            gudt項目Data(i).mlngInitTo = CLng(strData(14))
        End If
        gudt項目Data(i).mintNnsMaxByte = CInt(strData(15))
        gudt項目Data(i).mintCopyFlag = CInt(strData(16))
        gudt項目Data(i).mstrMemo1 = strData(17)
        gudt項目Data(i).mstrMemo2 = strData(18)

    End Sub
    ''' <summary>
    ''' Copies up to five comma-separated command-line values into gudtCommandData(1) to (5); index
    ''' 0 of the split goes to slot 1. Any sixth or later value is ignored. With fewer values, the
    ''' remaining slots keep whatever they held.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer
        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
                Case Else
            End Select
        Next

    End Sub
    '06/01/05 Add
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal i As Integer)

        ' Stores header names 1–30 of one report-header record. Index 0, the placeholder, is
        ' skipped. Empty fields become empty names, which the CSV title line then writes as empty
        ' columns.
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm30 = strData(30)

    End Sub

    ''' <summary>
    ''' Wired to the range form's text-input event; every value of e falls to Case Else, so no text
    ''' entry triggers work here.
    ''' </summary>
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer) 'Ver5.01.00 Add 2018.07.10
        Select Case e

            Case Else


        End Select
    End Sub

    ''' <summary>
    ''' Runs when the range form appears: refreshes the title slot and puts the cursor in the first
    ''' store field.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()
        With gFrmプリント範囲
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()
            .txt店舗From.Focus()
        End With
    End Sub


    ''' <summary>
    ''' Sets up the range form's initial dates. The date manager gets the start date as both ends
    ''' and computes the surrounding ranges. Both date-range pairs are then filled with that month's
    ''' start and end. Format "0000/00/00" inserts slashes after the fourth and sixth digit of the
    ''' eight-digit yyyyMMdd value.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()
        With gobj日付管理
            .mintStartDate = gintSTART_Date         '店舗全体
            .mintEndDate = gintSTART_Date           '店舗全体
            .Fnc日付範囲取得()              'ADD 2009/04/08
            .Fnc年月範囲取得()              'ADD 2009/04/08
            gFrmプリント範囲.txt年月日From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日２From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日To.Text = Format(.mintEnd月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日２To.Text = Format(.mintEnd月日付, "0000/00/00")
        End With
        With gFrmプリント範囲
            '単独処理の為、開始店舗表示
            If gintIni処理店舗 = 99999 Then
                ' For processing store 99999 the cursor goes to the store field when the store
                ' item is in use (flag 1). Otherwise the free store picker opens with the cursor
                ' on the date. A single processing store skips the store field entirely.
                If .gudt項目Data(C_店舗).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()
                    .Sub店舗自由選択()
                End If
            Else
                .txt日付From.Focus()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Wired to the range form's text-change event; no case acts on any index.
    ''' </summary>
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
                Case Else
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Lost-focus handler. It returns early once the range form has been released. Whatever the
    ''' index, it finally clears mblnChk_Cancel, so a cancel flag set by the form affects one focus
    ''' change at most.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        If gFrmプリント範囲 Is Nothing Then Exit Sub
        With gFrmプリント範囲
            If .mblnChk_Cancel = True Then
            Else
                Select Case e
                    Case Else
                End Select
            End If
            .mblnChk_Cancel = False
        End With

    End Sub
    ''' <summary>
    ''' The radio and checkbox change handlers here and below match indexes 1–5 but do nothing for
    ''' any of them; the state they reflect is read directly from the controls in Fncデータ取得実行.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Select Case e
            Case 1


            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Select Case e
            Case 1


            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1


            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Select Case e
            Case 1


            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1


            Case 2

            Case 3

            Case 4

            Case 5

        End Select
    End Sub
    ''' <summary>
    ''' Index of the last control reported by gFrmプリント範囲_Got; repeated reports for the same index
    ''' are ignored.
    ''' </summary>
    Private mintBakGot_e As Integer
    Private mblnBumonFree_Get As Boolean = False
    Private mblnMakerFree_Get As Boolean = False
    Private mblnkisetFree_Get As Boolean = False
    ''' <summary>
    ''' Focus handler that acts only when the focused index differs from the previous one. For index
    ''' 105 it opens the free season picker, and mblnkisetFree_Get keeps it from opening again while
    ''' this form lives. For example, focusing 105, moving away and returning opens the picker once.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)
        If mintBakGot_e <> e Then       'ADD 2009/04/28
            mintBakGot_e = e            'ADD 2009/04/28
            '取得時は常に選択できるようにする
            With gFrmプリント範囲
                Select Case e
                    Case 105
                        If mblnkisetFree_Get = False Then
                            .Sub季節自由選択()
                            mblnkisetFree_Get = True
                        End If
                    Case Else
                End Select
            End With
        End If                      'ADD 2009/04/28
    End Sub
#End Region

#Region "専用変数"
    Private mRow As DataRow
    Private mstrData As String

#End Region

#Region "ＣＳＶファイル書込み処理"
    ''' <summary>
    ''' Exports gdtbMain to CSV. It shows a start message, builds a title and file name from the
    ''' space-stripped report title and program ID, and lets pfcCSV_Write_Main ask for the target.
    ''' The lines are written only when that dialog status is 0. Other statuses only choose which
    ''' message is shown.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim intR As Integer
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            Else
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' Setting 1 starts the dialog in the folder of the last successful export; any other value
        ' uses the configured default folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"

        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        gobjCommDB.pfcCSV_Write_Main()
        intR = gobjCommDB.mintCSV_Write_Status

        Select Case intR
            Case 0
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            Else
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        ' Records the folder actually chosen, only after every line was written;
                        ' FormClosed saves it to the settings so the next run can reuse it.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    Else
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    Else
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    Else
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Writes the first line, the space-stripped title followed by the program ID in parentheses,
    ''' and then continues with fncCSV_Write_Title. It returns False and shows a message if this
    ''' write fails, so the item rows are not written.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim blnRtn As Boolean
        Dim strData As String
        strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) = True Then
            If fncCSV_Write_Title() = True Then
                blnRtn = True
            Else
                blnRtn = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then      'データベース(XXXXX)読込エラー
                    MsgBox(.mstrMsg_1)
                Else
                End If
            End With
            blnRtn = False
        End If
        Return blnRtn
    End Function

    ''' <summary>
    ''' Writes the title line again and then the column header line through fncCSV_Write_Title_Sub;
    ''' the result is False as soon as either write reports failure.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim blnRtn As Boolean
        Dim strData As String
        strData = ""
        strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) = True Then
            If fncCSV_Write_Title_Sub() = True Then
                blnRtn = True
            Else
                blnRtn = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then      'データベース(XXXXX)読込エラー
                    MsgBox(.mstrMsg_1)
                Else
                End If
            End With
            blnRtn = False
        End If
        Return blnRtn
    End Function
    ''' <summary>
    ''' Builds the column header line. It has two fixed store columns, then names 1–10 of report
    ''' header 1, with name 1 repeated with "名称" appended. That gives thirteen columns, matching the
    ''' thirteen values fncCSV_Write_Item writes for each row; every value, the last included, is
    ''' followed by a comma.
    ''' </summary>
    Private Function fncCSV_Write_Title_Sub() As Boolean
        Dim blnRtn As Boolean = True
        Dim strData As String
        Dim i As Integer
        strData = ""

        'CSVヘッダー
        strData += "店舗,"
        strData += "店舗名称,"

        i = 1
        strData += gudt帳票ヘッダー項目Data(i).mstrHeaderNm1 & ","
        strData += gudt帳票ヘッダー項目Data(i).mstrHeaderNm1 & "名称,"

        strData += gudt帳票ヘッダー項目Data(i).mstrHeaderNm2 & ","
        strData += gudt帳票ヘッダー項目Data(i).mstrHeaderNm3 & ","
        strData += gudt帳票ヘッダー項目Data(i).mstrHeaderNm4 & ","
        strData += gudt帳票ヘッダー項目Data(i).mstrHeaderNm5 & ","
        strData += gudt帳票ヘッダー項目Data(i).mstrHeaderNm6 & ","
        strData += gudt帳票ヘッダー項目Data(i).mstrHeaderNm7 & ","
        strData += gudt帳票ヘッダー項目Data(i).mstrHeaderNm8 & ","
        strData += gudt帳票ヘッダー項目Data(i).mstrHeaderNm9 & ","
        strData += gudt帳票ヘッダー項目Data(i).mstrHeaderNm10 & ","


        blnRtn = gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData)


        Return blnRtn
    End Function
    ''' <summary>
    ''' Looks up a name in gobjSName for this company with main code 7 and the given sub code;
    ''' returns an empty string when the lookup fails.
    ''' </summary>
    Private Function FncTENDER_Name_Get(ByVal intI As Integer) As String
        Dim strRtn As String = ""

        With gobjSName
            .mintKaisya = gintIni会社
            .mintMain = 7
            .mlngSub = intI
            If .fncSname_Check() = True Then
                strRtn = .mstrSname_Name
            End If
        End With

        Return strRtn
    End Function


    ''' <summary>
    ''' Writes one CSV line per gdtbMain row in its current sorted order, advancing the progress bar
    ''' per row. Values are store code, store name, credit code and name, division name, date,
    ''' source store, register, slip, customer code and name, amount and payment-count name. The
    ''' first failed write shows a message, stops the loop and returns False.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim blnRtn As Boolean = True
        Dim Row As DataRow
        Dim strData As String
        Dim intI As Integer
        Dim MAX_Cnt As Integer
        ' Upper index, not count: for 3 rows the bar maximum is 2 and the loop visits 0–2. An
        ' empty table gives -1, so nothing is written and the result stays True.
        MAX_Cnt = gdtbMain.Rows.Count - 1
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = MAX_Cnt
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
        For intI = 0 To MAX_Cnt
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intI
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            Row = gdtbMain.Rows(intI)
            strData = ""
            strData += Format(CInt(Row.Item("TENPO")), "###0") & ","
            ' Rows added for the all-store total carry TENPO 99999; they get a fixed label instead
            ' of a store-name lookup.
            If CInt(Row.Item("TENPO")) = 99999 Then
                strData += "店舗合計,"
            Else
                strData += FncTenpo_Nm_Get(CInt(Row.Item("TENPO"))) & ","
            End If
            strData += Format(Row.Item("CREJIT"), "#0") & ","
            strData += FncCREJIT_Nm_Get(CLng(Row.Item("CREJIT"))) & ","
            strData += FncKUBN_Nm_Get(CInt(Row.Item("KUBN"))) & ","
            strData += Format(Row.Item("SDATE"), "#0") & ","
            strData += Format(Row.Item("TENPOS"), "#0") & ","
            strData += Format(Row.Item("REGNO"), "#0") & ","
            strData += Format(Row.Item("DENP"), "#0") & ","
            strData += Format(Row.Item("KYAKU"), "#0") & ","
            strData += FncKYAKU_Nm_Get(CLng(Row.Item("KYAKU"))) & ","
            strData += Format(Row.Item("KINGAKU"), "#0") & ","
            strData += FncKAISU_Nm_Get(CLng(Row.Item("KAISU"))) & ","


            ' The True argument here is the same one used for the header column line, while the
            ' title lines pass False.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then

            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then      'データベース(XXXXX)読込エラー
                        MsgBox(.mstrMsg_1)
                    Else
                    End If
                End With
                blnRtn = False
                Exit For

            End If

        Next

        Return blnRtn
    End Function
    ''' <summary>
    ''' Writes one CSV line and shows the read-error message on failure; the result tells the caller
    ''' whether to continue.
    ''' </summary>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean
        Dim blnRtn As Boolean = True

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then      'データベース(XXXXX)読込エラー
                    MsgBox(.mstrMsg_1)
                Else
                End If
            End With
            blnRtn = False
        End If
        Return blnRtn
    End Function
#End Region
#Region "ＤＴＢＬ転送処理"

    ''' <summary>
    ''' Walks every row the monitor form returned in gdtbOutTableT and hands it to subRow_Syori,
    ''' which may add zero, one or two gdtbMain rows per source row.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori()
        '抽出データ→DTE集計表データ
        Dim intI As Integer
        Dim MAX_Cnt As Integer
        With gFrmモニター明細
            MAX_Cnt = .gdtbOutTableT.Rows.Count
            For intI = 0 To MAX_Cnt - 1
                subRow_Syori(.gdtbOutTableT.Rows(intI))

            Next
        End With

    End Sub
    ''' <summary>
    ''' Copies one fetched row into gItemData, renaming columns: DATA3 becomes the credit code,
    ''' S_DATE the date, CCD the customer, DATA1 the amount and DATA4 the payment count. It then
    ''' adds a row for each ticked store option. TENPOS keeps the original store in both cases, so a
    ''' total row still shows where it came from.
    ''' </summary>
    Private Sub subRow_Syori(ByVal dROW As DataRow)
        gItemData.intTenpo = CInt(dROW!TENPO)
        gItemData.intTenpoS = CInt(dROW!TENPO)
        gItemData.intCREJIT = CInt(dROW!DATA3)
        gItemData.intSDATE = CInt(dROW!S_DATE)
        gItemData.intREGNO = CInt(dROW!REGNO)
        gItemData.intDENP = CInt(dROW!DENP)
        gItemData.intGYO = CInt(dROW!GYO)
        gItemData.intKUBN = CInt(dROW!KUBN)
        gItemData.lngKYAKU = CLng(dROW!CCD)
        ' CInt rounds DATA1 to a whole number, using banker's rounding, before it is stored in the
        ' Decimal column.
        gItemData.decKINGAKU = CInt(dROW!DATA1)
        gItemData.intKAISU = CInt(dROW!DATA4)

        ' For example a row from store 12 with both options ticked yields TENPO 12 and TENPO 99999
        ' rows, both with TENPOS 12. With neither ticked nothing is added, and the extraction
        ' reports no data.
        If gblnItemTenpo = True Then    '個別店舗の場合
            SundtbMain_Data_Set()
        End If

        If gblnAllTenpo = True Then         '全社の場合
            ' TENPO is overwritten only after the per-store row has been added, so the order of
            ' these two blocks matters.
            gItemData.intTenpo = 99999
            SundtbMain_Data_Set()
        End If

    End Sub

    ''' <summary>
    ''' Appends one gdtbMain row from the current gItemData; columns not set here fall back to their
    ''' default of 0.
    ''' </summary>
    Private Sub SundtbMain_Data_Set()
        Dim mRow As DataRow
        mRow = gdtbMain.NewRow()
        mRow.Item("TENPO") = gItemData.intTenpo
        mRow.Item("CREJIT") = gItemData.intCREJIT
        mRow.Item("REGNO") = gItemData.intREGNO
        mRow.Item("SDATE") = gItemData.intSDATE
        mRow.Item("DENP") = gItemData.intDENP
        mRow.Item("GYO") = gItemData.intGYO
        mRow.Item("KUBN") = gItemData.intKUBN
        mRow.Item("KYAKU") = gItemData.lngKYAKU
        mRow.Item("KINGAKU") = gItemData.decKINGAKU
        mRow.Item("KAISU") = gItemData.intKAISU
        mRow.Item("TENPOS") = gItemData.intTenpoS
        gdtbMain.Rows.Add(mRow)
    End Sub
    ''' <summary>
    ''' Defines the gdtbMain schema: integer key columns, Long customer, Decimal amount, integer
    ''' payment count and source store, each defaulting to 0. Clear removes rows only, so this must
    ''' run once per table; Fncデータ取得実行 later replaces the table with a Clone, which keeps these
    ''' columns.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        gdtbMain.Clear()

        gdtbMain.Columns.Add("TENPO", GetType(Integer))
        gdtbMain.Columns.Add("CREJIT", GetType(Integer))
        gdtbMain.Columns.Add("SDATE", GetType(Integer))
        gdtbMain.Columns.Add("REGNO", GetType(Integer))
        gdtbMain.Columns.Add("DENP", GetType(Integer))
        gdtbMain.Columns.Add("GYO", GetType(Integer))
        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns("CREJIT").DefaultValue = 0
        gdtbMain.Columns("SDATE").DefaultValue = 0
        gdtbMain.Columns("REGNO").DefaultValue = 0
        gdtbMain.Columns("DENP").DefaultValue = 0
        gdtbMain.Columns("GYO").DefaultValue = 0

        gdtbMain.Columns.Add("KUBN", GetType(Integer))
        gdtbMain.Columns("KUBN").DefaultValue = 0
        gdtbMain.Columns.Add("KYAKU", GetType(Long))
        gdtbMain.Columns("KYAKU").DefaultValue = 0
        gdtbMain.Columns.Add("KINGAKU", GetType(Decimal))
        gdtbMain.Columns("KINGAKU").DefaultValue = 0
        gdtbMain.Columns.Add("KAISU", GetType(Integer))
        gdtbMain.Columns("KAISU").DefaultValue = 0

        gdtbMain.Columns.Add("TENPOS", GetType(Integer))
        gdtbMain.Columns("TENPOS").DefaultValue = 0

    End Sub
#End Region

#Region "共通処理"
    ''' <summary>
    ''' Prepares the monitor form's fetch conditions and runs it. The store condition comes from the
    ''' store item's mode and the processing store. The date condition comes from the chosen period
    ''' option. Fixed filters are set on conditions 18 and 28. When the fetch succeeds, the rows are
    ''' converted into gdtbMain; a failed fetch returns False.
    ''' </summary>
    Private Function Fncﾃﾞｰﾀ取得() As Boolean
        Dim blnRtn As Boolean = True
        With gFrmモニター明細
            ' Resets the monitor form's parameters, so conditions left from an earlier request do
            ' not carry into this one.
            .subPara_new()
            .gintBaraType = C_基本      'データ１件取得
            .gintTABLE = 34             '取得テーブルの指定
            .gblnGet合計 = True
            .gblnSort = False          ''編集でＳＯＲＴ
            .gblnFrmDisp = True
            .gPara基本(18).blnWhereFlag = True
            .gPara基本(18).lngFrom = 1
            .gPara基本(18).lngTo = 2
            'ＤＴＢＬ集計対象
            If gudt項目Data(C_店舗).mintFlag = 0 Then
            Else
                ' Processing store 99999 takes the stores from the screen. Modes 10 and 11 use the
                ' free selection list. A range of 0 up to 99999 or more drops the store condition.
                ' Any other range filters between the two entries, for example From 100 and To 200
                ' fetches stores 100–200. Another processing store is fixed as both ends.
                If gintIni処理店舗 = 99999 Then
                    If gudt項目Data(C_店舗).mintFlag = 10 _
                        Or gudt項目Data(C_店舗).mintFlag = 11 Then
                        Call sub店舗_範囲_To_集計()
                    ElseIf CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                        .gPara基本(3).blnWhereFlag = False
                    Else
                        .gPara基本(3).blnWhereFlag = True
                        .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                        .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If
            .gPara基本(1).blnWhereFlag = True
            ' gintRbnFlag2 comes from the radio buttons read in Fncデータ取得実行. Options 1–5 take
            ' ranges the date manager computed from the entered date; option 1 uses the start date
            ' for both ends. Option 6 uses the typed From and To with the slashes removed, giving
            ' eight-digit yyyyMMdd numbers.
            Select Case gintRbnFlag2
                Case 1
                    .gPara基本(1).lngFrom = gobj日付管理.mintStartDate
                    .gPara基本(1).lngTo = gobj日付管理.mintStartDate
                Case 2
                    .gPara基本(1).lngFrom = gobj日付管理.mintStart週日付
                    .gPara基本(1).lngTo = gobj日付管理.mintEnd週日付
                Case 3
                    .gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
                    .gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
                Case 4
                    .gPara基本(1).lngFrom = gobj日付管理.mintStart４半日付
                    .gPara基本(1).lngTo = gobj日付管理.mintEnd４半日付
                Case 5
                    .gPara基本(1).lngFrom = gobj日付管理.mintStart年日付
                    .gPara基本(1).lngTo = gobj日付管理.mintEnd年日付
                Case 6
                    .gPara基本(1).lngFrom = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
                    .gPara基本(1).lngTo = Replace(gFrmプリント範囲.txt日付To.Text, "/", "")
            End Select
            '---------終了----------------
            .gPara基本(28).blnWhereFlag = True
            .gPara基本(28).lngFrom = 2
            .gPara基本(28).lngTo = 2
            '取得してからSORT
            If Fncﾃﾞｰﾀ取得_Go() = True Then  '->読込エラーは False
                Call subdtbData_To_dtbMain_Syori()

            Else
                blnRtn = False        '読込エラー
            End If
        End With

        Return blnRtn
    End Function

    ''' <summary>
    ''' Marks the columns to fetch and shows the monitor form modally; only DialogResult.OK counts
    ''' as success. Any other result, a read error included, returns False rather than an empty
    ''' result.
    ''' </summary>
    Private Function Fncﾃﾞｰﾀ取得_Go() As Boolean
        Dim blnRtn As Boolean = True

        With gFrmモニター明細
            .gPara取得T(3).blnGetFlag = True       '取得基本項目ON
            .gPara取得T(17).blnGetFlag = True       '取得基本項目ON
            .gPara取得T(2).blnGetFlag = True       '取得基本項目ON
            .gPara取得T(4).blnGetFlag = True       '取得基本項目ON
            .gPara取得T(9).blnGetFlag = True       '取得基本項目ON
            .gPara取得T(10).blnGetFlag = True       '取得基本項目ON
            .gPara取得T(5).blnGetFlag = True       '取得基本項目ON
            .gPara取得T(7).blnGetFlag = True       '取得基本項目ON
            .gPara取得T(15).blnGetFlag = True       '取得基本項目ON
            .gPara取得T(18).blnGetFlag = True       '取得基本項目ON

            blnRtn = (.ShowDialog() = DialogResult.OK)    '読込エラーは該当なしとしない
        End With

        Return blnRtn

    End Function
    ''' <summary>
    ''' Full extraction for one output request. It reads the period option and store choices from
    ''' the range form, clears the work tables and recomputes the date ranges. It then fetches and
    ''' converts the rows and replaces gdtbMain with a sorted copy. Returns False on a fetch failure
    ''' or when no rows result, so callers skip printing and export.
    ''' </summary>
    Private Function Fncデータ取得実行() As Boolean
        Dim blnRtn As Boolean = True
        ' All keys ascending, so total rows with TENPO 99999 come after every lower store code,
        ' then order by credit code, date, source store, register, slip and line.
        Dim strSort As String = "TENPO , CREJIT, SDATE , TENPOS , REGNO , DENP , GYO "
        Dim dtb As DataTable
        Dim DV As DataView
        Dim drc As DataRowView
        With gFrmプリント範囲
            ' The progress bar runs in four steps, settings, fetch, sort and done, and is reset to
            ' 0 when nothing is found.
            .CntFP.mcntFPintPbar(0) = 4
            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)

            With gobjCommDB
                If .FncGET_MSG(37, 37) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                Else
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
            'ラジオボタンフラグセット　
            If gFrmプリント範囲.rbn2_1.Checked = True Then
                ' If no option button is checked, gintRbnFlag2 keeps the value from the previous
                ' request.
                gintRbnFlag2 = 1
            ElseIf gFrmプリント範囲.rbn2_2.Checked = True Then
                gintRbnFlag2 = 2
            ElseIf gFrmプリント範囲.rbn2_3.Checked = True Then
                gintRbnFlag2 = 3
            ElseIf gFrmプリント範囲.rbn2_4.Checked = True Then
                gintRbnFlag2 = 4
            ElseIf gFrmプリント範囲.rbn2_5.Checked = True Then
                gintRbnFlag2 = 5
            ElseIf gFrmプリント範囲.rbn2_6.Checked = True Then
                gintRbnFlag2 = 6
            End If
            ' These flags decide in subRow_Syori whether per-store rows, total rows, or both are
            ' added.
            gblnItemTenpo = gFrmプリント範囲.chk1_1.Checked
            gblnAllTenpo = gFrmプリント範囲.chk1_2.Checked
            gblnMeisai = gFrmプリント範囲.chk2_1.Checked

            gdtbMain.Clear()
            gdtbkyaku.Clear()
            gdtbTenpoTotal.Clear()


            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日

            ' Both ends come from the From date; Fnc日付範囲取得 and Fnc年月範囲取得 then derive the week,
            ' month, quarter and year ranges used by options 1–5.
            gobj日付管理.mintStartDate = CInt(Replace(.txt日付From.Text, "/", ""))
            gobj日付管理.mintEndDate = CInt(Replace(.txt日付From.Text, "/", ""))
            'カレンダー取得
            gobj日付管理.Fnc日付範囲取得()                                      '開始、終了日を取得する
            gobj日付管理.Fnc年月範囲取得()                                      '開始、終了年月日を取得する

            mdecRec_Cnt = 0

            gdtbMain.Clear()
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)
            blnRtn = Fncﾃﾞｰﾀ取得()
            If blnRtn = True Then
                .CntFP.mcntFPintPbar(1) = 3
                .CntFP.cntsubFP_Disp(6)
                ' Rows are copied into a Clone in the view's sorted order. The clone shares the
                ' schema, so gdtbMain keeps its columns after being replaced.
                DV = gdtbMain.DefaultView
                dtb = gdtbMain.Clone
                DV.Sort = strSort      '並べ替え順序(,で区切り、ASCネーム DESCニュメリック)
                For Each drc In DV
                    dtb.ImportRow(drc.Row)
                Next

                gdtbMain.Clear()
                gdtbMain = dtb

                .CntFP.mcntFPintPbar(1) = 4
                .CntFP.cntsubFP_Disp(6)
                .CntFP.mcntFPstrMsg = ""
                .CntFP.cntsubFP_Disp(5)
                '画面表示
                mdecRec_Cnt = gdtbMain.Rows.Count     '170810
                ' For an empty result, the message is shown and focus returns to the store field
                ' if it is enabled, or else to the date field.
                If mdecRec_Cnt = 0 Then
                    With gobjCommDB
                        If .FncGET_MSG(15, 15) = True Then      'データベース(XXXXX)読込エラー
                            MsgBox(.mstrMsg_1)
                        Else
                        End If
                    End With
                    If .txt店舗From.Enabled = True Then
                        .txt店舗From.Focus()
                    Else
                        .txt日付From.Focus()
                    End If

                    .CntFP.mcntFPintPbar(1) = 0
                    .CntFP.cntsubFP_Disp(6)
                    blnRtn = False        '該当なしとする
                End If
            End If
        End With

        Return blnRtn
    End Function
#End Region
#Region "外部出力処理"
    ''' <summary>
    ''' Handles a function-key request from the range form. Settings opens the settings dialog. End
    ''' saves the operator and closes both forms. Print, immediate print, PDF and CSV each require a
    ''' clean error state and a successful extraction before any output. gintPrintType tells the
    ''' report form which mode to use: 1 print, 2 immediate print, 3 PDF.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim FClass As New mFrmRptPrint
        Dim intStatus As Integer
        Dim FClass3 As FrmMT2164_設定

        With gFrmプリント範囲
            ' Resets the progress bar and message line; the extraction later sets its own maximum.
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e
                Case C_F設定

                    FClass3 = New FrmMT2164_設定
                    FClass3.ShowDialog()   ' '選択画面

                    FClass3 = Nothing

                    Call .CntFP.cntsubFP_Disp(1)

                Case C_F終了
                    ' Closing the range form ends its ShowDialog in the Shown handler, and
                    ' Me.Close leads into FormClosed.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()
                Case C_F印刷
                    ' The report form reads the already sorted gdtbMain, so extraction must finish
                    ' before it is shown.
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            'Table Set


                            gintPrintType = 1
                            FClass.ShowDialog()
                            FClass = Nothing


                        End If
                    End If
                    Exit Select
                Case C_F即印刷
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            'Ver5.12.00 (2018.05.28) 即印字対応 Start
                            '***************************************************************
                            '　帳票作成（F12実行）
                            '***************************************************************
                            'Ver4.00.00
                            gintPrintType = 2
                            ' The result of the report dialog picks the closing message: anything
                            ' but OK clears the message line, and OK shows the completion message.
                            With gobjCommDB
                                If .FncGET_MSG(24, 24) = True Then      '（ＰＤＦ出力中）
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                Else
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            gFrmプリント範囲.CntFP.Refresh()        'ADD 2015.03.15

                            intStatus = FClass.ShowDialog()
                            FClass = Nothing

                            With gobjCommDB
                                If intStatus <> DialogResult.OK Then        '印字できなかった
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                                ElseIf .FncGET_MSG(25, 25) = True Then      '（ＰＤＦ出力終了）
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                Else
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            'Ver5.12.00 (2018.05.28) 即印字対応 End
                        End If
                    End If
                Case C_FＰＤＦ 'PDF (合併)
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            With gobjCommDB
                                If .FncGET_MSG(28, 28) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                Else
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            ' Only status 0 from the file dialog, when the user confirmed a
                            ' target, opens the report form in PDF mode; other statuses have
                            ' already shown their message inside fncPDFFile_Out.
                            intStatus = fncPDFFile_Out()
                            If intStatus = 0 Then
                                gintPrintType = 3
                                ' PDFビュワー
                                FClass.ShowDialog()
                                FClass = Nothing
                            End If
                        Else
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            Call .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                Case C_FＣＳＶ 'CSV書出処理
                    If fnc実行条件チェック() = True Then


                        If Fncデータ取得実行() = True Then
                            ' Runs after extraction, so the CSV holds exactly the sorted rows that
                            ' a print would show.
                            subＣＳＶ書出処理()
                        End If
                    End If
            End Select
        End With
        e = 0   'Add 2014/12/27
    End Sub
    ''' <summary>
    ''' Refuses any output while the range form reports an input error, showing the operation-error
    ''' message in the key panel instead.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        Dim blnRtn As Boolean = True
        With gFrmプリント範囲
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then      '「オペレーションエラー(エラーコードを開けてください)
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    Else
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                blnRtn = False
            End If
        End With

        Return blnRtn
    End Function
#End Region

#Region "固定処理"


    Private Sub sub集計明細_共通項目作成()

    End Sub

    ''' <summary>
    ''' Copies the store codes ticked in the store picker into the monitor form's free-store list,
    ''' growing it one entry at a time. mintTENPO_Free_MAX ends equal to the number of ticked
    ''' stores. For example ticks at picker positions 0 and 2 give a two-entry list and a count of
    ''' 2.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim intS As Integer
        Dim intSet As Integer
        Dim intTENPO_Max As Integer
        intTENPO_Max = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
        With gFrmモニター明細
            intSet = -1
            .gPara基本(3).blnWhereFlag = True
            ' Starts from an empty array so codes from an earlier request are not kept; with
            ' nothing ticked the list stays empty and the count 0.
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True       '個別設定

            For intS = 0 To intTENPO_Max - 1 Step 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intS).blnTSEL = True Then
                    intSet = intSet + 1
                    .mintTENPO_Free_MAX = intSet + 1
                    ReDim Preserve .mudtTENPO_SET(intSet)
                    .mudtTENPO_SET(intSet) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intS).intCd
                End If
            Next
        End With
    End Sub
#End Region

#Region "　ＰＤＦ書込処理"
    ''' <summary>
    ''' Asks for the PDF target through the same dialog machinery as CSV. It starts in the
    ''' configured PDF folder and suggests a name built from the space-stripped title and program
    ''' ID. It shows a message for the status and returns the status unchanged, so the caller opens
    ''' the viewer only on 0.
    ''' </summary>
    Private Function fncPDFFile_Out() As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"

        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        gobjCommDB.pfcCSV_Write_Main()
        Dim intR As Integer = gobjCommDB.mintCSV_Write_Status

        Select Case intR
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    Else
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    Else
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    Else
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    Else
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
        End Select
        Return intR
    End Function

#End Region

End Class

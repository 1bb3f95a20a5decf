' Shared state for program MT2164. It holds the ini settings, identifiers and index constants that
' pair each From-To condition item with its From and To textbox numbers. It also holds the shared
' database objects, forms and work tables, plus helpers that turn codes into display names. Two
' helpers look codes up in DataTables owned by gFrmプリント範囲, so those tables must be loaded, with a
' primary key set, before they are called. The others set properties on one shared master object
' and then call its check method, so calls that use the same object must not overlap.
Option Explicit On
Module ModMT2164_Main


#Region "iniファイルで使用する項目"
    ''' <summary>
    ''' Company code: every master-object lookup below copies it into the object's company property
    ''' before calling the check method.
    ''' </summary>
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean      '実行ボタンdisabledの時 true
    Public gintIniSuperPassWord As Integer        'Superパスワード処理 
    Public gintIniPrintNo As Integer                '印刷No
    Public gintIni検索 As Integer             '検索条件初期値
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIniTotalPage As Integer
    Public gintIni下代表示 As Integer

#End Region

#Region "システム項目"

    Public gstrName As String = "WELVOLOR_MATE"           'PG名
    Public gstrVER As String = "Ver "                 'Ver
    Public gstrPGMID As String = "MT2164"             'PGID
    Public gstrAPL_PATH As String           '実行PATH
    Public gintSTART_Date As Integer        '起動時日付
    Public gintSTART_Time As Integer        '起動時時間
    Public gint期首 As Integer       '期首月
    Public gint締日 As Integer       '月度締日
    Public gintPrintType As Integer     '売上、仕入

#End Region

#Region "画面制御関連項目"

#Region "フラグ"

    '----- フラグ ----
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean
    Public gblnMeisai As Boolean

    'From-To項目用Define
    Public Structure FromToData
        Dim strName As String
        Dim strFrom As String
        Dim strTo As String
        Dim intToFlag As Integer
    End Structure
#End Region

#Region "gUri_Dataの宣言"
    ''' <summary>
    ''' One sales detail row. It is keyed by store, date, register, slip and line numbers, and
    ''' carries amounts and codes.
    ''' </summary>
    Public Structure UriData
        Dim intTenpo As Integer
        Dim intCREJIT As Integer
        Dim intSDATE As Integer
        Dim intREGNO As Integer
        Dim intDENP As Integer
        Dim intGYO As Integer
        Dim intKUBN As Integer
        Dim lngKYAKU As Long
        Dim decKINGAKU As Decimal
        Dim intKAISU As Integer
        Dim intTenpoS As Integer
    End Structure

    ''' <summary>
    ''' Single shared row. UriData is a Structure, so assigning gItemData to another variable copies
    ''' it, and changes to the copy do not reach this field.
    ''' </summary>
    Public gItemData As UriData

#End Region

#Region "ファンクションキーdefine"
    ''' <summary>
    ''' Function key numbers. Keys with no constant here (2, 4, 9–11, 14–16) have no named action in
    ''' this module.
    ''' </summary>
    Public Const C_F終了 As Integer = 1
    Public Const C_F中止 As Integer = 3
    Public Const C_F印刷 As Integer = 5
    Public Const C_F即印刷 As Integer = 6
    Public Const C_FＰＤＦ As Integer = 7
    Public Const C_FＣＳＶ As Integer = 8
    Public Const C_F実行 As Integer = 12
    Public Const C_F担当 As Integer = 13
    Public Const C_F設定 As Integer = 17
#End Region

#Region "From-To用インデックス"
    ''' <summary>
    ''' Item indexes 1 to 23 match slots 1 to 23 of gudt項目Data. C_担当者変更 is 91, outside that
    ''' sequence, so using it as an index into gudt項目Data(23) would go out of range.
    ''' </summary>
    Public Const C_店舗 As Integer = 1
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15
    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19
    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23
#End Region

#Region "テキスト入力項目数(From)"
    ''' <summary>
    ''' Each From textbox number is 2 × item index − 1. For example, C_商品 = 9 gives C_商品F = 17, and
    ''' C_年月日４ = 23 gives 45.
    ''' </summary>
    Public Const C_店舗F As Integer = 1
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29
    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37
    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45
#End Region

#Region "テキスト入力項目数(To)"

    ''' <summary>
    ''' Each To textbox number is 2 × item index, one more than its From partner. For example, C_商品
    ''' = 9 gives C_商品T = 18, and C_年月日４ = 23 gives 46.
    ''' </summary>
    Public Const C_店舗T As Integer = 2
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30
    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46

#End Region

#Region "チェックボックスインデックス"

    ''' <summary>
    ''' Check box indexes start at 1, so slot 0 of gudtチェックボックス項目Data(2) is not named by any
    ''' constant.
    ''' </summary>
    Public Const C_チェック1 As Integer = 1
    Public Const C_チェック2 As Integer = 2

#End Region

#Region "ラジオボックスインデックス"
    ''' <summary>
    ''' Radio indexes 1 to 3 fill slots 1 to 3 of gudtラジオボックス項目Data(3), leaving slot 0 unnamed.
    ''' </summary>
    Public Const C_ラジオ1 As Integer = 1
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3
#End Region

#Region "ヘッダーインデックス"
    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4
#End Region

#End Region

#Region "フォーム性処理"

    ''' <summary>
    ''' Thirty header name strings for one report. gudt帳票ヘッダー項目Data(4) holds five of these sets,
    ''' indexes 0 to 4.
    ''' </summary>
    Public Structure 帳票ヘッダー項目
        '初期値
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure
#End Region

#Region "DB関連"
    ''' <summary>
    ''' Created with New but not opened in this module, so any command run on it needs the
    ''' connection opened first.
    ''' </summary>
    Public mcnnMate As New OracleClient.OracleConnection   'WELVOLOR_MATE
    ''' <summary>
    ''' Each master object is one shared instance. Callers fill its properties and then call a check
    ''' method, so the result fields reflect whichever call ran last.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjSyohn As New clsSYOHN.mclsSYOHN
    Public gobjEigyo As New clsEIGYO.mclsEIGYO
    Public gobjSName As New clsSNAME.mclsSNAME
    Public gobjKMF As New clsKMF.mclsKMF
#End Region

#Region "汎用関連フォーム"

    Public gobjPassWord As New cls共通.mFrmPassWord
    Public gobj日付管理 As New cls共通.mCls日付管理
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET

    'モニター
    Public gFrmモニター明細 As New Frmモニター明細.mFrmモニター明細
    '印刷範囲
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲


#End Region

#Region "ファンクションキーの色関連"

    ''' <summary>
    ''' The F colours are the strong shades and the B colours below are the pale shades of the same
    ''' four function keys (display, immediate print, PDF, CSV).
    ''' </summary>
    Public gcolF表示 As Color = Color.FromArgb(40, 255, 40)
    Public gcolF即印字 As Color = Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As Color = Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As Color = Color.FromArgb(0, 130, 255)
    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)

    ''' <summary>
    ''' Builds a one-element key and calls Rows.Find on the print-range form's store table, which
    ''' requires that table to have a single-column primary key. It returns "" when the code has no
    ''' row, for example code 999 with no such store.
    ''' </summary>
    Public Function FncTenpo_Nm_Get(ByVal intCd As Integer) As String
        Dim rowFind As DataRow
        Dim Key(0) As Object
        Dim strName As String = ""

        Key(0) = intCd
        rowFind = gFrmプリント範囲.gdtbTenpo.Rows.Find(Key)
        If rowFind Is Nothing Then
            strName = ""
        Else
            ' ToString on a DBNull NM value yields an empty string, so a row with no name also
            ' returns "".
            strName = rowFind.Item("NM").ToString()
        End If

        FncTenpo_Nm_Get = strName
        Exit Function

    End Function

    ''' <summary>
    ''' Same lookup as FncTenpo_Nm_Get, but against the print-range form's department table. That
    ''' table also needs a single-column primary key for Rows.Find.
    ''' </summary>
    Public Function FncBumon_Nm_Get(ByVal intCd As Integer) As String
        Dim rowFind As DataRow
        Dim Key(0) As Object
        Dim strName As String = ""

        Key(0) = intCd
        rowFind = gFrmプリント範囲.gdtbBumon.Rows.Find(Key)
        If rowFind Is Nothing Then
            strName = ""
        Else
            strName = rowFind.Item("NM").ToString()
        End If

        FncBumon_Nm_Get = strName
        Exit Function

    End Function

    ''' <summary>
    ''' Sets company, the given store and the date on gobjEigyo, then calls Fnc日付_３天気名称. It returns
    ''' mstrTENKINM1 only when that call returns True, and Space(0) (an empty string) otherwise.
    ''' </summary>
    Public Function FncTenki_Get(ByVal intTenpo As Integer, ByVal intDate As Integer) As String

        Dim strNm As String
        strNm = Space(0)

        With gobjEigyo
            .mintKAISYA = gintIni会社
            .mintTENPO = intTenpo
            .mintYMD = intDate

            If .Fnc日付_３天気名称() = True Then
                strNm = .mstrTENKINM1
            End If

        End With

        FncTenki_Get = strNm

        Exit Function

    End Function
    ''' <summary>
    ''' Sets company and the code on gobjKMF and calls fncKmf_Check2. The name comes back only on
    ''' True, otherwise an empty string.
    ''' </summary>
    Public Function FncKYAKU_Nm_Get(ByVal lngCCD As Long) As String
        Dim strName As String
        strName = Space(0)

        With gobjKMF
            .mintKaisya = gintIni会社
            .mlngCd = lngCCD

            If .fncKmf_Check2() = True Then
                strName = .mstrKmf_Name
            End If

        End With

        Return strName
    End Function

    ''' <summary>
    ''' Only codes above zero are looked up. A code of 0 or below returns an empty string without
    ''' touching gobjSName, so its fields keep the values from the previous call.
    ''' </summary>
    Public Function FncCREJIT_Nm_Get(ByVal lngSUB As Long) As String
        Dim strName As String
        strName = Space(0)

        If lngSUB > 0 Then
            With gobjSName
                .mintKaisya = gintIni会社
                ' Main code 1 selects the name group for this lookup. FncKAISU_Nm_Get uses the
                ' same object with main code 22.
                .mintMain = 1
                .mlngSub = lngSUB

                If .fncSname_Check() = True Then
                    strName = .mstrSname_Name
                End If
            End With
        End If

        Return strName
    End Function

    ''' <summary>
    ''' Same flow as FncCREJIT_Nm_Get with main code 22. Both share gobjSName, so each call
    ''' overwrites the other's properties.
    ''' </summary>
    Public Function FncKAISU_Nm_Get(ByVal lngSUB As Long) As String
        Dim strName As String
        strName = Space(0)

        If lngSUB > 0 Then
            With gobjSName
                .mintKaisya = gintIni会社
                .mintMain = 22
                .mlngSub = lngSUB

                If .fncSname_Check() = True Then
                    strName = .mstrSname_Name
                End If
            End With
        End If

        Return strName
    End Function

    ''' <summary>
    ''' Maps the four codes 1, 2, 11 and 12 to fixed labels. Any other value, including 0, returns
    ''' an empty string.
    ''' </summary>
    Public Function FncKUBN_Nm_Get(ByVal intKubn As Integer) As String
        Dim strName As String
        strName = Space(0)

        Select Case intKubn
            Case 1 : strName = "売上"
            Case 2 : strName = "返品"
            Case 11 : strName = "売上取消"
            Case 12 : strName = "返品取消"
        End Select

        Return strName
    End Function

#End Region

#Region "コマンドボタン"

    ''' <summary>
    ''' Six elements, indexes 0 to 5.
    ''' </summary>
    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目

#End Region

#Region "グローバルフォーム関連"
    '売上、仕入(１～２)
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    ''' <summary>
    ''' Twenty-four elements, indexes 0 to 23. Slot 0 has no C_ item index, and C_年月日４ (23) is the
    ''' last slot.
    ''' </summary>
    Public gudt項目Data(23) As Frmプリント範囲.mFrmプリント範囲.項目

    'ローカル処理用
    Public g日付管理 As New cls共通.mCls日付管理

    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1

    Public gint処理タイプ As Integer         '0：基本　1：バラ
#End Region

#Region "各店データ"
    ''' <summary>
    ''' Per-store totals. The TU values are running totals and the TZ values are the matching
    ''' prior-year running totals, as their comments say.
    ''' </summary>
    Public gdecTS_Kosu As Decimal          '客数
    Public gdecTS_Dkei As Decimal          '粗利計
    Public gdecTS_Ukei As Decimal          '売上計

    Public gdecTU_Kosu As Decimal          '累計（客数）
    Public gdecTU_Dkei As Decimal          '累計（粗利計）
    Public gdecTU_URkei As Decimal         '累計（売上計）

    Public gdecTZ_Kosu As Decimal          '前年累計（客数）
    Public gdecTZ_Dkei As Decimal          '前年累計（粗利計）
    Public gdecTZ_Ukei As Decimal          '前年累計（売上計）

    Public gdecTA_kin As Decimal           '差額
    Public gdecTA_ritu As Decimal          '達成率(売上)
#End Region

#Region "全店合計データ"
    ''' <summary>
    ''' Seventeen elements each, indexes 0 to 16, with a count and a flag per index.
    ''' </summary>
    Public gintZone_Count(16) As Integer
    Public gblnZone_Flag(16) As Boolean

    ''' <summary>
    ''' Seven elements each, indexes 0 to 6.
    ''' </summary>
    Public gdecUkeiS(6) As Decimal          '売上計用
    Public gdecSoriS(6) As Decimal          '粗利計用

    Public gstrNameT As String
    Public gstrNameY As String
    Public gintRank_A As Integer
    Public gintRank_B As Integer

    Public gdecUkeiT As Decimal        '売上計用
    Public gdecSoriT As Decimal        '粗利計用

#End Region
#Region "その他グローバル変数"
    ''' <summary>
    ''' These tables are created empty, with no columns, when the module first loads. Nothing here
    ''' defines their schema.
    ''' </summary>
    Public gdtbMain As New DataTable
    Public gdtbTenpo_Sub As New DataTable
    Public gdtbTenpoTotal As New DataTable
    Public gstrTENPO As String      '起動時のスペース区切り店舗リスト
    Public gstrKISETU As String     '期節
    Public GstrSSDate As String     '初期表示用集計期間設定値（FromTo設定）
    Public gHeaderTitle As String

    Public gdtbkyaku As New DataTable
    Public gintRbnFlag As Integer
    Public gstrPrinterNm As String
    ''' <summary>
    ''' Defaults to IntPtr.Zero until assigned.
    ''' </summary>
    Public gHandle As IntPtr

#End Region

#Region "Fkeyコントロール"
    Public gcntFP As New cntFkeyPanel.cntFkeyPanel

    ''' <summary>
    ''' A separate table from gFrmプリント範囲.gdtbTenpo. FncTenpo_Nm_Get reads the form's table, not this
    ''' one.
    ''' </summary>
    Public gdtbTenpo As New DataTable

    ''' <summary>
    ''' Three type values and eight radio and eight check flags. Each starts at 0 as an Integer
    ''' default.
    ''' </summary>
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer

    Public gintRbnFlag1 As Integer
    Public gintRbnFlag2 As Integer
    Public gintRbnFlag3 As Integer
    Public gintRbnFlag4 As Integer
    Public gintRbnFlag5 As Integer
    Public gintRbnFlag6 As Integer
    Public gintRbnFlag7 As Integer
    Public gintRbnFlag8 As Integer

    Public gintChkFlag1 As Integer
    Public gintChkFlag2 As Integer
    Public gintChkFlag3 As Integer
    Public gintChkFlag4 As Integer
    Public gintChkFlag5 As Integer
    Public gintChkFlag6 As Integer
    Public gintChkFlag7 As Integer
    Public gintChkFlag8 As Integer
#End Region

#Region "FROM-TO入力用Dataset"
    Public gdtbDbnri As New DataTable

    Public gdtbBunri As New DataTable
    ''' <summary>
    ''' Distinct from gFrmプリント範囲.gdtbBumon, which is the table FncBumon_Nm_Get searches.
    ''' </summary>
    Public gdtbBumon As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbTanto As New DataTable
    Public gdtbSyohn As New DataTable

    Public gdtbKmf As New DataTable
    Public gdtbClass As New DataTable
#End Region

    Public mblnFromTo As Boolean
End Module

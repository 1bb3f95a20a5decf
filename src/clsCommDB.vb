Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Namespace clsCommDB
    ' 共通: 初期設定、DB接続、メッセージ、CSV/PDFファイル選択と書込
    Public Class mclsCommDB

#Region "変数定義"
        ''' <summary>
        ''' Must be set before pfc共通開始, because the settings file path is built from it.
        ''' </summary>
        Public mstrPATH As String                                 '実行PATH
        Public Xml初期設定 As XmlData
        Public mcnnMate As New OracleClient.OracleConnection
        Public mintSYSDATE As Integer                            'yyyyMMdd
        Public mintSYSDATE_Time As Integer                       'HHmmss
        Public mstrMsg_1 As String = ""
        Public mintPrintSEQ_999 As Integer                       '印刷SEQ
        'ファイル選択
        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String                '例) ".CSV"
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer                   '0:選択 1:ｷｬﾝｾﾙ 2:書込不可
        ''' <summary>
        ''' Used for both the settings file and CSV output.
        ''' </summary>
        Private Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        Private serializer As New XmlSerializer(GetType(XmlData))

        ' INI\初期設定.xml (Shift_JIS); numbers are kept as strings
        Public Structure XmlData
            Public Xml会社 As String
            Public Xml店舗 As String
            Public Xml名称 As String
            Public Xml端末 As String
            Public Xml端末名称 As String
            Public Xml担当者 As String
            Public Xml複数起動 As String
            Public Xmlオラクル As String         '接続文字列 例) Data Source=DB\MT2164.db
            Public XmlCSV_READ_PATH As String
            Public XmlCSV_READ_PATHLast As String
            Public XmlCSV_READ_Last As String
            Public XmlCSV_WRITE_PATH As String
            Public XmlCSV_WRITE_PATHLast As String
            Public XmlCSV_WRITE_Last As String   '1:前回のフォルダ
            Public XmlEXCEL_PATH As String
            Public XmlPDF_PATH As String
            Public XmlLOG_PATH As String
            Public XmlLOG As String
            Public Xml端末Level As String
            Public Xml担当Level As String
            Public XmlメンテMode As String
            Public Xml実行チェック As String     'True/False
            Public XmlSuperPassWord As String
            Public XmlPrintNo As String
            Public Xml検索 As String
            Public Xml処理店舗 As String         '99999:全店
            Public Xmlプリンター As String
            Public Xml週開始曜日 As String       '1:日曜 ... 7:土曜
            Public Xml下代表示 As String
            Public XmlTotalPage As String
        End Structure
#End Region

#Region "開始・終了"
        Private Function fncIniFile() As String
            ' Example: the folder in mstrPATH plus INI\初期設定.xml.
            Return Path.Combine(mstrPATH, "INI", "初期設定.xml")
        End Function

        Public Function pfc共通開始() As Boolean
            ' Any failure to read or deserialize returns False and leaves Xml初期設定 unchanged.
            Try
                Using sr As New StreamReader(fncIniFile(), Shift_JIS)
                    Xml初期設定 = CType(serializer.Deserialize(sr), XmlData)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub psb共通終了()
            ' Writes back all the settings; an exception here is passed on to the caller.
            Using sw As New StreamWriter(fncIniFile(), False, Shift_JIS)
                serializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        ' The stand-in refuses a missing database file, as a server would.
        Public Function pfcDBOpen() As Boolean
            ' Depends on pfc共通開始 having loaded the connection string. Any failure returns False
            ' without detail.
            Try
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub pfcGetSysdate()
            ' Date and time come from one Now value, so they always agree; for example, 13:05:09
            ' becomes 130509.
            Dim dtmNow As DateTime = Now
            mintSYSDATE = CInt(Format(dtmNow, "yyyyMMdd"))
            mintSYSDATE_Time = CInt(Format(dtmNow, "HHmmss"))
        End Sub

        ' メッセージ intNo1～intNo2 の最初 → mstrMsg_1
        Public Function FncGET_MSG(ByVal intNo1 As Integer, ByVal intNo2 As Integer) As Boolean
            ' The range is ordered by NO, so the lowest message number in the range comes first.
            Return clsMASTER.mclsMASTER.fncName_Get(mcnnMate, mstrMsg_1, "SELECT MSG1 FROM MSG WHERE NO BETWEEN :NO1 AND :NO2 ORDER BY NO",
                                                    "NO1", intNo1, "NO2", intNo2)
        End Function
#End Region

#Region "ファイル選択・書込"
        ' 書出しファイル選択 → mstrCSV_Write_File_Name, mstrCSV_Write_Path, mintCSV_Write_Status
        Public Function pfcCSV_Write_Main() As Integer
            Using dlg As New SaveFileDialog
                With dlg
                    .Title = mstrCSV_Write_Title
                    .InitialDirectory = mstrCSV_Write_Path
                    .FileName = mstrCSV_Write_Name
                    .Filter = mstrCSV_Write_Filter
                    mstrCSV_Write_File_Name = ""
                    ' The status is preset to 1 with an empty name, so a cancelled dialog reports
                    ' 1.
                    mintCSV_Write_Status = 1
                    If .ShowDialog() = DialogResult.OK Then
                        mstrCSV_Write_File_Name = .FileName
                        ' The chosen folder is kept for the next dialog.
                        mstrCSV_Write_Path = Path.GetDirectoryName(.FileName)
                        ' The extension is compared ignoring case (".csv" matches ".CSV") and the
                        ' file is then probed for writing; a failure on either gives 2.
                        mintCSV_Write_Status = If(String.Compare(Path.GetExtension(.FileName), mstrCSV_Write_Filter_Chk, True) = 0 AndAlso fncWritable(.FileName), 0, 2)
                    End If
                End With
            End Using
            Return mintCSV_Write_Status
        End Function

        ' 書込めるか (新しいファイルは残さない)
        Private Function fncWritable(ByVal strFile As String) As Boolean
            ' The file is opened for writing without truncating it. It is deleted afterwards only
            ' if this probe created it, so checking leaves no new file behind.
            Dim blnNew As Boolean = Not File.Exists(strFile)
            Try
                Using fs As New FileStream(strFile, FileMode.OpenOrCreate, FileAccess.Write)
                End Using
                If blnNew Then File.Delete(strFile)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ' 1行書込 (blnAppend False: 新規)
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strLine As String) As Boolean
            Try
                ' Each call opens and closes the file. Passing False truncates it, so the first
                ' line is written with False and later lines with True. CRLF is added when the
                ' line lacks one.
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    sw.Write(If(strLine.EndsWith(vbCrLf), strLine, strLine & vbCrLf))
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
#End Region

    End Class
End Namespace

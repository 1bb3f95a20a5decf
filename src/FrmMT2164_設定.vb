Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports System.Drawing.Printing

''' <summary>印字するプリンターの選択。OK で画面定義ファイルの Xmlプリンター へ保存する。</summary>
Public Class FrmMT2164_設定

    ''' <summary>
    ''' Lists every printer name installed on the machine, then tries to preselect the printer
    ''' currently held in gstrPrinterNm.
    ''' </summary>
    Private Sub FrmMT2164_設定_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each strName As String In PrinterSettings.InstalledPrinters
            Me.lstPrinter.Items.Add(strName)
        Next
        Me.lstPrinter.SelectedItem = gstrPrinterNm
    End Sub

    ''' <summary>
    ''' The screen-definition file is read whole, only its printer field is replaced, and the file
    ''' is written back in the same Shift_JIS encoding, so every other setting in it stays as it
    ''' was.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim strFile As String = gstrAPL_PATH & "\INI\MT2164_ｸﾚｼﾞｯﾄ明細表.xml"
        Dim Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        Dim serializer As New XmlSerializer(GetType(mFrmMT2164.XmlData))
        Dim udtXml As mFrmMT2164.XmlData

        ' With no selection, Convert.ToString of Nothing gives an empty string, and that empty
        ' name is what gets saved.
        gstrPrinterNm = Convert.ToString(Me.lstPrinter.SelectedItem)

        '画面定義ファイルのプリンターだけ書き換える
        Using sr As New StreamReader(strFile, Shift_JIS)
            udtXml = CType(serializer.Deserialize(sr), mFrmMT2164.XmlData)
        End Using
        udtXml.Xmlプリンター = gstrPrinterNm
        Using sw As New StreamWriter(strFile, False, Shift_JIS)
            serializer.Serialize(sw, udtXml)
        End Using

        ' Slot 11 of the print-range header is the printer label, so the new name shows there at
        ' once.
        With gFrmプリント範囲.CntHP
            .mcntHP_NAME(11) = gstrPrinterNm
            .mcntHP_Disp()
        End With
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class

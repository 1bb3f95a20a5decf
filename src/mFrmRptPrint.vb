Imports DataDynamics.ActiveReports.Export.Pdf

''' <summary>帳票の表示(1)・即印字(2)・PDF書出し後の表示(3)。gintPrintType で切替える。</summary>
Public Class mFrmRptPrint

    'データ取得前に作られるため、帳票は Load で作る
    Private Sub mFrmRptPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rpt As New RptMT2164_Out

        ' The title drops both full-width and half-width spaces from gHeaderTitle.
        Me.Text = gstrPGMID & " " & Replace(Replace(gHeaderTitle, "　", ""), " ", "")
        rpt.Run()

        ' Any type other than 2 falls through to the viewer; type 3 shows the report after writing
        ' the PDF.
        Select Case gintPrintType
            Case 2  '即印字
                Dim res As DialogResult = DialogResult.OK
                Try
                    If gstrPrinterNm <> "" Then
                        rpt.Document.Printer.PrinterName = gstrPrinterNm
                    End If
                    rpt.Document.Print()
                Catch ex As Exception
                    '選んだプリンターが外された等: 知らせて、印字済みとしない
                    MsgBox("印字できませんでした。" & vbCrLf & "プリンター: " & gstrPrinterNm & vbCrLf & ex.Message)
                    ' Abort lets the caller of ShowDialog tell a failed print from a finished one.
                    res = DialogResult.Abort
                End Try
                'Load 中の Close は窓マネージャ下で無視されるため、表示後に ShowDialog を終える
                Me.BeginInvoke(New MethodInvoker(Sub() Me.DialogResult = res))
                Exit Sub
            Case 3  'PDF
                Dim objPdf As New PdfExport
                ' The PDF goes to the file name held in gobjCommDB.
                objPdf.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
        End Select

        Me.Viewer1.Document = rpt.Document
    End Sub

End Class

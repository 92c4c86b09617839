''' <summary>
''' Checks ClsPrint's printer list and raw sending where each printer's output lands in a file named
''' after it with ".prn" in the current folder.
''' </summary>
Public Class ClsPrintTests

   ''' <summary>
   ''' A fresh folder per test keeps earlier .prn files from being read back.
   ''' </summary>
   Public Sub New()
      EnterTempFolder()
   End Sub

   <Fact>
   Public Sub LoadPrintersListsBothQueuesAndSelectsTheFirst()
      Dim CmbPrinterName As New ComboBox
      ClsPrint.Pr_LoadPrinters(CmbPrinterName)
      Assert.Contains("TSPL_Printer", CmbPrinterName.Items.Cast(Of String))
      Assert.Contains("EPL_Printer", CmbPrinterName.Items.Cast(Of String))
      Assert.Equal(0, CmbPrinterName.SelectedIndex)
   End Sub

   <Fact>
   Public Sub SendStringAndSendFileHandTheBytesUnchangedToThePrinter()
      ClsPrint.SendStringToPrinter("TSPL_Printer", "CLS" & vbCrLf & "PRINT 1,1" & vbCrLf)
      Assert.Equal("CLS" & vbCrLf & "PRINT 1,1" & vbCrLf, File.ReadAllText("TSPL_Printer.prn"))

      ' Zero, CR, LF and bytes above 127 show that nothing is re-encoded or line-converted on the
      ' way.
      Dim Bytes As Byte() = {0, 1, 13, 10, 200, 255}
      File.WriteAllBytes("Job.bin", Bytes)
      Assert.True(ClsPrint.SendFileToPrinter("EPL_Printer", "Job.bin"))
      Assert.Equal(Bytes, File.ReadAllBytes("EPL_Printer.prn"))
   End Sub

End Class

''' <summary>
''' Drives the form by its buttons while a timer closes each "Messages" box, then reads the files
''' left in the temporary folder. The two-across runs check the command stream, and the three- and
''' four-across runs check that nothing is printed with 5 copies.
''' </summary>
Public Class FrmBarcodePrintTests

   Public Sub New()
      EnterTempFolder()
   End Sub

   ''' <summary>Shows the form, fills its boxes, clicks the button and returns how many "Messages" boxes it opened.</summary>
   Private Function ClickPrint(ByVal StrButton As String, ByVal StrPrinterName As String, ByVal StrTotNoOfPrint As String) As Integer
      Using FrmPrint As New FrmBarcodePrint
         FrmPrint.Show()
         ' Controls are looked up by name, so they must sit directly on the form.
         CType(FrmPrint.Controls("CmbPrinterName"), ComboBox).SelectedItem = StrPrinterName
         FrmPrint.Controls("TxtBarcodeNo").Text = "8901234"
         FrmPrint.Controls("TxtProduct").Text = "SHIRT"
         FrmPrint.Controls("TxtSizeName").Text = "XL"
         FrmPrint.Controls("TxtMrpRate").Text = "12.5"
         FrmPrint.Controls("TxtTotNoOfPrint").Text = StrTotNoOfPrint
         Return CloseMessages(Sub() CType(FrmPrint.Controls(StrButton), Button).PerformClick())
      End Using
   End Function

   <Theory>
   <InlineData("1", "CLS|BARCODE 758|PRINT 1,1")>
   <InlineData("4", "CLS|BARCODE 758|BARCODE 358|BARCODE 758|BARCODE 358|PRINT 1,2")>
   <InlineData("5", "CLS|BARCODE 758|BARCODE 358|BARCODE 758|BARCODE 358|PRINT 1,2|CLS|BARCODE 758|PRINT 1,1")>
   Public Sub TwoAcrossSendsRowsThenTheRemainder(ByVal StrTotNoOfPrint As String, ByVal StrCommands As String)
      ' Every run must open exactly one "Messages" box.
      Assert.Equal(1, ClickPrint("BtnTwoLablePrint", "TSPL_Printer", StrTotNoOfPrint))
      Dim StrSent As String = File.ReadAllText("TSPL_Printer.prn")
      ' What reaches the printer equals BarCode.Prn byte for byte.
      Assert.Equal(File.ReadAllText("BarCode.Prn"), StrSent)
      ' Keeps only CLS, BARCODE and PRINT lines and cuts each BARCODE at its first comma; with 5
      ' copies the block produced for 4 is followed by the block produced for 1.
      Dim StrFound As String = String.Join("|", StrSent.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).
         Where(Function(StrLine) StrLine = "CLS" OrElse StrLine.StartsWith("BARCODE") OrElse StrLine.StartsWith("PRINT")).
         Select(Function(StrLine) If(StrLine.StartsWith("BARCODE"), StrLine.Split(","c)(0), StrLine)))
      Assert.Equal(StrCommands, StrFound)
      Assert.Contains("""!1048901234""", StrSent)
      ' "12.5" is printed with two decimals.
      Assert.Contains("""MRP:12.50""", StrSent)
   End Sub

   <Theory>
   <InlineData("BtnThreeLablePrint", "EPL_Printer")>
   <InlineData("BtnFourLablePrint", "TSPL_Printer")>
   Public Sub ThreeAndFourAcrossAreRefusedAfterTheCutoff(ByVal StrButton As String, ByVal StrPrinterName As String)
      Assert.Equal(1, ClickPrint(StrButton, StrPrinterName, "5"))
      ' The printer gets no file.
      Assert.False(File.Exists(StrPrinterName & ".prn"))
      Assert.False(File.Exists("BarCode.Prn"))
      ' Servr.Ini is left holding text that zzzzzz.Decrypt turns into "Y".
      Assert.Equal("Y", zzzzzz.Decrypt(File.ReadAllText("Servr.Ini")))
   End Sub

End Class

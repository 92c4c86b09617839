''' <summary>
''' Collects a barcode number, product, size, MRP and copy count from text boxes and hands them to
''' ClsPrint to print labels two, three or four across on the printer picked in the combo box. Load
''' fills that combo first, so a printer is already selected before any button is clicked.
''' </summary>
Public Class FrmBarcodePrint

   Private Sub FrmBarcodePrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
      ClsPrint.Pr_LoadPrinters(CmbPrinterName)
   End Sub

   Private Sub BtnTwoLablePrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnTwoLablePrint.Click
      ' Val reads only the leading number, so "5x" gives 5 and an empty or non-numeric count gives
      ' 0; the MRP goes on as raw text.
      ClsPrint.Pr_TwoLableBarcodePrint(Val(TxtTotNoOfPrint.Text), TxtBarcodeNo.Text, TxtProduct.Text, TxtSizeName.Text, TxtMrpRate.Text, CmbPrinterName.Text)
   End Sub

   Private Sub BtnThreeLablePrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnThreeLablePrint.Click
      ClsPrint.Pr_ThreeLableBarcodePrint(Val(TxtTotNoOfPrint.Text), TxtBarcodeNo.Text, TxtProduct.Text, TxtSizeName.Text, TxtMrpRate.Text, CmbPrinterName.Text)
   End Sub

   Private Sub BtnFourLablePrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnFourLablePrint.Click
      ClsPrint.Pr_FourLableBarcodePrint(Val(TxtTotNoOfPrint.Text), TxtBarcodeNo.Text, TxtProduct.Text, TxtSizeName.Text, TxtMrpRate.Text, CmbPrinterName.Text)
   End Sub

End Class

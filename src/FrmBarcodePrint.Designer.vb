<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBarcodePrint
   Inherits System.Windows.Forms.Form

   'Form overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      Try
         If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
         End If
      Finally
         MyBase.Dispose(disposing)
      End Try
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.LblPrinterName = New System.Windows.Forms.Label()
      Me.CmbPrinterName = New System.Windows.Forms.ComboBox()
      Me.LblBarcodeNo = New System.Windows.Forms.Label()
      Me.TxtBarcodeNo = New System.Windows.Forms.TextBox()
      Me.LblProduct = New System.Windows.Forms.Label()
      Me.TxtProduct = New System.Windows.Forms.TextBox()
      Me.LblSizeName = New System.Windows.Forms.Label()
      Me.TxtSizeName = New System.Windows.Forms.TextBox()
      Me.LblMrpRate = New System.Windows.Forms.Label()
      Me.TxtMrpRate = New System.Windows.Forms.TextBox()
      Me.LblTotNoOfPrint = New System.Windows.Forms.Label()
      Me.TxtTotNoOfPrint = New System.Windows.Forms.TextBox()
      Me.BtnTwoLablePrint = New System.Windows.Forms.Button()
      Me.BtnThreeLablePrint = New System.Windows.Forms.Button()
      Me.BtnFourLablePrint = New System.Windows.Forms.Button()
      Me.SuspendLayout()
      '
      'LblPrinterName
      '
      Me.LblPrinterName.Location = New System.Drawing.Point(12, 15)
      Me.LblPrinterName.Name = "LblPrinterName"
      Me.LblPrinterName.Size = New System.Drawing.Size(100, 20)
      Me.LblPrinterName.Text = "Printer"
      '
      'CmbPrinterName
      '
      Me.CmbPrinterName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.CmbPrinterName.Location = New System.Drawing.Point(120, 12)
      Me.CmbPrinterName.Name = "CmbPrinterName"
      Me.CmbPrinterName.Size = New System.Drawing.Size(250, 21)
      Me.CmbPrinterName.TabIndex = 0
      '
      'LblBarcodeNo
      '
      Me.LblBarcodeNo.Location = New System.Drawing.Point(12, 45)
      Me.LblBarcodeNo.Name = "LblBarcodeNo"
      Me.LblBarcodeNo.Size = New System.Drawing.Size(100, 20)
      Me.LblBarcodeNo.Text = "Barcode No"
      '
      'TxtBarcodeNo
      '
      Me.TxtBarcodeNo.Location = New System.Drawing.Point(120, 42)
      Me.TxtBarcodeNo.Name = "TxtBarcodeNo"
      Me.TxtBarcodeNo.Size = New System.Drawing.Size(250, 20)
      Me.TxtBarcodeNo.TabIndex = 1
      '
      'LblProduct
      '
      Me.LblProduct.Location = New System.Drawing.Point(12, 75)
      Me.LblProduct.Name = "LblProduct"
      Me.LblProduct.Size = New System.Drawing.Size(100, 20)
      Me.LblProduct.Text = "Product"
      '
      'TxtProduct
      '
      Me.TxtProduct.Location = New System.Drawing.Point(120, 72)
      Me.TxtProduct.Name = "TxtProduct"
      Me.TxtProduct.Size = New System.Drawing.Size(250, 20)
      Me.TxtProduct.TabIndex = 2
      '
      'LblSizeName
      '
      Me.LblSizeName.Location = New System.Drawing.Point(12, 105)
      Me.LblSizeName.Name = "LblSizeName"
      Me.LblSizeName.Size = New System.Drawing.Size(100, 20)
      Me.LblSizeName.Text = "Size"
      '
      'TxtSizeName
      '
      Me.TxtSizeName.Location = New System.Drawing.Point(120, 102)
      Me.TxtSizeName.Name = "TxtSizeName"
      Me.TxtSizeName.Size = New System.Drawing.Size(250, 20)
      Me.TxtSizeName.TabIndex = 3
      '
      'LblMrpRate
      '
      Me.LblMrpRate.Location = New System.Drawing.Point(12, 135)
      Me.LblMrpRate.Name = "LblMrpRate"
      Me.LblMrpRate.Size = New System.Drawing.Size(100, 20)
      Me.LblMrpRate.Text = "MRP"
      '
      'TxtMrpRate
      '
      Me.TxtMrpRate.Location = New System.Drawing.Point(120, 132)
      Me.TxtMrpRate.Name = "TxtMrpRate"
      Me.TxtMrpRate.Size = New System.Drawing.Size(250, 20)
      Me.TxtMrpRate.TabIndex = 4
      '
      'LblTotNoOfPrint
      '
      Me.LblTotNoOfPrint.Location = New System.Drawing.Point(12, 165)
      Me.LblTotNoOfPrint.Name = "LblTotNoOfPrint"
      Me.LblTotNoOfPrint.Size = New System.Drawing.Size(100, 20)
      Me.LblTotNoOfPrint.Text = "No. of Labels"
      '
      'TxtTotNoOfPrint
      '
      Me.TxtTotNoOfPrint.Location = New System.Drawing.Point(120, 162)
      Me.TxtTotNoOfPrint.Name = "TxtTotNoOfPrint"
      Me.TxtTotNoOfPrint.Size = New System.Drawing.Size(250, 20)
      Me.TxtTotNoOfPrint.TabIndex = 5
      '
      'BtnTwoLablePrint
      '
      Me.BtnTwoLablePrint.Location = New System.Drawing.Point(12, 200)
      Me.BtnTwoLablePrint.Name = "BtnTwoLablePrint"
      Me.BtnTwoLablePrint.Size = New System.Drawing.Size(112, 30)
      Me.BtnTwoLablePrint.TabIndex = 6
      Me.BtnTwoLablePrint.Text = "Two Across"
      '
      'BtnThreeLablePrint
      '
      Me.BtnThreeLablePrint.Location = New System.Drawing.Point(135, 200)
      Me.BtnThreeLablePrint.Name = "BtnThreeLablePrint"
      Me.BtnThreeLablePrint.Size = New System.Drawing.Size(112, 30)
      Me.BtnThreeLablePrint.TabIndex = 7
      Me.BtnThreeLablePrint.Text = "Three Across"
      '
      'BtnFourLablePrint
      '
      Me.BtnFourLablePrint.Location = New System.Drawing.Point(258, 200)
      Me.BtnFourLablePrint.Name = "BtnFourLablePrint"
      Me.BtnFourLablePrint.Size = New System.Drawing.Size(112, 30)
      Me.BtnFourLablePrint.TabIndex = 8
      Me.BtnFourLablePrint.Text = "Four Across"
      '
      'FrmBarcodePrint
      '
      Me.ClientSize = New System.Drawing.Size(384, 245)
      Me.Controls.Add(Me.LblPrinterName)
      Me.Controls.Add(Me.CmbPrinterName)
      Me.Controls.Add(Me.LblBarcodeNo)
      Me.Controls.Add(Me.TxtBarcodeNo)
      Me.Controls.Add(Me.LblProduct)
      Me.Controls.Add(Me.TxtProduct)
      Me.Controls.Add(Me.LblSizeName)
      Me.Controls.Add(Me.TxtSizeName)
      Me.Controls.Add(Me.LblMrpRate)
      Me.Controls.Add(Me.TxtMrpRate)
      Me.Controls.Add(Me.LblTotNoOfPrint)
      Me.Controls.Add(Me.TxtTotNoOfPrint)
      Me.Controls.Add(Me.BtnTwoLablePrint)
      Me.Controls.Add(Me.BtnThreeLablePrint)
      Me.Controls.Add(Me.BtnFourLablePrint)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
      Me.MaximizeBox = False
      Me.Name = "FrmBarcodePrint"
      Me.Text = "Barcode Print"
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub

   Friend WithEvents LblPrinterName As System.Windows.Forms.Label
   Friend WithEvents CmbPrinterName As System.Windows.Forms.ComboBox
   Friend WithEvents LblBarcodeNo As System.Windows.Forms.Label
   Friend WithEvents TxtBarcodeNo As System.Windows.Forms.TextBox
   Friend WithEvents LblProduct As System.Windows.Forms.Label
   Friend WithEvents TxtProduct As System.Windows.Forms.TextBox
   Friend WithEvents LblSizeName As System.Windows.Forms.Label
   Friend WithEvents TxtSizeName As System.Windows.Forms.TextBox
   Friend WithEvents LblMrpRate As System.Windows.Forms.Label
   Friend WithEvents TxtMrpRate As System.Windows.Forms.TextBox
   Friend WithEvents LblTotNoOfPrint As System.Windows.Forms.Label
   Friend WithEvents TxtTotNoOfPrint As System.Windows.Forms.TextBox
   Friend WithEvents BtnTwoLablePrint As System.Windows.Forms.Button
   Friend WithEvents BtnThreeLablePrint As System.Windows.Forms.Button
   Friend WithEvents BtnFourLablePrint As System.Windows.Forms.Button
End Class

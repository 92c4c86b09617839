' Builds label-printer command files for barcode price labels laid out two, three or four across a
' row, and sends them to a named Windows printer as raw bytes. Each layout routine writes a fixed
' setup header into BarCode.Prn in the current directory. It then emits full rows for the whole
' multiples of its row width, plus one final partial row for the remainder. The four- and
' three-across routines first consult Pr_ChkDate and print only when it returns True. Sending goes
' from SendFileToPrinter to SendBytesToPrinter, which opens the printer, wraps the bytes in one
' document and one page through the winspool API, and reports whether the write succeeded.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl

''' <summary>
''' All members are Shared and the class keeps no state; the only shared resource is the BarCode.Prn
''' file, which all three layout routines overwrite, so one job must finish before another starts.
''' </summary>
Public Class ClsPrint

   ''' <summary>
   ''' Sequential Unicode layout so it marshals as the level-1 document-info block StartDocPrinter
   ''' expects; the field order must stay document name, output file, data type.
   ''' </summary>
   <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
   Structure DOCINFOW
      <MarshalAs(UnmanagedType.LPWStr)> Public pDocName As String
      ''' <summary>
      ''' Left as Nothing in SendBytesToPrinter, which marshals as a null pointer, so the job goes
      ''' to the printer's own port rather than to a file.
      ''' </summary>
      <MarshalAs(UnmanagedType.LPWStr)> Public pOutputFile As String
      ''' <summary>
      ''' Set to RAW so the spooler passes the command bytes to the device without rendering them.
      ''' </summary>
      <MarshalAs(UnmanagedType.LPWStr)> Public pDataType As String
   End Structure

   ''' <summary>
   ''' Explicit W entry point with Unicode marshaling; the last parameter is the defaults pointer,
   ''' which SendBytesToPrinter passes as Nothing (zero). SetLastError lets
   ''' Marshal.GetLastWin32Error read the failure code.
   ''' </summary>
   <DllImport("winspool.Drv", EntryPoint:="OpenPrinterW", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
   Public Shared Function OpenPrinter(ByVal src As String, ByRef hPrinter As IntPtr, ByVal pd As Int64) As Boolean
   End Function

   <DllImport("winspool.Drv", EntryPoint:="ClosePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
   Public Shared Function ClosePrinter(ByVal hPrinter As IntPtr) As Boolean
   End Function

   ''' <summary>
   ''' Level 1 tells the spooler that pDI is a DOCINFOW; ByRef passes the structure's address.
   ''' </summary>
   <DllImport("winspool.Drv", EntryPoint:="StartDocPrinterW", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
   Public Shared Function StartDocPrinter(ByVal hPrinter As IntPtr, ByVal level As Int32, ByRef pDI As DOCINFOW) As Boolean
   End Function

   <DllImport("winspool.Drv", EntryPoint:="EndDocPrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
   Public Shared Function EndDocPrinter(ByVal hPrinter As IntPtr) As Boolean
   End Function

   <DllImport("winspool.Drv", EntryPoint:="StartPagePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
   Public Shared Function StartPagePrinter(ByVal hPrinter As IntPtr) As Boolean
   End Function

   <DllImport("winspool.Drv", EntryPoint:="EndPagePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
   Public Shared Function EndPagePrinter(ByVal hPrinter As IntPtr) As Boolean
   End Function

   ''' <summary>
   ''' pBytes must point to unmanaged memory holding at least dwCount bytes; dwWritten receives how
   ''' many bytes the spooler accepted.
   ''' </summary>
   <DllImport("winspool.Drv", EntryPoint:="WritePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
   Public Shared Function WritePrinter(ByVal hPrinter As IntPtr, ByVal pBytes As IntPtr, ByVal dwCount As Int32, ByRef dwWritten As Int32) As Boolean
   End Function

   ''' <summary>
   ''' Gate for the print routines, returning a boxed Boolean. Before a fixed cutoff date it
   ''' requires Servr.Ini in the current directory. The file's first line, passed through
   ''' zzzzzz.Decrypt, must equal "N"; any other result, or a missing file, shows the administrator
   ''' message and returns False. On or after the cutoff it overwrites Servr.Ini with
   ''' zzzzzz.Encrypt("Y") and returns False.
   ''' </summary>
   Public Shared Function Pr_ChkDate() As Object

      ' The yyyy-MM-dd form makes a plain string comparison follow calendar order, because year,
      ' month and day are zero-padded and compared left to right.
      If Format(Now.Date, "yyyy-MM-dd") < "2020-03-31" Then
         If File.Exists(Directory.GetCurrentDirectory & "\Servr.Ini") = True Then
            ' The relative name resolves against the current directory, which is the same folder
            ' the existence check above used.
            Dim ReadFrmIni As StreamReader = New StreamReader("Servr.Ini")
            Dim Decry As String = ReadFrmIni.ReadLine
            ' Only a decrypted value of exactly "N" leads to True, so the order of these tests
            ' does not change the outcome.
            If zzzzzz.Decrypt(Decry) = "Y" Then
               MsgBox("Contact System Administrator!", MsgBoxStyle.Information, "Messages")
               Return False
            ElseIf zzzzzz.Decrypt(Decry) = "" Then
               MsgBox("Contact System Administrator!", MsgBoxStyle.Information, "Messages")
               Return False
            ElseIf zzzzzz.Decrypt(Decry) = "N" Then
               Return True
            Else
               MsgBox("Contact System Administrator!", MsgBoxStyle.Information, "Messages")
               Return False
            End If
         Else
            MsgBox("Contact System Administrator!", MsgBoxStyle.Information, "Messages")
            Return False
         End If
      Else
         ' Replaces the whole file with the single encrypted value and no line break; ReadLine
         ' above still reads it as the first line.
         Dim WriteToIni As StreamWriter = New StreamWriter("Servr.Ini")
         WriteToIni.Write(zzzzzz.Encrypt("Y"))
         WriteToIni.Close()
         MsgBox("Contact System Administrator!", MsgBoxStyle.Information, "Messages")
         Return False
      End If
   End Function

   ''' <summary>
   ''' Appends every installed printer name to the combo box and selects the first one. Items are
   ''' not cleared first, so a second call lists each printer twice. With no printers installed,
   ''' setting SelectedIndex to 0 throws.
   ''' </summary>
   Public Shared Sub Pr_LoadPrinters(ByVal CmbPrinterName As ComboBox)
      For Each Printer In System.Drawing.Printing.PrinterSettings.InstalledPrinters
         CmbPrinterName.Items.Add(Printer)
      Next
      CmbPrinterName.SelectedIndex = 0
   End Sub

   ''' <summary>
   ''' Writes one job for IntTotNoOfPrint copies of the same label, four across.
   ''' Floor(IntTotNoOfPrint / 4) full rows go out with one PRINT carrying that row count, and a
   ''' remainder of 1 to 3 gets its own cleared buffer and PRINT 1,1. For 10 labels: Floor(2.5) = 2
   ''' rows, IntTotRecCount reaches 8, and the remainder of 2 takes the two-label branch. A count of
   ''' 0 or less writes only the header.
   ''' </summary>
   Public Shared Sub Pr_FourLableBarcodePrint(ByVal IntTotNoOfPrint As Integer, ByVal StrBarcodeNo As String, ByVal StrProduct As String, ByVal StrSizeName As String, ByVal StrMrpRate As String, ByVal StrPrinterName As String)
      Try
         ' The result is an Object, so the = True test is resolved at run time; nothing is written
         ' or sent unless the gate returns True.
         Dim ChkResult As Object = Pr_ChkDate()
         If ChkResult = True Then
            ' Deleting the old file first ensures the file holds only this call's commands.
            If File.Exists(Directory.GetCurrentDirectory & "\BarCode.Prn") = True Then
               File.Delete(Directory.GetCurrentDirectory & "\BarCode.Prn")
            End If
            Dim objWriter As StreamWriter = New StreamWriter(Directory.GetCurrentDirectory & "\BarCode.Prn")
            ' Setup header: label size, orientation, origin, offset and tear-off mode, followed by
            ' CLS to clear the image buffer before the first row is drawn.
            objWriter.WriteLine("SIZE 99.8 mm, 28 mm")
            objWriter.WriteLine("DIRECTION 0,0")
            objWriter.WriteLine("REFERENCE 0,0")
            objWriter.WriteLine("OFFSET 0 mm")
            objWriter.WriteLine("SET PEEL OFF")
            objWriter.WriteLine("SET CUTTER OFF")
            objWriter.WriteLine("SET PARTIAL_CUTTER OFF")
            objWriter.WriteLine("SET TEAR ON")
            objWriter.WriteLine("CLS")
            objWriter.WriteLine("CODEPAGE 1252")
            Dim IntTotRecCount As Integer = 0
            Dim IntCount As Integer = 0
            If IntTotNoOfPrint >= 4 Then
               ' Counts whole rows only; the division yields a Double, hence the Floor and the
               ' Double loop variable.
               Dim IntTotCount As Double = Math.Floor(IntTotNoOfPrint / 4)
               For IntStartLoop As Double = 1 To IntTotCount
                  ' IntCount counts rows and IntTotRecCount counts labels, four per pass; the
                  ' remainder test below relies on IntTotRecCount equalling four times the row
                  ' count.
                  IntCount = IntCount + 1
                  IntTotRecCount = IntTotRecCount + 1
                  ' Each slot is the same six elements shifted left by about 200 dots: barcode,
                  ' its readable number, the fixed shop heading, product, size and price. Slots
                  ' start at x 766, 567, 367 and 168.
                  objWriter.WriteLine("BARCODE 766,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 777,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 786,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 782,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 675,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  ' Val turns the rate text into a number and Format forces two decimals, so "45"
                  ' prints as MRP:45.00 and non-numeric text prints as MRP:0.00.
                  objWriter.WriteLine("TEXT 784,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  IntTotRecCount = IntTotRecCount + 1
                  objWriter.WriteLine("BARCODE 567,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 578,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 587,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 583,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 476,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 585,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  IntTotRecCount = IntTotRecCount + 1
                  objWriter.WriteLine("BARCODE 367,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 378,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 387,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 383,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 276,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 385,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  IntTotRecCount = IntTotRecCount + 1
                  objWriter.WriteLine("BARCODE 168,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 179,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 188,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 184,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 77,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 186,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")
               Next

               ' Prints the composed row, passing the number of full rows as the count.
               objWriter.WriteLine("PRINT 1," & IntCount)

               ' The remainder is 0 to 3 here; 0 matches no branch, so nothing extra is printed (8
               ' labels gives two rows and stops).
               If IntTotNoOfPrint - IntTotRecCount = 3 Then
                  ' CLS clears the full-row image so only the leftover slots are drawn, filled
                  ' from the left-most slot at x 766.
                  objWriter.WriteLine("CLS")
                  objWriter.WriteLine("CODEPAGE 1252")
                  objWriter.WriteLine("BARCODE 766,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 777,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 786,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 782,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 675,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 784,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  objWriter.WriteLine("BARCODE 567,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 578,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 587,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 583,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 476,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 585,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  objWriter.WriteLine("BARCODE 367,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 378,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 387,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 383,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 276,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 385,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  objWriter.WriteLine("PRINT 1,1")
               ElseIf IntTotNoOfPrint - IntTotRecCount = 2 Then
                  objWriter.WriteLine("CLS")
                  objWriter.WriteLine("CODEPAGE 1252")

                  objWriter.WriteLine("BARCODE 766,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 777,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 786,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 782,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 675,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 784,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  objWriter.WriteLine("BARCODE 567,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 578,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 587,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 583,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 476,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 585,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  objWriter.WriteLine("PRINT 1,1")
               ElseIf IntTotNoOfPrint - IntTotRecCount = 1 Then
                  objWriter.WriteLine("CLS")
                  objWriter.WriteLine("CODEPAGE 1252")
                  objWriter.WriteLine("BARCODE 766,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 777,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 786,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 782,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 675,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 784,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")
                  objWriter.WriteLine("PRINT 1,1")
               End If
            Else
               ' Fewer than four labels: the header's CLS already cleared the buffer, so the slots
               ' are drawn directly, starting at x 766.
               If IntTotNoOfPrint = 3 Then
                  objWriter.WriteLine("BARCODE 766,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 777,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 786,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 782,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 675,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 784,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  objWriter.WriteLine("BARCODE 567,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 578,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 587,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 583,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 476,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 585,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  objWriter.WriteLine("BARCODE 367,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 378,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 387,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 383,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 276,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 385,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  objWriter.WriteLine("PRINT 1,1")

               ElseIf IntTotNoOfPrint = 2 Then
                  objWriter.WriteLine("BARCODE 766,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 777,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 786,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 782,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 675,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 784,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  objWriter.WriteLine("BARCODE 567,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 578,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 587,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 583,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 476,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 585,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

                  objWriter.WriteLine("PRINT 1,1")
               ElseIf IntTotNoOfPrint = 1 Then
                  objWriter.WriteLine("BARCODE 766,184,""128M"",37,0,180,1,2,""!104" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 777,142,""ROMAN.TTF"",180,1,11,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("TEXT 786,216,""0"",180,5,9,""HARBOR TEXTILE HOUSE""")
                  objWriter.WriteLine("TEXT 782,108,""0"",180,6,6,""" & StrProduct & """")
                  objWriter.WriteLine("TEXT 675,107,""0"",180,5,6,""SIZE :" & StrSizeName & """")
                  objWriter.WriteLine("TEXT 784,85,""0"",180,12,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")
                  objWriter.WriteLine("PRINT 1,1")
               End If
            End If
            ' Closing before sending flushes all buffered text to disk, so the file is complete
            ' when it is read back.
            objWriter.Close()
            ' Only a False result from the spooler path shows Printing Failed; exceptions, such as
            ' a missing file, land in the Catch below.
            If SendFileToPrinter(StrPrinterName, Directory.GetCurrentDirectory & "\BarCode.Prn") = False Then MsgBox("Printing Failed!", MsgBoxStyle.Information, "Messages")
         ElseIf ChkResult = False Then
            Exit Sub
         End If

      Catch ex As Exception
         ' Any exception from file access or sending is shown rather than rethrown, so callers get
         ' no failure signal.
         MsgBox(ex.Message, MsgBoxStyle.Information, "Messages")
      End Try
   End Sub
   ''' <summary>
   ''' Uses the same row scheme three across, in a different command set. The header is wrapped in
   ''' xpml page markers, each label is one barcode and four text lines, and P with the row count
   ''' prints. For 7 labels: Floor(7/3) = 2 rows printed with P2, and the remainder of 1 is printed
   ''' with P1. The price is Val(StrMrpRate) unformatted, so "12.50" prints as MRP:12.5.
   ''' </summary>
   Public Shared Sub Pr_ThreeLableBarcodePrint(ByVal IntTotNoOfPrint As Integer, ByVal StrBarcodeNo As String, ByVal StrProduct As String, ByVal StrSizeName As String, ByVal StrMrpRate As String, ByVal StrPrinterName As String)
      Try
         Dim ChkResult As Object = Pr_ChkDate()
         If ChkResult = True Then
            If File.Exists(Directory.GetCurrentDirectory & "\BarCode.Prn") = True Then
               File.Delete(Directory.GetCurrentDirectory & "\BarCode.Prn")
            End If

            Dim objWriter As StreamWriter = New StreamWriter(Directory.GetCurrentDirectory & "\BarCode.Prn")
            ' These header lines set up the page and media; the final N on the last header line
            ' clears the image buffer, so the first row starts empty.
            objWriter.WriteLine("<xpml><page quantity='0' pitch='20.5 mm'></xpml>I8,A")
            objWriter.WriteLine("q820")
            objWriter.WriteLine("O")
            objWriter.WriteLine("JF")
            objWriter.WriteLine("ZT")
            objWriter.WriteLine("Q164,25")
            objWriter.WriteLine("<xpml></page></xpml><xpml><page quantity='1' pitch='20.5 mm'></xpml>N")

            Dim IntTotRecCount As Integer = 0
            Dim IntCount As Integer = 0
            If IntTotNoOfPrint >= 3 Then
               Dim IntTotCount As Double = Math.Floor(IntTotNoOfPrint / 3)
               For IntStartLoop As Double = 1 To IntTotCount
                  IntCount = IntCount + 1
                  IntTotRecCount = IntTotRecCount + 1
                  ' Slots start at x 812, 539 and 265, about 273 dots apart, and every element of
                  ' a slot shifts by the same amount.
                  objWriter.WriteLine("B812,132,2,1B,2,4,39,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A730,90,2,2,1,1,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A806,157,2,2,1,1,N,""Maple Fabric Store""")
                  objWriter.WriteLine("A801,27,2,2,1,1,N,""" & StrProduct & """")
                  objWriter.WriteLine("A812,64,2,3,2,1,N,""MRP:" & Val(StrMrpRate) & """")

                  IntTotRecCount = IntTotRecCount + 1
                  objWriter.WriteLine("B539,132,2,1B,2,4,39,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A457,90,2,2,1,1,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A533,157,2,2,1,1,N,""Maple Fabric Store""")
                  objWriter.WriteLine("A528,27,2,2,1,1,N,""" & StrProduct & """")
                  objWriter.WriteLine("A539,64,2,3,2,1,N,""MRP:" & Val(StrMrpRate) & """")

                  IntTotRecCount = IntTotRecCount + 1
                  objWriter.WriteLine("B265,132,2,1B,2,4,39,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A183,90,2,2,1,1,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A259,157,2,2,1,1,N,""Maple Fabric Store""")
                  objWriter.WriteLine("A254,27,2,2,1,1,N,""" & StrProduct & """")
                  objWriter.WriteLine("A265,64,2,3,2,1,N,""MRP:" & Val(StrMrpRate) & """")
               Next

               ' P with the number of full rows prints them, then the xpml end marker closes the
               ' page.
               objWriter.WriteLine("P" & IntCount)
               objWriter.WriteLine("<xpml></page></xpml><xpml><end/></xpml>")

               ' The remainder is 0, 1 or 2; only 1 and 2 add a row.
               If IntTotNoOfPrint - IntTotRecCount = 2 Then
                  ' N clears the full-row image before the shorter row is drawn.
                  objWriter.WriteLine("N")
                  objWriter.WriteLine("B812,132,2,1B,2,4,39,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A730,90,2,2,1,1,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A806,157,2,2,1,1,N,""Maple Fabric Store""")
                  objWriter.WriteLine("A801,27,2,2,1,1,N,""" & StrProduct & """")
                  objWriter.WriteLine("A812,64,2,3,2,1,N,""MRP:" & Val(StrMrpRate) & """")

                  objWriter.WriteLine("B539,132,2,1B,2,4,39,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A457,90,2,2,1,1,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A533,157,2,2,1,1,N,""Maple Fabric Store""")
                  objWriter.WriteLine("A528,27,2,2,1,1,N,""" & StrProduct & """")
                  objWriter.WriteLine("A539,64,2,3,2,1,N,""MRP:" & Val(StrMrpRate) & """")

                  objWriter.WriteLine("P1")
                  objWriter.WriteLine("<xpml></page></xpml><xpml><end/></xpml>")
               ElseIf IntTotNoOfPrint - IntTotRecCount = 1 Then
                  objWriter.WriteLine("N")
                  objWriter.WriteLine("B812,132,2,1B,2,4,39,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A730,90,2,2,1,1,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A806,157,2,2,1,1,N,""Maple Fabric Store""")
                  objWriter.WriteLine("A801,27,2,2,1,1,N,""" & StrProduct & """")
                  objWriter.WriteLine("A812,64,2,3,2,1,N,""MRP:" & Val(StrMrpRate) & """")

                  objWriter.WriteLine("P1")
                  objWriter.WriteLine("<xpml></page></xpml><xpml><end/></xpml>")
               End If
            Else
               ' Fewer than three labels: the header already ended with N, so no clear is written
               ' before the slots.
               If IntTotNoOfPrint = 2 Then
                  objWriter.WriteLine("B812,132,2,1B,2,4,39,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A730,90,2,2,1,1,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A806,157,2,2,1,1,N,""Maple Fabric Store""")
                  objWriter.WriteLine("A801,27,2,2,1,1,N,""" & StrProduct & """")
                  objWriter.WriteLine("A812,64,2,3,2,1,N,""MRP:" & Val(StrMrpRate) & """")

                  objWriter.WriteLine("B539,132,2,1B,2,4,39,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A457,90,2,2,1,1,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A533,157,2,2,1,1,N,""Maple Fabric Store""")
                  objWriter.WriteLine("A528,27,2,2,1,1,N,""" & StrProduct & """")
                  objWriter.WriteLine("A539,64,2,3,2,1,N,""MRP:" & Val(StrMrpRate) & """")

                  objWriter.WriteLine("P1")
                  objWriter.WriteLine("<xpml></page></xpml><xpml><end/></xpml>")
               ElseIf IntTotNoOfPrint = 1 Then
                  objWriter.WriteLine("B812,132,2,1B,2,4,39,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A730,90,2,2,1,1,N,""" & StrBarcodeNo & """")
                  objWriter.WriteLine("A806,157,2,2,1,1,N,""Maple Fabric Store""")
                  objWriter.WriteLine("A801,27,2,2,1,1,N,""" & StrProduct & """")
                  objWriter.WriteLine("A812,64,2,3,2,1,N,""MRP:" & Val(StrMrpRate) & """")
                  objWriter.WriteLine("P1")
                  objWriter.WriteLine("<xpml></page></xpml><xpml><end/></xpml>")
               End If
            End If

            objWriter.Close()
            If SendFileToPrinter(StrPrinterName, Directory.GetCurrentDirectory & "\BarCode.Prn") = False Then MsgBox("Printing Failed!", MsgBoxStyle.Information, "Messages")
         ElseIf ChkResult = False Then
            Exit Sub
         End If

      Catch ex As Exception
         MsgBox(ex.Message, MsgBoxStyle.Information, "Messages")
      End Try
   End Sub

   ''' <summary>
   ''' Prints two across on a 100 mm × 25 mm label, in the same command set as the four-across
   ''' routine, with slots at x 758 and 358 (400 dots apart) and larger fonts. For 5 labels:
   ''' Floor(2.5) = 2 rows are printed with PRINT 1,2, then the leftover label on a cleared buffer
   ''' with PRINT 1,1.
   ''' </summary>
   Public Shared Sub Pr_TwoLableBarcodePrint(ByVal IntTotNoOfPrint As Integer, ByVal StrBarcodeNo As String, ByVal StrProduct As String, ByVal StrSizeName As String, ByVal StrMrpRate As String, ByVal StrPrinterName As String)
      Try
         Pr_ChkDate()
         If File.Exists(Directory.GetCurrentDirectory & "\BarCode.Prn") = True Then
            File.Delete(Directory.GetCurrentDirectory & "\BarCode.Prn")
         End If

         Dim objWriter As StreamWriter = New StreamWriter(Directory.GetCurrentDirectory & "\BarCode.Prn")
         objWriter.WriteLine("SIZE 100 mm, 25 mm")
         objWriter.WriteLine("DIRECTION 0,0")
         objWriter.WriteLine("REFERENCE 0,0")
         objWriter.WriteLine("OFFSET 0 mm")
         objWriter.WriteLine("SET PEEL OFF")
         objWriter.WriteLine("SET CUTTER OFF")
         objWriter.WriteLine("SET PARTIAL_CUTTER OFF")
         objWriter.WriteLine("SET TEAR ON")
         objWriter.WriteLine("CLS")
         objWriter.WriteLine("CODEPAGE 1252")


         Dim IntTotRecCount As Integer = 0
         Dim IntCount As Integer = 0
         If IntTotNoOfPrint >= 2 Then
            ' Counts whole pairs only; an odd count leaves one label for the branch after the
            ' loop.
            Dim IntTotCount As Double = Math.Floor(IntTotNoOfPrint / 2)
            For IntStartLoop As Double = 1 To IntTotCount
               IntCount = IntCount + 1
               IntTotRecCount = IntTotRecCount + 1
               objWriter.WriteLine("BARCODE 758,157,""128M"",27,0,180,2,4,""!104" & StrBarcodeNo & """")
               objWriter.WriteLine("TEXT 701,124,""ROMAN.TTF"",180,1,12,""" & StrBarcodeNo & """")
               objWriter.WriteLine("TEXT 784,190,""0"",180,10,10,""HARBOR TEXTILE HOUSE""")
               objWriter.WriteLine("TEXT 786,81,""ROMAN.TTF"",180,1,9,""" & StrProduct & """")
               objWriter.WriteLine("TEXT 577,83,""0"",180,12,10,""SIZE :" & StrSizeName & """")
               objWriter.WriteLine("TEXT 786,43,""0"",180,19,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

               IntTotRecCount = IntTotRecCount + 1
               objWriter.WriteLine("BARCODE 358,157,""128M"",27,0,180,2,4,""!104" & StrBarcodeNo & """")
               objWriter.WriteLine("TEXT 301,124,""ROMAN.TTF"",180,1,12,""" & StrBarcodeNo & """")
               objWriter.WriteLine("TEXT 384,190,""0"",180,10,10,""HARBOR TEXTILE HOUSE""")
               objWriter.WriteLine("TEXT 386,81,""ROMAN.TTF"",180,1,9,""" & StrProduct & """")
               objWriter.WriteLine("TEXT 177,83,""0"",180,12,10,""SIZE :" & StrSizeName & """")
               objWriter.WriteLine("TEXT 386,43,""0"",180,19,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

            Next
            ' Prints the composed pair, passing the number of full rows as the count.
            objWriter.WriteLine("PRINT 1," & IntCount)
            ' For two across the remainder can only be 0 or 1.
            If IntTotNoOfPrint - IntTotRecCount = 1 Then
               ' CLS clears the pair image so only the left slot is drawn for the leftover label.
               objWriter.WriteLine("CLS")
               objWriter.WriteLine("CODEPAGE 1252")

               objWriter.WriteLine("BARCODE 758,157,""128M"",27,0,180,2,4,""!104" & StrBarcodeNo & """")
               objWriter.WriteLine("TEXT 701,124,""ROMAN.TTF"",180,1,12,""" & StrBarcodeNo & """")
               objWriter.WriteLine("TEXT 784,190,""0"",180,10,10,""HARBOR TEXTILE HOUSE""")
               objWriter.WriteLine("TEXT 786,81,""ROMAN.TTF"",180,1,9,""" & StrProduct & """")
               objWriter.WriteLine("TEXT 577,83,""0"",180,12,10,""SIZE :" & StrSizeName & """")
               objWriter.WriteLine("TEXT 786,43,""0"",180,19,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

               objWriter.WriteLine("PRINT 1,1")
            End If
         Else
            ' With 0 or a negative count nothing but the header is written, and that file is still
            ' sent.
            If IntTotNoOfPrint = 1 Then
               objWriter.WriteLine("BARCODE 758,157,""128M"",27,0,180,2,4,""!104" & StrBarcodeNo & """")
               objWriter.WriteLine("TEXT 701,124,""ROMAN.TTF"",180,1,12,""" & StrBarcodeNo & """")
               objWriter.WriteLine("TEXT 784,190,""0"",180,10,10,""HARBOR TEXTILE HOUSE""")
               objWriter.WriteLine("TEXT 786,81,""ROMAN.TTF"",180,1,9,""" & StrProduct & """")
               objWriter.WriteLine("TEXT 577,83,""0"",180,12,10,""SIZE :" & StrSizeName & """")
               objWriter.WriteLine("TEXT 786,43,""0"",180,19,11,""MRP:" & Format(Val(StrMrpRate), "0.00") & """")

               objWriter.WriteLine("PRINT 1,1")
            End If
         End If

         objWriter.Close()
         If SendFileToPrinter(StrPrinterName, Directory.GetCurrentDirectory & "\BarCode.Prn") = False Then MsgBox("Printing Failed!", MsgBoxStyle.Information, "Messages")
      Catch ex As Exception
         MsgBox(ex.Message, MsgBoxStyle.Information, "Messages")
      End Try
   End Sub

   ''' <summary>
   ''' Sends dwCount bytes from unmanaged memory to the named printer as one RAW document with one
   ''' page. Each End or Close call runs only if its matching Start or Open succeeded, so the handle
   ''' is released on every path where it was opened. Returns True only when WritePrinter reports
   ''' success; dwWritten is not compared with dwCount.
   ''' </summary>
   Public Shared Function SendBytesToPrinter(ByVal szPrinterName As String, ByVal pBytes As IntPtr, ByVal dwCount As Int32) As Boolean

      Dim hPrinter As IntPtr
      Dim pd As DOCINFOW
      Dim dwError As Int32
      Dim dwWritten As Int32

      ' Document name shown in the print queue; it has no effect on the bytes sent.
      pd.pDocName = "My Visual Basic .NET RAW Document"
      pd.pDataType = "RAW"

      Dim bSuccess As Boolean = False

      ' Passing Nothing for the defaults parameter requests the printer's default settings.
      If OpenPrinter(szPrinterName, hPrinter, Nothing) Then
         If StartDocPrinter(hPrinter, 1, pd) Then
            If StartPagePrinter(hPrinter) Then
               ' The result of WritePrinter alone decides the return value; the EndPage, EndDoc
               ' and Close results are not checked.
               bSuccess = WritePrinter(hPrinter, pBytes, dwCount, dwWritten)
               EndPagePrinter(hPrinter)
            End If
            EndDocPrinter(hPrinter)
         End If
         ClosePrinter(hPrinter)
      End If

      If bSuccess = False Then
         dwError = Marshal.GetLastWin32Error()
      End If

      Return bSuccess 'is True if not error
   End Function

   ''' <summary>
   ''' Reads the whole file into a managed array, then copies it into a CoTaskMem buffer because
   ''' WritePrinter takes a raw pointer. It then sends the buffer, frees it and closes the file. A
   ''' missing file makes FileStream throw, which the layout routines catch and show as a message.
   ''' </summary>
   Public Shared Function SendFileToPrinter(ByVal szPrinterName As String, ByVal szFileName As String) As Boolean

      Dim fs As FileStream = New FileStream(szFileName, FileMode.Open)

      Dim br As BinaryReader = New BinaryReader(fs)

      Dim bytes(fs.Length) As Byte

      Dim bSuccess As Boolean

      bytes = br.ReadBytes(fs.Length)

      ' Allocates exactly the file length in unmanaged memory, matching the count copied and sent
      ' below.
      Dim pUnmanagedBytes As IntPtr = Marshal.AllocCoTaskMem(fs.Length)

      Marshal.Copy(bytes, 0, pUnmanagedBytes, fs.Length)

      bSuccess = SendBytesToPrinter(szPrinterName, pUnmanagedBytes, fs.Length)

      ' Freed only after SendBytesToPrinter has returned, when WritePrinter is done with the
      ' buffer.
      Marshal.FreeCoTaskMem(pUnmanagedBytes)

      fs.Close()

      Return bSuccess
   End Function

   ''' <summary>
   ''' Converts the string to ANSI in unmanaged memory and sends it raw. The byte count is the
   ''' string's character count, which matches the ANSI byte count when each character maps to one
   ''' byte. The function is declared without a return type, so the Boolean comes back as Object.
   ''' </summary>
   Public Shared Function SendStringToPrinter(ByVal szPrinterName As String, ByVal szString As String)
      Dim pBytes As IntPtr
      Dim Count As Int32

      Count = szString.Length

      ' Copies the text into a newly allocated buffer with a trailing null; the null is not sent
      ' because Count excludes it.
      pBytes = Marshal.StringToCoTaskMemAnsi(szString)

      Dim bSuccess As Boolean = SendBytesToPrinter(szPrinterName, pBytes, Count)

      ' Freed after sending, on success and failure alike.
      Marshal.FreeCoTaskMem(pBytes)

      Return bSuccess
   End Function
End Class

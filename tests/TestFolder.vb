' The tests change the current directory, which is shared by the whole process.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test runs in a fresh temporary folder, because the code writes BarCode.Prn, Servr.Ini and
''' the printer's file in the current directory, and the "Messages" boxes it opens are closed.
''' </summary>
Public Module TestFolder

   Public Sub EnterTempFolder()
      Dim StrFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
      Directory.CreateDirectory(StrFolder)
      Directory.SetCurrentDirectory(StrFolder)
   End Sub

   ''' <summary>Runs the job, closes each "Messages" box it opens and returns how many there were.</summary>
   Public Function CloseMessages(ByVal Job As Action) As Integer
      Dim IntClosed As Integer = 0
      Dim TmrClose As New Timer With {.Interval = 100}
      AddHandler TmrClose.Tick, Sub()
                                   For Each FrmOpen As Form In Application.OpenForms.Cast(Of Form).ToList()
                                      If FrmOpen.Text = "Messages" Then
                                         FrmOpen.Close()
                                         IntClosed += 1
                                      End If
                                   Next
                                End Sub
      TmrClose.Start()
      Try
         Job()
      Finally
         TmrClose.Dispose()
      End Try
      Return IntClosed
   End Function
End Module

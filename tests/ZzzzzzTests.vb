''' <summary>
''' Checks that zzzzzz.Decrypt undoes Encrypt and rejects text that is not a cipher.
''' </summary>
Public Class ZzzzzzTests

   Public Sub New()
      EnterTempFolder()
   End Sub

   <Fact>
   Public Sub DecryptOfEncryptGivesTheTextBack()
      Assert.Equal("Y", zzzzzz.Decrypt(zzzzzz.Encrypt("Y")))
   End Sub

   <Fact>
   Public Sub DecryptOfTextThatIsNoCipherShowsItsMessageAndReturnsNothing()
      ' Starting at "Y" makes the Null check prove Decrypt overwrote it.
      Dim StrResult As String = "Y"
      Assert.Equal(1, CloseMessages(Sub() StrResult = zzzzzz.Decrypt("Not a cipher!")))
      Assert.Null(StrResult)
   End Sub

End Class

''' <summary>The start's own parts: the licence check, Maintenance, New Information, the registry helpers.</summary>
Public Class StartPartsTests
  ' Removes both licence records, so each test starts and ends with none.
  Private Shared Sub RemoveRecords()
    ' Passing False makes the delete pass quietly when a record is already absent, so this works
    ' both before and after a test.
    GetKey(2).DeleteSubKeyTree(UserFormMente.S1Key, False)
    GetKey(3).DeleteSubKeyTree(UserFormMente.S2Key, False)
  End Sub

  <Fact>
  Public Sub LicenceCheckRefusesWithItsMessage()
    ' Starting at True means the assertion below proves that UserCheckRight returned False.
    Dim ok As Boolean = True
    ' No answers are given, so any window it opens is closed with Cancel; Assert.Single then
    ' demands exactly one.
    Dim seen = TestUtil.Dialogs(Sub() ok = UserCheckRight())
    Assert.False(ok)
    Assert.EndsWith(": 正常なProcam_UserMath.dllファイルがありません。", Assert.Single(seen))
  End Sub

  <Theory>
  <InlineData("OK", "解除済み", True)>
  <InlineData("Cancel", "なし", False)>
  Public Sub MaintenanceShowsStateAndMovesLicenceOut(answer As String, shown As String, present As Boolean)
    ' Clearing first makes both labels start at "なし".
    RemoveRecords()
    Dim f As New UserFormMente
    Try
      f.Show()
      Assert.Equal("なし", f.lblS1.Text)
      Assert.Equal("なし", f.lblS2.Text)
      ' The theory's answer presses OK or Cancel on the confirmation. OK leaves both records
      ' present, with their second flags False; Cancel leaves neither.
      Dim seen = TestUtil.Dialogs(Sub() f.btnRemove.PerformClick(), answer)
      Assert.Contains("ライセンスを外します", Assert.Single(seen))
      Assert.Equal(shown, f.lblS1.Text)
      Assert.Equal(shown, f.lblS2.Text)
      Dim r1, s1, r2, s2 As Boolean
      CheckRegS1(r1, s1)
      CheckRegS2(r2, s2)
      Assert.Equal({present, False, present, False}, {r1, s1, r2, s2})
    Finally
      f.Close()
      RemoveRecords()
    End Try
  End Sub

  <Fact>
  Public Sub NewInformationOpensItsWindow()
    Dim f As New FormWeb
    Try
      f.Show()
      Application.DoEvents()
      Assert.True(f.Visible)
      Assert.Equal("最新情報", f.Text)
    Finally
      f.Close()
    End Try
  End Sub

  <Fact>
  Public Sub AbsentKeyAndValueGiveNothing()
    ' A fresh GUID in "N" form (32 hex digits) makes a name that no existing key can match.
    Dim name = "brideto-" & Guid.NewGuid().ToString("N")
    Assert.Null(OpenSKey(GetKey(2), "Software\" & name))
    Assert.Null(GetRegistry(GetKey(2), name))
  End Sub
End Class

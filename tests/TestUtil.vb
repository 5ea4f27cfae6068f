Imports System.Reflection

''' <summary>
''' Helpers the tests share: answering the modal windows (MsgBox, ShowDialog) that a job opens, as a user would.
''' </summary>
Public Module TestUtil
  ''' <summary>
  ''' Runs act. Every modal window that opens meanwhile is answered: by the button whose text is the next of answers
  ''' (when given), else closed with Cancel. Returns "caption: message" of each window in the order they opened.
  ''' </summary>
  Public Function Dialogs(ByVal act As Action, ByVal ParamArray answers() As String) As List(Of String)
    Return DialogsTyping(act, Nothing, answers)
  End Function

  ''' <summary>As Dialogs above; fill (when given) first gets each window, e.g. to type into its boxes.</summary>
  Public Function DialogsTyping(ByVal act As Action, ByVal fill As Action(Of Form), ByVal ParamArray answers() As String) As List(Of String)
    Dim seen As New List(Of String)
    Dim handled As New List(Of Form)
    Dim timer As New Timer With {.Interval = 30}
    AddHandler timer.Tick,
      Sub()
        Dim open As New List(Of Form)
        For Each f As Form In Application.OpenForms
          open.Add(f)
        Next
        For Each f In open
          If Not f.Modal OrElse handled.Contains(f) OrElse Not f.Visible Then Continue For
          handled.Add(f)
          Dim fi = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
          seen.Add(f.Text & ": " & If(fi Is Nothing, "", CStr(fi.GetValue(f))))
          Dim answer = If(seen.Count <= answers.Length, answers(seen.Count - 1), Nothing)
          If fill IsNot Nothing Then fill(f)
          Dim button = If(answer Is Nothing, Nothing, FindButton(f, answer))
          If button IsNot Nothing Then
            button.PerformClick()
          Else
            f.DialogResult = DialogResult.Cancel
            f.Close()
          End If
        Next
      End Sub
    timer.Start()
    Try
      act()
    Finally
      timer.Stop()
      timer.Dispose()
    End Try
    Return seen
  End Function

  Private Function FindButton(ByVal parent As Control, ByVal text As String) As Button
    For Each c As Control In parent.Controls
      If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then Return DirectCast(c, Button)
      Dim inner = FindButton(c, text)
      If inner IsNot Nothing Then Return inner
    Next
    Return Nothing
  End Function

  ''' <summary>A new empty folder under the system's temp folder.</summary>
  Public Function NewFolder() As String
    Dim d = IO.Path.Combine(IO.Path.GetTempPath(), "brideto-" & Guid.NewGuid().ToString("N"))
    IO.Directory.CreateDirectory(d)
    Return d
  End Function
End Module

' Lets the user edit the shared settings DecRad, ColorPtn and ExcelSw, plus four blocks of added
' NC text kept in .ini files beside the executable. Load copies the globals into the controls and
' reads the four files into the text boxes. SET checks the number and writes the globals back.
' FormClosing writes the four text boxes out on every close, so the text blocks are saved
' whichever button closes the form, while the globals change only through SET.
Imports System.IO
Public Class FormSetNC

    '設定
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        ' Empty or non-numeric text is refused before any setting changes, so the form stays open
        ' with the old values.
        If Not IsNumeric(txtMinus.Text) Then
            If English = True Then
                MsgBox("Enter a number.", MsgBoxStyle.OkOnly, "Error!")
            Else
                MsgBox("数値を入力してください。", MsgBoxStyle.OkOnly, "エラー！")
            End If
            Exit Sub
        End If
        ' The text is converted only after IsNumeric accepted it, so an entry such as "0.05"
        ' becomes 0.05 in DecRad.
        DecRad = CDbl(txtMinus.Text)

        If RBblack.Checked = True Then
            ' Black is stored as 1 and white as 2; Load treats any value other than 1 as white.
            ColorPtn = 1
        Else
            ColorPtn = 2
        End If

        If RByes.Checked = True Then
            ' Yes stores 1 and no stores 0; Load selects yes only when the value is exactly 1.
            ExcelSw = 1
        Else
            ExcelSw = 0
        End If

        Me.Close()
    End Sub
    'フォームを閉じるとき
    Private Sub FormSet_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim sw As StreamWriter

            ' Curdr is assigned in FormSet_Load, so this path depends on Load having run first;
            ' each StreamWriter replaces the file's previous content.
            sw = New StreamWriter(Curdr & "\NCdataPre.ini")
            ' An empty box is written as one blank line, which Load skips, so the box reopens
            ' empty.
            If TextPre.TextLength > 0 Then
                sw.WriteLine(TextPre.Text)
            Else
                sw.WriteLine("")
            End If
            sw.Close()

            sw = New StreamWriter(Curdr & "\NCdataMid.ini")
            If TextMid.TextLength > 0 Then
                sw.WriteLine(TextMid.Text)
            Else
                sw.WriteLine("")
            End If
            sw.Close()

            sw = New StreamWriter(Curdr & "\NCdataMid2.ini")
            If TextMid2.TextLength > 0 Then
                sw.WriteLine(TextMid2.Text)
            Else
                sw.WriteLine("")
            End If
            sw.Close()

            sw = New StreamWriter(Curdr & "\NCdataPost.ini")
            If TextPost.TextLength > 0 Then
                sw.WriteLine(TextPost.Text)
            Else
                sw.WriteLine("")
            End If
            sw.Close()
        Catch ex As Exception
            ' A failure shows the message and skips the files not yet written, but the form still
            ' closes because the close is not cancelled.
            MsgBox(ex.Message, , "Error!")
        End Try
    End Sub
    '設定画面初期表示
    Private Sub FormSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All four files are read from and written to the application's startup folder, and
        ' FormClosing reuses this value.
        Curdr = Application.StartupPath
        Try
            ' DecRad is a Double and is shown here through implicit conversion to text.
            txtMinus.Text = DecRad
            If ColorPtn = 1 Then
                RBblack.Checked = True
            Else
                RBwhite.Checked = True
            End If

            If ExcelSw = 1 Then
                RByes.Checked = True
            Else
                RBno.Checked = True
            End If

            Dim sr As StreamReader
            Dim str As String
            Dim cnt As Integer
            If System.IO.File.Exists(Curdr & "\NCdataPre.ini") = True Then
                sr = New StreamReader(Curdr & "\NCdataPre.ini")
                cnt = 0
                ' Reads until ReadLine returns Nothing, skips blank lines and joins the rest with
                ' CrLf. For file lines "G90", "", "G17" the box shows "G90" and "G17" on two
                ' lines, with the blank line dropped. The Mid, Mid2 and Post files below are
                ' loaded the same way.
                Do
                    str = sr.ReadLine()
                    If IsNothing(str) = False Then
                        If str.Length > 0 Then
                            If cnt = 0 Then
                                TextPre.Text = str
                            Else
                                TextPre.Text &= ControlChars.CrLf & str
                            End If
                            cnt += 1
                        End If
                    End If
                Loop Until str Is Nothing
                sr.Close()
            End If

            If System.IO.File.Exists(Curdr & "\NCdataMid.ini") = True Then
                sr = New StreamReader(Curdr & "\NCdataMid.ini")
                cnt = 0
                Do
                    str = sr.ReadLine()
                    If IsNothing(str) = False Then
                        If str.Length > 0 Then
                            If cnt = 0 Then
                                TextMid.Text = str
                            Else
                                TextMid.Text &= ControlChars.CrLf & str
                            End If
                            cnt += 1
                        End If
                    End If
                Loop Until str Is Nothing
                sr.Close()
            End If

            If System.IO.File.Exists(Curdr & "\NCdataMid2.ini") = True Then
                sr = New StreamReader(Curdr & "\NCdataMid2.ini")
                cnt = 0
                Do
                    str = sr.ReadLine()
                    If IsNothing(str) = False Then
                        If str.Length > 0 Then
                            If cnt = 0 Then
                                TextMid2.Text = str
                            Else
                                TextMid2.Text &= ControlChars.CrLf & str
                            End If
                            cnt += 1
                        End If
                    End If
                Loop Until str Is Nothing
                sr.Close()
            End If

            If System.IO.File.Exists(Curdr & "\NCdataPost.ini") = True Then
                sr = New StreamReader(Curdr & "\NCdataPost.ini")
                cnt = 0
                Do
                    str = sr.ReadLine()
                    If IsNothing(str) = False Then
                        If str.Length > 0 Then
                            If cnt = 0 Then
                                TextPost.Text = str
                            Else
                                TextPost.Text &= ControlChars.CrLf & str
                            End If
                            cnt += 1
                        End If
                    End If
                Loop Until str Is Nothing
                sr.Close()
            End If
            '英語版表示
            If English = True Then
                ' The designer's Japanese captions are replaced only when English is set;
                ' otherwise they stay as designed.
                Me.Text = "Parameter Set"
                Label14.Text = "First Add Data"
                Label15.Text = "After G40  Add Data"
                Label17.Text = "Before G41,G42  Add Data"
                Label16.Text = "Last Add Data"
                GroupBox1.Text = "When Interference check"
                Label2.Text = "Minus value from Cutter radius"
                GroupBox2.Text = "Back Color"
                RBblack.Text = "Black"
                RBwhite.Text = "White"
                RByes.Text = "Yes"
                RBno.Text = "No"
                btnEnd.Text = "SET"
                btnCancel.Text = "CANCEL"
                btnColor.Text = "COLOR"
            End If
        Catch ex As Exception
            ' An error while reading any file skips the files after it and the English captions,
            ' leaving those controls as designed.
            MsgBox(ex.Message, , "Error!")
        End Try
    End Sub
    'キャンセル
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        ' The colour dialog is shown modally, and this form reads nothing back from it.
        Dim FormColor As New FormColor
        FormColor.ShowDialog()
    End Sub
End Class

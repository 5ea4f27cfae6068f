''' <summary>
''' FormProfile's TIME: the machining time GetNcTime left in NcTimeAll/NcTimeG01/NcTimeG00/NcTimeDw (minutes)
''' and NcLenG01/NcLenG00 (mm), for the file the caller puts in LblFile.
''' </summary>
Public Class FormNcTime

    ''' <summary>
    ''' Load reads the shared time and length values once, so GetNcTime must have filled them before
    ''' the form is shown, as BtnTimeA_Click does.
    ''' </summary>
    Private Sub FormNcTime_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If English Then
            Me.Text = "Machining Time"
            Label1.Text = "File Name"
            btnEnd.Text = "Close"
            LblTime.Text = "Total time" & vbTab & Hms(NcTimeAll) & vbCrLf & _
                "Cutting (G01-G03)" & vbTab & Hms(NcTimeG01) & "   ( " & Format(NcLenG01, "0.000") & " mm )" & vbCrLf & _
                "Rapid (G00)" & vbTab & Hms(NcTimeG00) & "   ( " & Format(NcLenG00, "0.000") & " mm )" & vbCrLf & _
                "Dwell (G04)" & vbTab & Hms(NcTimeDw)
        Else
            ' Same four lines as the English text. Dwell has no length.
            LblTime.Text = "合計時間" & vbTab & Hms(NcTimeAll) & vbCrLf & _
                "切削送り（G01～G03）" & vbTab & Hms(NcTimeG01) & "　（ " & Format(NcLenG01, "0.000") & " mm ）" & vbCrLf & _
                "早送り（G00）" & vbTab & Hms(NcTimeG00) & "　（ " & Format(NcLenG00, "0.000") & " mm ）" & vbCrLf & _
                "ドウェル（G04）" & vbTab & Hms(NcTimeDw)
        End If
    End Sub

    'Minutes as h:mm:ss
    Private Function Hms(ByVal min As Double) As String
        ' Minutes become whole seconds, rounded: 61.5 min gives 3690 s.
        Dim s As Long = CLng(Math.Round(min * 60))
        ' Hours are not wrapped at 24, so 3690 s shows as 1:01:30 and 1500 min as 25:00:00.
        Return (s \ 3600) & ":" & Format((s \ 60) Mod 60, "00") & ":" & Format(s Mod 60, "00")
    End Function

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub
End Class

' Starts the application's main window, allows only one running copy through a named system mutex,
' and reads the language and option settings from Language.ini in the startup folder into
' CommonModule. Hyoji sets every caption from the CommonModule.English flag, so it runs after
' loading and after each language toggle. The Start button opens FormMenu only after the
' user-rights check passes, and other buttons open the maintenance form and a web form. The mutex
' is created in Load and closed in FormClosing.
Option Strict On
Imports System.IO

Public Class FormMain

    ''' <summary>
    ''' Named, system-wide lock held for this form's lifetime so that other processes can detect a
    ''' running copy.
    ''' </summary>
    Private objMutex As System.Threading.Mutex

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Me.Close()
        ' Close raises FormClosing first, which closes the mutex; Application.Exit then ends the
        ' message loops of any remaining forms.
        Application.Exit()
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Dim objFormMenu As New FormMenu
        ' FormMenu opens modally only when the rights check returns True; otherwise the click does
        ' nothing.
        If UserRightCheck.UserCheckRight() = True Then
            objFormMenu.ShowDialog()
        End If
    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing the handle lets a later launch acquire the named mutex.
        objMutex.Close()
    End Sub

    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The named mutex "BRIDETO" is the single-instance lock; WaitOne(0) returns at once, and a
        ' second copy gets False here.
        objMutex = New Threading.Mutex(False, "BRIDETO")
        If objMutex.WaitOne(0, False) = False Then
            If CommonModule.English = True Then
                MessageBox.Show("Already Program has started!")
            Else
                MessageBox.Show("すでにアプリケーションが起動しています。")
            End If
            Me.Close()
        End If
        Try
            ' Every settings path is built from this startup folder.
            CommonModule.Curdr = Application.StartupPath
            If File.Exists(CommonModule.Curdr & "\Language.ini") Then
                Dim txtFileReader As New StreamReader(CommonModule.Curdr & "\Language.ini")
                Dim strLine1 As String = ""
                Dim strLine2 As String = ""
                Dim strLine3 As String = ""
                ' Language.ini holds three lines in fixed order: language, switch-button
                ' visibility and check flag. A missing line reads as Nothing and falls to the Else
                ' branch, giving Japanese, a visible button and CheckButton False. For example,
                ' ENGLISH / OFF / YES gives English, a hidden button and CheckButton True.
                strLine1 = txtFileReader.ReadLine
                strLine2 = txtFileReader.ReadLine
                strLine3 = txtFileReader.ReadLine
                txtFileReader.Close()
                If strLine1 = "ENGLISH" Then
                    CommonModule.English = True
                Else
                    CommonModule.English = False
                End If
                If strLine2 = "OFF" Then
                    CommonModule.LangButton = False
                Else
                    CommonModule.LangButton = True
                End If
                If strLine3 = "YES" Then
                    CommonModule.CheckButton = True
                Else
                    CommonModule.CheckButton = False
                End If

                If LangButton = True Then
                    btnEnglish.Visible = True
                    ' The caption names the language the button switches to, not the current one.
                    If CommonModule.English = True Then
                        btnEnglish.Text = "Japanese"
                    Else
                        btnEnglish.Text = "English"
                    End If
                Else
                    btnEnglish.Visible = False
                End If

            End If

            ' Runs whether or not the file exists; without the file, the CommonModule flags keep
            ' their earlier values.
            Hyoji()

        Catch ex As Exception
            ' The message language follows whatever English value was set before the failure.
            If CommonModule.English = True Then
                MsgBox(Curdr & "\Language.ini can't read." & vbCrLf & ex.Message)
            Else
                MsgBox(Curdr & "\Language.iniファイルが読めません。" & vbCrLf & ex.Message)
            End If
        End Try

    End Sub

    Private Sub btnMainta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMainta.Click
        Dim objUserFormMente As New UserFormMente
        objUserFormMente.ShowDialog()
    End Sub

    Private Sub btnEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnglish.Click
        ' Toggles the flag and the button caption together, then Hyoji relabels the whole form.
        If CommonModule.English = True Then
            CommonModule.English = False
            btnEnglish.Text = "English"
        Else
            CommonModule.English = True
            btnEnglish.Text = "Japanese"
        End If
        Hyoji()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim objFormWeb As New FormWeb
        objFormWeb.Show()
    End Sub

    ''' <summary>
    ''' Label1 keeps the same text in both languages.
    ''' </summary>
    Private Sub Hyoji()
        If CommonModule.English = True Then
            Me.Text = "Making NC Offset Data for 2D Profile"
            btnMainta.Text = "Maintenance"
            Label3.Text = "New Information"
            Label1.Text = "ＰＲＯＣＡＭ－２Ｄ"
            Label2.Text = "Making 2D Profile NC Data"
            btnStart.Text = "START"
            btnEnd.Text = "END"
        Else
            Me.Text = "プロファイル（輪郭切削）　オフセット用ＮＣデータ作成"
            btnMainta.Text = "メンテナンス"
            Label3.Text = " 　　　最新情報"
            Label1.Text = "ＰＲＯＣＡＭ－２Ｄ"
            Label2.Text = "２次元輪郭ＮＣデータの作成"
            btnStart.Text = "実行"
            btnEnd.Text = "終了"
        End If

    End Sub

End Class

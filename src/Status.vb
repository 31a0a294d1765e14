''' <summary>
''' Sets the settings, log and language file paths next to the program, opens the log, loads the
''' settings and applies the language, then shows the loaded values in the settings view and calls
''' Get_DLversion; Button1 and the menu entry both close the window.
''' </summary>
Public Class Status

    Private Sub Status_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        QCpath = My.Application.Info.DirectoryPath
        file_Ini = QCpath & "\QCfetcher.ini"
        file_Log = QCpath & "\QCfetcher.log"
        file_Lng = QCpath & "\QCfetcher.lng"
        ReDim q(300)

        ' The log is opened first because load_Configfile reports through it, for example that it
        ' wrote a new settings file with default values.
        Call OpenLog()
        Call load_Configfile()
        Call Set_Language()

        ' The settings view shows what was loaded; the labels keep their texts and get the values.
        CheckBox1.Checked = Config.AutoUpdate
        CheckBox5.Checked = Config.autoupdate24
        CheckBox2.Checked = Config.UseProxy
        CheckBox3.Checked = Config.AutoExit
        CheckBox4.Checked = Config.allow_negative_quotes
        RadioButton1.Checked = (Config.Language = 0)
        RadioButton2.Checked = (Config.Language = 1)
        Label2.Text = Label2.Text & " " & Config.autoupdatetime
        Label1.Text = Label1.Text & " " & Format(Config.autoupdatefrom, "HH:mm") & " - " & Format(Config.autoupdateto, "HH:mm")
        Label3.Text = Label3.Text & " " & Config.ProxyName
        Label4.Text = Label4.Text & " " & Config.ProxyPort
        Label5.Text = Label5.Text & " " & Config.ProxyUsername

        Call Get_DLversion()
    End Sub

    Private Sub Beenden_Click(sender As Object, e As EventArgs) Handles Button1.Click, mnuBeenden.Click
        Me.Close()
    End Sub

End Class

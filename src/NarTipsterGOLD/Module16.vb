Option Compare Text
Imports System.Net

Namespace NarTipsterGOLD
Module Module16

    Private downloadClient As WebClient = Nothing

    ''' <summary>
    ''' Lets the user pick a .nar file and checks its version table. If it passes, the file is
    ''' copied over narbase.dat in the application folder and the main form is closed so the program
    ''' starts again with the new data.
    ''' </summary>
    Public Sub subBabaFile()
        '　歴代成績ファイルコピー
        Dim cnKako As OleDb.OleDbConnection
        Dim cmdKako As OleDb.OleDbDataAdapter
        Dim dsKako As DataSet

        Dim myOFD As New OpenFileDialog()
        myOFD.FileName = "*.nar"
        myOFD.InitialDirectory = ""
        myOFD.Filter = _
            "Gold情報ファイル(*.nar)|*.nar|すべてのファイル(*.*)|*.*"
        myOFD.FilterIndex = 1
        myOFD.Title = "Gold情報ファイルを選択してください"
        myOFD.RestoreDirectory = True
        myOFD.CheckFileExists = True
        myOFD.CheckPathExists = True
        'ダイアログを表示する
        If myOFD.ShowDialog() = DialogResult.OK Then
            ' The chosen file is opened as a Jet database. The OleDbDataAdapter opens and closes
            ' this connection itself during Fill.
            cnKako = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; " & "Data Source=" & myOFD.FileName & ";Persist Security Info=True" & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
            Dim cmdstr As String = "SELECT * FROM version"
            Try
                cmdKako = New OleDb.OleDbDataAdapter(cmdstr, cnKako)
                dsKako = New DataSet("dsVersion")
                cmdKako.Fill(dsKako, "dsVersion")
                ' A version table with exactly one column is rejected as not a GOLD file. Files
                ' built by subMakeFile gain the aa and newDate columns through DBset, so they have
                ' more than one column and pass this check.
                If dsKako.Tables(0).Columns.Count = 1 Then
                    MessageBox.Show("Gold専用の情報ファイルを選択してください", _
                                    "エラー", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Stop)
                    ' The connection is closed and disposed on both branches, so the selected file
                    ' is no longer held open when it is copied.
                    cnKako.Close()
                    cnKako.Dispose()
                    Return
                Else
                    cnKako.Close()
                    cnKako.Dispose()
                End If

                ' The third argument True overwrites any existing narbase.dat.
                My.Computer.FileSystem.CopyFile(myOFD.FileName, _
                                                F_appPath() & "\narbase.dat", _
                                                True)
                System.Threading.Thread.Sleep(2000)
                MsgBox("ファイルの更新が完了しました。プログラムを再起動してください。")
                ' The user is told to restart, and closing the main form ends the session.
                frm00Main.Close()

            Catch ex As Exception
                ' Any failure here ends with the same generic message, whether it came from
                ' opening the file, reading the version table or copying. The main form stays
                ' open.
                MsgBox("ファイルコピーエラー")
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Starts an asynchronous download of RaceResult.dat into the application folder and returns at
    ''' once. Progress and the final result arrive through the two handlers below.
    ''' </summary>
    Public Sub RaseResultFile()
        '過去レース成績ファイルダウンロード
        Dim strSaveto As String = F_appPath() & "\RaceResult.dat"
        Dim uri As New Uri(F_siteUrl("http://racedata.example/nar/RaceResult.dat"))

        ' The client and its handlers are set up only on the first call. Later calls reuse them,
        ' so the handlers are never attached twice and each event fires once per download.
        If downloadClient Is Nothing Then
            downloadClient = New WebClient()
            AddHandler downloadClient.DownloadProgressChanged, _
                AddressOf downloadClient_DownloadProgressChanged
            AddHandler downloadClient.DownloadFileCompleted, _
                AddressOf downloadClient_DownloadFileCompleted
        End If

        ' WebClient allows only one pending operation at a time, so calling this while an earlier
        ' download on the shared client is still running throws.
        downloadClient.DownloadFileAsync(uri, strSaveTo)
    End Sub

    ''' <summary>
    ''' Runs on each progress report and writes the percentage to the main form's status label.
    ''' Refresh repaints the form so the new text shows at once.
    ''' </summary>
    Private Sub downloadClient_DownloadProgressChanged( _
    ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        'ダウンロードの進捗状況を表示する'
        frm00Main.StatusLabel1.Text = e.ProgressPercentage & "% ダウンロード中"
        frm00Main.Refresh()
    End Sub

    ''' <summary>
    ''' On cancel or error, the partly written file is removed so no truncated RaceResult.dat is
    ''' left behind, booKako is set False and the status prompt is restored. On success, booKako is
    ''' set True and the main form closes.
    ''' </summary>
    Private Sub downloadClient_DownloadFileCompleted( _
        ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        'ダウンロードの中止、失敗、成功を知らせる'
        If e.Cancelled OrElse e.Error IsNot Nothing Then
            If e.Cancelled Then
                Console.WriteLine("キャンセルされました。")
            Else
                Console.WriteLine("エラー:{0}", e.Error.Message)
            End If
            ' This is the same path that RaseResultFile passes as the download target.
            Dim strPartial As String = F_appPath() & "\RaceResult.dat"
            If System.IO.File.Exists(strPartial) Then
                System.IO.File.Delete(strPartial)
            End If
            booKako = False
            frm00Main.StatusLabel1.Text = "レース選択ボタンから対象レースを読込んでください   "
            MsgBox("ダウンロードに失敗しました。")
        Else
            'アプリケーション終了メッセージ
            frm00Main.StatusLabel1.Text = "ダウンロードが完了しました。"
            booKako = True
            MsgBox("過去レース結果ファイルを更新しました、プログラムを再起動してください。")
            frm00Main.Close()
            Return
        End If
    End Sub


    ''' <summary>
    ''' Blocking version of the download. The caller waits until the whole file has been written,
    ''' and the status label is reset at the end on both the success and failure paths.
    ''' </summary>
    Public Sub RaseResultFile_bak()
        '過去レース成績ファイルダウンロード
        Dim downFile As New WebClient
        frm00Main.StatusLabel1.Text = "過去レース結果ファイルをダウンロードしています、しばらくお待ち下さい・・・"
        Try
            downFile.DownloadFile( _
                F_siteUrl("http://racedata.example/nar/RaceResult.dat"), _
                F_appPath() & "\RaceResult.dat")
            downFile.Dispose()
            booKako = True
            MsgBox("過去レース結果ファイルを更新しました、プログラムを再起動してください。")
            frm00Main.Close()
        Catch ex As Exception
            MsgBox("ダウンロードに失敗しました。")
            booKako = False
        End Try
        ' This runs after either outcome.
        frm00Main.StatusLabel1.Text = "レース選択ボタンから対象レースを読込んでください   "
    End Sub

    ''' <summary>
    ''' Manual version: the user picks a .dat file, which is opened through ADO_dbOpen on the shared
    ''' dbCon01. The file is copied to RaceResult.dat only if the first Version record has a
    ''' non-blank fileVersion.
    ''' </summary>
    Public Sub RaseResultFile_old()
        '過去レース成績ファイルコピー
        Dim myOFD As New OpenFileDialog()
        myOFD.FileName = "*.dat;*.htm"
        myOFD.InitialDirectory = ""
        myOFD.Filter = _
            "過去レース結果ファイル(*.dat)|*.dat|すべてのファイル(*.*)|*.*"
        myOFD.FilterIndex = 1
        myOFD.Title = "過去レース結果ファイルを選択してください"
        myOFD.RestoreDirectory = True
        myOFD.CheckFileExists = True
        myOFD.CheckPathExists = True
        'ダイアログを表示する
        If myOFD.ShowDialog() = DialogResult.OK Then
            Try
                Dim rs As New ADODB.Recordset
                Dim strSQL As String
                'ADOデータベース接続
                ADO_dbOpen(1, myOFD.FileName, "YOUR_DB_PASSWORD")
                strSQL = "SELECT * FROM Version"
                ' The values 1 and 3 are the ADO constants adOpenKeyset and adLockOptimistic.
                rs.Open(strSQL, dbCon01, 1, 3)
                If rs.Fields("fileVersion").Value = "" Then
                    ''アプリケーション終了メッセージ
                    MsgBox("ファイルコピーエラー")
                    rs.Close()
                    dbCon01.Close()
                    Return
                Else
                    rs.Close()
                    dbCon01.Close()
                End If

                ' OnlyErrorDialogs shows shell dialogs only for errors. UICancelOption.DoNothing
                ' means a cancel by the user does not raise an exception.
                My.Computer.FileSystem.CopyFile(myOFD.FileName, F_appPath() & "\RaceResult.dat", FileIO.UIOption.OnlyErrorDialogs, FileIO.UICancelOption.DoNothing)
                System.Threading.Thread.Sleep(2000)
                MsgBox("更新完了")
                booKako = True

            Catch ex As Exception
                MsgBox("ファイルコピーエラー")
                ' dbCon01 is closed on the failure path as well.
                dbCon01.Close()
            End Try

        End If
    End Sub


End Module
End Namespace

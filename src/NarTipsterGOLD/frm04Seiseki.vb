' Fills year and month pickers defaulting to last month, sets the end date to yesterday and the
' start date from the newest stored race date, then Button1 calls GridKakunin_Write.
Namespace NarTipsterGOLD
Public Class frm04Seiseki
    ''' <summary>
    ''' 画面キックにグリッド表示項目を初期化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>初期情報（年月情報）をセット</remarks>
    Private Sub frm04Seiseki_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim j_rs As ADODB.Recordset
        Dim WkStr0 As String
        Dim nenn As Integer

        ' Uses yesterday's year, so on 1 January the list starts with the previous year.
        nenn = Format(Today.AddDays(-1), "yyyy")
        cmbTarNen.Items.Add(nenn & "年")
        cmbTarNen.Items.Add(nenn - 1 & "年")
        cmbTarNen.Items.Add(nenn - 2 & "年")
        ' For example, on 15 Jan 2024 the items are 2024, 2023 and 2022, and 2023年 is selected.
        cmbTarNen.Text = Format(Today.AddMonths(-1), "yyyy") & "年"

        For i = 1 To 12 Step 1
            cmbTarTuki.Items.Add(Format(i, "00") & "月")
        Next
        cmbTarTuki.Text = Format(Today.AddMonths(-1), "MM") & "月"

        TextBox_eDate.Text = Format(Today.AddDays(-1), "yyyy/MM/dd")
        j_rs = New ADODB.Recordset
        ADO_dbOpen(1, F_appPath() & "\RaceResultNew.dat", "DB_PASSWORD_PLACEHOLDER")
        WkStr0 = "SELECT * FROM T_Useiseki ORDER BY R_date DESC"
        j_rs.Open(WkStr0, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' Rows come newest first, so the first record holds the latest R_date; with no rows, four
        ' months ago is used.
        If j_rs.RecordCount > 0 Then
            TextBox_sDate.Text = Format(j_rs.Fields("R_date").Value, "yyyy/MM/dd")
        Else
            TextBox_sDate.Text = Format(Today.AddMonths(-4), "yyyy/MM/dd")
        End If
        j_rs.Close()
        dbCon01.Close()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Call GridKakunin_Write()
    End Sub
End Class
End Namespace

''' <summary>
''' Selecting Ｊ東京, the sample day and 1R in the main window's combo boxes and clicking Button1 reads
''' a JRA race without any message box. The checks cover a field of four horses, one horse's name
''' and past venue, the distance, a sngJraSisuuHosei of 1.5, nonzero figures for every horse, and a
''' grid with one row more than the horse count.
''' </summary>
Public Class JraTests
    <Fact>
    Public Sub AJraRaceOneIsReadAndRatedFromTheMainWindow()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Assert.Contains("Ｊ東京", main.cmbTarZyo.Items.Cast(Of String)())
                   main.cmbTarZyo.Text = "Ｊ東京"
                   main.ComboBox3.Text = "2026/12/10(木)"
                   main.cmbTarRaceNo.Text = "1R"
                   Ui.Messages.Clear()
                   main.Button1.PerformClick()
                   Assert.Equal("", String.Join("|", Ui.Messages))
                   Assert.Equal(4, R_tousuu)
                   Assert.Equal("ジェイモデル", U_name(3))
                   Assert.Equal("Ｊ東京", U_zyo(3, 1))
                   Assert.Equal(1600, R_kyori)
                   Assert.Equal(1.5!, sngJraSisuuHosei)
                   For i = 1 To R_tousuu
                       Assert.NotEqual(0.0!, U_sisuu(i, 1))
                       Assert.NotEqual(0.0!, anaSisuuLast(i))
                   Next
                   Assert.Equal("読込完了！", main.StatusLabel1.Text)
                   Assert.Equal(R_tousuu + 1, main.DataGridView1.RowCount)
               End Sub)
    End Sub
End Class

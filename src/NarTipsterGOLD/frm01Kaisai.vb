' Lets the user pick a race from three grids, where each row is a meeting place and column N is
' race N, and each grid takes its date from its own label. A click on a race cell copies the
' place, race number and date into frm00Main's combo boxes, closes this form, and then reads that
' race. The two buttons call subKaisaiZenzitu and subKaisaiYokuzitu.
Namespace NarTipsterGOLD
Public Class frm01Kaisai


    Private Sub gridYokuzitu_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridYokuzitu.CellContentClick
        Dim wGridYokuzitu As DataGridView = gridYokuzitu

        ' Column 0 holds the place, so column N is race N; a click on column 0 loads no race.
        Dim wNum As Integer = wGridYokuzitu.CurrentCell.ColumnIndex
        If wNum = 0 Then Exit Sub

        '場所を取り出し
        Dim wBasyo As String = gridYokuzitu.Item(0, wGridYokuzitu.CurrentCell.RowIndex).Value
        wBasyo = wBasyo.Trim()
        ' Only the first two characters of the trimmed place name are kept and passed on.
        wBasyo = Mid(wBasyo, 1, 2)

        ' The label must start with a ten-character date such as yyyy/MM/dd, or CDate throws.
        Dim wdtmHiduke As Date = CDate(Mid(Label2.Text, 1, 10))

        wGridYokuzitu = Nothing


        'コントロールの更新
        frm00Main.cmbTarZyo.Text = wBasyo
        ' The column index becomes the race label, so column 5 gives "5R".
        frm00Main.cmbTarRaceNo.Text = wNum & "R"
        ' The date is normalised to yyyy/MM/dd with F_chengeYoubi's text appended.
        frm00Main.ComboBox3.Text = Format(wdtmHiduke, "yyyy/MM/dd") & F_chengeYoubi(wdtmHiduke)


        ' The form closes before the read, which gets the place, date and race number as
        ' arguments.
        Me.Close()


        'DB読込み
        funRaceRead(wBasyo, wdtmHiduke, wNum)
    End Sub

    Private Sub butZenzitu_Click(sender As Object, e As EventArgs) Handles butZenzitu.Click
        subKaisaiZenzitu()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        subKaisaiYokuzitu()
    End Sub

    Private Sub gridHonzitu_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridHonzitu.CellContentClick
        Dim wGridHonzitu As DataGridView = gridHonzitu

        Dim wNum As Integer = wGridHonzitu.CurrentCell.ColumnIndex
        ' The same column-to-race mapping as gridYokuzitu applies, with the date taken from
        ' Label1.
        If wNum = 0 Then Exit Sub

        '場所を取り出し
        Dim wBasyo As String = gridHonzitu.Item(0, wGridHonzitu.CurrentCell.RowIndex).Value
        wBasyo = wBasyo.Trim()
        wBasyo = Mid(wBasyo, 1, 2)

        Dim wdtmHiduke As Date = CDate(Mid(Label1.Text, 1, 10))

        wGridHonzitu = Nothing


        'コントロールの更新
        frm00Main.cmbTarZyo.Text = wBasyo
        frm00Main.cmbTarRaceNo.Text = wNum & "R"
        frm00Main.ComboBox3.Text = Format(wdtmHiduke, "yyyy/MM/dd") & F_chengeYoubi(wdtmHiduke)


        Me.Close()


        'DB読込み
        funRaceRead(wBasyo, wdtmHiduke, wNum)
    End Sub

    Private Sub frm01Kaisai_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Dim wGridHonzitu As DataGridView = DataGridView1

        Dim wNum As Integer = wGridHonzitu.CurrentCell.ColumnIndex
        If wNum = 0 Then Exit Sub

        '場所を取り出し
        Dim wBasyo As String = DataGridView1.Item(0, wGridHonzitu.CurrentCell.RowIndex).Value

        Dim wdtmHiduke As Date = CDate(Mid(Label4.Text, 1, 10))

        wGridHonzitu = Nothing


        'コントロールの更新
        frm00Main.cmbTarZyo.Text = wBasyo
        frm00Main.cmbTarRaceNo.Text = wNum & "R"
        frm00Main.ComboBox3.Text = Format(wdtmHiduke, "yyyy/MM/dd") & F_chengeYoubi(wdtmHiduke)


        Me.Close()


        'DB読込み

        If CheckBox1.Checked = False Then
            'ファイル読込
            subJraRaceReadStart(wBasyo, wdtmHiduke, wNum)
        Else
            funJraRaceReadStartDB(wBasyo, wdtmHiduke, wNum)
        End If
    End Sub

End Class
End Namespace

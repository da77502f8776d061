' Lets the user pick a race in either of two grids and passes it to frm00Main. Each handler takes
' the race number from the clicked column, the venue from the row's first cell and the date from a
' label. It fills the main form's target controls, closes this form, then calls funRaceRead with
' those values.
Imports ADODB

Namespace WindowsApplication1
Public Class frm01Kaisai


    Private Sub gridHonzitu_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridHonzitu.CellContentClick

        Dim wkDt As Date
        Dim wkNo As Integer
        Dim wkZyoName As String

        With Me.gridHonzitu

            ' Column 0 holds the venue, so the column index is used as the race number; a click on
            ' column 0 is ignored.
            wkNo = .CurrentCell.ColumnIndex
            If wkNo = 0 Then Exit Sub

            wkZyoName = gridHonzitu.Item(0, .CurrentCell.RowIndex).Value

            wkZyoName = wkZyoName.Trim
            ' Only the first two characters of the trimmed venue are kept, so " ABCD " becomes
            ' "AB".
            wkZyoName = Mid(wkZyoName, 1, 2)


            ' The label text is converted implicitly to a Date, so it must hold a parseable date.
            wkDt = Label1.Text

        End With

        frm00Main.cmbTarZyo.Text = wkZyoName

        ' Clicking column 5 gives "5R".
        frm00Main.cmbTarRaceNo.Text = wkNo & "R"
        frm00Main.txtTarDate.Text = Format(wkDt, "yyyy/MM/dd") & F_chengeYoubi(wkDt)

        Me.Close()

        Call funRaceRead(wkZyoName, wkDt, wkNo)


    End Sub

    Private Sub gridYokuzitu_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridYokuzitu.CellContentClick

        Dim wkDt As Date
        Dim wkNo As Integer
        Dim wkZyoName As String

        With Me.gridYokuzitu

            wkNo = .CurrentCell.ColumnIndex

            wkZyoName = gridYokuzitu.Item(0, .CurrentCell.RowIndex).Value

            wkZyoName = wkZyoName.Trim
            wkZyoName = Mid(wkZyoName, 1, 2)


            ' Label2 supplies the date for this grid, as Label1 does for the first.
            wkDt = Label2.Text

        End With

        frm00Main.cmbTarZyo.Text = wkZyoName

        frm00Main.cmbTarRaceNo.Text = wkNo & "R"
        frm00Main.txtTarDate.Text = Format(wkDt, "yyyy/MM/dd") & F_chengeYoubi(wkDt)

        Me.Close()

        Call funRaceRead(wkZyoName, wkDt, wkNo)


    End Sub
End Class
End Namespace

Namespace NarTipsterGOLD
''' <summary>
''' The Bank screen: subBankAddItem builds a race button and a memo combo for each of 19 slots,
''' subBankListUp lists the day in TextBox1, and a memo chosen in a combo is saved by subBankMemo.
''' </summary>
Public Class frm12BankMenu
    Public buttBankRace() As Button
    Public comboBankMemo() As ComboBox
    Private listing As Boolean

    Private Sub frm12BankMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = Format(Today, "yyyy/MM/dd")
        Call subBankAddItem()
        Call ListUp()
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call ListUp()
    End Sub

    ''' <summary>
    ''' Filling the combos is no choice of a memo, so nothing is saved meanwhile.
    ''' </summary>
    Private Sub ListUp()
        listing = True
        Try
            Call subBankListUp()
        Finally
            listing = False
        End Try
    End Sub

    ''' <summary>
    ''' A race button holds its race code, venue, yyMMdd and race number as on the command line:
    ''' the race is read in the main window.
    ''' </summary>
    Public Sub buttBankRace_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strCode As String = CType(sender, Button).Text
        If strCode = "" Then Exit Sub
        Call funRaceRead(Mid(strCode, 1, 2), CDate("20" & Mid(strCode, 3, 2) & "/" & Mid(strCode, 5, 2) & "/" & Mid(strCode, 7, 2)), CInt(Mid(strCode, 9, 2)))
    End Sub

    Public Sub comboBankMemo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If listing Then Exit Sub
        Call subBankMemo()
    End Sub
End Class
End Namespace

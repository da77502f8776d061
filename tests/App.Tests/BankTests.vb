''' <summary>
''' A UI test of the bank menu: all 19 race buttons and memo combos must fit the client area, and
''' Button3 lists the races of the day typed in TextBox1. A memo chosen in a combo must survive a
''' second listing, and a race button must read its race into the main window's globals.
''' </summary>
Public Class BankTests
    <Fact>
    Public Sub TheDaysBankRacesAreListedAndAChosenMemoIsSaved()
        Ui.Run(Sub()
                   Dim bank = My.MyProject.Forms.frm12BankMenu
                   bank.Show()
                   Assert.Equal(19, bank.buttBankRace.Length)
                   Assert.True(bank.buttBankRace(18).Bottom <= bank.ClientSize.Height AndAlso bank.comboBankMemo(18).Right <= bank.ClientSize.Width)
                   bank.TextBox1.Text = "2026/12/10"
                   bank.Button3.PerformClick()
                   ' Bank01 only, the earliest start first.
                   Assert.Equal("園田26121001", bank.buttBankRace(0).Text)
                   Assert.Equal("大井26121001", bank.buttBankRace(1).Text)
                   Assert.Equal("", bank.buttBankRace(2).Text)
                   Assert.Equal("B", bank.comboBankMemo(1).Text)
                   bank.comboBankMemo(0).SelectedIndex = 3
                   ' The relisting must keep D on the changed first race and B on the second.
                   bank.Button3.PerformClick()
                   Assert.Equal("D", bank.comboBankMemo(0).Text)
                   Assert.Equal("B", bank.comboBankMemo(1).Text)
                   ' A race button reads its race in the main window.
                   My.MyProject.Forms.frm00Main.Show()
                   bank.buttBankRace(1).PerformClick()
                   Assert.Equal("大井26121001", R_code)
                   Assert.Equal(5, R_tousuu)
               End Sub)
    End Sub
End Class

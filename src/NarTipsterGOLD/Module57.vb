' Rescales one score per entry (rows 1 to R_tousuu) into a ratio around 1 and shows both the
' source value and the ratio in gridTekiseiMoto. subTekiseiNouryokuNew reads allNouryoku and
' subTekiseiNouryoku reads corSisuu(i, 0). Each computes the mean, max and min over nonzero
' entries, maps every nonzero entry into tekiseiNouryoku, then calls WriteTekiseiMotoGrid. That
' method appends two columns at the shared tekiseiGridColum index and advances it. A zero source
' value is skipped in every statistic, and its tekiseiNouryoku is left as it was.
Option Strict Off

Namespace NarTipsterGOLD
Module Module57

    ''' <summary>
    ''' The mean maps to 1 and whichever extreme lies farther from it maps to 1 ± 0.2, so every
    ''' result falls in 0.8 to 1.2. Example: 50, 60 and 70 give mean 60 and spread 10, so 70 becomes
    ''' 1.2, 60 stays 1.0 and 50 becomes 0.8.
    ''' </summary>
    Public Sub subTekiseiNouryokuNew()
        Dim workHeikin As Single
        Dim workMax As Single
        Dim workMin As Single
        Dim workSa As Single

        Dim i As Integer
        Dim workCounter As Integer = 0
        Dim workGoukei As Single
        For i = 1 To R_tousuu
            If allNouryoku(i) <> 0 Then
                workCounter = workCounter + 1
                workGoukei = workGoukei + allNouryoku(i)
            End If
        Next

        ' With no nonzero entries the mean stays 0, but the max search below then keeps its
        ' sentinel, and the sub exits before the mean is used.
        If workCounter > 0 Then
            workHeikin = workGoukei / workCounter
        End If

        ' -100 and 100 are sentinels. They survive only if no nonzero value lies above -100 (or
        ' below 100), and then nothing is written and the grid is not touched.
        workMax = -100
        For i = 1 To R_tousuu
            If allNouryoku(i) <> 0 Then
                workCounter = workCounter + 1
                If workMax < allNouryoku(i) Then
                    workMax = allNouryoku(i)
                End If
            End If
        Next
        workMin = 100
        For i = 1 To R_tousuu
            If allNouryoku(i) <> 0 Then
                workCounter = workCounter + 1
                If workMin > allNouryoku(i) Then
                    workMin = allNouryoku(i)
                End If
            End If
        Next

        If workMax = -100 Or workMin = 100 Then
            Exit Sub
        End If

        ' workSa is the larger one-sided distance from the mean, so dividing by it puts the
        ' farther extreme at exactly ±1 before the 0.2 factor.
        If workMax - workHeikin > workHeikin - workMin Then
            workSa = workMax - workHeikin
        Else
            workSa = workHeikin - workMin
        End If

        For i = 1 To R_tousuu
            ' workSa is 0 when all nonzero values are equal, and this guard skips the division.
            ' tekiseiNouryoku then keeps its old values, yet the grid is still written.
            If allNouryoku(i) <> 0 And workSa > 0 Then
                tekiseiNouryoku(i) = ((allNouryoku(i) - workHeikin) / workSa) * 0.2 + 1
            End If
        Next

        Call WriteTekiseiMotoGrid(True)

    End Sub

    ''' <summary>
    ''' Uses the same scaling as subTekiseiNouryokuNew, but takes its values from column 0 of
    ''' corSisuu, and the grid shows corSisuu as the first column.
    ''' </summary>
    Public Sub subTekiseiNouryoku()
        Dim workHeikin As Single
        Dim workMax As Single
        Dim workMin As Single
        Dim workSa As Single

        Dim i As Integer
        Dim workCounter As Integer = 0
        Dim workGoukei As Single
        For i = 1 To R_tousuu
            If corSisuu(i, 0) <> 0 Then
                workCounter = workCounter + 1
                workGoukei = workGoukei + corSisuu(i, 0)
            End If
        Next

        If workCounter > 0 Then
            workHeikin = workGoukei / workCounter
        End If

        workMax = -100
        For i = 1 To R_tousuu
            If corSisuu(i, 0) <> 0 Then
                workCounter = workCounter + 1
                If workMax < corSisuu(i, 0) Then
                    workMax = corSisuu(i, 0)
                End If
            End If
        Next
        workMin = 100
        For i = 1 To R_tousuu
            If corSisuu(i, 0) <> 0 Then
                workCounter = workCounter + 1
                If workMin > corSisuu(i, 0) Then
                    workMin = corSisuu(i, 0)
                End If
            End If
        Next

        If workMax = -100 Or workMin = 100 Then
            Exit Sub
        End If

        If workMax - workHeikin > workHeikin - workMin Then
            workSa = workMax - workHeikin
        Else
            workSa = workHeikin - workMin
        End If

        For i = 1 To R_tousuu
            If corSisuu(i, 0) <> 0 And workSa > 0 Then
                tekiseiNouryoku(i) = ((corSisuu(i, 0) - workHeikin) / workSa) * 0.2 + 1
            End If
        Next

        Call WriteTekiseiMotoGrid()

    End Sub

    ''' <summary>
    ''' Fills two adjacent columns starting at tekiseiGridColum. The first holds the source value
    ''' rounded to a whole number and the second holds tekiseiNouryoku as a percentage. Row 0 of
    ''' each is an empty aqua header cell. The grid must already have both columns and rows up to
    ''' R_tousuu. Because tekiseiGridColum ends two higher, repeated calls place their results side
    ''' by side.
    ''' </summary>
    Private Sub WriteTekiseiMotoGrid(Optional ByVal useNouryoku As Boolean = False)
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Value = ""
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Dim workZyoNo As String

        Dim i As Integer
        For i = 1 To R_tousuu
            workZyoNo = ""
            If U_zyo(i, 0) <> U_zyo(i, 1) Then
                workZyoNo = ""
            Else
                workZyoNo = ""
            End If
            ' This column shows allNouryoku(i) when the call comes from
            ' subTekiseiNouryokuNew, otherwise corSisuu(i, 0).
            If useNouryoku Then
                frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Value = Format(allNouryoku(i), "#0")
            Else
                frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Value = Format(corSisuu(i, 0), "#0")
            End If
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridTekiseiMoto.Columns(tekiseiGridColum).Width = 40
        Next
        tekiseiGridColum = tekiseiGridColum + 1

        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Value = ""
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        For i = 1 To R_tousuu
            ' "##0%" multiplies by 100, so a ratio of 0.8 displays as 80% and 1.2 as 120%.
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Value = Format(tekiseiNouryoku(i), "##0%")
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridTekiseiMoto.Columns(tekiseiGridColum).Width = 40
        Next
        ' Leaves the index at the next free column for the following call.
        tekiseiGridColum = tekiseiGridColum + 1
    End Sub


End Module
End Namespace

Imports ADODB

Public Class JetTests
    Private Shared Function GoldFile() As String
        Return Path.Combine(Ui.DataFolder, "tipsterGOLD", "narbase.dat")
    End Function

    <Fact>
    Public Sub DateLiteralQueriesGiveTypedValues()
        Ui.Run(Sub()
                   ADO_dbOpen(1, GoldFile(), "YOUR_DB_PASSWORD")
                   Dim rs As New Recordset
                   rs.Open("SELECT * FROM T_sisuu WHERE S_date = #" & #11/20/2026# & "# AND S_zyo = '大井' AND S_siba = 0", dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                   Assert.Equal(1, rs.RecordCount)
                   Assert.IsType(Of Date)(rs.Fields("S_date").Value)
                   Assert.IsType(Of Integer)(rs.Fields("S_siba").Value)
                   Assert.IsType(Of Double)(rs.Fields("S_sisuu").Value)
                   rs.Close()
                   rs.Open("SELECT * FROM T_sisuu WHERE S_date < #2026/10/01# ORDER BY S_date DESC", dbCon01, 1, 3)
                   Assert.False(rs.EOF)
                   Assert.True(rs("S_date").Value < #10/1/2026#)
                   rs.Close()
                   dbCon01.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AddNewUpdateAndDeleteAreReadBack()
        Ui.Run(Sub()
                   ADO_dbOpen(1, GoldFile(), "")
                   Dim rs As New Recordset
                   rs.Open("SELECT * FROM T_kisyu WHERE name = 'テスト騎手'", dbCon01, 1, 3)
                   Assert.True(rs.EOF)
                   rs.AddNew()
                   rs.Fields("name").Value = "テスト騎手"
                   rs.Fields("point").Value = 61.5
                   rs.Update()
                   rs.Close()
                   rs.Open("SELECT * FROM T_kisyu WHERE name = 'テスト騎手'", dbCon01, 1, 3)
                   Assert.Equal(61.5, rs.Fields("point").Value)
                   rs.Fields("point").Value = 40
                   rs.MoveNext()
                   rs.Close()
                   rs.Open("SELECT * FROM T_kisyu WHERE name = 'テスト騎手'", dbCon01, 1, 3)
                   Assert.Equal(40.0, rs.Fields("point").Value)
                   rs.Delete()
                   rs.Close()
                   rs.Open("SELECT * FROM T_kisyu WHERE name = 'テスト騎手'", dbCon01, 1, 3)
                   Assert.Equal(0, rs.RecordCount)
                   rs.Close()
                   dbCon01.Close()
               End Sub)
    End Sub
End Class

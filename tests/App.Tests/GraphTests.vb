Imports System.Reflection

Public Class GraphTests
    Private Shared Function Pixels(image As Image) As Byte()
        Using ms As New MemoryStream
            image.Save(ms, Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub TheGraphOptionsRedrawTheGraph()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   ' The sample 大井 race 1 must be read before the graph tab has anything to draw,
                   ' and messages are cleared only after it so that later assertions see just the
                   ' graph steps.
                   Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                   main.TabMain.SelectedIndex = 1
                   Ui.Messages.Clear()
                   ' The first rendering is kept as PNG bytes; xUnit compares byte arrays element
                   ' by element, so a changed picture fails the equality.
                   Dim before = Pixels(main.Picture1.Image)
                   main.ComboBox4.Text = "80"
                   main.Button6.PerformClick()
                   ' Applying ComboBox4 through Button6 is expected to move lngOrigin and redraw
                   ' Picture1 with different pixels.
                   Assert.Equal(30.0!, lngOrigin)
                   Dim shifted = Pixels(main.Picture1.Image)
                   Assert.NotEqual(before, shifted)
                   ' The scroll bar's change handler sets GraphShift, so no click is needed; a
                   ' value of -12 is expected to give -90.
                   main.HScrollBar1.Value = -12
                   Assert.Equal(-90, GraphShift)
                   ' butt_graph flips booGraph, so its value after the click must differ from the
                   ' one kept here.
                   Dim two = booGraph
                   main.butt_graph.PerformClick()
                   Assert.NotEqual(two, booGraph)
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub AClickOnARaceInTheGraphShowsItsDetail()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   main.TabMain.SelectedIndex = 1
                   Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                   main.ToolStripButton5.PerformClick()
                   ' EventArgs.Empty carries no coordinates, so the pointer is first put over
                   ' graphX(1), 20 pixels down; the protected OnClick is then raised through
                   ' reflection.
                   Cursor.Position = main.Picture1.PointToScreen(New Point(CInt(graphX(1)), 20))
                   GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.Picture1, {EventArgs.Empty})
                   Assert.True(main.PictureDetail.Visible)
                   Assert.NotNull(main.PictureDetail.Image)
               End Sub)
    End Sub
End Class

''' <summary>
''' Opens the chart window through Ui's ViewChart and checks it by reading pixels of the p1 image:
''' dots with HasDot, red lines with HasRed, and ranges chosen by replaying mouse events. Saved
''' files are checked after Ui answers the save dialogs from Replies. Because each test runs inside
''' its own Run, every test gets a fresh folder, a fresh queue and fresh captions.
''' </summary>
Public Class ViewerTests
    ''' <summary>
    ''' Replays a drag by invoking Control's protected mouse handlers through reflection. Each x is
    ''' place times Xscale plus the 40-pixel margin, the same mapping HasDot uses, so with Xscale 1
    ''' a place of 20 lands at x 60.
    ''' </summary>
    Private Shared Sub Drag(ByVal Window As Viewer, ByVal FromPlace As Single, ByVal ToPlace As Single)
        Dim Picture As PictureBox = Find(Of PictureBox)(Window, "p1")
        ' The press is at FromPlace, while the move and the release are both at ToPlace.
        For Each Happening In {"OnMouseDown", "OnMouseMove", "OnMouseUp"}
            Dim Place As Single = If(Happening = "OnMouseDown", FromPlace, ToPlace)
            GetType(Control).GetMethod(Happening, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(
                Picture, New Object() {New MouseEventArgs(MouseButtons.Left, 1, CInt(Place * Window.Xscale + 40), 10, 0)})
        Next
    End Sub

    ''' <summary>
    ''' Scans every pixel and stops at the first strong red one; it reports only whether red is
    ''' present.
    ''' </summary>
    Private Shared Function HasRed(ByVal Picture As Bitmap) As Boolean
        For X As Integer = 0 To Picture.Width - 1
            For Y As Integer = 0 To Picture.Height - 1
                Dim Pixel As Color = Picture.GetPixel(X, Y)
                If Pixel.R > 200 AndAlso Pixel.G < 80 AndAlso Pixel.B < 80 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Sub FieldRedrawsFromThatColumnAndTheCutoffIsForLodOnly()
        Run(Sub()
                Dim Window As Viewer = ViewChart(Start())
                Dim Field As ComboBox = Find(Of ComboBox)(Window, "cboParameter")
                Dim Cutoff As CheckBox = Find(Of CheckBox)(Window, "chkUseMinimum")
                Assert.True(Cutoff.Enabled)
                ' Index 1 redraws from the Alpha column: rs30's Alpha of 1.0 appears, while rs20's
                ' LOD of 2 no longer does, and the cutoff box is disabled.
                Field.SelectedIndex = 1
                Assert.True(HasDot(Window, 30, 1.0, 0, 3))
                Assert.False(HasDot(Window, 20, 2.0, 0, 3))
                Assert.False(Cutoff.Enabled)
                Field.SelectedIndex = 2
                Assert.True(HasDot(Window, 30, 2.5, 0, 3))
                Assert.False(Cutoff.Enabled)
                Field.SelectedIndex = 0
                Assert.True(Cutoff.Enabled)
            End Sub)
    End Sub

    <Fact>
    Sub RedLinesGoWhenUntickedAndTheCutoffHoldsLowScoresAtMinusTwo()
        Run(Sub()
                Dim Window As Viewer = ViewChart(Start())
                Assert.True(HasRed(Chart(Window)))
                Find(Of CheckBox)(Window, "chkRedLines").Checked = False
                Assert.False(HasRed(Chart(Window)))
                ' With red lines off, rs118's -4.3 is still drawn against a floor of -5.
                Assert.True(HasDot(Window, 118, -4.3, -5, 3))
                Find(Of CheckBox)(Window, "chkUseMinimum").Checked = True
                ' With the cutoff on, rs118 is held at -2 and the floor rises to -3.
                Assert.True(HasDot(Window, 118, -2, -3, 3))
            End Sub)
    End Sub

    <Fact>
    Sub ResizeRedrawsAtTheNewSizeAndForgetsTheRange()
        Run(Sub()
                Dim Window As Viewer = ViewChart(Start())
                Drag(Window, 20, 30)
                Window.Width += 100
                Dim Picture As PictureBox = Find(Of PictureBox)(Window, "p1")
                ' The redraw after a resize can come after the size changes, so messages are
                ' pumped until the image matches the box.
                WaitFor(Function() Picture.Image.Width = Picture.Width)
                Assert.Equal(Picture.Size, Picture.Image.Size)
                Assert.True(HasDot(Window, 20, 2.0, -5, 3))
                Dim Saved As String = IO.Path.Combine(Folder, "range.xls")
                Replies.Enqueue(Saved)
                Click(Window, "btnSave")
                ' The reply is still queued and no file exists, so Save opened no dialog once the
                ' resize had dropped the range.
                Assert.Equal(1, Replies.Count)
                Assert.False(IO.File.Exists(Saved))
            End Sub)
    End Sub

    <Fact>
    Sub SaveWritesTheDraggedRange()
        Run(Sub()
                Dim Main As Form1 = Start()
                ' Viewed again with the last place at the chart's width less its margins, a pixel is a
                ' centimorgan, so the drag ends right on rs20 and rs30.
                Dim Width As Integer = Find(Of PictureBox)(ViewChart(Main), "p1").Width
                Dim Window As Viewer = ViewChart(Main, Markers.Take(5).Concat({"1 rs118 " & (Width - 60)}).ToArray)
                Assert.Equal(1, Window.Xscale)
                Dim Pressed As Image = Nothing
                AddHandler Find(Of PictureBox)(Window, "p1").MouseDown, Sub() Pressed = Chart(Window)
                ' The drag runs from 30 back to 20, so the range must come out the same whichever
                ' way it is dragged.
                Drag(Window, 30, 20)
                ' The copy with the line of the press is let go when the move draws a new one.
                Assert.Throws(Of ArgumentException)(Function() Pressed.Width)
                Dim Text As String = IO.Path.Combine(Folder, "range.xls")
                Dim Page As String = IO.Path.Combine(Folder, "range.htm")
                Replies.Enqueue(Text)
                Click(Window, "btnSave")
                Replies.Enqueue(Page)
                Click(Window, "btnSave")
                Dim Lines As String() = IO.File.ReadAllLines(Text)
                Assert.Equal("Name" & vbTab & "Position" & vbTab & "LOD" & vbTab & "HLOD" & vbTab & "Alpha", Lines(0))
                ' The text file holds the markers from rs20 to rs30, both ends included, under a
                ' tab-separated header.
                Assert.Equal({"rs20", "rs25", "rs30"}, Lines.Skip(1).Select(Function(L) L.Split(CChar(vbTab))(0)))
                Dim Html As String = IO.File.ReadAllText(Page)
                ' The web page holds only rs25, the marker strictly inside the range.
                Assert.Contains("<td> rs25 </td>", Html)
                Assert.DoesNotContain("rs20", Html)
                Assert.DoesNotContain("rs30", Html)
            End Sub)
    End Sub

    <Fact>
    Sub ImageSavesTheChartAsBmp()
        Run(Sub()
                Dim Window As Viewer = ViewChart(Start())
                Dim Saved As String = IO.Path.Combine(Folder, "chart.bmp")
                Replies.Enqueue(Saved)
                Click(Window, "btnImage")
                ' Every BMP file begins with the two bytes "BM".
                Assert.Equal("BM", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(Saved), 0, 2))
                Using Written As New Bitmap(Saved)
                    Assert.Equal(Chart(Window).Size, Written.Size)
                End Using
            End Sub)
    End Sub

    <Fact>
    Sub CloseShutsTheChartAndViewOpensAFreshOne()
        Run(Sub()
                Dim Main As Form1 = Start()
                Dim Window As Viewer = ViewChart(Main)
                Click(Window, "btnClose")
                ' The close click can return before the window is disposed, so messages are pumped
                ' until it is.
                WaitFor(Function() Window.IsDisposed)
                Click(Main, "btnView")
                Dim Fresh As Viewer = Application.OpenForms.OfType(Of Viewer).Single
                Assert.True(Fresh.Visible)
                Assert.True(HasDot(Fresh, 20, 2.0, -5, 3))
            End Sub)
    End Sub

    <Fact>
    Sub ChartDrawsWhenTheLastPositionIsShort()
        Run(Sub()
                ' Only rs10 has a results row in this map; rs500 is the short last position.
                Dim Window As Viewer = ViewChart(Start(), "1 rs10 10", "1 rs500 88")
                Assert.True(HasDot(Window, 10, 1.0, -2, 3))
            End Sub)
    End Sub

    <Fact>
    Sub ChartAndSaveTakeTheOtherMarkersAroundAPositionThatIsNotANumber()
        Run(Sub()
                Dim Window As Viewer = ViewChart(Start(), "1 rs10 10", "1 rs300 NA", "1 rs118 118")
                Assert.True(HasDot(Window, 10, 1.0, -5, 3))
                ' The drag from 5 to 120 spans rs10 and rs118 around rs300, whose position is NA.
                Drag(Window, 5, 120)
                Replies.Enqueue(IO.Path.Combine(Folder, "range.xls"))
                Click(Window, "btnSave")
                Replies.Enqueue(IO.Path.Combine(Folder, "range.htm"))
                Click(Window, "btnSave")
                ' Only the start-up caption has been seen, so neither drawing nor saving raised an
                ' error box.
                Assert.Equal({"Untrusted site"}, Captions)
                ' Three lines means the header plus rs10 and rs118, leaving rs300 out.
                Assert.Equal(3, IO.File.ReadAllLines(IO.Path.Combine(Folder, "range.xls")).Length)
                Assert.EndsWith("</html>", IO.File.ReadAllText(IO.Path.Combine(Folder, "range.htm")).TrimEnd)
            End Sub)
    End Sub
End Class

''' <summary>
''' Drives the main window through Ui's Run, clicking its buttons while Ui's timer answers each
''' message box with OK and each file dialog from the Replies queue. The first test starts the whole
''' program through its entry point; the others build Form1 with Start and keep the loop running
''' themselves. Together they check the button order (a map enables Data, results enable View) and
''' that a map that can no longer be read resets the window.
''' </summary>
Public Class Form1Tests
    <Fact>
    Sub StartOpensTheMainWindowAndQuitEndsTheProgram()
        ' Written inside the tick handler on the form thread and read only after Run has joined
        ' that thread; it stays Nothing if the handler never got that far.
        Dim Seen As String = Nothing
        Run(Sub()
                ' A timer is needed because EntryPoint.Invoke blocks inside the program's message
                ' loop until the program ends.
                Dim Clock As New Timer With {.Interval = 100}
                AddHandler Clock.Tick,
                    Sub()
                        Dim Main As Form1 = Application.OpenForms.OfType(Of Form1).FirstOrDefault
                        ' Waits for both the main form and the first answered message box, since
                        ' Captions(0) is read below.
                        If Main Is Nothing OrElse Captions.Count = 0 Then Exit Sub
                        ' Stopped before Quit so the handler cannot run again on a closing form.
                        Clock.Stop()
                        ' The placeholder icon of Form1.resx is 16 pixels wide.
                        Seen = String.Join(",", Captions(0), Main.Text, Main.Icon.Width, Find(Of Button)(Main, "btnMap").Enabled,
                                           Find(Of Button)(Main, "btnData").Enabled, Find(Of Button)(Main, "btnView").Enabled)
                        ' If Quit did not end the message loop, Invoke would never return and Run
                        ' would give up after 60 seconds.
                        Click(Main, "btnQuit")
                    End Sub
                Clock.Start()
                GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
            End Sub)
        Assert.Equal("Untrusted site,Merlin Viewer,16,True,False,False", Seen)
    End Sub

    <Fact>
    Sub ChoosingTheMapShowsItsNameAndCancellingChangesNothing()
        Run(Sub()
                Dim Main As Form1 = Start()
                Replies.Enqueue(WriteFile("m.map", Markers))
                ' Nothing makes Ui cancel the second dialog, so the label must still show m.map
                ' and Data stays enabled.
                Replies.Enqueue(Nothing)
                Click(Main, "btnMap")
                Click(Main, "btnMap")
                Assert.EndsWith("m.map", Find(Of Label)(Main, "lblMap").Text)
                Assert.True(Find(Of Button)(Main, "btnData").Enabled)
                Assert.False(Find(Of Button)(Main, "btnView").Enabled)
            End Sub)
    End Sub

    <Fact>
    Sub ChoosingTheResultsShowsTheirNameAndEnablesView()
        Run(Sub()
                Dim Main As Form1 = Start()
                Replies.Enqueue(WriteFile("m.map", Markers))
                Replies.Enqueue(WriteResults())
                Click(Main, "btnMap")
                Click(Main, "btnData")
                Assert.EndsWith("m.txt", Find(Of Label)(Main, "lblData").Text)
                Assert.True(Find(Of Button)(Main, "btnView").Enabled)
            End Sub)
    End Sub

    <Fact>
    Sub ViewDrawsTheLodScoresAndAnUnreadableMapStartsAgain()
        Run(Sub()
                Dim Main As Form1 = Start()
                Dim Window As Viewer = ViewChart(Main)
                Assert.Equal("Merlin Linkage Viewer", Window.Text)
                ' rs118's -4.3 sets the floor at -5; the highest, 2, leaves the top at 3. rs999 is not in the map.
                Assert.True(HasDot(Window, 10, 1.0, -5, 3))
                Assert.True(HasDot(Window, 20, 2.0, -5, 3))
                Assert.True(HasDot(Window, 30, 0.5, -5, 3))
                Assert.False(HasDot(Window, 30, 2.5, -5, 3))

                ' With the map gone, View shows one message box captioned Error, and the window
                ' goes back to having no files chosen.
                IO.File.Delete(IO.Path.Combine(Folder, "m.map"))
                Click(Main, "btnView")
                Assert.Equal({"Untrusted site", "Error"}, Captions)
                Assert.Equal("Not set", Find(Of Label)(Main, "lblMap").Text)
                Assert.Equal("Not set", Find(Of Label)(Main, "lblData").Text)
                Assert.False(Find(Of Button)(Main, "btnData").Enabled)
                Assert.False(Find(Of Button)(Main, "btnView").Enabled)
            End Sub)
    End Sub
End Class

''' <summary>
''' Runs the program's forms for a test on a thread of their own, in a new folder, and answers the
''' dialogs that they open as a user would.
''' </summary>
Module Ui
    ''' <summary>The captions of the message boxes answered so far, each answered OK.</summary>
    Public Captions As List(Of String)
    ''' <summary>The paths to answer the coming file dialogs with; Nothing, or none left, cancels.</summary>
    Public Replies As Queue(Of String)
    Public Folder As String

    Public ReadOnly Markers As String() = {"CHR MARKER POSITION", "1 rs10 10", "1 rs20 20", "1 rs25 25", "1 rs30 30", "1 rs118 118"}

    Sub Run(ByVal Body As Action)
        Dim Failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Dim Worker As New Threading.Thread(
            Sub()
                Captions = New List(Of String)
                Replies = New Queue(Of String)
                Folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)).FullName
                Dim Clock As New Timer With {.Interval = 50}
                AddHandler Clock.Tick, AddressOf Answer
                Clock.Start()
                Try
                    Body()
                Catch ex As Exception
                    Failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                End Try
                Clock.Dispose()
                For Each Open As Form In Application.OpenForms.Cast(Of Form).ToArray
                    Open.Dispose()
                Next
                IO.Directory.Delete(Folder, True)
            End Sub)
        Worker.SetApartmentState(Threading.ApartmentState.STA)
        Worker.Start()
        If Not Worker.Join(60000) Then Throw New TimeoutException("The forms did not finish.")
        If Failure IsNot Nothing Then Failure.Throw()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToArray
            If Not Dialog.Visible Then Continue For
            Dim Buttons As IEnumerable(Of Button) = Dialog.Controls.OfType(Of Button)()
            If Dialog.GetType.Name = "MessageBoxForm" Then
                Captions.Add(Dialog.Text)
                Buttons.First.PerformClick()
            ElseIf Dialog.GetType.Name = "DialogForm" Then
                Dim Reply As String = If(Replies.Count > 0, Replies.Dequeue, Nothing)
                If Reply Is Nothing Then
                    Buttons.First(Function(B) B.Text = "Cancel").PerformClick()
                Else
                    Dialog.Controls.OfType(Of ComboBox).First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown).Text = Reply
                    Buttons.First(Function(B) B.Text = "Open" OrElse B.Text = "Save").PerformClick()
                End If
            End If
        Next
    End Sub

    ''' <summary>Lets the forms' messages and timers run until Done, for ten seconds at most.</summary>
    Sub WaitFor(ByVal Done As Func(Of Boolean))
        Dim Limit As Date = Now.AddSeconds(10)
        Do Until Done()
            If Now > Limit Then Throw New TimeoutException("Waited in vain.")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Function Find(Of T As Control)(ByVal Parent As Control, ByVal Name As String) As T
        Return CType(Parent.Controls.Find(Name, True)(0), T)
    End Function

    Sub Click(ByVal Parent As Control, ByVal Name As String)
        Find(Of Button)(Parent, Name).PerformClick()
    End Sub

    ''' <summary>Opens the main form as the program does, answering its zone message.</summary>
    Function Start() As Form1
        Dim Main As New Form1
        Main.Show()
        Return Main
    End Function

    ''' <summary>Writes Lines to a file of the test's folder; in a map line each space stands for a tab.</summary>
    Function WriteFile(ByVal Name As String, ByVal ParamArray Lines() As String) As String
        Dim Path As String = IO.Path.Combine(Folder, Name)
        If Name.EndsWith(".map") Then Lines = Lines.Select(Function(L) L.Replace(" ", vbTab)).ToArray
        IO.File.WriteAllLines(Path, Lines)
        Return Path
    End Function

    ''' <summary>A Merlin results file: header text, a "=" line, the column header, then a row a marker (LOD, Alpha, HLOD).</summary>
    Function WriteResults() As String
        Dim Row As Func(Of String, Object, Object, Object, String) = Function(N, L, A, H) String.Format("{0,-15}{1,11}{2,11}{3,11}", N, L, A, H)
        Return WriteFile("m.txt", "Merlin multipoint results", "==========", Row("POSITION", "LOD", "ALPHA", "HLOD"),
                         Row("RS10", 1.0, 0.2, 0.5), Row("rs20", 2.0, 0.4, 1.0), Row("rs25", -1.0, 0.0, 0.0),
                         Row("rs30", 0.5, 1.0, 2.5), Row("rs999", 2.5, 1.0, 2.5), Row("rs118", -4.3, 0.0, 0.0))
    End Function

    ''' <summary>Chooses a map file of these lines and the results file in Main, presses View and returns the chart's window.</summary>
    Function ViewChart(ByVal Main As Form1, ByVal ParamArray MapLines() As String) As Viewer
        Replies.Enqueue(WriteFile("m.map", If(MapLines.Length = 0, Markers, MapLines)))
        Replies.Enqueue(WriteResults())
        Click(Main, "btnMap")
        Click(Main, "btnData")
        Click(Main, "btnView")
        Return Application.OpenForms.OfType(Of Viewer).Single
    End Function

    Function Chart(ByVal Window As Viewer) As Bitmap
        Return CType(Find(Of PictureBox)(Window, "p1").Image, Bitmap)
    End Function

    ''' <summary>
    ''' Whether the chart has a dot for Score at Place on an axis from Floor to Ceiling: Place times
    ''' Xscale right of the 40-pixel margin, and as high over 20 pixels from the foot as Score is over Floor.
    ''' </summary>
    Function HasDot(ByVal Window As Viewer, ByVal Place As Single, ByVal Score As Single, ByVal Floor As Single, ByVal Ceiling As Single) As Boolean
        Dim Picture As Bitmap = Chart(Window)
        Dim X As Integer = CInt(Place * Window.Xscale + 40)
        Dim Y As Integer = CInt(Picture.Height - 20 - (Score - Floor) * (Picture.Height - 40) / (Ceiling - Floor))
        For Across As Integer = X - 1 To X + 2
            For Down As Integer = Y - 2 To Y + 2
                Dim Pixel As Color = Picture.GetPixel(Across, Down)
                If Pixel.A > 200 AndAlso Pixel.R < 100 AndAlso Pixel.G < 100 AndAlso Pixel.B < 100 Then Return True
            Next
        Next
        Return False
    End Function
End Module

''' <summary>
''' The form for the simple Merlin viewer. It loads and scores the data, and creates the DataViewer
''' form to display the results.
''' </summary>
''' <remarks></remarks>
Public Class Form1

  ''' <summary>
  ''' The file containing the map information.
  ''' </summary>
  ''' <remarks></remarks>
  Dim MapFile As String

  ''' <summary>
  ''' The file containing the data to be checked.
  ''' </summary>
  ''' <remarks></remarks>
  Dim DataFile As String

  ''' <summary>
  ''' Holds data relating to a single marker in the study (given a name and a place in the genome and
  ''' then calculates things like LOD score, %Informative, etc.)
  ''' </summary>
  ''' <remarks></remarks>
  Private SNPs() As SNP

  ''' <summary>
  ''' The window where the graph of results for <see cref="MerlinViewer.Form1.DataFile">DataFile</see> 
  ''' is shown. Everything to do with the image and the manipulation of the image is handled there.
  ''' </summary>
  ''' <remarks></remarks>
  Private WithEvents DataViewer As Viewer

  ''' <summary>
  ''' The user wants to select a map file to analyse.
  ''' </summary>
  ''' <param name="sender">The object calling this routine.</param>
  ''' <param name="e">Any arguements passed to this routine from the calling procedure.</param>
  ''' <remarks></remarks>
  Private Sub btnMap_Click(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) _
  Handles btnMap.Click

    'Obtain the name of the file containing the map information
    Dim TheFileName As String = FileAccessClass.FileString( _
                                FileAccessClass.FileJob.Open, _
                                "Select the map file", _
                                "Merlin map file (*.map)|*.map" _
    )

    'Check the user hasn't cancelled or clicked on CANCEL
    If TheFileName <> "Cancel" Then

      'If it is an empty string then stop
      If Len(TheFileName) = 0 Then Exit Sub

      'Copy the information into the global variable MapFile
      MapFile = TheFileName

      'Display the information on the form
      'If the filename is given change the result into something more displayable
      Dim lLastBackSlash As Integer = TheFileName.LastIndexOf("\") + 1
      ' LastIndexOf returns -1 when there is no backslash, so the + 1 makes the whole name show.
      lblMap.Text = TheFileName.Substring( _
        lLastBackSlash _
      )

      'Allow the user to select the data file
      btnData.Enabled = True

    End If

  End Sub

  ''' <summary>
  ''' The user wants to select a file containing the data to be analysed.
  ''' </summary>
  ''' <param name="sender">The object calling this routine.</param>
  ''' <param name="e">Any arguements passed to this routine from the calling procedure</param>
  ''' <remarks></remarks>
  Private Sub btnData_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
  Handles btnData.Click

    'Obtain the name of the file containing the data
    Dim TheFileName As String = FileAccessClass.FileString( _
                                FileAccessClass.FileJob.Open, _
                                "Select the data file", _
                                "Merlin data file (*.txt)|*.txt" _
    )

    'Check the user hasn't cancelled or clicked on CANCEL
    If TheFileName <> "Cancel" Then

      'If it is an empty string then stop
      If Len(TheFileName) = 0 Then Exit Sub

      'Copy the information into the global variable DataFile
      DataFile = TheFileName

      'Display the information on the form
      'If the filename is given change the result into something more displayable
      Dim lLastBackSlash As Integer = TheFileName.LastIndexOf("\") + 1
      lblData.Text = TheFileName.Substring( _
        lLastBackSlash _
      )

      ' View is enabled only after a data file is chosen, and the data button is enabled only
      ' after a map file is chosen.
      btnView.Enabled = True

    End If

  End Sub

  ''' <summary>
  ''' Something went wrong so let the user start again.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub GoBack()
    ' GoBack returns the form to its designer state, where only the map button is enabled. The map
    ' file has to be chosen again before the data file.
    btnView.Enabled = False

    btnData.Enabled = False
    MapFile = ""
    lblMap.Text = "Not set"

    DataFile = ""
    lblData.Text = "Not set"

  End Sub


  ''' <summary>
  ''' Routine to view the results.
  ''' </summary>
  ''' <param name="sender">The object calling this routine.</param>
  ''' <param name="e">Any arguements passed to this routine from the calling procedure.</param>
  ''' <remarks></remarks>
  Private Sub btnView_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
  Handles btnView.Click

    'Change the size of the arrays
    If ReDimArrays(MapFile) = -1 Then
      ' Each step below needs the one before it. ReDimArrays sizes SNPs, ReadMapFile fills it by
      ' index and sorts it by name for lookup, and ReadDataFile adds scores and re-sorts it by
      ' place.
      MsgBox("An error occured counting the markers in the map file", vbOKOnly + vbInformation, "Error")
      GoBack()
      Exit Sub
    End If

    'Read the markers
    If ReadMapFile(MapFile) = -1 Then
      MsgBox("An error occured reading the markers in the map file", vbOKOnly + vbInformation, "Error")
      GoBack()
      Exit Sub
    End If

    'Read the LOD scores
    If ReadDataFile(DataFile) = -1 Then
      MsgBox("An error occured reading the LOD data in the data file", vbOKOnly + vbInformation, "Error")
      GoBack()
      Exit Sub
    End If

    'Show the data in the picture box allowing the data to be saved
    If DataViewer Is Nothing Then

      'Display the data
      DataViewer = New Viewer
      DataViewer.Show()
    Else
      'We have already seen the data within this setting

      'Re-display the data
      DataViewer.Close()
      ' The previous viewer is closed and replaced so the new window works from the freshly loaded
      ' SNPs.
      DataViewer = Nothing
      DataViewer = New Viewer
      DataViewer.Show()

    End If

  End Sub

  ''' <summary>
  ''' Count the number of Markers in the MapFileName.
  ''' </summary>
  ''' <param name="MapFileName">The Map file containing the markers to be counted.</param>
  ''' <returns>Whether the number of markers could be counted.<br></br>
  ''' <c> +1</c> - The markers were counted,<br></br> 
  ''' <c> -1</c> - There was a problem counting the markers.</returns>
  ''' <remarks></remarks>
  Private Function ReDimArrays(ByVal MapFileName As String) As Integer

    Dim obStream As System.IO.StreamReader

    Dim lMarkers As Integer
    Dim strLine As String
    Dim arRow() As String
    Dim cTab As Char = vbTab

    Try
      obStream = New System.IO.StreamReader(MapFileName)

      'Read the data and count the markers
      Do While obStream.Peek > 0

        'Read the line in and set the line aside
        strLine = Nothing
        strLine = obStream.ReadLine

        'If the line could be part of the SNP information
        arRow = strLine.Split(cTab)

        'If the line has three tab delimited values on it then it is data
        If arRow.Length = 3 Then
          'If the first value is a number (base pairs) then...
          If Char.IsNumber(arRow(0).Chars(0)) Then

            Try
              lMarkers += 1
            Catch ex As System.Exception
              Continue Do
            End Try

          End If 'base pair
        End If 'data point

      Loop

      'Resize the array to hold all the markers
      ReDim SNPs(0 To lMarkers - 1)
      ' With no counted markers this becomes SNPs(0 To -1), an empty array, and still reports
      ' success.
      ReDimArrays = 1

    Catch ex As System.Exception
      ReDimArrays = -1
    Finally
      'Close the text file.
      Try
        ' If the StreamReader constructor threw, obStream is Nothing and the exception from Close
        ' is swallowed here.
        obStream.Close()
      Catch ex As System.Exception
      End Try
    End Try

    Return ReDimArrays

  End Function

  ''' <summary>
  ''' Read the data in the file <paramref name="ThisMapFile">ThisMapFile</paramref> which
  ''' contains some or all of the markers used in the study which are used in the analysis.
  ''' Each of these markers is given a name and a place on the genome. The markers are then
  ''' sorted into a arbitory order to be used to look up the LOD score for a particular
  ''' marker.
  ''' </summary>
  ''' <param name="ThisMapFile">The name (and path) to the map file containing the markers
  ''' to be analysed.</param>
  ''' <returns><c>1</c> - Everything was read and sorted ok.<br></br>
  ''' <c>-1</c> - Something badly went wrong, the program needs to be rerun with different data.</returns>
  ''' <remarks></remarks>
  Private Function ReadMapFile(ByVal ThisMapFile As String) As Integer

    Dim obStream As System.IO.StreamReader

    Dim lMarkers As Integer
    Dim strLine As String
    Dim arRow() As String
    Dim cTab As Char = vbTab

    Try
      obStream = New System.IO.StreamReader(ThisMapFile)

      'Read the data and store the data
      Do While obStream.Peek > 0

        'Read the line in and set the line aside
        strLine = Nothing
        strLine = obStream.ReadLine

        'If the line could be part of the SNP information
        arRow = strLine.Split(cTab)

        'If the line has three tab delimited values on it then it is data
        If arRow.Length = 3 Then
          'If the first value is a number (base pairs) then...
          If Char.IsNumber(arRow(0).Chars(0)) Then

            ' Field 1 is taken as the marker name and field 2 as its position, parsed with CSng
            ' under the current culture. ReDimArrays counted this line, so if CSng or the SNP
            ' constructor fails here, the skipped line leaves one slot that stays Nothing.
            Try
              'Create the SNP at the specific place with the specific name
              SNPs(lMarkers) = New SNP(arRow(1), CSng(arRow(2)))

              ' The index only advances after a SNP is stored, so skipped lines leave their empty
              ' slots at the end of the array, not in the middle.
              lMarkers += 1
            Catch ex As System.Exception
              Continue Do
            End Try
          End If 'base pair
        End If 'data point

      Loop

      'Sort the SNPs
      Dim NameSort As New NameSort

      ' Sorting by name is what lets ReadDataFile find each marker with Array.BinarySearch and
      ' NameSearch, so both comparers must order names the same way. This sort must run before the
      ' data file is read.
      Array.Sort(SNPs, NameSort)
      ReadMapFile = 1

    Catch ex As System.Exception
      ReadMapFile = -1
    Finally
      'Close the text file.
      Try
        obStream.Close()
      Catch ex As System.Exception
      End Try
    End Try

    Return ReadMapFile

  End Function

  ''' <summary>
  ''' Read the results in the file <paramref name="ThisDataFile">ThisDataFile</paramref> which
  ''' contains some or all of the markers and the LOD data for each of the markers. Each of these
  ''' LOD scores is given to the relevant  SNP (which contains the name of the marker and it's 
  ''' place in the genome). The SNPs are then sorted into (genome) position order to help calculate 
  ''' smoothed LOD scores.
  ''' </summary>
  ''' <param name="ThisDataFile">The name (and path) to the Merlin data file containing the LOD data
  ''' for the markers.</param>
  ''' <returns><c>1</c> - Everything was read and sorted ok.<br></br>
  ''' <c>-1</c> - Something badly went wrong, the program needs to be rerun with different data.</returns>
  ''' <remarks></remarks>
  Private Function ReadDataFile(ByVal ThisDataFile As String) As Integer

    Dim obStream As System.IO.StreamReader

    Dim cTab As Char = vbTab

    'Read the data
    Try

      obStream = New System.IO.StreamReader(ThisDataFile)

      'Read the data and calculate it
      Dim strLine As String
      Dim lPosition As Integer
      Dim NameSearch As New NameSearch
      ' This starts False and is set once, by the first non-empty line that begins with "=". Every
      ' line before that is header text and is skipped.
      Dim bScores As Boolean

      ' Peek returns -1 at the end of the stream, which ends the loop.
      Do While obStream.Peek > 0

        'Read the data value in
        strLine = obStream.ReadLine

        'If the scores have been detected...
        If bScores Then
          'If this line has all the markers on it
          'Then get the score for each marker
          If strLine.Length = 48 Then
            ' Only lines exactly 48 characters long are treated as score rows. Any exception from
            ' parsing one of them, including inside SetScore, drops just that line.
            Try
              'Get the SNP number and its score and add it into the array of SNP
              Dim strSNName As String = strLine.Substring(0, 15).Trim
              ' BinarySearch needs SNPs to still be in NameSort order. It returns a negative
              ' number when the name is absent, so score lines for markers that are not in the map
              ' are ignored. The name is the first 15 characters, trimmed.
              lPosition = Array.BinarySearch(SNPs, strSNName, NameSearch)

              If lPosition > -1 Then SNPs(lPosition).SetScore(strLine)

            Catch ex As Exception
              'An error reading a line - probably a useless line
            End Try
          End If

        Else
          'Look for the start of the scores

          'If there is any information in the string then..
          If Not String.IsNullOrEmpty(strLine) Then
            'If the first character in the string is "=" then the scores follow
            If strLine.Chars(0) = "=" Then bScores = True
          End If

        End If

      Loop

      'Sort the SNPs
      'The smooth needs the results in an order....
      Dim PlaceSort As New PlaceSort

      'Sort the data according to the genomic locations
      Array.Sort(SNPs, PlaceSort)
      ' From here on SNPs is in ascending Place order. DrawImage's axis length and ExportData's
      ' early exit both depend on that order.
      ReadDataFile = 1

    Catch ex As System.Exception
      ReadDataFile = -1

    Finally
      'Close the text file.
      Try
        obStream.Close()
      Catch ex As System.Exception
      End Try
    End Try

    Return ReadDataFile

  End Function


  ''' <summary>
  ''' Draw the actual image.
  ''' </summary>
  ''' <param name="g"></param>
  ''' <param name="Width"></param>
  ''' <param name="Height"></param>
  ''' <param name="Format"></param>
  ''' <param name="RedLines"></param>
  ''' <param name="UseMinimum"></param>
  ''' <returns></returns>
  ''' <remarks><p><b>History</b></p>
  ''' <p>05 Jun 2013 - Altered DrawImage as only each LOD pixel (=1) was printed and the scale was set up 
  ''' in cM. So at high magnification the data was being whited out - especially in a large genome.
  ''' Redid the centimorgan on the X axis. The numbers on the scale were non-existent unless
  ''' the scale was set low. Therefore the scale only changes every 10th value from 300cM up.
  ''' Moved Mouse Down routine into Viewer, left the call to this routine here as it has access to 
  ''' the data arrays. Also ensure that Mouse Down does not do anything until its all completely 
  ''' loaded.</p>
  ''' <p>One day this will not be so desparately ugly. One day.</p></remarks>
  Private Function DrawImage(ByVal g As Drawing.Graphics, _
                             ByVal Width As Single, _
                             ByVal Height As Single, _
                             ByVal Format As SNP.Units, _
                             ByVal RedLines As Boolean, _
                             ByVal UseMinimum As Boolean _
  ) As Integer

    Dim DrawFont As System.Drawing.Font
    Dim FinalPosition As Integer
    Dim LastPlace As Single
    Dim FirstLODHere As Single
    Dim LastLODHere As Single

    Dim HorizontalSpacing As Single
    Dim VerticalSpacing As Single
    Dim ScoreOfTheDay As Single
    Dim iCount As Integer
    Dim iStep As Integer

    Dim iLODGiven As Single
    Dim iMinLODGiven As Integer
    Dim pRedDashed As Pen
    Dim iNumber As Integer
    Dim LowestScore As Single

    Dim ScoreHere As Single
    Dim c As Integer
    Dim d As Integer
    Dim e As Integer
    Dim f As Integer

    Try

      'Reset the picture
      g.Clear(System.Drawing.Color.White)

      'Work out the scales...
      'Work out the lengths
      If SNPs(SNPs.GetUpperBound(0)) Is Nothing Then
        'Use the last one that existed
        For iCount = SNPs.GetUpperBound(0) To 0 Step -1
          ' This scans back from the end so that trailing unfilled slots do not supply the axis
          ' length.
          If Not SNPs(iCount) Is Nothing Then
            LastPlace = SNPs(iCount).Place
            Exit For
          End If
        Next
      Else
        'Use the last one
        LastPlace = SNPs(SNPs.GetUpperBound(0)).Place
      End If


      'Work out the horizontal scale
      HorizontalSpacing = (Width - 60) / LastPlace
      ' Xscale is pixels per unit of Place across the plot, which has a 40-pixel left margin and a
      ' 20-pixel right margin. For example, Width 660 and LastPlace 150 give 600 / 150 = 4 pixels
      ' per unit.
      DataViewer.Xscale = HorizontalSpacing

      'Work out range of lod given (so can detect integer lod scores)...
      For iNumber = 0 To SNPs.GetUpperBound(0)
        If SNPs(iNumber) Is Nothing Then Continue For
        ScoreHere = SNPs(iNumber).TheScore(Format)
        ' Both limits start at 0, so the range always includes 0. Because of the ElseIf, a value
        ' that raises the maximum is never tested against the minimum.
        If ScoreHere > LastLODHere Then
          LastLODHere = ScoreHere
        ElseIf FirstLODHere > ScoreHere Then
          FirstLODHere = ScoreHere
        End If
      Next


      'If the score is less than 3 set it to 3 and if it is more round it to the nearest
      'whole number.
      If LastLODHere < 3 Then
        ' Scores below 3 still get a 0–3 axis. Larger values are pushed up to a whole number, for
        ' example 4.2 + 0.5 = 4.7, which CInt makes 5. CInt rounds exact halves to the even
        ' number.
        LastLODHere = 3
      Else
        'Round the number to the nearest whole nuber
        LastLODHere = CInt(LastLODHere + 0.5)
      End If

      'If using LOD count then round the min score
      If Format = SNP.Units.LOD Then
        ' LOD axes always reach at least -2.
        If FirstLODHere > -2 Then
          FirstLODHere = -2
        Else
          If UseMinimum Then
            ' With UseMinimum the floor is fixed at -3 whatever the lowest score. Without it, a
            ' low of -4.3 becomes CInt(-4.8) = -5.
            FirstLODHere = -3
          Else
            'Round the number to the nearest whole nuber
            FirstLODHere = CInt(FirstLODHere - 0.5)
          End If
        End If
      End If

      'Find out much on the scale the LOD/IBD+LOD/%Informative values are
      VerticalSpacing = (Height - 40) / (LastLODHere - FirstLODHere)

      'Draw in the axis
      g.DrawLine(Pens.Black, 40, 20, 40, Height - 20)
      g.DrawLine(Pens.Black, 40, Height - 20, Width - 20, Height - 20)
      DrawFont = New Font(FontFamily.GenericSerif, 8)

      'Work out the centi-Morgan scale
      ' crude method by going back to the last full number
      FinalPosition = CInt(Mid(LastPlace.ToString, 1, 3))

      'Need to remember whether the scale is still to be read as Morgans or centi-Morgans
      'This is really ugly. Need to cope with genomes of up to 300 cM and then
      'more up to 3000 cM
      If FinalPosition >= 300 Then
        'The scale is now going to be 1/10 Morgans
        FinalPosition \= 10
      End If

      ' Ticks are placed at the fraction c / FinalPosition of the plot width, so they span the
      ' axis whatever LastPlace is. For example, FinalPosition 150 on a 660-wide image puts tick
      ' 10 at 40 + 600 × 10 / 150 = 80.
      For c = 0 To FinalPosition Step 10

        'Work out where the place marker should
        ScoreHere = 40 + (Width - 60) * (c / FinalPosition)

        'If the next value is inside the boundary (and the next boundary exists)
        If ScoreHere <= (Width - 20) Then

          'Draw in the marker
          g.DrawLine(Pens.Black, ScoreHere, Height - 20, ScoreHere, Height - 17)

          'Put the label in
          g.DrawString(c.ToString, DrawFont, Brushes.Black, ScoreHere, Height - 17)

        End If

      Next c

      'Work out the space available for each line on the vertical scale
      Dim HowMuch As Single = (Height - 40) / (10 * CInt(LastLODHere - FirstLODHere + 1))


      'Test to see how many lines should be drawn between each whole value
      If HowMuch > 5 Then
        ' HowMuch is the pixel height of one tenth of a unit. More room allows up to five ticks
        ' per whole value, that is, every 0.2.
        iStep = 5
      ElseIf HowMuch > 4 Then
        iStep = 4
      ElseIf HowMuch > 3 Then
        iStep = 3
      ElseIf HowMuch > 2 Then
        iStep = 2
      ElseIf HowMuch > 1 Then
        iStep = 1
      Else
        ' With one pixel or less per tenth, only whole values are ticked and the labels use a
        ' smaller font.
        iStep = 1
        'The screen is now too small so alter the font size
        DrawFont.Dispose()
        DrawFont = New Font(FontFamily.GenericSerif, 5)
      End If


      pRedDashed = New Pen(Color.Red, 1)
      pRedDashed.DashStyle = Drawing2D.DashStyle.Dot

      'Add on the lines which stick up
      If Format = SNP.Units.LOD Then
        ' This is how far the floor lies below zero, so each label is c / iStep above the floor.
        ' For example, a floor of -2 with iStep 5 and c = 7 gives -(2 - 1.4) = -0.6.
        iMinLODGiven = -CInt(FirstLODHere)

        'For each of the lines to write...
        For c = 0 To CInt(LastLODHere - FirstLODHere + 1) * iStep
          ' y is measured up from the x axis at Height - 20, rising by VerticalSpacing pixels per
          ' whole unit.
          ScoreHere = Height - ((c / iStep) * VerticalSpacing) - 20

          ' These bounds skip the tick at c = 0, which sits on the x axis itself, and any tick
          ' above the top margin.
          If ScoreHere < (Height - 20) Then
            If ScoreHere > 18 Then
              'Draw in the marker
              iLODGiven = -(iMinLODGiven - (c / iStep))
              g.DrawLine(Pens.Black, 37, ScoreHere, 40, ScoreHere)

              'Put the label in
              g.DrawString((iLODGiven.ToString("f2")), DrawFont, Brushes.Black, 1, ScoreHere - 6)

              'If an integer line is given print a red line
              If RedLines Then
                ' IEEERemainder(x, 1) is zero only at whole values, so dashed red lines mark
                ' integer levels only.
                If Math.IEEERemainder(iLODGiven, 1) = 0 Then
                  g.DrawLine(pRedDashed, 40, ScoreHere, Width - 20, ScoreHere)
                End If
              End If
            End If
          End If
        Next
      Else
        'For each of the lines to write...
        For d = 0 To CInt(LastLODHere + 1) * iStep
          ' Labels here count up from zero, with no floor offset.
          ScoreHere = Height - ((d / iStep) * VerticalSpacing) - 20

          If ScoreHere < (Height - 20) Then
            If ScoreHere > 20 Then
              'Draw in the marker
              iLODGiven = d / iStep
              g.DrawLine(Pens.Black, 37, ScoreHere, 40, ScoreHere)

              'Put the label in
              g.DrawString(((d / iStep).ToString("f1")), DrawFont, Brushes.Black, 1, ScoreHere - 6)

              'If an integer line is given print a red line
              If RedLines Then
                If Math.IEEERemainder(iLODGiven, 1) = 0 Then
                  g.DrawLine(pRedDashed, 40, ScoreHere, Width - 20, ScoreHere)
                End If
              End If
            End If
          End If
        Next
      End If

      'Print all the values...
      If UseMinimum Then

        'This is the lowest value that can be used when changing the scale to show <- 2 lods
        '(if the list is to be displayed)
        LowestScore = -2 - FirstLODHere

        ' LowestScore is the shifted position of -2. Any score below it is raised to it, so very low
        ' scores plot on the -2 line. For example, with a floor of -3 a score of -5 shifts to -2
        ' and is drawn at 1, the -2 level.
        For e = 0 To SNPs.GetUpperBound(0)
          If Not SNPs(e) Is Nothing Then

            With SNPs(e)

              'Change the score to a y
              ScoreOfTheDay = .TheScore(Format) - FirstLODHere

              'Enable the lod to display -21 to -15 as -15
              If ScoreOfTheDay < LowestScore Then ScoreOfTheDay = LowestScore

              'only draw a dot if it is above zero...
              If ScoreOfTheDay >= 0 Then
                ' x is Place × Xscale plus the 40-pixel margin. y is one pixel above the score
                ' height, so the 3-pixel dot sits across it. Only scores at or above the axis
                ' floor are drawn.
                g.FillEllipse(Brushes.Black, _
                                .Place * HorizontalSpacing + 40, _
                                Height - (ScoreOfTheDay * VerticalSpacing) - 21, 2, 3 _
                )
              End If 'score > 0
            End With ' SNPs(e)
          End If 'Not nothing
        Next 'For each SNP

      Else
        'Use all values whatever they are
        For f = 0 To SNPs.GetUpperBound(0)
          If Not SNPs(f) Is Nothing Then

            With SNPs(f)

              'Change the score to a y
              ScoreOfTheDay = .TheScore(Format) - FirstLODHere
              'only draw a dot if it is above zero...(we are now using 40, not 100 as
              'the scale so it doesn't matter if we draw it above...)
              If ScoreOfTheDay >= 0 Then
                ' This draws the same dot as the clamped branch, but scores below -2 keep their
                ' true height.
                g.FillEllipse(Brushes.Black, _
                                .Place * HorizontalSpacing + 40, _
                                Height - (ScoreOfTheDay * VerticalSpacing) - 21, 2, 3 _
                )
              End If

            End With ' SNPs(f)
          End If 'Not nothing
        Next 'For each SNP
      End If

      DrawFont.Dispose()
      pRedDashed.Dispose()
      ' Any exception during drawing returns -1 and leaves whatever was already drawn on g.
      DrawImage = 1
    Catch ex As System.Exception
      DrawImage = -1
    End Try

  End Function


  ''' <summary>
  ''' Only programmes that can be always considered as safe (i.e. ones provided by Microsoft) can
  ''' run from a Zone which is safe. All other programmes can only run in a Zone which can be considered
  ''' safe IF the programme is added to the Easy Gene user list of programmes. For security reasons
  ''' the easiest way to decide if a programme is safe is to move it and run it from the Desktop.
  ''' </summary>
  ''' <param name="sender">The object calling this routine.</param>
  ''' <param name="e">Any arguements passed to this routine from the calling procedure.</param>
  ''' <remarks></remarks>
  Private Sub Form1_Load(ByVal sender As System.Object, _
                         ByVal e As System.EventArgs) _
  Handles MyBase.Load

    'Find out the zone that the programme is running from
    Dim zone As System.Security.Policy.Zone
    ' The zone is taken from the application folder. The cases below compare upper-cased zone enum
    ' names.
    zone = System.Security.Policy.Zone.CreateFromUrl(My.Application.Info.DirectoryPath)

    'Tell the world where the programme is running from
    Select Case zone.SecurityZone.ToString.ToUpper
      Case "Internet".ToUpper, "Intranet".ToUpper
        MsgBox( _
          "The programme is running from the " _
          & zone.SecurityZone.ToString _
          & "." _
          & vbNewLine _
          & "Depending on your computer settings the programme may " _
          & "not be able to open and/or save files." _
          & vbNewLine _
          & "If the programme does not respond when you try to open " _
          & "or save a file move the programme file to your desktop " _
          & "and retry.", _
          vbOKOnly + vbInformation, _
          "Untrusted site" _
        )
      Case "NoZone".ToUpper
        MsgBox( _
          "The programme cann't workout where it is running from." _
          & vbNewLine _
          & "Depending on your computer settings the programme may " _
          & "not be able to open and/or save files." _
          & vbNewLine _
          & "If the programme does not respond when you try to open " _
          & "or save a file move the programme file to your desktop " _
          & "and retry.", _
          vbOKOnly + vbInformation, _
          "Untrusted site" _
        )
      Case "Untrusted".ToUpper
        MsgBox( _
          "The programme is running from an Untrusted zone." _
          & vbNewLine _
          & "Depending on your computer settings the programme may " _
          & "not be able to open and/or save files." _
          & vbNewLine _
          & "If the programme does not respond when you try to open " _
          & "or save a file move the programme file to your desktop " _
          & "and retry.", _
          vbOKOnly + vbInformation, _
          "Untrusted site" _
        )
      ' MyComputer and Trusted zones show no message.
      Case Else
          'Do nothing
    End Select

  End Sub


#Region "Code relating to saving data and managing the image"

  ''' <summary>
  ''' The image has closed so clear it.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub DataViewer_ClosingDown() Handles DataViewer.ClosingDown
    'Restore everything to a state before anything was done
    DataViewer = Nothing
  End Sub

  ''' <summary>
  ''' Save data from <paramref name="StartFrom">StartFrom</paramref> to
  ''' <paramref name="EndHere">EndHere</paramref>. Nothing is saved if either value is -1.
  ''' The data is placed in the file selected by the user.
  ''' </summary>
  ''' <param name="StartFrom">The centi-Morgan value where the data should start or -1 if no start
  ''' position has been chosen.</param>
  ''' <param name="EndHere">The centi-Morgan value where the data should end or -1 if no end
  ''' position has been chosen.</param>
  ''' <remarks></remarks>
  Private Sub DataViewer_SaveData(ByVal StartFrom As Single, _
                                  ByVal EndHere As Single) _
  Handles DataViewer.SaveData

    Dim ThePlace As Single

    'If either condition has no value (there is no place for the start / end of data then exit
    If StartFrom = -1 Or EndHere = -1 Then Exit Sub

    'Make sure that the Start value is before the end value
    'If not swap the values over so that the start position is first
    If StartFrom > EndHere Then
      ' The values are swapped so the export always runs from the smaller position to the larger,
      ' whichever end the user picked first.
      ThePlace = EndHere
      EndHere = StartFrom
      StartFrom = ThePlace
    End If

    ExportData(StartFrom, EndHere)

  End Sub

  ''' <summary>
  ''' Export the information from <paramref name="StartHere">StartHere</paramref><br></br> to 
  ''' <paramref name="EndHere">EndHere</paramref> in the graph of the results.
  ''' </summary>
  ''' <param name="StartHere">The centi-Morgan value where the data should start.</param>
  ''' <param name="EndHere">The centi-Morgan value where the data should stop.</param>
  ''' <remarks></remarks>
  Private Sub ExportData(ByVal StartHere As Single, _
                         ByVal EndHere As Single)

    Dim lMarker As Integer
    Dim fFileSave As String

    'Find out the file the results are to be written to
    fFileSave = FileAccessClass.FileString( _
        FileAccessClass.FileJob.SaveAs, _
        "Save data as...", _
        "Web page (*.htm, *.html)|*.htm;*.html|Tab delimited text file (*.xls)|*.xls" _
    )

    'If the user clicked on CANCEL then stop
    If fFileSave = "Cancel" Or fFileSave = "" Then Exit Sub

    'Work out what type of data to export
    Dim obStream As System.IO.StreamWriter

    Try

      'Open the text file
      obStream = New System.IO.StreamWriter(fFileSave)

      'Check the file type from the file extension
      If fFileSave.Substring(fFileSave.Length - 4).ToLower = ".xls" Then
        'Export a tab delimited text file
        obStream.WriteLine(SNP.WriteTitleLine)
        For lMarker = 0 To SNPs.GetUpperBound(0)
          If SNPs(lMarker) Is Nothing Then Continue For

          ' In the tab-delimited export both ends are included. A marker exactly at StartHere or
          ' EndHere is written.
          If SNPs(lMarker).Place >= StartHere AndAlso SNPs(lMarker).Place <= EndHere Then
            obStream.WriteLine(SNPs(lMarker).WriteTextLine)
          ElseIf SNPs(lMarker).Place > EndHere Then
            ' This early exit is only correct because SNPs is sorted by Place. Exit Sub inside the
            ' Try still runs the Finally, so the file is closed.
            Exit Sub
          End If

        Next
      Else

        'Export an html file
        obStream.WriteLine("<html>")
        ' The "n" format uses the current culture's group separator and two decimals.
        obStream.WriteLine("<title>Merlin study data for " & StartHere.ToString("n") & " - " & EndHere.ToString("n") & "</title>")
        obStream.WriteLine("</header>")
        obStream.WriteLine("<body>")
        obStream.WriteLine("<table cellpadding='5'>")

        'Write the titles in
        obStream.WriteLine(SNPs(0).WriteHTMLTitle)


        ' In the HTML export both ends are excluded. A marker exactly at StartHere or EndHere is
        ' not written.
        For lMarker = 0 To SNPs.GetUpperBound(0)
          If SNPs(lMarker) Is Nothing Then Continue For

          'If past the end then...
          If SNPs(lMarker).Place >= EndHere Then Exit For

          'If after the start...
          If SNPs(lMarker).Place > StartHere Then
            obStream.WriteLine(SNPs(lMarker).WriteHTMLLine)
          End If

        Next
        obStream.WriteLine("</table>")
        obStream.WriteLine("</body>")
        obStream.WriteLine("</html>")
      End If 'with .xls file type

    Catch ex As System.IO.IOException
        ' The IOException handler must stay before the general Exception handler, because
        ' IOException derives from Exception and would otherwise never be reached.
        MsgBox("An error occured creating the file, is a file with" & vbNewLine _
                & "the same name open in another application?", vbOKOnly + vbInformation, "Error")
      Exit Sub
    Catch ex As System.Exception
        MsgBox("An error reading the values", vbOKOnly + vbInformation, "Error")
      Exit Sub

    Finally
      ' If the file could not be created, obStream is Nothing and the exception from Close is
      ' swallowed here.
      Try
        'Close the text file.
        obStream.Close()
      Catch ex As System.Exception
      End Try
    End Try

  End Sub

  ''' <summary>
  ''' The data has changed so draw a new image.
  ''' </summary>
  ''' <param name="g">The picture that is changed.</param>
  ''' <param name="CurrentImageWidth">The width of the image.</param>
  ''' <param name="CurrentImageHeight">The height of the image.</param>
  ''' <param name="CurrentUnit">The data unit (LOD/IBD+LOD/%Informative).</param>
  ''' <param name="CurrentRedLines">Whether red lines should be drawn in at integer LOD scores.</param>
  ''' <param name="UseMinimumValue">Whether the image should start at LOD = -2 or less.</param>
  ''' <remarks></remarks>
  Private Sub DataViewer_NewImage(ByVal g As System.Drawing.Graphics, _
                                  ByVal CurrentImageWidth As Single, _
                                  ByVal CurrentImageHeight As Single, _
                                  ByVal CurrentUnit As SNP.Units, _
                                  ByVal CurrentRedLines As Boolean, _
                                  ByVal UseMinimumValue As Boolean) _
  Handles DataViewer.NewImage

    'Make sure the mouse down event no longer works
    DataViewer.TrackMouseDown = False

    'arrrggghhh....
    DrawImage( _
      g, _
      CurrentImageWidth, _
      CurrentImageHeight, _
      CurrentUnit, _
      CurrentRedLines, _
      UseMinimumValue _
    )

    ' Mouse tracking stays off from the start of drawing until ChangeImage has run, so clicks are
    ' not handled against a half-drawn image.
    DataViewer.ChangeImage()

    'Now let the mouse down event work
    DataViewer.TrackMouseDown = True

  End Sub

#End Region


  ''' <summary>
  ''' Quit the programme.
  ''' </summary>
  ''' <param name="sender">The object calling this routine.</param>
  ''' <param name="e">Any arguements passed to this routine from the calling procedure.</param>
  ''' <remarks></remarks>
  Private Sub btnQuit_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
  Handles btnQuit.Click
    Me.Close()
  End Sub

End Class

''' <summary>
''' Shows a chart that the NewImage handler draws onto the form's bitmap btm, using the Graphics g
''' that the form keeps for it. Each control change and each settled resize raises NewImage with the
''' size, units and flags, and ChangeImage puts btm back into p1. When TrackMouseDown is set, a drag
''' marks two vertical lines on a copy of the chart, and MouseUp turns them into the StartHere and
''' EndHere values that SaveData reports. Timer1 holds back a rebuild until resizing stops.
''' </summary>
Public Class Viewer
    Private btm As Bitmap
    Private g As Graphics
    Public TrackMouseDown As Boolean
    Private MouseIsDown As Boolean
    Private MouseStartsHere As Integer
    Private StartHere, EndHere As Single
    Private btmWithLines As Bitmap
    Public Xscale As Single
    Public Event NewImage(ByVal g As Graphics, ByVal Width As Single, ByVal Height As Single, ByVal Format As SNP.Units, ByVal RedLines As Boolean, ByVal UseMinimum As Boolean)
    Public Event SaveData(ByVal StartFrom As Single, ByVal EndHere As Single)
    Public Event ClosingDown()
    Private Format As SNP.Units = SNP.Units.LOD
    Private ReSizeImage As Boolean
    Private HasLoaded As Boolean
    Private UseMinimum As Boolean

    Private Sub p1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles p1.MouseDown
        ' With tracking off, MouseIsDown stays False, so the move and up handlers do nothing.
        If Not TrackMouseDown Then
            MouseIsDown = False
            Exit Sub
        End If
        MouseIsDown = True
        ' Lines are drawn on a copy so btm keeps the plain chart; the last drag's copy is disposed.
        Dim Shown As Bitmap = btmWithLines
        btmWithLines = btm.Clone
        MouseStartsHere = e.X
        Dim g As Graphics = Graphics.FromImage(btmWithLines)
        g.DrawLine(Pens.Black, MouseStartsHere, 0, MouseStartsHere, p1.Height)
        g.Dispose()
        p1.Image = btmWithLines
        If Shown IsNot Nothing Then Shown.Dispose()
    End Sub

    Private Sub p1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles p1.MouseMove
        If Not MouseIsDown Then Exit Sub
        ' A fresh copy each move means only the two current lines show; the one it replaces is disposed.
        Dim Shown As Bitmap = btmWithLines
        btmWithLines = btm.Clone
        Dim g As Graphics = Graphics.FromImage(btmWithLines)
        ' The moving lines stop 20 pixels short of the bottom, while the line drawn on mouse-down
        ' runs the full height.
        g.DrawLine(Pens.Black, MouseStartsHere, 0, MouseStartsHere, p1.Height - 20)
        g.DrawLine(Pens.Black, e.X, 0, e.X, p1.Height - 20)
        g.Dispose()
        p1.Image = btmWithLines
        ' A move only gets here after MouseDown has created btmWithLines, so Shown is never
        ' Nothing at this point.
        Shown.Dispose()
    End Sub

    Private Sub p1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles p1.MouseUp
        If Not MouseIsDown Then Exit Sub
        Try
            ' Pixels become data units by taking off a 40-pixel offset and dividing by Xscale. For
            ' example, with Xscale 2, x=140 gives (140-40)/2 = 50. A leftward drag leaves
            ' StartHere greater than EndHere, and an Xscale of 0 gives infinity or NaN rather than
            ' an exception.
            StartHere = (MouseStartsHere - 40) / Xscale
            EndHere = (e.X - 40) / Xscale
        Catch ex As Exception

        Finally
            ' Clearing the flag stops the redraws, but the two lines stay visible until p1 gets
            ' another image.
            MouseIsDown = False
        End Try
    End Sub

    Private Sub Viewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboParameter.SelectedIndex = 0
        chkUseMinimum.Enabled = True
        ' The bitmap matches p1's current size, and g draws on it until Timer1 replaces both.
        btm = New Bitmap(p1.Width, p1.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        g = Graphics.FromImage(btm)
        RaiseEvent NewImage(g, p1.Width, p1.Height, Format, chkRedLines.Checked, UseMinimum)
        HasLoaded = True
    End Sub

    Public Sub AskForNewImage()
        RaiseEvent NewImage(g, p1.Width, p1.Height, Format, chkRedLines.Checked, UseMinimum)
    End Sub

    Friend Sub ChangeImage()
        p1.Image = btm
    End Sub

    Private Sub Viewer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Not HasLoaded Then Exit Sub
        ' Every resize sets the flag again, so the rebuild waits for a tick with no resize since
        ' the last one.
        Timer1.Enabled = True
        ReSizeImage = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Not HasLoaded Then Exit Sub
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' A resize came in since the last tick, so this tick only clears the flag and waits one
        ' more interval.
        If ReSizeImage Then
            ReSizeImage = False
        Else
            Timer1.Enabled = False
            ' The old chart is disposed once NewImage has shown the new one.
            Dim Shown As Bitmap = btm
            ' g belongs to the old bitmap, so it must be disposed and recreated for the new one.
            g.Dispose()
            btm = New Bitmap(p1.Width, p1.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            g = Graphics.FromImage(btm)
            RaiseEvent NewImage(g, p1.Width, p1.Height, Format, chkRedLines.Checked, UseMinimum)
            Shown.Dispose()
            ' The old selection is dropped, so until there is a new drag the save button sends -1
            ' for both ends.
            StartHere = -1
            EndHere = -1
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        RaiseEvent ClosingDown()
        Me.Close()
    End Sub

    Private Sub cboParameter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboParameter.SelectedIndexChanged
        If Not HasLoaded Then Exit Sub
        ' Only index 0 (LOD) keeps the minimum option; the other formats turn it off and force
        ' UseMinimum to False.
        Select Case cboParameter.SelectedIndex
            Case 0
                Format = SNP.Units.LOD
                chkUseMinimum.Enabled = True
                UseMinimum = chkUseMinimum.Checked
            Case 1
                Format = SNP.Units.Alpha
                chkUseMinimum.Enabled = False
                UseMinimum = False
            Case Else
                Format = SNP.Units.hLOD
                chkUseMinimum.Enabled = False
                UseMinimum = False
        End Select
        RaiseEvent NewImage(g, p1.Width, p1.Height, Format, chkRedLines.Checked, UseMinimum)
    End Sub

    Private Sub chkRedLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRedLines.CheckedChanged
        If Not HasLoaded Then Exit Sub
        RaiseEvent NewImage(g, p1.Width, p1.Height, Format, chkRedLines.Checked, UseMinimum)
    End Sub

    Private Sub btnImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImage.Click
        Dim s As String = FileAccessClass.FileString(FileAccessClass.FileJob.SaveAs, "SAve the image as", "Image file (*.bmp)|*.bmp")
        ' Both "Cancel" and an empty string mean no file was chosen.
        If s = "Cancel" Then Exit Sub
        If s = "" Then Exit Sub
        Try
            ' Only the plain chart in btm is saved, without any drag lines.
            btm.Save(s, System.Drawing.Imaging.ImageFormat.Bmp)
        Catch ex As Exception
            MsgBox("Could not save the image file.", MsgBoxStyle.Information, "Error")
        End Try
    End Sub

    Private Sub chkUseMinimum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseMinimum.CheckedChanged
        UseMinimum = chkUseMinimum.Checked
        RaiseEvent NewImage(g, p1.Width, p1.Height, Format, chkRedLines.Checked, UseMinimum)
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Before any drag both values are still 0, their default.
        RaiseEvent SaveData(StartHere, EndHere)
    End Sub
End Class

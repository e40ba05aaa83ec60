Imports GPS_Path

''' <summary>
''' xUnit builds a new instance for each test, so every test gets a fresh Form1, an empty said list
''' and its own answering timer, and Dispose tears them down afterwards.
''' </summary>
Public Class GPSPathTests
    Implements IDisposable

    Private ReadOnly form As New Form1
    ''' <summary>
    ''' Texts of the message boxes the form showed, in the order the timer read them.
    ''' </summary>
    Private ReadOnly said As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread. Its ticks still arrive while a modal dialog
    ''' runs its own message loop inside PerformClick, which lets it answer that dialog.
    ''' </summary>
    Private ReadOnly answers As New Timer With {.Interval = 200}
    ''' <summary>
    ''' The file name to type into the next file dialog; Nothing makes the timer cancel that dialog
    ''' instead.
    ''' </summary>
    Private answer As String

    Public Sub New()
        MapStandIn.Proxy()
        MapStandIn.Requests.Clear()
        form.Show()
        ' Answers each dialog as a person would: a file dialog gets the name typed in (or is
        ' cancelled when there is none), a message box is read and closed.
        AddHandler answers.Tick, Sub()
                                     ' The open forms are copied first because clicking a dialog's
                                     ' button closes it, which changes Application.OpenForms
                                     ' during the loop.
                                     For Each dialog As Form In New ArrayList(Application.OpenForms)
                                         If Not dialog.Modal Then Continue For
                                         Dim text = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                         If text IsNot Nothing Then said.Add(text.GetValue(dialog))
                                         ' A file dialog is told apart from a message box by the
                                         ' ComboBox that has focus, which is its file name box.
                                         If TypeOf dialog.ActiveControl Is ComboBox And answer Is Nothing Then
                                             dialog.CancelButton.PerformClick()
                                         Else
                                             If TypeOf dialog.ActiveControl Is ComboBox Then dialog.ActiveControl.Text = answer
                                             dialog.AcceptButton.PerformClick()
                                         End If
                                     Next
                                 End Sub
        answers.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answers.Dispose()
        form.Dispose()
    End Sub

    ' A track of points lat 50.iii, lon 8.iii, one for each i.
    Private Function Track(ByVal points As Integer) As String
        ' The name depends only on the count, so calling Track(5) twice rewrites and returns the
        ' same path, which OpenGpxShowsTheFileName compares against.
        Dim gpx As String = Path.Combine(Path.GetTempPath(), "track" & points & ".gpx")
        Dim xml As New Text.StringBuilder("<?xml version=""1.0""?><gpx version=""1.1"" xmlns=""http://www.topografix.com/GPX/1/1""><trk><trkseg>")
        For i As Integer = 0 To points - 1
            ' i is padded to three digits, so i = 3 gives lat 50.003, lon 8.003, and a 200-point
            ' track ends at 50.199, 8.199.
            xml.Append("<trkpt lat=""50." & i.ToString("000") & """ lon=""8." & i.ToString("000") & """><ele>1</ele></trkpt>")
        Next
        File.WriteAllText(gpx, xml.Append("</trkseg></trk></gpx>").ToString())
        Return gpx
    End Function

    Private Sub OpenGpx(ByVal gpx As String)
        ' Set before the click, since the open dialog appears modally inside PerformClick and the
        ' timer types this name there.
        answer = gpx
        form.Button1.PerformClick()
    End Sub

    <Fact>
    Public Sub OpenGpxShowsTheFileName()
        OpenGpx(Track(5))
        Assert.Equal("track5.gpx", form.Label1.Text)
        Assert.Equal(Track(5), form.OpenFileDialog1.FileName)
    End Sub

    <Fact>
    Public Sub GetImageSavesTheTrackPicture()
        OpenGpx(Track(5))
        form.ComboBox1.SelectedItem = "satellite"
        form.ComboBox2.SelectedItem = "blue"
        form.NumericUpDown1.Value = 300
        form.NumericUpDown2.Value = 200
        form.NumericUpDown3.Value = 5
        answer = Path.Combine(Path.GetTempPath(), "saved.png")
        File.Delete(answer)
        form.MenuItem1.PerformClick()
        Assert.Equal({"Download Complete"}, said)
        ' The URL shows how the controls map: ComboBox1 is the map type, ComboBox2 the path
        ' colour, NumericUpDown1 and 2 the size and NumericUpDown3 the weight.
        Assert.Equal("http://maps.google.com/maps/api/staticmap?size=300x200&maptype=satellite&sensor=true&path=color:blue|weight:5|50.000,8.000|50.001,8.001|50.002,8.002|50.003,8.003|50.004,8.004", MapStandIn.Requests.Single())
        Using picture As New Bitmap(answer)
            Assert.Equal(New Size(300, 200), picture.Size)
            Assert.Equal(Color.Blue.ToArgb(), picture.GetPixel(150, 100).ToArgb())
        End Using
        Assert.Equal("Get image", form.MenuItem1.Text)
        Assert.True(form.MenuItem1.Enabled)
    End Sub

    <Fact>
    Public Sub GetImageSavesOverAnExistingFile()
        OpenGpx(Track(5))
        answer = Path.Combine(Path.GetTempPath(), "existing.png")
        File.WriteAllText(answer, "old")
        ' The dialog's question whether to overwrite counts as answered yes.
        form.SaveFileDialog1.OverwritePrompt = False
        form.MenuItem1.PerformClick()
        Using picture As New Bitmap(answer)
            Assert.Equal(New Size(form.NumericUpDown1.Value, form.NumericUpDown2.Value), picture.Size)
        End Using
        Assert.True(form.MenuItem1.Enabled)
    End Sub

    <Fact>
    Public Sub GetImageWithoutGpxSaysSoAndAsksNothing()
        form.MenuItem1.PerformClick()
        Assert.Equal({"GPX file not found"}, said)
        Assert.Empty(MapStandIn.Requests)
        Assert.True(form.MenuItem1.Enabled)
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        form.MenuItem2.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub EveryThirdOf200PointsIsKeptAndACancelledSaveLeavesTheMap()
        Dim map As String = Path.Combine(Path.GetDirectoryName(GetType(Form1).Assembly.Location), "Map.png")
        File.Delete(map)
        OpenGpx(Track(200))
        ' With no name the timer cancels the save dialog, yet the downloaded map must already lie
        ' as Map.png beside the program.
        answer = Nothing
        form.MenuItem1.PerformClick()
        Assert.True(File.Exists(map))
        Assert.True(form.MenuItem1.Enabled)
        ' Skip(2) drops the color and weight parts of the path, leaving only the points.
        Dim points() As String = MapStandIn.Requests.Single().Split("|"c).Skip(2).ToArray()
        ' Every third point is kept: indices 0, 3, ..., 198 make 67 points, so point 199 is
        ' dropped and 50.198,8.198 comes last.
        Assert.Equal(67, points.Length)
        Assert.Equal({"50.000,8.000", "50.003,8.003", "50.006,8.006"}, points.Take(3))
        Assert.Equal("50.198,8.198", points.Last())
    End Sub

End Class

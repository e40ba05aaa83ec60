' Turns a GPX track into a map image. Choosing a file stores its name, and GetGPXPath thins the
' file's track points into a path string. The get-image menu item appends that string to a static
' map request built from the size, map type, colour and weight controls. DownImg saves the
' response as Map.png beside the executable, which is then moved to a file the user chooses. The
' form-level gpxpath and doc carry the parsed track between these calls.
Imports System
Imports System.IO
Imports System.IO.Path
Imports System.Reflection.Assembly
Imports System.Net
Imports Microsoft.VisualBasic
Imports System.Xml

Public Class Form1

    ''' <summary>
    ''' Ends with a separator so file names can be appended directly.
    ''' </summary>
    Dim executablePath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + System.IO.Path.DirectorySeparatorChar
    Dim gpxpath As String
    Dim doc As New XmlDocument()

    Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Me.Close()
    End Sub

    Private Sub DownImg(ByVal url As String, ByVal FileName As String)
        
        Dim write_fs As System.IO.FileStream
        Dim request As HttpWebRequest = CType(HttpWebRequest.Create(url), HttpWebRequest)
        Dim response As HttpWebResponse = request.GetResponse()
        Dim reader As System.IO.Stream

        reader = response.GetResponseStream

        Dim length As Integer = response.ContentLength

        ' ContentLength is -1 when the server sends no length, and a 1 MiB buffer is used then; VB
        ' array bounds are inclusive, so the buffer holds length+1 bytes.
        If length < 1 Then length = 1024 * 1024

        Dim buffer(length) As Byte
        Dim bytesRead As Integer

        Dim remaining As Integer = buffer.Length
        Dim position As Integer = 0


        ' Read may return fewer bytes than requested, so the loop keeps reading until the stream
        ' ends (0 bytes) or the buffer is full; position ends as the byte count to write.
        Do While remaining > 0
            bytesRead = reader.Read(buffer, position, remaining)
            If bytesRead = 0 Then
                Exit Do
            Else
                position = position + bytesRead
            End If
            remaining = remaining - bytesRead
        Loop

        write_fs = New System.IO.FileStream(executablePath + FileName + ".png", FileMode.Create, FileAccess.Write)
        write_fs.Write(buffer, 0, position)
        reader.Close()
        write_fs.Close()

    End Sub


    Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

        ' An empty file name compares equal to Nothing here, so this also catches a dialog that
        ' was never confirmed.
        If OpenFileDialog1.FileName = Nothing Then
            MsgBox("GPX file not found")
            Exit Sub
        End If
        MenuItem1.Enabled = False
        MenuItem1.Text = "Reading GPX"
        ' Lets the renamed menu item repaint before the blocking read and download.
        Application.DoEvents()

        Call GetGPXPath()

        MenuItem1.Text = "Downloading"
        Application.DoEvents()

        DownImg("http://maps.google.com/maps/api/staticmap?size=" & NumericUpDown1.Value.ToString & "x" & NumericUpDown2.Value.ToString & "&maptype=" & ComboBox1.SelectedItem.ToString & "&sensor=true&path=color:" & ComboBox2.SelectedItem.ToString & "|weight:" & NumericUpDown3.Value.ToString & gpxpath, "Map")

        MsgBox("Download Complete")

        If SaveFileDialog1.ShowDialog <> DialogResult.OK Then
            MenuItem1.Enabled = True
            MenuItem1.Text = "Get image"
            Exit Sub
        End If

        Microsoft.VisualBasic.FileIO.FileSystem.MoveFile(executablePath + "Map.png", SaveFileDialog1.FileName, True)

        MenuItem1.Enabled = True
        MenuItem1.Text = "Get image"

    End Sub


    Private Sub GetGPXPath()

        gpxpath = Nothing
        Dim skip As Double = 0
        Dim counter As Double = 0

        Using reader As New XmlTextReader(OpenFileDialog1.FileName)
            ' With namespaces off, element names stay literal, so the unprefixed XPath below
            ' matches files that declare a default GPX namespace.
            reader.Namespaces = False
            reader.XmlResolver = Nothing
            doc.Load(reader)
        End Using
        For Each node As XmlNode In doc.SelectNodes("/gpx/trk/trkseg/trkpt")

            skip = skip + 1

        Next

        ' Aims for at most about 75 points: 200 points give skip = 3, keeping points 0, 3, 6 …
        ' 198, which is 67 in all.
        skip = Math.Ceiling(skip / 75)

        For Each childnode As XmlNode In doc.SelectNodes("/gpx/trk/trkseg/trkpt")

            If counter = 0 Then gpxpath = gpxpath & "|" & childnode.Attributes("lat").Value & "," & childnode.Attributes("lon").Value

            counter = counter + 1

            ' The counter returns to 0 on reaching skip, so a zero counter marks each kept point;
            ' with skip = 1, every point is kept.
            If counter = skip Or counter > skip Then counter = 0

        Next

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click


        ' Any error jumps to the Err label at the end, leaving the label and dialog state as they
        ' were.
        On Error GoTo Err

        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub

        Label1.Text = System.IO.Path.GetFileName(OpenFileDialog1.FileName)
        OpenFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName)

Err:
    End Sub


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Selecting the first items means SelectedItem is not Nothing when the map request is
        ' built.
        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0

    End Sub

End Class

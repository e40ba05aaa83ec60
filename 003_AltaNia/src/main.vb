' Sets the device wallpaper to a map of the phone's current location, then exits. Main reads
' settings from the registry and can book the next run with CeRunAppAtTime. It then gets a
' position from the cell tower, from stored GPS values or from a place name, downloads a static
' map from Bing or Google and converts it to cash.png (portrait) and, when a landscape option is
' on, cash1.png. ChangeWall then pushes those PNGs to each enabled home or lock screen through
' file copies and registry values. Every routine shares the module-level fields that Load fills,
' so Load must run first.
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Net
Imports Microsoft.Win32
Imports System.Reflection
Imports GetCellDetails.Business
Imports GetCellDetails.Entities
Imports Microsoft.WindowsMobile.Status


Module main
    ''' <summary>
    ''' Opened or created by Load and kept open for the whole run. GetGPS_GPS and GetGPS_Name write
    ''' the next run's location mode back through it.
    ''' </summary>
    Dim regkey As RegistryKey
    Dim rndn As New Random
    ''' <summary>
    ''' Both hold pixel counts as strings because they are spliced straight into URLs and file
    ''' names. They stay Nothing if the stored Resolution matches none of the names in Load.
    ''' </summary>
    Dim resx As String
    Dim resy As String
    ''' <summary>
    ''' Drawn once per run. It is appended to the wallpaper names written to the registry, so each
    ''' run normally writes a different value.
    ''' </summary>
    Dim nameSuffix As String = rndn.Next(1000).ToString
    Dim sense As Boolean
    Dim today As Boolean
    Dim Co0kes As Boolean
    Dim Co0kesVer As Boolean
    Dim s2u2 As Boolean
    Dim dot As Boolean
    Dim dotsize As String
    Dim Zoom As Integer
    Dim map As String
    Dim colorM As String
    Dim land As String
    Dim landco As String
    Dim lands2u2 As String
    Dim port As String
    Dim lock As String
    Dim mapx As String
    Dim CellTowerInfo As RILCELLTOWERINFO
    Dim gLocation As GeoLocation
    Dim Plat As String
    Dim Plong As String
    Dim Loc As String
    Dim Name As String
    Dim automatic As Boolean
    Dim min As Double
    ''' <summary>
    ''' Fixed target for the portrait image when the Sense option is on.
    ''' </summary>
    Dim NewCopy As String = "\Windows\HomeBackground.img"
    ''' <summary>
    ''' NewCopy1 to NewCopy4 are the four Today/start watermark paths. Load builds them from the
    ''' resolution, for example stwater_240_320.jpg and stwater_320_240.jpg.
    ''' </summary>
    Dim NewCopy1 As String
    Dim NewCopy2 As String
    Dim NewCopy3 As String
    Dim NewCopy4 As String
    Const WM_WININICHANGE = &H1A
    Public Declare Function SendMessage Lib "coredll.dll" _
        (ByVal hWnd As IntPtr, ByVal Msg As Int32, ByVal wParam _
        As Int32, ByVal lParam As Int32) As IntPtr
    Public Structure SYSTEMTIME
        Public wYear As Short
        Public wMonth As Short
        Public wDayOfWeek As Short
        Public wDay As Short
        Public wHour As Short
        Public wMinute As Short
        Public wSecond As Short
        Public wMilliseconds As Short
    End Structure
    Private Declare Function GetDesktopWindow Lib "coredll.dll" () As Int32
    Public Declare Function CeRunAppAtTime Lib "coredll" (ByVal AppName As String, ByRef ExecTime As SYSTEMTIME) As Boolean
    Private executablePath As String = System.IO.Path.GetDirectoryName( _
  System.Reflection.Assembly.GetExecutingAssembly().Location) & Path.DirectorySeparatorChar

    Dim hWnd As Integer
    Public SPI_SETDESKTOPWALLPAPER As Int32 = &HF2
    Private NewDate As Date
    Private wakeuptime As SYSTEMTIME
    ''' <summary>
    ''' Fetches url and writes the raw bytes to FileName plus ".gif" next to the executable. The
    ''' extension is fixed, so the name does not reflect the actual image format.
    ''' </summary>
    Private Sub DownImg(ByVal url As String, ByVal FileName As String)
        Dim objRequest As HttpWebRequest
        Dim objResponse As HttpWebResponse
        Dim buffer() As Byte
        Dim objStream As Stream
        Dim objfilestream As FileStream
        Dim iBytesRead As Integer
        Dim iBytesLeft As Integer
        Dim length As Integer
        objRequest = HttpWebRequest.Create(url)
        objResponse = objRequest.GetResponse
        objStream = objResponse.GetResponseStream()
        length = objResponse.ContentLength
        If length < 1 Then length = 1024 * 1024
        ' ReDim takes an upper bound, so the buffer holds length + 1 bytes. With no usable
        ' ContentLength, at most 1 MiB + 1 byte is read and saved.
        ReDim buffer(length)
        iBytesLeft = buffer.Length
        ' Reads until the stream ends or the buffer is full. Any data beyond the buffer size is
        ' not read, and only the iBytesRead bytes actually received are saved.
        Do While iBytesLeft > 0
            Dim iBytesJustRead As Integer = objStream.Read _
                (buffer, iBytesRead, iBytesLeft)
            If iBytesJustRead = 0 Then Exit Do
            iBytesRead += iBytesJustRead
            iBytesLeft -= iBytesJustRead
        Loop
        objfilestream = New FileStream(executablePath & FileName & ".gif" _
            , FileMode.Create, FileAccess.Write)
        objfilestream.Write(buffer, 0, iBytesRead)
        objStream.Close()
        objfilestream.Close()
    End Sub
    ''' <summary>
    ''' Runs once per launch and leaves nothing behind in memory. When a location lookup or a
    ''' download throws, it returns before ChangeWall, so the wallpaper is not changed that run.
    ''' </summary>
    Public Sub Main()
        Call Load()
        Try
            ' Removes the previous run's PNGs. Any failure here is ignored.
            File.Delete(executablePath & "cash.png")
            File.Delete(executablePath & "cash1.png")
        Catch ex As Exception
        End Try
        ' The next run is booked before the location and download steps, so it stays scheduled
        ' even if this run exits early.
        If automatic = True Then
            Call SetTime()
        End If
        Try
            If Loc = "cellid" Then
                GetGPS_CellID()
            End If
            If Loc = "gps" Then
                GetGPS_GPS()
            End If
            If Loc = "name" Then
                GetGPS_Name()
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        Dim locs As String
        ' Coordinates become "lat,long" and a place name is URL-escaped, for example "52.37,4.89"
        ' or "New%20York".
        If Loc <> "name" Then
            locs = Plat.ToString & "," & Plong.ToString
        Else
            locs = Uri.EscapeDataString(Name)
        End If
        Try
            If mapx = "bing" Then
                Dim dots As String
                dots = locs
                ' For Bing, the zoom level becomes a path segment only for coordinates. With a
                ' place name the pushpin is turned off, because dots would hold the escaped name
                ' rather than a point.
                If Loc <> "name" Then
                    locs = locs & "/" & Zoom.ToString
                Else
                    dot = False
                End If
                If dot = True Then
                    DownImg("http://dev.virtualearth.net/REST/v1/Imagery/Map/" & map & "/" & locs & "?mapSize=" & resx & "," & _
                            resy & "&pp=" & dots & ";34;&key=YOUR_BING_MAPS_KEY", "map")
                    ' The second request swaps width and height to get the landscape image, for
                    ' example 320x240 for a 240x320 screen. It is only made when at least one
                    ' landscape target is enabled.
                    If land = True Or landco = True Or lands2u2 = True Then
                        DownImg("http://dev.virtualearth.net/REST/v1/Imagery/Map/" & map & "/" & locs & "?mapSize=" & resy & "," & _
                                resx & "&pp=" & dots & ";34;&key=YOUR_BING_MAPS_KEY", "map1")
                    End If
                Else
                    DownImg("http://dev.virtualearth.net/REST/v1/Imagery/Map/" & map & "/" & locs & "?mapSize=" & resx & "," & _
                            resy & "&key=YOUR_BING_MAPS_KEY", "map")
                    If land = True Or landco = True Or lands2u2 = True Then
                        DownImg("http://dev.virtualearth.net/REST/v1/Imagery/Map/" & map & "/" & locs & "?mapSize=" & resy & "," & _
                                resx & "&key=YOUR_BING_MAPS_KEY", "map1")

                    End If
                End If


            Else
                If dot = True Then
                    ' Google takes the zoom as a query value, and the marker is placed at the same
                    ' locs string used as the center.
                    DownImg("http://maps.google.com/maps/api/staticmap?center=" & locs & "&zoom=" & Zoom.ToString & "&size=" & resx & "x" & _
                            resy & "&maptype=" & map & "&sensor=false" & "&markers=color:" & colorM & "|size:" & dotsize _
                            & "|" & locs, "map")
                    If land = True Or landco = True Or lands2u2 = True Then
                        DownImg("http://maps.google.com/maps/api/staticmap?center=" & locs & "&zoom=" & Zoom.ToString & "&size=" & resy & "x" & _
                            resx & "&maptype=" & map & "&sensor=false" & "&markers=color:" & colorM & "|size:" & dotsize _
                            & "|" & locs, "map1")
                    End If
                Else
                    DownImg("http://maps.google.com/maps/api/staticmap?center=" & locs & "&zoom=" & Zoom.ToString & "&size=" & resx & "x" & _
                            resy & "&maptype=" & map & "&sensor=false", "map")
                    If land = True Or landco = True Or lands2u2 = True Then
                        DownImg("http://maps.google.com/maps/api/staticmap?center=" & locs & "&zoom=" & Zoom.ToString & "&size=" & resy & "x" & _
                                resx & "&maptype=" & map & "&sensor=false", "map1")
                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        Call ChangeWall()
    End Sub
    Private Sub SetTime()
        ' The next run is booked min minutes from now.
        NewDate = Now.AddMinutes(min)
        wakeuptime.wYear = NewDate.Year
        wakeuptime.wMonth = NewDate.Month
        wakeuptime.wDayOfWeek = NewDate.DayOfWeek
        wakeuptime.wDay = NewDate.Day
        wakeuptime.wHour = NewDate.Hour
        wakeuptime.wMinute = NewDate.Minute
        wakeuptime.wSecond = NewDate.Second
        ' Books the running executable itself. wMilliseconds is never set, so it keeps its default
        ' of zero.
        CeRunAppAtTime(Assembly.GetExecutingAssembly().Location, wakeuptime)
    End Sub
    Private Sub GetGPS_CellID()
        ' The exception propagates to the Try in Main, which then skips the wallpaper change.
        If SystemState.PhoneNoService Then Throw New Exception("Phone: NoService")
        CellTowerInfo = CellData.GetCellTowerInfo
        gLocation = GoogleMapsCellService.GetLocation(CellTowerInfo)
        ' Replaces the decimal comma used by some locales so the value works in a URL, for example
        ' "52,37" becomes "52.37".
        Plat = gLocation.Latitude.ToString.Replace(",", ".")
        Plong = gLocation.Longitude.ToString.Replace(",", ".")
    End Sub
    Private Sub GetGPS_GPS()
        ' Uses a position that other code has stored under lat and long in the same key. If either
        ' value is missing, the cell tower lookup is used instead.
        Plat = regkey.GetValue("lat")
        Plong = regkey.GetValue("long")
        If Plat = Nothing Or Plong = Nothing Then
            Call GetGPS_CellID()
        End If
        ' Resets the stored mode, so the next run uses the cell tower unless the setting is
        ' written again.
        regkey.SetValue("Loc", "cellid")
    End Sub
    Private Sub GetGPS_Name()
        ' Nothing is looked up here, because Main uses the stored Name directly. Only the next
        ' run's mode is reset to cellid.
        regkey.SetValue("Loc", "cellid")
    End Sub
    ''' <summary>
    ''' Converts the downloaded GIFs into the cash PNGs and deletes the GIFs. It then applies the
    ''' result to each enabled target in a fixed order: Today, Sense, the CHT/Co0kie home screen,
    ''' and S2U2.
    ''' </summary>
    Private Sub ChangeWall()
        Dim orig As Bitmap = New Bitmap(executablePath & "map.gif")
        ' On screens taller than 640 with Google, a 384-pixel-wide strip starting at x=48 is
        ' stretched to the full size. For example, on WVGA the strip covering x 48 to 431 of the
        ' image fills a 480x800 bitmap.
        If resy > 640 And mapx = "google" Then
            Dim bm = New Bitmap(CInt(resx), CInt(resy))
            Dim gfx As Graphics
            gfx = Graphics.FromImage(bm)
            gfx.Clear(Color.Black)
            gfx.DrawImage(orig, New Rectangle(0, 0, bm.Width, bm.Height), New Rectangle(48, 0, 384, orig.Height), GraphicsUnit.Pixel)
            bm.Save(executablePath & "cash.png", ImageFormat.Png)
            gfx.Dispose()
        Else
            orig.Save(executablePath & "cash.png", ImageFormat.Png)
        End If
        orig.Dispose()
        File.Delete(executablePath & "map.gif")
        If land = True Or landco = True Or lands2u2 = True Then
            orig = New Bitmap(executablePath & "map1.gif")
            ' The landscape image is cropped the same way but vertically, taking rows 48 to 431 at
            ' full width into a resy-by-resx bitmap.
            If resy > 640 And mapx = "google" Then
                Dim bm = New Bitmap(CInt(resy), CInt(resx))
                Dim gfx As Graphics
                gfx = Graphics.FromImage(bm)
                gfx.Clear(Color.Black)
                gfx.DrawImage(orig, New Rectangle(0, 0, bm.Width, bm.Height), New Rectangle(0, 48, orig.Width, 384), GraphicsUnit.Pixel)
                bm.Save(executablePath & "cash1.png", ImageFormat.Png)
                gfx.Dispose()
            Else
                orig.Save(executablePath & "cash1.png", ImageFormat.Png)
            End If
            orig.Dispose()
            File.Delete(executablePath & "map1.gif")
        End If
        If today = True Then
            Call TodayChange()
        End If
        If sense = True Then
            Call SenseChange()
        End If
        If Co0kes = True Then
            Call Co0kieChange()
        End If
        If s2u2 = True Then
            Call S2U2Change()
        End If
    End Sub
    Private Sub TodayChange()
        Try
            ' File.Delete does not throw for a missing file, so this only stops on errors such as
            ' a read-only file. The first such error skips every deletion after it.
            File.Delete("\Windows\stwater_" & resx & "_" & resy & ".png")
            File.Delete("\Windows\stwater_" & resy & "_" & resx & ".png")
            File.Delete("\Windows\tdywater_" & resx & "_" & resy & ".png")
            File.Delete("\Windows\tdywater_" & resy & "_" & resx & ".png")
            File.Delete("\Windows\stwater_" & resx & "_" & resy & ".gif")
            File.Delete("\Windows\stwater_" & resy & "_" & resx & ".gif")
            File.Delete("\Windows\tdywater_" & resx & "_" & resy & ".gif")
            File.Delete("\Windows\tdywater_" & resy & "_" & resx & ".gif")
            File.Delete("\Windows\stwater_" & resx & "_" & resy & ".bmp")
            File.Delete("\Windows\stwater_" & resy & "_" & resx & ".bmp")
            File.Delete("\Windows\tdywater_" & resx & "_" & resy & ".bmp")
            File.Delete("\Windows\tdywater_" & resy & "_" & resx & ".bmp")
            File.Delete("\Windows\stwater_" & resx & "_" & resy & ".jpg")
            File.Delete("\Windows\stwater_" & resy & "_" & resx & ".jpg")
            File.Delete("\Windows\tdywater_" & resx & "_" & resy & ".jpg")
            File.Delete("\Windows\tdywater_" & resy & "_" & resx & ".jpg")
        Catch ex As Exception
        End Try
        Try
            ' The PNG data is copied under .jpg names. The landscape copies depend only on Land,
            ' not on LandCo or Lands2u2.
            File.Copy(executablePath & "cash.png", NewCopy1, True)
            If land = True Then
                File.Copy(executablePath & "cash1.png", NewCopy2, True)
            End If
            File.Copy(executablePath & "cash.png", NewCopy3, True)
            If land = True Then
                File.Copy(executablePath & "cash1.png", NewCopy4, True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & " stwater files in Windows directory is read only!?", MsgBoxStyle.Critical, "Error")
        End Try
        ' nameSuffix is random per run (0 to 999), so this value normally differs from the one
        ' stored by the previous run.
        Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Today\", "Wall", "Map " & map & nameSuffix, Microsoft.Win32.RegistryValueKind.String)
        ' &HFFFF broadcasts to all top-level windows.
        ' Message 15 is WM_PAINT, which asks for a redraw.
        SendMessage(&HFFFF, WM_WININICHANGE, SPI_SETDESKTOPWALLPAPER, 0)
        SendMessage(0, 15, 0, 0)
        hWnd = GetDesktopWindow()
        SendMessage(hWnd, WM_WININICHANGE, SPI_SETDESKTOPWALLPAPER, 0)
        SendMessage(hWnd, 15, 0, 0)
    End Sub
    Private Sub SenseChange()
        ' Only the portrait image is copied to NewCopy. Both registry values get the same "Map"
        ' name plus the random suffix.
        File.Copy(executablePath & "cash.png", NewCopy, True)
        Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "CachedBackgroundPath", "Map " & map & nameSuffix, Microsoft.Win32.RegistryValueKind.String)
        Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "HomeBackgroundPath", "Map " & map & nameSuffix, Microsoft.Win32.RegistryValueKind.String)
    End Sub
    Private Sub Co0kieChange()
        ' Co0kesVer picks the value-name prefix, CHT. when true and Co0kie. otherwise. Both
        ' branches write the same set of values.
        If Co0kesVer = True Then
            ' HomeWidePortrait is only ever cleared and never given a path.
            Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "CHT.Wall.HomeWidePortrait", "", Microsoft.Win32.RegistryValueKind.String)
            ' Each enabled value is first written empty and then written with the image path, so
            ' it always ends up holding the path. Portrait and lock screen use cash.png, and
            ' landscape uses cash1.png.
            If port = True Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "CHT.Wall.HomePortrait", "", Microsoft.Win32.RegistryValueKind.String)
            End If
            If port = True Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "CHT.Wall.HomePortrait", executablePath & "cash.png", Microsoft.Win32.RegistryValueKind.String)
            End If
            If landco = True Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "CHT.Wall.HomeLandscape", "", Microsoft.Win32.RegistryValueKind.String)
            End If
            If landco = True Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "CHT.Wall.HomeLandscape", executablePath & "cash1.png", Microsoft.Win32.RegistryValueKind.String)
            End If
            If lock = True Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "CHT.Wall.Lockscreen", "", Microsoft.Win32.RegistryValueKind.String)
            End If
            If lock = True Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "CHT.Wall.Lockscreen", executablePath & "cash.png", Microsoft.Win32.RegistryValueKind.String)
            End If
        Else
            Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "Co0kie.Wall.HomeWidePortrait", "", Microsoft.Win32.RegistryValueKind.String)
            If port = True Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "Co0kie.Wall.HomePortrait", "", Microsoft.Win32.RegistryValueKind.String)
            End If
            If port = True Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "Co0kie.Wall.HomePortrait", executablePath & "cash.png", Microsoft.Win32.RegistryValueKind.String)
            End If
            If landco = True Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "Co0kie.Wall.HomeLandscape", "", Microsoft.Win32.RegistryValueKind.String)
            End If
            If landco = True Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "Co0kie.Wall.HomeLandscape", executablePath & "cash1.png", Microsoft.Win32.RegistryValueKind.String)
            End If
            If lock = True Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "Co0kie.Wall.Lockscreen", "", Microsoft.Win32.RegistryValueKind.String)
            End If
            If lock = True Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\HTC\Manila\", "Co0kie.Wall.Lockscreen", executablePath & "cash.png", Microsoft.Win32.RegistryValueKind.String)
            End If
        End If
    End Sub
    Private Sub S2U2Change()
        ' Wallpaper is always pointed at cash.png. WallpaperL is pointed at cash1.png only when
        ' the Lands2u2 option is on. Each value is cleared before it is set.
        Registry.SetValue("HKEY_CURRENT_USER\Software\A_C\S2U2\", "Wallpaper", "", Microsoft.Win32.RegistryValueKind.String)
        Registry.SetValue("HKEY_CURRENT_USER\Software\A_C\S2U2\", "Wallpaper", executablePath & "cash.png", Microsoft.Win32.RegistryValueKind.String)
        If lands2u2 = True Then
            Registry.SetValue("HKEY_CURRENT_USER\Software\A_C\S2U2\", "WallpaperL", "", Microsoft.Win32.RegistryValueKind.String)
        End If
        If lands2u2 = True Then
            Registry.SetValue("HKEY_CURRENT_USER\Software\A_C\S2U2\", "WallpaperL", executablePath & "cash1.png", Microsoft.Win32.RegistryValueKind.String)
        End If
    End Sub
    Private Sub Load()
        ' CreateSubKey opens the key if it exists, so the settings from earlier runs are kept.
        ' Every setting below falls back to its default when it is absent.
        regkey = Registry.CurrentUser.CreateSubKey("Software\ZALRELINWallMaps")
        Dim reso As String
        ' The stored value must match one of these names exactly, such as "VGA 480x640". Any other
        ' text leaves resx and resy unset.
        reso = regkey.GetValue("Resolution", "QVGA 240x320")
        If reso = "SQVGA 240x240" Then
            resx = 240
            resy = 240
        End If
        If reso = "SVGA 320x320" Then
            resx = 320
            resy = 320
        End If
        If reso = "QVGA 240x320" Then
            resx = 240
            resy = 320
        End If
        If reso = "QVGA L 320x240" Then
            resx = 320
            resy = 240
        End If
        If reso = "VGA 480x640" Then
            resx = 480
            resy = 640
        End If
        If reso = "WVGA 480x800" Then
            resx = 480
            resy = 800
        End If
        If reso = "WQVGA 240x400" Then
            resx = 240
            resy = 400
        End If
        If reso = "HVGA 320x480" Then
            resx = 320
            resy = 480
        End If
        sense = regkey.GetValue("Sense", False)
        today = regkey.GetValue("Today", True)
        dot = regkey.GetValue("Dot", False)
        dotsize = regkey.GetValue("DotS", "mid")
        Zoom = regkey.GetValue("Zoom", 14)
        map = regkey.GetValue("MapT", "hybrid")
        colorM = regkey.GetValue("DotC", "red")
        Co0kes = regkey.GetValue("Co0kes", False)
        Loc = regkey.GetValue("Loc", "cellid")
        Name = regkey.GetValue("Name", "")
        automatic = regkey.GetValue("Auto", False)
        min = regkey.GetValue("Min", 60)
        land = regkey.GetValue("Land", False)
        landco = regkey.GetValue("LandCo", False)
        port = regkey.GetValue("Port", True)
        lock = regkey.GetValue("Lock", False)
        s2u2 = regkey.GetValue("s2u2", False)
        lands2u2 = regkey.GetValue("Lands2u2", False)
        mapx = regkey.GetValue("mapx", "google")
        Co0kesVer = regkey.GetValue("Co0kesVer", False)
        ' These paths must be built after resx and resy are set, because they embed both the
        ' portrait and landscape orders, for example tdywater_480_800.jpg and
        ' tdywater_800_480.jpg.
        NewCopy1 = "\Windows\stwater_" & resx & "_" & resy & ".jpg"
        NewCopy2 = "\Windows\stwater_" & resy & "_" & resx & ".jpg"
        NewCopy3 = "\Windows\tdywater_" & resx & "_" & resy & ".jpg"
        NewCopy4 = "\Windows\tdywater_" & resy & "_" & resx & ".jpg"
    End Sub
End Module

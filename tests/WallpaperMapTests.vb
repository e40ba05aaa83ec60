' Runs the wallpaper map program as the README starts it, each test with its own registry (a
' scratch HOME), and reads what it wrote.
Public Class WallpaperMapTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh random folder per test instance. Started programs get it as HOME, and Mono keeps the
    ''' current user's registry beneath it, so no test sees another's settings.
    ''' </summary>
    Private ReadOnly home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly folder As String = AppDomain.CurrentDomain.BaseDirectory

    Public Sub New()
        MapStandIn.Proxy()
        MapStandIn.Requests.Clear()
        ' /Windows is emptied for each test, so the today pictures checked later come only from
        ' this run.
        If Directory.Exists("/Windows") Then Directory.Delete("/Windows", True)
        Directory.CreateDirectory("/Windows")
        ' Removing cash.png lets the tests that expect no map see only this run's result.
        File.Delete(Path.Combine(folder, "cash.png"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(home) Then Directory.Delete(home, True)
    End Sub

    ' Writes the settings, each "Name=Value", under HKCU\Software\key.
    Private Sub Settings(ByVal key As String, ByVal ParamArray values() As String)
        key = Path.Combine(home, ".mono/registry/CurrentUser/software", key)
        Directory.CreateDirectory(key)
        ' Each setting is split at '=': "Resolution=HVGA 320x480" gives the name Resolution and
        ' the string value HVGA 320x480; any text after a second '=' is lost.
        File.WriteAllText(Path.Combine(key, "values.xml"), "<values>" & String.Concat(values.Select(Function(setting) _
            "<value name=""" & setting.Split("="c)(0) & """ type=""string"">" & setting.Split("="c)(1) & "</value>")) & "</values>")
    End Sub

    ' Runs a program with the radio seeing tower, and returns what it and what it started print.
    ' Mono now and then dies on exit while it aborts its timer thread, before it saves the
    ' registry; such a run is repeated.
    Private Function Start(ByVal program As String, ByVal tower As String) As String
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(folder, program) & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        info.EnvironmentVariables("HOME") = home
        ' MONO_IOMAP=all makes Mono treat backslash paths and differing letter case as Windows
        ' would, so a \Windows\ path reaches /Windows.
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Without a tower, CELLTOWER stays unset and the phone stub reports no service.
        If tower IsNot Nothing Then info.EnvironmentVariables("CELLTOWER") = tower
        Using running As Process = Process.Start(info)
            ' Standard error is read in the background while standard output is read to its end,
            ' so neither pipe can fill up and stall the program.
            Dim errors As Task(Of String) = running.StandardError.ReadToEndAsync()
            Dim output As String = running.StandardOutput.ReadToEnd()
            running.WaitForExit()
            If Not errors.Result.Contains("Thread was being aborted") Then Return output
        End Using
        ' A repeated run starts with an empty list, so the failed run's URLs are not counted.
        MapStandIn.Requests.Clear()
        Return Start(program, tower)
    End Function

    Private Function Run(ByVal tower As String, ByVal ParamArray values() As String) As String
        Settings("zalrelinwallmaps", values)
        Return Start("WMM Wallpaper Map.exe", tower)
    End Function

    ' A value that the run left in its registry, or Nothing.
    Private Function Value(ByVal key As String, ByVal name As String) As String
        ' The key is lower-cased and its backslashes become slashes to match the folders Settings
        ' writes: Software\ZALRELINWallMaps becomes software/zalrelinwallmaps.
        Dim values As String = Path.Combine(home, ".mono/registry/CurrentUser", key.ToLower().Replace("\", "/"), "values.xml")
        If Not File.Exists(values) Then Return Nothing
        ' SingleOrDefault gives Nothing when no value has that name.
        Return XDocument.Load(values).Root.Elements().Where(Function(v) v.@name = name).Select(Function(v) v.Value).SingleOrDefault()
    End Function

    Private Function Cash(ByVal name As String) As Size
        Using picture As New Bitmap(Path.Combine(folder, name))
            Return picture.Size
        End Using
    End Function

    <Fact>
    Public Sub CellTowerPlacesTheMap()
        Run("262,1,1234,5678")
        ' With only a tower set, the request shows the defaults: zoom 14, size 240x320, hybrid,
        ' sensor=false and no marker.
        Assert.Equal({"http://maps.google.com/maps/api/staticmap?center=52.52,13.405&zoom=14&size=240x320&maptype=hybrid&sensor=false"}, MapStandIn.Requests)
        Assert.Equal(New Size(240, 320), Cash("cash.png"))
    End Sub

    <Fact>
    Public Sub StoredGpsFixIsUsedOnce()
        Run("262,1,1234,5678", "Loc=gps", "lat=48.5", "long=9.25")
        Assert.StartsWith("http://maps.google.com/maps/api/staticmap?center=48.5,9.25&", MapStandIn.Requests.Single())
        ' Once the stored fix has been used, Loc is set back to cellid, so the next run goes by
        ' the tower.
        Assert.Equal("cellid", Value("Software\ZALRELINWallMaps", "Loc"))
    End Sub

    <Fact>
    Public Sub GpsWithoutAStoredFixUsesTheCellTower()
        Run("262,2,40,1001", "Loc=gps", "lat=48.5")
        ' lat without long is not taken as a fix, so the map centres on this tower's place
        ' instead.
        Assert.StartsWith("http://maps.google.com/maps/api/staticmap?center=48.1371,11.5754&", MapStandIn.Requests.Single())
    End Sub

    <Fact>
    Public Sub PlaceNameGetsNoZoomNorPushpin()
        ' No tower means no service, so the place name itself goes into the URL.
        Run(Nothing, "Loc=name", "Name=Berlin", "mapx=bing", "MapT=Road", "Dot=True")
        ' Dot=True adds no pp and no zoom when the map is centred on a name.
        Assert.Equal({"http://dev.virtualearth.net/REST/v1/Imagery/Map/Road/Berlin?mapSize=240,320&key=YOUR_BING_MAPS_KEY"}, MapStandIn.Requests)
        Assert.Equal("cellid", Value("Software\ZALRELINWallMaps", "Loc"))
        Assert.Equal(New Size(240, 320), Cash("cash.png"))
    End Sub

    <Fact>
    Public Sub BingMapHasAPushpinAndALandscapePicture()
        Run("262,1,1234,5678", "mapx=bing", "MapT=Aerial", "Dot=True", "Zoom=12", "Land=True", "Resolution=HVGA 320x480")
        ' Land=True asks for a second picture with width and height swapped: HVGA 320x480 gives
        ' 320,480 for cash.png and 480,320 for cash1.png.
        Assert.Equal({"http://dev.virtualearth.net/REST/v1/Imagery/Map/Aerial/52.52,13.405/12?mapSize=320,480&pp=52.52,13.405;34;&key=YOUR_BING_MAPS_KEY",
                      "http://dev.virtualearth.net/REST/v1/Imagery/Map/Aerial/52.52,13.405/12?mapSize=480,320&pp=52.52,13.405;34;&key=YOUR_BING_MAPS_KEY"}, MapStandIn.Requests)
        Assert.Equal(New Size(320, 480), Cash("cash.png"))
        Assert.Equal(New Size(480, 320), Cash("cash1.png"))
    End Sub

    <Fact>
    Public Sub GoogleMapFor480x800IsStretchedToTheScreen()
        Run("262,1,1234,5678", "Dot=True", "DotC=blue", "DotS=small", "Land=True", "Resolution=WVGA 480x800")
        Assert.Equal({"http://maps.google.com/maps/api/staticmap?center=52.52,13.405&zoom=14&size=480x800&maptype=hybrid&sensor=false&markers=color:blue|size:small|52.52,13.405",
                      "http://maps.google.com/maps/api/staticmap?center=52.52,13.405&zoom=14&size=800x480&maptype=hybrid&sensor=false&markers=color:blue|size:small|52.52,13.405"}, MapStandIn.Requests)
        Assert.Equal(New Size(480, 800), Cash("cash.png"))
        Assert.Equal(New Size(800, 480), Cash("cash1.png"))
    End Sub

    <Fact>
    Public Sub TodayPicturesAreReplacedAndRedrawn()
        File.WriteAllText("/Windows/stwater_240_320.png", "old")
        Dim output As String = Run("262,1,1234,5678", "Land=True")
        ' The old .png today picture is removed, and the .jpg names hold cash.png's bytes
        ' unchanged.
        Assert.False(File.Exists("/Windows/stwater_240_320.png"))
        For Each name As String In {"stwater_240_320.jpg", "tdywater_240_320.jpg"}
            Assert.Equal(File.ReadAllBytes(Path.Combine(folder, "cash.png")), File.ReadAllBytes("/Windows/" & name))
        Next
        For Each name As String In {"stwater_320_240.jpg", "tdywater_320_240.jpg"}
            Assert.Equal(File.ReadAllBytes(Path.Combine(folder, "cash1.png")), File.ReadAllBytes("/Windows/" & name))
        Next
        Assert.StartsWith("Map hybrid", Value("Software\Microsoft\Today", "Wall"))
        Assert.Contains("SendMessage 65535 26 242 0", output)
        Assert.Contains("GetDesktopWindow", output)
    End Sub

    <Fact>
    Public Sub SenseHomeBackgroundIsTheMap()
        ' Today=False keeps the Today wallpaper value unwritten, which the last assert checks.
        Run("262,1,1234,5678", "Sense=True", "Today=False")
        Assert.Equal(File.ReadAllBytes(Path.Combine(folder, "cash.png")), File.ReadAllBytes("/Windows/HomeBackground.img"))
        Assert.StartsWith("Map hybrid", Value("Software\HTC\Manila", "CachedBackgroundPath"))
        Assert.StartsWith("Map hybrid", Value("Software\HTC\Manila", "HomeBackgroundPath"))
        Assert.Null(Value("Software\Microsoft\Today", "Wall"))
    End Sub

    <Theory>
    <InlineData("True", "CHT.Wall.")>
    <InlineData("False", "Co0kie.Wall.")>
    Public Sub Co0kieWallpapersPointAtTheMap(ByVal version As String, ByVal prefix As String)
        Run("262,1,1234,5678", "Co0kes=True", "Co0kesVer=" & version, "LandCo=True", "Lock=True")
        ' The wide portrait entry is cleared to an empty string, while the lock screen points at
        ' the portrait picture.
        Assert.Equal("", Value("Software\HTC\Manila", prefix & "HomeWidePortrait"))
        Assert.Equal(Path.Combine(folder, "cash.png"), Value("Software\HTC\Manila", prefix & "HomePortrait"))
        Assert.Equal(Path.Combine(folder, "cash1.png"), Value("Software\HTC\Manila", prefix & "HomeLandscape"))
        Assert.Equal(Path.Combine(folder, "cash.png"), Value("Software\HTC\Manila", prefix & "Lockscreen"))
    End Sub

    <Fact>
    Public Sub S2U2WallpapersPointAtTheMap()
        Run("262,1,1234,5678", "s2u2=True", "Lands2u2=True")
        Assert.Equal(Path.Combine(folder, "cash.png"), Value("Software\A_C\S2U2", "Wallpaper"))
        Assert.Equal(Path.Combine(folder, "cash1.png"), Value("Software\A_C\S2U2", "WallpaperL"))
    End Sub

    <Fact>
    Public Sub AutoBooksTheNextRun()
        Dim output As String = Run("262,1,1234,5678", "Auto=True", "Min=30")
        ' The output is split on line feeds, and Single demands exactly one booking line.
        Dim booking As String = output.Split({vbLf}, StringSplitOptions.None).Single(Function(line) line.StartsWith("CeRunAppAtTime "))
        Assert.StartsWith("CeRunAppAtTime " & Path.Combine(folder, "WMM Wallpaper Map.exe") & " ", booking)
        Dim booked As Date = Date.Parse(booking.Substring(booking.Length - "yyyy-MM-dd HH:mm:ss".Length))
        ' The booking is made during the run and Now is read after it, so the 29-to-30 minute
        ' window holds as long as the run takes under a minute.
        Assert.InRange(booked, Now.AddMinutes(29), Now.AddMinutes(30))
    End Sub

    <Theory>
    <InlineData(Nothing)>
    <InlineData("1,2,3,4")>
    Public Sub NoPlaceChangesNothing(ByVal tower As String)
        ' Neither case yields a place: Nothing leaves the phone without service, and 1,2,3,4 is a
        ' tower the cell service is expected not to find.
        Run(tower)
        Assert.Empty(MapStandIn.Requests)
        Assert.False(File.Exists(Path.Combine(folder, "cash.png")))
        Assert.Null(Value("Software\Microsoft\Today", "Wall"))
    End Sub

    <Fact>
    Public Sub LauncherStartsTheProgramWhenAutoIsTrue()
        ' The launcher reads its own key, wmmwallmaps, not the wallpaper program's key.
        Settings("wmmwallmaps", "Auto=True")
        Assert.Contains("GetDesktopWindow", Start("WallpaperMap.exe", "262,1,1234,5678"))
        Assert.Equal(New Size(240, 320), Cash("cash.png"))
        Assert.StartsWith("Map hybrid", Value("Software\Microsoft\Today", "Wall"))
    End Sub

    <Theory>
    <InlineData()>
    <InlineData("Auto=False")>
    Public Sub LauncherStartsNothingOtherwise(ByVal ParamArray values() As String)
        Settings("wmmwallmaps", values)
        ' Empty output shows the launcher started nothing that printed.
        Assert.Equal("", Start("WallpaperMap.exe", "262,1,1234,5678"))
        Assert.False(File.Exists(Path.Combine(folder, "cash.png")))
    End Sub

End Class

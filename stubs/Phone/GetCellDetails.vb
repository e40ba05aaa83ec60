' Stand-in for the GetCellDetails library. CellData is the phone's radio: the tower it sees
' comes from the CELLTOWER setting, "country,network,area,cell". GoogleMapsCellService is the
' cell-location service: it looks the tower up in celltowers.txt, beside the program.
Namespace GetCellDetails.Entities

    Public Class RILCELLTOWERINFO
        Public dwMobileCountryCode As Integer
        Public dwMobileNetworkCode As Integer
        Public dwLocationAreaCode As Integer
        Public dwCellID As Integer
    End Class

    Public Class GeoLocation
        Public Latitude As Double
        Public Longitude As Double
    End Class

End Namespace

Namespace GetCellDetails.Business

    Public Class CellData
        Public Shared Function GetCellTowerInfo() As RILCELLTOWERINFO
            Dim numbers() As String = Environment.GetEnvironmentVariable("CELLTOWER").Split(","c)
            Return New RILCELLTOWERINFO With {.dwMobileCountryCode = numbers(0), .dwMobileNetworkCode = numbers(1), _
                                              .dwLocationAreaCode = numbers(2), .dwCellID = numbers(3)}
        End Function
    End Class

    Public Class GoogleMapsCellService
        ' Each line of celltowers.txt: country,network,area,cell,latitude,longitude
        Public Shared Function GetLocation(ByVal tower As RILCELLTOWERINFO) As GeoLocation
            Dim key As String = String.Join(",", tower.dwMobileCountryCode, tower.dwMobileNetworkCode, tower.dwLocationAreaCode, tower.dwCellID) & ","
            For Each line As String In File.ReadAllLines(Path.Combine(Path.GetDirectoryName(GetType(CellData).Assembly.Location), "celltowers.txt"))
                If line.StartsWith(key) Then
                    Dim cells() As String = line.Split(","c)
                    Return New GeoLocation With {.Latitude = Double.Parse(cells(4), Globalization.CultureInfo.InvariantCulture), _
                                                 .Longitude = Double.Parse(cells(5), Globalization.CultureInfo.InvariantCulture)}
                End If
            Next
            Throw New Exception("Cell tower not found: " & key)
        End Function
    End Class

End Namespace

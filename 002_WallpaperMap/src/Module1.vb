' When a per-user registry flag is set, launches the wallpaper map executable in this assembly's
' folder.
Imports System.IO
Imports Microsoft.Win32
Imports System.Data
Imports System.Diagnostics
Imports System.Runtime
Imports System.Convert
Imports System.Reflection


Module Module1
	''' <summary>
	''' The trailing separator lets a file name be appended directly.
	''' </summary>
	Public executablePath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & Path.DirectorySeparatorChar
	Dim regkey As RegistryKey

	Public Sub Main()
		' CreateSubKey creates the key if missing, so "Auto" defaults to False.
		regkey = Registry.CurrentUser.CreateSubKey("Software\WMMWallMaps")
		If regkey.GetValue("Auto", False) = True Then
			Process.Start(executablePath & "WMM Wallpaper Map.exe", "")
		End If
	End Sub
End Module

''' <summary>
''' Names the operating system, for example "Windows Vista 6.0.6002" or "Unix 6.1.0".
''' </summary>
Public Class DetectOS

    Public Shared Function GetOSPlatVerType() As String
        Dim Version As System.OperatingSystem = Environment.OSVersion
        If Version.Platform = PlatformID.Win32NT AndAlso Version.Version.Major = 6 AndAlso Version.Version.Minor = 0 Then
            Return "Windows Vista " & Version.Version.ToString
        End If
        Return Version.VersionString
    End Function

End Class

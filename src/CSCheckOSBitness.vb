Namespace CSCheckOSBitness
    Public Class Program

        ''' <summary>
        ''' The Windows major version: CurrentMajorVersionNumber in the registry where it exists
        ''' (Windows 10 on), else Environment.OSVersion, which tells such a Windows 6.
        ''' </summary>
        Public Shared Function GetOSVersion() As Integer
            Dim oMajor As Object = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "CurrentMajorVersionNumber", Nothing)
            If oMajor IsNot Nothing Then
                Return CInt(oMajor)
            End If
            Return Environment.OSVersion.Version.Major
        End Function

    End Class
End Namespace

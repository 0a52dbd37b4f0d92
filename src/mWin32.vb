''' <summary>
''' Wraps the kernel32 INI profile functions so that callers read and write keys in the file named
''' by the shared ini path. GetINIInt passes -1 as the default, so a missing key yields -1.
''' GetINIString gives the API a 255-character buffer and keeps only the characters the API reports
''' as copied. WriteINIString returns the API's integer result, which is nonzero on success.
''' </summary>
Module mWin32
    Declare Auto Function GetPrivateProfileInt Lib "kernel32" (ByVal lpAppName As String,
        ByVal lpKeyName As String, ByVal nDefault As Integer,
        ByVal lpFileName As String) As Integer

    Declare Auto Function GetPrivateProfileString Lib "kernel32" (ByVal lpAppName As String,
        ByVal lpKeyName As String, ByVal lpDefault As String,
        ByVal lpReturnedString As String, ByVal nSize As Integer,
        ByVal lpFileName As String) As Integer

    Declare Auto Function WritePrivateProfileString Lib "kernel32" (ByVal lpAppName As String,
            ByVal lpKeyName As String, ByVal lpString As String,
            ByVal lpFileName As String) As Integer


    Function GetINIInt(AppName As String, KeyName As String) As Integer
        GetINIInt = GetPrivateProfileInt(AppName, KeyName, -1, ini)
    End Function
    Function GetINIString(AppName As String, KeyName As String) As String
        ' copied counts the characters copied, without the terminating null. Values longer than
        ' 254 characters come back cut, and a missing key gives an empty string.
        Dim buffer As String = Space(255), copied As Integer
        copied = GetPrivateProfileString(AppName, KeyName, String.Empty, buffer, 255, ini)
        GetINIString = buffer.Substring(0, copied)
    End Function
    Function WriteINIString(AppName As String, KeyName As String,
            s As String)
        WriteINIString = WritePrivateProfileString(AppName, KeyName, s, ini)
    End Function
End Module

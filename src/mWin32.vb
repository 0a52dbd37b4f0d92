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


    Function getiniint(AppName As String, KeyName As String) As Integer
        ' A missing key returns -1.
        getiniint = GetPrivateProfileInt(AppName, KeyName, -1, ini)
    End Function
    Function getinistring(AppName As String, KeyName As String) As String
        ' RV counts the characters copied, without the terminating null. Values longer than 254
        ' characters come back cut, and a missing key gives an empty string.
        Dim Dim1 As String = Space(255), RV As Integer, TrimNull As String = ""
        RV = GetPrivateProfileString(AppName, KeyName, TrimNull, Dim1, 255, ini)
        getinistring = Dim1.Substring(0, RV)
    End Function
    Function writeinistring(AppName As String, KeyName As String,
            s As String)
        ' Returns nonzero on success.
        writeinistring = WritePrivateProfileString(AppName, KeyName, s, ini)
    End Function
End Module

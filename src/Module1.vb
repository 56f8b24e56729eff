Module Module1
    ''' <summary>
    ''' ANSI entry points; strings are marshalled in the system code page.
    ''' </summary>
    Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
    Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
    Public R_31 As String = "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer"
    Public OsD_31 As String

    Public Drive_31 As Integer
    Public g10 As String = ""
    Public g9 As String = "0"
    ''' <summary>
    ''' Resolved once from the working directory, not from the program's folder.
    ''' </summary>
    Public FileN As String = (System.IO.Directory.GetCurrentDirectory & "\Настройки.ini")
    ''' <summary>
    ''' The value comes second and the key third, the reverse of the API order.
    ''' </summary>
    Public Sub WS(ByVal Section As String, ByVal Obj As String, ByVal Param As String)
        WritePrivateProfileString(Section, Param, Obj, FileN)
    End Sub

    Public Function RS(ByVal Section As String, ByVal Param As String, ByVal Non As String) As String
        Dim Non_1 As String
        If System.IO.File.Exists(FileN) = False Then
            Return Non
        Else
            ' A 255-character buffer; longer values come back truncated.
            Non_1 = StrDup(255, vbNullChar)
            Dim Lg As Integer
            Lg = GetPrivateProfileString(Section, Param, Non, Non_1, 255, FileN)
            ' Lg is the count of characters copied, so the trailing nulls are dropped.
            If Lg <> 0 Then Non_1 = Left(Non_1, Lg)
            RS = Non_1
        End If
    End Function
    Public L_31 As Integer

    ''' <summary>
    ''' Maps "X:\" or "x:\" to its bit in the policy mask: the letter n places after A gives 2^n, so
    ''' A = 1, D = 2^3 = 8, Z = 2^25 = 33554432.
    ''' </summary>
    Public Function D_31(ByVal D_311 As String) As Integer
        Select Case D_311.ToUpper
            Case "A:\"
                L_31 = 1
            Case "B:\"
                L_31 = 2
            Case "C:\"
                L_31 = 4
            Case "D:\"
                L_31 = 8
            Case "E:\"
                L_31 = 16
            Case "F:\"
                L_31 = 32
            Case "G:\"
                L_31 = 64
            Case "H:\"
                L_31 = 128
            Case "I:\"
                L_31 = 256
            Case "J:\"
                L_31 = 512
            Case "K:\"
                L_31 = 1024
            Case "L:\"
                L_31 = 2048
            Case "M:\"
                L_31 = 4096
            Case "N:\"
                L_31 = 8192
            Case "O:\"
                L_31 = 16384
            Case "P:\"
                L_31 = 32768
            Case "Q:\"
                L_31 = 65536
            Case "R:\"
                L_31 = 131072
            Case "S:\"
                L_31 = 262144
            Case "T:\"
                L_31 = 524288
            Case "U:\"
                L_31 = 1048576
            Case "V:\"
                L_31 = 2097152
            Case "W:\"
                L_31 = 4194304
            Case "X:\"
                L_31 = 8388608
            Case "Y:\"
                L_31 = 16777216
            Case "Z:\"
                L_31 = 33554432
            Case Else
                L_31 = 0
        End Select
        ' Any other text gives 0, the mask of no drive.
        Return L_31
    End Function
End Module

''' <summary>
''' Shares state and helpers with the form that hides drives. WS and RS write and read named keys in
''' an INI file through the Windows profile functions, and RS falls back to its default when the
''' file is missing. DriveBit turns a drive root into its bit in the NoViewOnDrive mask. The drive
''' counts are kept as strings so they pass straight to WS and back from RS.
''' </summary>
Module Module1
    Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
    Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' The form opens this path under HKEY_CURRENT_USER and keeps the NoViewOnDrive mask in it.
    ''' </summary>
    Public PoliciesPath As String = "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer"
    Public SystemDrive As String

    Public LockedDriveBit As Integer
    Public AvailableDriveCount As String = ""
    Public LockedDriveCount As String = "0"
    ''' <summary>
    ''' Built once from the working directory at startup, so the file moves if the program is
    ''' started from another folder.
    ''' </summary>
    Public FileN As String = (System.IO.Directory.GetCurrentDirectory & "\Настройки.ini")
    ''' <summary>
    ''' Value comes before Key here, while the API takes the key first. The call below reorders
    ''' them, so callers pass section, value, key.
    ''' </summary>
    Public Sub WS(ByVal Section As String, ByVal Value As String, ByVal Key As String)
        WritePrivateProfileString(Section, Key, Value, FileN)
    End Sub

    Public Function RS(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Dim Buffer As String
        ' Without the file, the API is not called at all and the default comes back unchanged.
        If System.IO.File.Exists(FileN) = False Then
            Return DefaultValue
        Else
            ' A buffer of 255 null characters gives the ANSI call room for up to 254 characters
            ' plus its terminator.
            Buffer = StrDup(255, vbNullChar)
            Dim Lg As Integer
            Lg = GetPrivateProfileString(Section, Key, DefaultValue, Buffer, 255, FileN)
            ' Lg is the number of characters copied, so cutting to it drops the unused nulls. For
            ' example, "3" gives Lg = 1.
            If Lg <> 0 Then Buffer = Left(Buffer, Lg)
            RS = Buffer
        End If
    End Function
    ''' <summary>
    ''' Holds the result of the latest DriveBit call, and is overwritten on every call.
    ''' </summary>
    Public LastDriveBit As Integer

    ''' <summary>
    ''' Maps "X:\" or "x:\" to its bit in the policy mask: the letter n places after A gives 2^n, so
    ''' A = 1, D = 2^3 = 8, Z = 2^25 = 33554432.
    ''' </summary>
    Public Function DriveBit(ByVal Drive As String) As Integer
        Select Case Drive.ToUpper
            Case "A:\"
                LastDriveBit = 1
            Case "B:\"
                LastDriveBit = 2
            Case "C:\"
                LastDriveBit = 4
            Case "D:\"
                LastDriveBit = 8
            Case "E:\"
                LastDriveBit = 16
            Case "F:\"
                LastDriveBit = 32
            Case "G:\"
                LastDriveBit = 64
            Case "H:\"
                LastDriveBit = 128
            Case "I:\"
                LastDriveBit = 256
            Case "J:\"
                LastDriveBit = 512
            Case "K:\"
                LastDriveBit = 1024
            Case "L:\"
                LastDriveBit = 2048
            Case "M:\"
                LastDriveBit = 4096
            Case "N:\"
                LastDriveBit = 8192
            Case "O:\"
                LastDriveBit = 16384
            Case "P:\"
                LastDriveBit = 32768
            Case "Q:\"
                LastDriveBit = 65536
            Case "R:\"
                LastDriveBit = 131072
            Case "S:\"
                LastDriveBit = 262144
            Case "T:\"
                LastDriveBit = 524288
            Case "U:\"
                LastDriveBit = 1048576
            Case "V:\"
                LastDriveBit = 2097152
            Case "W:\"
                LastDriveBit = 4194304
            Case "X:\"
                LastDriveBit = 8388608
            Case "Y:\"
                LastDriveBit = 16777216
            Case "Z:\"
                LastDriveBit = 33554432
            Case Else
                LastDriveBit = 0
        End Select
        ' Any other text gives 0, the mask of no drive.
        Return LastDriveBit
    End Function
End Module

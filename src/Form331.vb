Imports Microsoft.Win32
Public Class Form331
    Dim PoliciesKey As RegistryKey
    ''' <summary>
    ''' Restores the hidden-drive count from the settings file; LockedDriveCount stays "0" when the
    ''' file is absent.
    ''' </summary>
    Private Sub Form331_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LockedDriveCount = RS("Глобальные настройки", "Количество заблокированных локальных дисков", LockedDriveCount)
        Timer1.Start()
        For Each DriveName As String In Environment.GetLogicalDrives
            Dim Drive As New IO.DriveInfo(DriveName)
            If Drive.DriveType = IO.DriveType.Removable Or Drive.DriveType = IO.DriveType.Fixed Then
                ' Items.Add returns the new item's index, so one more than it is the count so far:
                ' C:\ and D:\ give 2.
                AvailableDriveCount = comboBox1.Items.Add(DriveName) + 1
            End If
        Next DriveName
        WS("Глобальные настройки", AvailableDriveCount, "Количество доступных локальных дисков")
        ' At least one fixed or removable drive must be listed, or index 0 does not exist.
        comboBox1.SelectedIndex = 0
        comboBox1.Text = comboBox1.SelectedItem.ToString
    End Sub
    Private Sub b1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b1.Click
        ' GetPathRoot gives a form such as "C:\", the same form as the list items, so the system
        ' drive is refused below, whatever the case of the letter typed.
        SystemDrive = System.IO.Path.GetPathRoot(Environment.SystemDirectory)
        If comboBox1.Text.Length > 0 Then
            If SystemDrive <> comboBox1.Text.ToUpper Then
                LockedDriveBit = DriveBit(comboBox1.Text)
                ' CreateSubKey opens the policies key for writing, and creates it where it is missing.
                PoliciesKey = Registry.CurrentUser.CreateSubKey(PoliciesPath)
                ' The drive's bit is added to the stored mask, so drives hidden before stay hidden.
                PoliciesKey.SetValue("NoViewOnDrive", PoliciesKey.GetValue("NoViewOnDrive", 0) Or LockedDriveBit, Microsoft.Win32.RegistryValueKind.DWord)
                PoliciesKey.Close()
                WS("Глобальные настройки", comboBox1.Text, "Локальный диск успешно заблокирован")
                ' LockedDriveCount is a string; "2" + 1 converts to the number 3 and back.
                LockedDriveCount = LockedDriveCount + 1
                WS("Глобальные настройки", LockedDriveCount, "Количество заблокированных локальных дисков")
                MessageBox.Show("Локальный диск успешно заблокирован")
                ' Ending explorer lets the changed policy take effect when the shell starts again.
                For Each proc As Process In Process.GetProcessesByName("explorer")
                    proc.Kill()
                Next
            Else
                MessageBox.Show("Не может быть заблокированным (содержит операционную систему)", "Master Car")
            End If

        Else
            MessageBox.Show("Выберите локальный диск для блокировки")
        End If

    End Sub

    Private Sub b2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b2.Click
        If LockedDriveCount = "0" Then
            MessageBox.Show("Выбранный локальный диск не заблокирован")
        Else
            ' With no saved entry RS returns its empty default, which no drive matches.
            If comboBox1.Text = RS("Глобальные настройки", "Локальный диск успешно заблокирован", "") Then
                PoliciesKey = Registry.CurrentUser.CreateSubKey(PoliciesPath)
                ' Only this drive's bit leaves the mask; the value goes with the last bit.
                If PoliciesKey.GetValue("NoViewOnDrive") IsNot Nothing Then
                    Dim Mask As Integer = PoliciesKey.GetValue("NoViewOnDrive") And Not DriveBit(comboBox1.Text)
                    If Mask = 0 Then PoliciesKey.DeleteValue("NoViewOnDrive") Else PoliciesKey.SetValue("NoViewOnDrive", Mask, Microsoft.Win32.RegistryValueKind.DWord)
                    MessageBox.Show("Локальный диск успешно разблокирован")
                    WS("Глобальные настройки", comboBox1.Text, "Локальный диск успешно заблокирован разблокирован")
                    WS("Глобальные настройки", "", "Локальный диск успешно заблокирован")
                    LockedDriveCount = LockedDriveCount - 1
                    WS("Глобальные настройки", LockedDriveCount, "Количество заблокированных локальных дисков")

                    For Each proc As Process In Process.GetProcessesByName("explorer")
                        proc.Kill()
                    Next
                End If
                PoliciesKey.Close()
            Else
                MessageBox.Show("Выбранный локальный диск не заблокирован")
            End If
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Refreshes on every tick, since LockedDriveCount changes in the click handlers.
        Label4.Text = "Количество заблокированных локальных дисков: " & LockedDriveCount
    End Sub

    Private Sub Х_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Х.Click
        Me.Close()
    End Sub
End Class

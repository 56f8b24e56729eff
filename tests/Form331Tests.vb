Imports Microsoft.Win32
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' Tests Form331 from the outside by preparing its inputs and then checking what it left behind.
''' Before each run they rewrite the settings file through WS and the policies key under HKCU at
''' PoliciesPath. They then show the form or run the whole application, drive its controls by name,
''' and read the results back through RS and the registry. Shared state is reset at the start of
''' every test rather than cleaned up afterwards, so each test depends on Settings or Hide running
''' before the form does.
''' </summary>
Public Class Form331Tests
    Private Const Section As String = "Глобальные настройки"
    Private Const LockedCount As String = "Количество заблокированных локальных дисков"

    ''' <summary>A new settings file that says how many drives are locked.</summary>
    Private Shared Sub Settings(ByVal locked As String)
        ' Deleting FileN first means the file then holds only the count, and every other key reads
        ' back as RS's default.
        IO.File.Delete(FileN)
        ' WS takes the value before the key, so this stores locked under LockedCount.
        WS(Section, locked, LockedCount)
    End Sub

    Private Shared Function Shown(ByVal locked As String) As Form331
        Settings(locked)
        ' Takes the My.Forms default instance, which is recreated after an earlier test has closed
        ' and disposed it.
        Dim form As Form331 = Global.WindowsApplication1.My.MyProject.Forms.Form331
        form.Show()
        Return form
    End Function

    Private Shared Function Find(ByVal form As Form, ByVal name As String) As Control
        ' Searches nested controls too, and throws if no control has that name.
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>A new policies key that hides the drives of the mask.</summary>
    Private Shared Function Hide(ByVal mask As Integer) As RegistryKey
        ' Passing False makes the delete succeed quietly when the key does not exist yet.
        Registry.CurrentUser.DeleteSubKeyTree(PoliciesPath, False)
        Dim policies As RegistryKey = Registry.CurrentUser.CreateSubKey(PoliciesPath)
        ' A mask of 0 leaves the key present but without NoViewOnDrive.
        If mask <> 0 Then policies.SetValue("NoViewOnDrive", mask, RegistryValueKind.DWord)
        Return policies
    End Function

    ''' <summary>
    ''' With the settings naming D:\ as the locked drive, types D:\ into the list and presses
    ''' Разблокировать, closing the message box that follows.
    ''' </summary>
    Private Shared Function UnlockD(ByVal locked As String) As RegistryKey
        Dim form As Form331 = Shown(locked)
        WS(Section, "D:\", "Локальный диск успешно заблокирован")
        Find(form, "comboBox1").Text = "D:\"
        ' The click can block in a modal message box, so this timer ticks inside that box's
        ' message loop. It closes every open form except the test form, letting PerformClick
        ' return.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If box IsNot form Then box.Close()
                                    Next
                                End Sub
        closer.Start()
        CType(Find(form, "b2"), Button).PerformClick()
        closer.Dispose()
        form.Close()
        ' Read back whatever the click left, which is Nothing if the policies key is gone.
        Return Registry.CurrentUser.OpenSubKey(PoliciesPath)
    End Function

    <Fact>
    Public Sub Start_ListsTheDrivesAndShowsTheLockedCount()
        Settings("2")
        Dim items As String() = Nothing, selected As Integer, label As String = Nothing
        ' Main does not return while the form is open. This timer waits until a form exists and
        ' Label4 no longer begins with an asterisk, records the controls, and closes the form so
        ' Main can return.
        Dim watcher As New Timer With {.Interval = 50}
        AddHandler watcher.Tick, Sub()
                                     Dim form As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault()
                                     If form Is Nothing OrElse Find(form, "Label4").Text.StartsWith("*") Then Return
                                     watcher.Stop()
                                     Dim list As ComboBox = Find(form, "comboBox1")
                                     items = list.Items.Cast(Of String).ToArray()
                                     selected = list.SelectedIndex
                                     label = Find(form, "Label4").Text
                                     form.Close()
                                 End Sub
        watcher.Start()
        Global.WindowsApplication1.My.MyApplication.Main(New String() {})
        ' Fixed and removable drives in DriveInfo order are what the list should hold.
        Dim drives = IO.DriveInfo.GetDrives().Where(Function(d) d.DriveType = IO.DriveType.Fixed Or d.DriveType = IO.DriveType.Removable).Select(Function(d) d.Name).ToArray()
        Assert.Equal(drives, items)
        Assert.Equal(0, selected)
        Assert.Equal(CStr(drives.Length), RS(Section, "Количество доступных локальных дисков", ""))
        Assert.Equal(LockedCount & ": 2", label)
    End Sub

    <Fact>
    Public Sub Close_ClosesTheForm()
        Dim form As Form331 = Shown("0")
        CType(Find(form, "Х"), Button).PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub Unlock_ClearsTheDrivesBitAndRemovesThePolicyWithTheLast()
        ' 8 Or 16 = 24 sets the bits for D and E. Unlocking D clears 8, leaving 16, and the count
        ' drops from 2 to 1.
        Hide(8 Or 16)
        Assert.Equal(16, UnlockD("2").GetValue("NoViewOnDrive"))
        Assert.Equal("1", RS(Section, LockedCount, ""))

        ' With only D's bit set, clearing it leaves 0, so the value is deleted. D:\ is then
        ' recorded under the key with " разблокирован" appended, and the count drops from 1 to 0.
        Hide(8)
        Assert.Null(UnlockD("1").GetValue("NoViewOnDrive"))
        Assert.Equal("D:\", RS(Section, "Локальный диск успешно заблокирован разблокирован", ""))
        Assert.Equal("0", RS(Section, LockedCount, ""))
    End Sub

    <Fact>
    Public Sub Unlock_WithNoDriveLockedChangesNothing()
        Hide(8)
        ' With a locked count of 0 nothing changes, and the key stays absent, so RS returns the
        ' supplied default.
        Assert.Equal(8, UnlockD("0").GetValue("NoViewOnDrive"))
        Assert.Equal("нет", RS(Section, "Локальный диск успешно заблокирован разблокирован", "нет"))
        Assert.Equal("0", RS(Section, LockedCount, ""))
    End Sub

    <Fact>
    Public Sub Unlock_WithoutThePolicyKeyOrValueChangesNothing()
        Registry.CurrentUser.DeleteSubKeyTree(PoliciesPath, False)
        UnlockD("1")
        Assert.Equal("1", RS(Section, LockedCount, ""))

        ' The key exists but holds only an unrelated value, which must survive untouched.
        Hide(0).SetValue("NoDriveTypeAutoRun", 145, RegistryValueKind.DWord)
        Assert.Equal(145, UnlockD("1").GetValue("NoDriveTypeAutoRun"))
        Assert.Equal("1", RS(Section, LockedCount, ""))
    End Sub
End Class

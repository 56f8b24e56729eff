Imports WindowsApplication1
Imports Xunit

''' <summary>
''' Checks the settings helpers RS and WS against a fresh file, and checks DriveBit's mapping from
''' drive letters to bits.
''' </summary>
Public Class SettingsTests
    Private Const Section As String = "Глобальные настройки"

    <Fact>
    Public Sub RS_ReadsWhatWSWroteAndTheDefaultWithoutAFile()
        IO.File.Delete(FileN)
        Assert.Equal("0", RS(Section, "Количество заблокированных локальных дисков", "0"))

        ' WS takes the section, then the value, then the key.
        WS(Section, "D:\", "Локальный диск успешно заблокирован")
        WS(Section, "1", "Количество заблокированных локальных дисков")
        Assert.Equal("D:\", RS(Section, "Локальный диск успешно заблокирован", "нет"))
        Assert.Equal("1", RS(Section, "Количество заблокированных локальных дисков", "0"))

        ' Overwriting one key leaves the other key's value in place.
        WS(Section, "E:\", "Локальный диск успешно заблокирован")
        Assert.Equal("E:\", RS(Section, "Локальный диск успешно заблокирован", "нет"))
        Assert.Equal("1", RS(Section, "Количество заблокированных локальных дисков", "0"))
        ' Keys match by whole name, so a prefix of a stored key, or the same key in another
        ' section, gives the default.
        Assert.Equal("нет", RS(Section, "Локальный диск", "нет"))
        Assert.Equal("нет", RS("Другой раздел", "Локальный диск успешно заблокирован", "нет"))
    End Sub

    <Fact>
    Public Sub DriveBit_GivesTheDrivesBitAndNoneForOtherText()
        ' The bit doubles per letter from A = 1, so D = 2^3 = 8 and Z = 2^25 = 33554432.
        Assert.Equal(1, DriveBit("A:\"))
        Assert.Equal(33554432, DriveBit("Z:\"))
        Assert.Equal(8, DriveBit("D:\"))
        Assert.Equal(0, DriveBit("/"))
    End Sub
End Class

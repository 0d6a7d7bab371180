Imports System.Xml.Serialization
Imports PelveNex.Util
Imports Xunit

Public Class SettingUtilTests

    <XmlRoot("TestSetting")>
    Public Class WrittenSetting
        Public Property Value As String
    End Class

    ''' <summary>
    ''' Every SettingUtil(Of T) shares one data.xml, so a second type reads what the first saved.
    ''' </summary>
    <XmlRoot("TestSetting")>
    Public Class ReadSetting
        Public Property Value As String
    End Class

    <Fact>
    Public Sub SavedSettingIsReadBack()
        Dim value As String = Guid.NewGuid().ToString()
        Dim writer = SettingUtil(Of WrittenSetting).GetInstance()
        writer.Setting.Value = value
        writer.SaveSetting()

        Assert.Equal(value, SettingUtil(Of ReadSetting).GetInstance().Setting.Value)
    End Sub
End Class

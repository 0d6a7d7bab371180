Imports PelveNex.Util
Imports Xunit

Public Class XmlMessageUtilTests

    <Fact>
    Public Sub MessageComesInTheLanguageSetAndIsFormatted()
        ' SetLanguage matches the Label, not the Id, so the Japanese file is chosen by its label.
        XmlMessageUtil.SetLanguage("日本語")
        Assert.Equal("こんにちは", "Greeting".GetMessageAsAid())
        ' String.Format fills the message's placeholders from the arguments 2 and 3.
        Assert.Equal("3件中2件完了", "Count".GetMessageAsAid(2, 3))
    End Sub

    <Fact>
    Public Sub UnknownIdComesBackAsItIs()
        Assert.Equal("NoSuchMessage", "NoSuchMessage".GetMessageAsAid())
    End Sub

    <Fact>
    Public Sub LanguagesAreListedByIdAndUnknownLabelFallsBackToTheFirst()
        Dim languages = XmlMessageUtil.GetLanguages()
        Assert.Equal({"en", "ja"}, languages.Keys.ToArray())
        Assert.Equal("日本語", languages("ja").Label)
        ' Nothing matches no label, so the first file listed, en, becomes current.
        XmlMessageUtil.SetLanguage(Nothing)
        Assert.Equal("Hello", "Greeting".GetMessageAsAid())
    End Sub
End Class

Imports System.Windows.Forms

Public Class TranslatorTests

    <Fact>
    Public Sub ToggleShowsAndSavesEnabled()
        ' The checkbox starts out matching the saved "enabled" value, which is stored as Boolean
        ' text such as "True" or "False".
        Dim toggle As CheckBox = Find(OpenPage("Translator"), "enableTranslationCheckBox")
        Assert.Equal("Translator", IconOf("Translator").Title)
        Assert.Equal(CBool(SavedElement("Translator", "enabled").InnerText), toggle.Checked)

        ' Flipping the box must save the new value at once, change its caption to On or Off, and
        ' be read back by a freshly built page.
        toggle.Checked = Not toggle.Checked
        Assert.Equal(toggle.Checked.ToString, SavedElement("Translator", "enabled").InnerText)
        Assert.Equal(If(toggle.Checked, "On", "Off"), toggle.Text)
        Assert.Equal(toggle.Checked, CType(Find(NewPage("Translator"), "enableTranslationCheckBox"), CheckBox).Checked)
        ' A second flip returns the setting to where the test found it.
        toggle.Checked = Not toggle.Checked
        Assert.Equal(toggle.Checked.ToString, SavedElement("Translator", "enabled").InnerText)
        Assert.Equal(If(toggle.Checked, "On", "Off"), toggle.Text)
    End Sub

    <Fact>
    Public Sub HoverShowsHelp()
        Dim page As Control = IconOf("Translator").Page
        ' Hovering the page and then the checkbox should each put its own help text in the
        ' settings panel.
        Raise(page, "MouseEnter")
        Assert.Equal("Turn translation on or off.", Engine.SettingsPanel.Information)
        Raise(Find(page, "enableTranslationCheckBox"), "MouseEnter")
        Assert.Equal("When on, translation is enabled.", Engine.SettingsPanel.Information)
    End Sub

End Class

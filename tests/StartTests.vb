Imports Xunit

Public Class StartTests
    Inherits ProgramTest

    <Fact>
    Public Sub StartRestoresWindowSizeAndListsRunValues()
        ' This is stored under the settings key that ProgramTest empties before each test and
        ' restores after it.
        SaveSetting("StartUpAdmin", "Settings", "FormSize", "700,450")
        SetRunValue("StartUpAdminTestA", "/opt/a --min")

        RunProgram(
            Sub(window)
                Assert.Equal(New Drawing.Size(700, 450), window.Size)
                Dim item = Find(window, "StartUpAdminTestA")
                Assert.True(item.Checked)
                Assert.Equal("GroupRegistry", item.Group.Name)
                Assert.Equal("/opt/a --min", item.SubItems(1).Text)
                Assert.Equal("HKEY_CURRENT_USER\" & RunKey, item.SubItems(2).Text, ignoreCase:=True)
            End Sub)
        ' Exactly one box appears at start, an error from loading the active items, yet the Run
        ' value above is still listed.
        Assert.StartsWith("Error has occured in LoadActiveItems", Boxes.Single())
    End Sub
End Class

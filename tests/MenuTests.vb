Imports System.IO
Imports Xunit

''' <summary>The list's context menu and the Help menu.</summary>
Public Class MenuTests
    Inherits ProgramTest

    ''' <summary>
    ''' Every test here starts with two Run-key entries and one Startup-folder file in history; the
    ''' Q command quotes a path with spaces and adds an argument.
    ''' </summary>
    Public Sub New()
        WriteHistory(RegistryItem("StartUpAdminTestR", "/opt/r --min"), StartUpItem("tool.sh", inTrash:=False),
                     RegistryItem("StartUpAdminTestQ", """/opt/My Apps/q.exe"" /min"))
    End Sub

    ''' <summary>Shows the menu over the list, as a right click does, and closes it again.</summary>
    Private Shared Sub OpenMenu(ByVal window As frmMain)
        ' The enabled states the tests assert are the ones set while the menu was shown over the
        ' list with the current selection.
        window.mnuList.Show(window.LIST, Drawing.Point.Empty)
        window.mnuList.Close()
    End Sub

    Private Shared Sub SelectItem(ByVal window As frmMain, ByVal name As String)
        ' History entries are only listed in view 1, and Find throws unless exactly one item has
        ' the name.
        window.txtViewType.SelectedIndex = 1
        Find(window, name).Selected = True
        OpenMenu(window)
    End Sub

    <Fact>
    Public Sub MenuFollowsTheSelection()
        RunProgram(
            Sub(window)
                window.txtViewType.SelectedIndex = 1
                OpenMenu(window)
                ' With nothing selected the whole menu is disabled; a registry item enables the
                ' menu but not Open Item Location, which a Startup-folder item enables.
                Assert.False(window.mnuList.Enabled)
                SelectItem(window, "StartUpAdminTestR")
                Assert.True(window.mnuList.Enabled)
                Assert.False(window.mnuOpenItemLocation.Enabled)
                SelectItem(window, "tool.sh")
                Assert.True(window.mnuOpenItemLocation.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub OpenItemLocationStartsExplorerWithTheFolder()
        ' An Explorer.EXE of the test's own, found first on PATH, writes down the folder it gets.
        Dim bin = Directory.CreateDirectory(Path.Combine(Temp, "bin")).FullName
        ' The script writes its first argument to the opened file; chmod makes it executable, and
        ' PATH is prefixed so this copy is found before any other.
        Dim opened = Path.Combine(bin, "opened")
        File.WriteAllText(Path.Combine(bin, "Explorer.EXE"), "#!/bin/sh" & vbLf & "printf %s ""$1"" > '" & opened & "'" & vbLf)
        Process.Start("chmod", "+x " & bin & "/Explorer.EXE").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))

        RunProgram(
            Sub(window)
                SelectItem(window, "tool.sh")
                window.mnuOpenItemLocation.PerformClick()
            End Sub)
        Dim waited = Stopwatch.StartNew()
        ' The script may still be running after the window has closed, so this polls for a
        ' non-empty file and gives up after 10 s; AndAlso binds tighter than OrElse here.
        Do Until File.Exists(opened) AndAlso New FileInfo(opened).Length > 0 OrElse waited.ElapsedMilliseconds > 10000
            Threading.Thread.Sleep(100)
        Loop
        Assert.Equal(StartUpFolder, File.ReadAllText(opened))
    End Sub

    <Fact>
    Public Sub CopyCommandPutsTheCommandOnTheClipboard()
        RunProgram(
            Sub(window)
                SelectItem(window, "StartUpAdminTestR")
                window.mnuCopyCommandToClipBoard.PerformClick()
                ' The whole stored command, arguments included, goes to the clipboard.
                Assert.Equal("/opt/r --min", Clipboard.GetText())
                Assert.Equal("Command Copied", window.txtAlert.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ShowItemPropertiesEndsInTheProgramsErrorBoxHere()
        RunProgram(
            Sub(window)
                SelectItem(window, "StartUpAdminTestR")
                window.mnuShowItemProperties.PerformClick()
            End Sub)
        Assert.Contains("Cannot open properties dialog for this item", Boxes.Last())
    End Sub

    <Fact>
    Public Sub FindProcessInformationLooksUpTheQuotedProgram()
        ' This Mono cannot open the address, so the program's error box shows the name it looked up.
        RunProgram(
            Sub(window)
                SelectItem(window, "StartUpAdminTestQ")
                window.mnuFindProcessInformation.PerformClick()
            End Sub)
        ' The quoted path is reduced to its file name without extension, which the error text
        ' shows in parentheses.
        Assert.Contains("(q)", Boxes.Last())
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        RunProgram(Sub(window) window.mnuAbout.PerformClick())
        Assert.StartsWith("Version 2.0.0.0", Boxes.Last())
    End Sub
End Class

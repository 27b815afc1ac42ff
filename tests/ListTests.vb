Imports System.IO
Imports Xunit

''' <summary>The list's views, Save, Refresh and the Settings menu.</summary>
Public Class ListTests
    Inherits ProgramTest

    <Fact>
    Public Sub InActiveViewListsTheHistoryUncheckedInItsGroups()
        ' The registry item is only in the history file, not under the Run key, and tool.sh's file
        ' sits in the trash, so both exist only as disabled entries.
        WriteHistory(RegistryItem("StartUpAdminTestR", "/opt/r"), StartUpItem("tool.sh", inTrash:=True))

        RunProgram(
            Sub(window)
                ' Index 1 of the view box lists the history file's entries, each unchecked and
                ' placed in the group named by its group attribute.
                window.txtViewType.SelectedIndex = 1
                Assert.Equal(2, window.LIST.Items.Count)
                Assert.False(Find(window, "StartUpAdminTestR").Checked)
                Assert.Equal("GroupRegistry", Find(window, "StartUpAdminTestR").Group.Name)
                Assert.Equal("GroupStartUp", Find(window, "tool.sh").Group.Name)
            End Sub)
    End Sub

    <Fact>
    Public Sub BothViewListsActiveAndDisabledItems()
        ' The Run value is live and tool.sh exists only in history, so view 2 must show one
        ' checked item and one unchecked item.
        SetRunValue("StartUpAdminTestA", "/opt/a")
        WriteHistory(StartUpItem("tool.sh", inTrash:=True))

        RunProgram(
            Sub(window)
                window.txtViewType.SelectedIndex = 2
                Assert.True(Find(window, "StartUpAdminTestA").Checked)
                Assert.False(Find(window, "tool.sh").Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveDisablesUncheckedItemsAndShowsTheAlertForAWhile()
        SetRunValue("StartUpAdminTestA", "/opt/a")
        WriteHistory(StartUpItem("tool.sh", inTrash:=False))

        RunProgram(
            Sub(window)
                window.txtViewType.SelectedIndex = 2
                Find(window, "StartUpAdminTestA").Checked = False
                window.btnSave.PerformClick()
                Assert.True(window.txtAlert.Visible)
                Assert.Equal("Settings Saved", window.txtAlert.Text)
                ' The body runs on the UI thread, so DoEvents pumps messages until the alert is
                ' hidden; the 6000 ms cap ends the loop if it never hides, and the range then
                ' requires it to stay up between 3.5 and 5 seconds.
                Dim shown = Stopwatch.StartNew()
                Do While window.txtAlert.Visible AndAlso shown.ElapsedMilliseconds < 6000
                    Application.DoEvents()
                Loop
                Assert.InRange(shown.ElapsedMilliseconds, 3500, 5000)
            End Sub)
        ' After the window closes, the value is gone from Run and tool.sh has moved from the
        ' Startup folder to the trash. Both names are in history, sorted because their order in
        ' the file is not asserted.
        Assert.Null(RunValue("StartUpAdminTestA"))
        Assert.False(File.Exists(Path.Combine(StartUpFolder, "tool.sh")))
        Assert.True(File.Exists(Path.Combine(Trash, "tool.sh")))
        Assert.Equal({"StartUpAdminTestA", "tool.sh"}, HistoryNames().OrderBy(Function(name) name))
    End Sub

    <Fact>
    Public Sub SaveRestoresCheckedItemsButLeavesAnExistingValue()
        SetRunValue("StartUpAdminTestE", "/opt/new")
        ' StartUpAdminTestE is live with /opt/new and in history with /opt/old, so a restore must
        ' not overwrite a value already present.
        WriteHistory(RegistryItem("StartUpAdminTestR", "/opt/r"), RegistryItem("StartUpAdminTestE", "/opt/old"), StartUpItem("tool.sh", inTrash:=True))

        RunProgram(
            Sub(window)
                window.txtViewType.SelectedIndex = 1
                For Each item As ListViewItem In window.LIST.Items
                    item.Checked = True
                Next
                window.btnSave.PerformClick()
                ' Every history item was checked and saved, so view 1 has nothing left to list.
                Assert.Equal(0, window.LIST.Items.Count)
            End Sub)
        Assert.Equal("/opt/r", RunValue("StartUpAdminTestR"))
        Assert.Equal("/opt/new", RunValue("StartUpAdminTestE"))
        Assert.True(File.Exists(Path.Combine(StartUpFolder, "tool.sh")))
        Assert.False(File.Exists(Path.Combine(Trash, "tool.sh")))
        Assert.Empty(HistoryNames())
    End Sub

    <Fact>
    Public Sub SaveWithoutKeepingDeletesAndClearsHistoryAndTrash()
        SetRunValue("StartUpAdminTestA", "/opt/a")
        WriteHistory(StartUpItem("tool.sh", inTrash:=False), StartUpItem("old.sh", inTrash:=True))

        RunProgram(
            Sub(window)
                window.txtViewType.SelectedIndex = 2
                ' With this option on before Save, the Run value and tool.sh go away instead of
                ' moving, the history file is removed and the trash, which held old.sh, ends
                ' empty.
                window.mnuDoNotKeepDisabledItems.PerformClick()
                Find(window, "StartUpAdminTestA").Checked = False
                window.btnSave.PerformClick()
            End Sub)
        Assert.Null(RunValue("StartUpAdminTestA"))
        Assert.False(File.Exists(Path.Combine(StartUpFolder, "tool.sh")))
        Assert.False(File.Exists(HistoryFile))
        Assert.Empty(Directory.GetFiles(Trash))
    End Sub

    <Fact>
    Public Sub ClearAllDisabledItemsGoesOnOnlyOnYes()
        WriteHistory(StartUpItem("tool.sh", inTrash:=True))

        RunProgram(
            Sub(window)
                ' Answer is read by the timer that closes message boxes, so it must be set before
                ' each click; the No answer must leave the history file in place.
                Answer = DialogResult.No
                window.mnuClearAllDisabledItems.PerformClick()
                Assert.True(File.Exists(HistoryFile))
                Answer = DialogResult.Yes
                window.mnuClearAllDisabledItems.PerformClick()
            End Sub)
        ' Boxes(1) is the second prompt, the one answered Yes.
        Assert.Equal("This will remove all disabled items from history.Continue?", Boxes(1))
        Assert.False(File.Exists(HistoryFile))
        Assert.Empty(Directory.GetFiles(Trash))
    End Sub

    <Fact>
    Public Sub RefreshReadsTheListAgain()
        RunProgram(
            Sub(window)
                ' The value is written after the list was loaded, so it appears only once Refresh
                ' reads the Run key again.
                SetRunValue("StartUpAdminTestB", "/opt/b")
                Assert.DoesNotContain(window.LIST.Items.Cast(Of ListViewItem)(), Function(item) item.Text = "StartUpAdminTestB")
                window.btnRefresh.PerformClick()
                Assert.True(Find(window, "StartUpAdminTestB").Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub ClosingKeepsSizeColumnsViewAndOptionForTheNextStart()
        ' Both runs share one test, and the settings key is only emptied when the test starts, so
        ' the second run reads what closing the first one stored.
        RunProgram(
            Sub(window)
                window.Size = New Drawing.Size(720, 430)
                window.LIST.Columns(2).Width = 150
                window.txtViewType.SelectedIndex = 1
                window.mnuDoNotKeepDisabledItems.PerformClick()
            End Sub)

        RunProgram(
            Sub(window)
                Assert.Equal(New Drawing.Size(720, 430), window.Size)
                Assert.Equal(150, window.LIST.Columns(2).Width)
                Assert.Equal(1, window.txtViewType.SelectedIndex)
                Assert.True(window.mnuDoNotKeepDisabledItems.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub SavingInTheActiveViewKeepsTheEarlierHistory()
        SetRunValue("StartUpAdminTestA", "/opt/a")
        SetRunValue("StartUpAdminTestB", "/opt/b")

        RunProgram(
            Sub(window)
                ' Two separate saves in the starting view must each add to the history file rather
                ' than replace it.
                Find(window, "StartUpAdminTestA").Checked = False
                window.btnSave.PerformClick()
                Find(window, "StartUpAdminTestB").Checked = False
                window.btnSave.PerformClick()
                Assert.Equal({"StartUpAdminTestA", "StartUpAdminTestB"}, HistoryNames().OrderBy(Function(name) name))
                window.txtViewType.SelectedIndex = 1
                ' Re-enabling A from view 1 writes its command back to Run and drops only A from
                ' history, leaving B.
                Find(window, "StartUpAdminTestA").Checked = True
                window.btnSave.PerformClick()
            End Sub)
        Assert.Equal("/opt/a", RunValue("StartUpAdminTestA"))
        Assert.Equal({"StartUpAdminTestB"}, HistoryNames())
    End Sub

    <Fact>
    Public Sub SavingAnItemThatStaysDisabledKeepsItsTrashCopy()
        WriteHistory(StartUpItem("tool.sh", inTrash:=True))

        RunProgram(
            Sub(window)
                window.txtViewType.SelectedIndex = 1
                ' Saving with tool.sh still unchecked must keep its trash copy, so the later check
                ' and Save can restore it to the Startup folder.
                window.btnSave.PerformClick()
                Assert.True(File.Exists(Path.Combine(Trash, "tool.sh")))
                Find(window, "tool.sh").Checked = True
                window.btnSave.PerformClick()
            End Sub)
        Assert.True(File.Exists(Path.Combine(StartUpFolder, "tool.sh")))
    End Sub
End Class

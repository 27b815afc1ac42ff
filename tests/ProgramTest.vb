Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports Microsoft.Win32
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as its Sub Main does and leaves the machine's registry, settings and files
''' as it found them: the trash folder goes to a temporary AppData, the history file is removed and
''' the Run and settings keys are put back when a test ends.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Private Const SettingsKey As String = "Software\VB and VBA Program Settings\StartUpAdmin\Settings"
    Protected ReadOnly HistoryFile As String = Path.Combine(Application.StartupPath, "disabledItems.xml")
    Protected ReadOnly Temp As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Protected ReadOnly Trash As String = Path.Combine(Temp, "StartUpAdmin", "disableditems")
    Protected ReadOnly StartUpFolder As String = Path.Combine(Temp, "startup")
    ''' <summary>The texts of the message boxes shown, in order, and the button each one gets.</summary>
    Protected ReadOnly Boxes As New List(Of String)
    Protected Answer As DialogResult = DialogResult.OK
    Private ReadOnly saved As New Dictionary(Of String, Dictionary(Of String, Object))
    Private ReadOnly absent As New Dictionary(Of String, String)

    Protected Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Temp)
        Directory.CreateDirectory(StartUpFolder)
        For Each keyName In {RunKey, SettingsKey}
            absent(keyName) = FirstAbsentKey(keyName)
            saved(keyName) = Snapshot(keyName)
        Next
        Using settings = Registry.CurrentUser.OpenSubKey(SettingsKey, True)
            For Each name In If(settings?.GetValueNames(), {})
                settings.DeleteValue(name)
            Next
        End Using
        File.Delete(HistoryFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each keyName In saved.Keys
            Using key = Registry.CurrentUser.CreateSubKey(keyName)
                For Each name In key.GetValueNames().Except(saved(keyName).Keys)
                    key.DeleteValue(name)
                Next
                For Each value In saved(keyName)
                    key.SetValue(value.Key, value.Value)
                Next
            End Using
            If absent(keyName) IsNot Nothing Then Registry.CurrentUser.DeleteSubKeyTree(absent(keyName), False)
        Next
        File.Delete(HistoryFile)
        Directory.Delete(Temp, True)
    End Sub

    Private Shared Function FirstAbsentKey(ByVal keyName As String) As String
        Dim parts = keyName.Split("\"c)
        For count = 1 To parts.Length
            Using key = Registry.CurrentUser.OpenSubKey(String.Join("\", parts, 0, count))
                If key Is Nothing Then Return String.Join("\", parts, 0, count)
            End Using
        Next
        Return Nothing
    End Function

    Private Shared Function Snapshot(ByVal keyName As String) As Dictionary(Of String, Object)
        Using key = Registry.CurrentUser.OpenSubKey(keyName)
            If key Is Nothing Then Return New Dictionary(Of String, Object)
            Return key.GetValueNames().ToDictionary(Function(name) name, Function(name) key.GetValue(name))
        End Using
    End Function

    ''' <summary>
    ''' Runs the program's own My.Application, calls body with the main window once it is shown,
    ''' then closes the window. Message boxes are answered as they appear.
    ''' </summary>
    Protected Sub RunProgram(ByVal body As Action(Of frmMain))
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim window = Global.StartupAdmin.My.MyProject.Forms.frmMain
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick, AddressOf AnswerBoxes
        AddHandler window.Shown,
            Sub() window.BeginInvoke(
                Sub()
                    Try
                        body(window)
                    Catch ex As Exception
                        failure = ExceptionDispatchInfo.Capture(ex)
                    End Try
                    window.Close()
                End Sub)
        closer.Start()
        Call New Global.StartupAdmin.My.MyApplication().Run(New String() {})
        closer.Dispose()
        failure?.Throw()
    End Sub

    Private Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each box In Application.OpenForms.OfType(Of Form)().Where(Function(f) f.Modal AndAlso f.DialogResult = DialogResult.None).ToList()
            Boxes.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.DialogResult = Answer
        Next
    End Sub

    Protected Shared Sub SetRunValue(ByVal name As String, ByVal command As String)
        Using key = Registry.CurrentUser.CreateSubKey(RunKey)
            key.SetValue(name, command)
        End Using
    End Sub

    Protected Shared Function RunValue(ByVal name As String) As Object
        Using key = Registry.CurrentUser.OpenSubKey(RunKey)
            Return key.GetValue(name)
        End Using
    End Function

    ''' <summary>Writes the history file with items of the given groups, as Save writes them.</summary>
    Protected Sub WriteHistory(ParamArray items As XElement())
        Call <StartUpItems><%= items %></StartUpItems>.Save(HistoryFile)
    End Sub

    Protected Shared Function RegistryItem(ByVal name As String, ByVal command As String) As XElement
        Return <Item name=<%= name %> command=<%= command %> location=<%= "HKEY_CURRENT_USER\" & RunKey %> group="GroupRegistry"/>
    End Function

    ''' <summary>An item of the user's Startup folder; its file is made in the folder or in the trash.</summary>
    Protected Function StartUpItem(ByVal name As String, ByVal inTrash As Boolean) As XElement
        Directory.CreateDirectory(Trash)
        File.WriteAllText(Path.Combine(If(inTrash, Trash, StartUpFolder), name), name)
        Return <Item name=<%= name %> command=<%= Path.Combine(StartUpFolder, name) %> location=<%= StartUpFolder %> group="GroupStartUp"/>
    End Function

    Protected Function HistoryNames() As String()
        If Not File.Exists(HistoryFile) Then Return {}
        Return XDocument.Load(HistoryFile).Root.Elements("Item").Select(Function(item) item.@name).ToArray()
    End Function

    Protected Shared Function Find(ByVal window As frmMain, ByVal name As String) As ListViewItem
        Return window.LIST.Items.Cast(Of ListViewItem)().Single(Function(item) item.Text = name)
    End Function
End Class

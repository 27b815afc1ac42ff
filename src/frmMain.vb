' Lists programs that run at startup, read from the Run-style registry keys and from the user and
' common startup folders, in a checkbox ListView where an unchecked item means disabled. Save
' walks the list. Unchecked items lose their registry value, or have their file deleted or moved
' to a trash folder under application data. Checked items are written back or moved back, and the
' unchecked ones are then written to disabledItems.xml so later loads can show them again. Group
' names tie each item to its source and choose the path it takes, while the command and location
' columns carry the full command or file path and the key path or folder. LoadSettings must run
' first because it creates the trash folder and sets the view, which fills the list, and a form
' timer hides short alerts.
Imports System.Xml
Imports System.IO
Imports System.Threading
Imports System.Net.Mail

Public Class frmMain

    ''' <summary>
    ''' Group keys for the ListView: the list's Groups collection is looked up by these names, and
    ''' RemoveItem, RestoreItem and the context menu branch on whether an item's group name equals
    ''' the registry key.
    ''' </summary>
    Private Const m_sGroupRegistry As String = "GroupRegistry"
    Private Const m_sGroupStartUp As String = "GroupStartUp"
    Private Const m_sGroupCommonStartUp As String = "GroupCommonStartUp"

    ''' <summary>
    ''' Holds one Item element per disabled entry; SaveDisabledItems writes it, LoadDisabledItems
    ''' reads it, and ClearDisabledItems and DeleteItem delete it.
    ''' </summary>
    Private m_sdisabledItemsFilePath As String = Application.StartupPath & "\disabledItems.xml"
    ''' <summary>
    ''' Disabled startup-folder files are moved here so RestoreItem can move them back; LoadSettings
    ''' creates the folder if it is missing.
    ''' </summary>
    Private m_sStartUpAdminTrashFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\StartUpAdmin\disableditems"
    ''' <summary>
    ''' Alert starts this timer and its Tick handler stops it and hides txtAlert, so each alert
    ''' stays visible for the Interval set in LoadSettings.
    ''' </summary>
    Private WithEvents m_tim As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Restores window size, column widths, view type and the keep-history option from the per-user
    ''' settings store; on first run the defaults apply, e.g. a 793 by 413 form with columns 101,
    ''' 214 and 426 wide.
    ''' </summary>
    Private Sub LoadSettings()
        Dim aSize() As String
        Dim aColumnsWidth() As String
        Dim ViewType As Integer
        Dim bDoNotKeepDisabledItems As Boolean
        Dim ex As Exception
        Try

            aSize = GetSetting("StartUpAdmin", "Settings", "FormSize", "793,413").Split(",")
            aColumnsWidth = GetSetting("StartUpAdmin", "Settings", "ColumnsWidth", "101,214,426").Split(",")
            ViewType = Val(GetSetting("StartUpAdmin", "Settings", "ViewType", 0))
            ' GetSetting returns text, so the stored True or False written by SaveSettings is
            ' converted to Boolean on assignment.
            bDoNotKeepDisabledItems = GetSetting("StartUpAdmin", "Settings", "DontKeepDisabledItems", False)


            Me.Width = aSize(0)
            Me.Height = aSize(1)
            Me.LIST.Columns(0).Width = Val(aColumnsWidth(0))
            Me.LIST.Columns(1).Width = Val(aColumnsWidth(1))
            Me.LIST.Columns(2).Width = Val(aColumnsWidth(2))

            ' If Startup Folder does not exits then create it
            If Not Directory.Exists(m_sStartUpAdminTrashFolder) Then
                Directory.CreateDirectory(m_sStartUpAdminTrashFolder)
            End If

            ' When this changes the index, SelectedIndexChanged fires and calls LoadList, so the
            ' list is filled here; the trash folder has to exist before that.
            Me.txtViewType.SelectedIndex = ViewType
            Me.mnuDoNotKeepDisabledItems.Checked = bDoNotKeepDisabledItems

            m_tim.Interval = 4000

        Catch ex
            ' Any failure, such as a stored size without a comma, skips every later step, so the
            ' form keeps its designer values and the timer its default interval.
            ShowError("LoadSettings", , ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the same four keys LoadSettings reads, in the comma-separated forms it splits; the
    ''' form's closing handler calls it.
    ''' </summary>
    Private Sub SaveSettings()

        SaveSetting("StartUpAdmin", "Settings", "FormSize", Me.Size.Width & "," & Me.Size.Height)
        SaveSetting("StartUpAdmin", "Settings", "ColumnsWidth", Me.LIST.Columns(0).Width & "," & LIST.Columns(1).Width & "," & LIST.Columns(2).Width)
        SaveSetting("StartUpAdmin", "Settings", "ViewType", txtViewType.SelectedIndex.ToString)
        SaveSetting("StartUpAdmin", "Settings", "DontKeepDisabledItems", mnuDoNotKeepDisabledItems.Checked)

    End Sub

    ''' <summary>
    ''' Wipes the history only when the XML file exists: the file goes first, then every file in the
    ''' trash folder, and a Kill failure such as no matching files is ignored.
    ''' </summary>
    Private Sub ClearDisabledItems()

        Dim item As ListViewItem = Nothing
        Dim ex As Exception


        If File.Exists(m_sdisabledItemsFilePath) Then
            File.Delete(m_sdisabledItemsFilePath)
            Try
                Kill(m_sStartUpAdminTrashFolder & "\*.*")
            Catch ex
                ' No Harm
            End Try


        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch, so unsaved checkbox changes are lost; the combo index maps
    ''' to ViewTypeEnum in declaration order, 0 Active, 1 disabled, 2 Both.
    ''' </summary>
    Private Sub LoadList()
        ' Load disabled Items - disabledItems.xml
        ' Load Active Items
        LIST.Items.Clear()

        Select Case CType(txtViewType.SelectedIndex, ViewTypeEnum)

            Case ViewTypeEnum.Both
                LoadActiveItems()
                LoadDisabledItems()

            Case ViewTypeEnum.Active
                LoadActiveItems()

            ' Index 1, and any index outside the enum, shows only the history.
            Case Else 'ViewTypeEnum.disabled
                LoadDisabledItems()

        End Select


    End Sub

    ''' <summary>
    ''' Adds one item per XML element that has attributes, so the StartUpItems root, having none, is
    ''' skipped; Checked is never set, so these items come in unchecked and stay disabled on the
    ''' next Save.
    ''' </summary>
    Private Sub LoadDisabledItems()

        Dim reader As XmlReader = Nothing
        Dim g As ListViewGroup
        Dim item As ListViewItem
        Dim name As String
        Dim command As String
        Dim loc As String
        Dim ex As Exception
        Dim sGroupName As String

        ' Load disabledItems.xml file
        'no file?
        If Not File.Exists(m_sdisabledItemsFilePath) Then Exit Sub

        Try
            reader = XmlReader.Create(m_sdisabledItemsFilePath)
            Do While (reader.Read())
                If reader.NodeType = XmlNodeType.Element And reader.AttributeCount > 0 Then

                    name = reader.GetAttribute("name")
                    command = reader.GetAttribute("command")
                    loc = reader.GetAttribute("location")
                    sGroupName = reader.GetAttribute("group")

                    ' Column order matches the active loaders (name, command, location), and the
                    ' saved group name puts the item back in its group so RestoreItem later takes
                    ' the registry or file path.
                    item = LIST.Items.Add(name)
                    item.SubItems.Add(command)
                    item.SubItems.Add(loc)

                    ' Loop through Groups to find the right one
                    item.Group = LIST.Groups(sGroupName)
                End If
            Loop
        Catch ex
            ' Errors are shown rather than raised, so a damaged file leaves the list holding the
            ' items read before the failure.
            ShowError("LoaddisabledItems", "Path=" & m_sdisabledItemsFilePath, ex.Message)
        Finally
            reader.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Loads the current-user and local-machine Run, RunOnce, RunServices and RunServicesOnce
    ''' values, then the per-user and common startup folders; every item loaded here starts checked.
    ''' </summary>
    Private Sub LoadActiveItems()
        ' Read all items from StartUp and Registry

        Dim g As ListViewGroup
        Dim item As ListViewItem
        Dim name As String
        Dim command As String
        Dim loc As String
        Dim ex As Exception
        Dim sStartUpfolder As String
        Dim sCommonStartUpFolder As String

        Try
            ' Load Current user registry key
            LoadRegistryKeyItems(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run"))
            ' OpenSubKey returns Nothing for an absent key, and LoadRegistryKeyItems treats that
            ' as nothing to add.
            LoadRegistryKeyItems(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunOnce"))
            LoadRegistryKeyItems(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunServices"))
            LoadRegistryKeyItems(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunServicesOnce"))

            ' Load Current Machine Registry Key
            LoadRegistryKeyItems(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run"))
            LoadRegistryKeyItems(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunOnce"))
            LoadRegistryKeyItems(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunServices"))
            LoadRegistryKeyItems(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunServicesOnce"))


            ' Each folder fills its own group, so file entries can be told from registry ones by
            ' group name alone.
            sStartUpfolder = System.Environment.GetFolderPath(Environment.SpecialFolder.Startup)
            sCommonStartUpFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonStartup)
            LoadStartUpFoldersItems(sStartUpfolder, m_sGroupStartUp)
            LoadStartUpFoldersItems(sCommonStartUpFolder, m_sGroupCommonStartUp)

        Catch ex
            ' A failure part way, such as an unreadable key or folder, skips every later source.
            ShowError("LoadActiveItems", , ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes every unchecked item, whatever its source, as an Item element with name, command,
    ''' location and group attributes; the file is recreated each time, so an entry survives only
    ''' while it is listed unchecked at Save.
    ''' </summary>
    Private Sub SaveDisabledItems()
        ' Loop through items and write each one to the Xml File

        Dim item As ListViewItem = Nothing
        Dim writer As XmlWriter
        Dim ex As Exception

        Try
            writer = XmlWriter.Create(m_sdisabledItemsFilePath)
            writer.WriteStartDocument()
            writer.WriteStartElement("StartUpItems")
            ' Checked items are active and left out, so restoring an item drops it from the
            ' history.
            For Each item In LIST.Items
                If item.Checked = False Then
                    writer.WriteStartElement("Item")
                    WriteXMLSetting(writer, "name", item.Text)
                    WriteXMLSetting(writer, "command", item.SubItems(1).Text)
                    WriteXMLSetting(writer, "location", item.SubItems(2).Text)
                    WriteXMLSetting(writer, "group", item.Group.Name)
                    writer.WriteEndElement()
                End If


            Next
            writer.WriteEndElement()
            writer.WriteEndDocument()

            writer.Flush()
            writer.Close()

        Catch ex
            ' Errors go to the caller; Save's handler reports them.
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Builds the function name, then the non-empty arguments in parentheses and the exception text
    ''' after a brace, each on its own line, e.g. Save, (Item=x), {msg); failures while showing are
    ''' swallowed.
    ''' </summary>
    Private Overloads Sub ShowError(ByVal sFunctionName As String, Optional ByVal sArgs As String = "", Optional ByVal sExMessage As String = "")
        Try
            Dim sMessage As String
            sMessage = "Error has occured in " & sFunctionName
            If sArgs <> "" Then
                sMessage = sMessage & vbNewLine & "(" & sArgs & ")"
            End If

            If sExMessage <> "" Then
                sMessage = sMessage & vbNewLine & "{" & sExMessage & ")"
            End If
            MsgBox(sMessage, MsgBoxStyle.Critical, "Error")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sends the body, prefixed with the OS version string, over SMTP with SSL; any failure is
    ''' swallowed, so callers get no sign of it.
    ''' </summary>
    Private Sub SendMail(ByVal sBody As String)
        Dim Message As New System.Net.Mail.MailMessage

        Try

            Dim mail As New SmtpClient()
            mail.Host = "smtp.gmail.com"
            mail.Port = "587"
            mail.EnableSsl = True
            mail.Credentials = New System.Net.NetworkCredential("sender@mail.example", "YOUR_SMTP_PASSWORD")
            Message.From = New MailAddress("sender@mail.example")
            Message.To.Add(New MailAddress("author@mail.example"))
            Message.Subject = "StartUpAdmin Error"

            Message.Body = "OS=" & System.Environment.OSVersion.VersionString & "<BR>" & "ERROR=" & sBody

            mail.Send(Message)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes one attribute; the writer escapes the value, so commands containing quotes or
    ''' ampersands round-trip through the XML.
    ''' </summary>
    Private Sub WriteXMLSetting(ByVal writer As XmlWriter, ByVal sName As String, ByVal sValue As String)

        writer.WriteStartAttribute(sName)
        writer.WriteValue(sValue)
        writer.WriteEndAttribute()

    End Sub

#Region "Loading Functions"
    ''' <summary>
    ''' Adds each value as a checked registry-group item: value name, its data as the command, and
    ''' the key's full path such as HKEY_CURRENT_USER\Software\...\Run as the location, which the
    ''' registry add and remove methods later split at its first backslash.
    ''' </summary>
    Private Sub LoadRegistryKeyItems(ByVal RegKey As Microsoft.Win32.RegistryKey)
        Dim aValues() As String
        Dim item As ListViewItem
        Dim sValue As String

        If RegKey Is Nothing Then Exit Sub

        aValues = RegKey.GetValueNames

        For Each sValue In aValues
            item = LIST.Items.Add(sValue)
            item.Group = LIST.Groups(m_sGroupRegistry)
            item.SubItems.Add(RegKey.GetValue(sValue))
            item.SubItems.Add(RegKey.ToString)
            item.Checked = True
        Next
        ' The key is closed here, so each caller passes a freshly opened key and does not reuse
        ' it.
        RegKey.Close()

    End Sub

    ''' <summary>
    ''' Adds each file as a checked item, with its full path as the command and its folder as the
    ''' location.
    ''' </summary>
    Private Sub LoadStartUpFoldersItems(ByVal sPath As String, ByVal sGroupName As String)
        ' Load files from startup folder
        Dim files As String()
        Dim f As FileInfo
        Dim item As ListViewItem
        Dim file As String

        files = Directory.GetFiles(sPath)

        'Fill the rest of the files
        For Each file In files
            f = New FileInfo(file)

            ' The equality test skips only files whose attributes are exactly System, Hidden and
            ' Archive together; a file with just Hidden still shows.
            If f.Attributes <> (FileAttributes.System Or FileAttributes.Hidden Or FileAttributes.Archive) Then
                item = LIST.Items.Add(f.Name)
                item.Group = LIST.Groups(sGroupName)
                item.SubItems.Add(f.FullName)
                item.SubItems.Add(f.DirectoryName)
                item.Checked = True
            End If
        Next
    End Sub

#End Region

#Region "Save Functions"

    ''' <summary>
    ''' Deletes the file at the given path and reloads the list whether or not the delete worked; a
    ''' missing path is reported and nothing is reloaded.
    ''' </summary>
    Private Sub RemoveItemFromStartUp(ByVal sItemLocation As String)

        If Not File.Exists(sItemLocation) Then
            MsgBox("Error - " & sItemLocation & " Does not exits!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Try
            File.Delete(sItemLocation)

        Catch ex As Exception
            MsgBox("An error occured while trying to remove item from StartUp." & vbNewLine & ex.Message, MsgBoxStyle.Critical)

        Finally
            LoadList()
        End Try
    End Sub

    ''' <summary>
    ''' True only when the value has non-empty data; a missing value yields Nothing, which VB
    ''' compares equal to an empty string, so that returns False too.
    ''' </summary>
    Private Overloads Function RegistryValueExits(ByVal RegKey As Microsoft.Win32.RegistryKey, ByVal sValue As String) As Boolean
        ' Return true if value exists, if not return false
        If RegKey.GetValue(sValue) <> "" Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Splits the location at its first backslash into hive and subkey, e.g.
    ''' HKEY_LOCAL_MACHINE\Software\Microsoft\Windows\CurrentVersion\Run gives HKEY_LOCAL_MACHINE
    ''' and Software\Microsoft\Windows\CurrentVersion\Run, then writes the command under the item
    ''' name.
    ''' </summary>
    Private Sub AddItemToRegistry(ByVal sItemName As String, ByVal sItemLocation As String, ByVal sItemCommand As String)
        Dim pos As Integer

        pos = InStr(sItemLocation, "\")
        Dim RegKey As Microsoft.Win32.RegistryKey
        ' A location with no backslash gives pos 0, and Mid with length -1 throws outside the Try,
        ' so the error reaches Save's handler.
        Dim Start As String = Mid(sItemLocation, 1, pos - 1)
        Dim Sub_Key As String = Mid(sItemLocation, pos + 1)

        Try

            ' A hive other than these three matches no case and nothing is written.
            Select Case Start

                Case "HKEY_CURRENT_USER"
                    RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Sub_Key, True)
                    ' A value that already has data is left as it is, so restoring never
                    ' overwrites a command set since the item was disabled.
                    If RegistryValueExits(RegKey, sItemName) Then Exit Sub
                    RegKey.SetValue(sItemName, sItemCommand)

                Case "HKEY_LOCAL_MACHINE"
                    RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Sub_Key, True)
                    If RegistryValueExits(RegKey, sItemName) Then Exit Sub
                    RegKey.SetValue(sItemName, sItemCommand)

                Case "HKEY_USERS"
                    RegKey = Microsoft.Win32.Registry.Users.OpenSubKey(Sub_Key, True)
                    If RegistryValueExits(RegKey, sItemName) Then Exit Sub
                    RegKey.SetValue(sItemName, sItemCommand)

            End Select


        Catch ex As Exception
            ShowError("RemoveItemFromResigry", "Name=" & sItemName & ",Location=" & sItemCommand, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Uses the same hive split as AddItemToRegistry, then deletes the named value only if it has
    ''' data, so an already removed value is a no-op.
    ''' </summary>
    Private Sub RemoveItemFromRegistry(ByVal sItemName As String, ByVal sItemLocation As String)

        Dim pos As Integer

        pos = InStr(sItemLocation, "\")
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim Start As String = Mid(sItemLocation, 1, pos - 1)
        Dim Sub_Key As String = Mid(sItemLocation, pos + 1)

        Try

            Select Case Start

                Case "HKEY_CURRENT_USER"
                    RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Sub_Key, True)
                    If RegistryValueExits(RegKey, sItemName) = False Then
                        Exit Sub
                    End If

                    RegKey.DeleteValue(sItemName)

                Case "HKEY_LOCAL_MACHINE"
                    RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Sub_Key, True)
                    If RegistryValueExits(RegKey, sItemName) = False Then
                        Exit Sub
                    End If

                    RegKey.DeleteValue(sItemName)

                Case "HKEY_USERS"
                    RegKey = Microsoft.Win32.Registry.Users.OpenSubKey(Sub_Key, True)
                    If RegistryValueExits(RegKey, sItemName) = False Then
                        Exit Sub
                    End If

                    RegKey.DeleteValue(sItemName)

            End Select
        Catch ex As Exception
            ShowError("RemoveItemFromResigry", "Name=" & sItemName & ",Location=" & sItemLocation, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Disables one item by its group: registry items lose their value, and file items are moved to
    ''' or deleted from the trash folder depending on the keep option.
    ''' </summary>
    Private Sub RemoveItem(ByVal bKeepCopyInTrash As Boolean, ByVal sItemGroup As String, ByVal sItemName As String, ByVal sItemCommand As String, ByVal sItemLocation As String)


        Select Case sItemGroup
            Case m_sGroupRegistry
                RemoveItemFromRegistry(sItemName, sItemLocation)

            Case Else
                ' Keeping: if the file exists move it to Trash Folder, else its trash copy stays
                ' Not keeping: delete it and its trash copy
                If bKeepCopyInTrash Then
                    ' The file path is rebuilt from folder and name; if the file is already gone,
                    ' as for an item disabled in an earlier Save, nothing moves and the trash copy
                    ' from then stays.
                    If File.Exists(sItemLocation & "\" & sItemName) Then File.Move(sItemLocation & "\" & sItemName, m_sStartUpAdminTrashFolder & "\" & sItemName)
                Else

                    ' File.Delete does nothing for a missing file, so this also clears items whose
                    ' file or trash copy is already gone.
                    File.Delete(sItemLocation & "\" & sItemName)
                    File.Delete(m_sStartUpAdminTrashFolder & "\" & sItemName)
                End If
        End Select


    End Sub

    ''' <summary>
    ''' Re-enables one checked item: registry items get their value written back, and file items are
    ''' moved from the trash folder to the full path held in the command column.
    ''' </summary>
    Private Sub RestoreItem(ByVal sItemGroup As String, ByVal sItemName As String, ByVal sItemCommand As String, ByVal sItemLocation As String)


        'Check if Item is in Trash Folder

        Select Case sItemGroup
            Case m_sGroupRegistry
                AddItemToRegistry(sItemName, sItemLocation, sItemCommand)

            Case Else
                ' Check if file is in TrachFolder
                ' If not Exists ,check if it'ts located in startup

                If File.Exists(sItemCommand) Then Exit Sub ' already running
                ' A file still at its startup path, which covers every checked item loaded from a
                ' folder, has already returned above, so only history items move back, and only if
                ' a trash copy was kept.
                If Not File.Exists(m_sStartUpAdminTrashFolder & "\" & sItemName) Then Exit Sub ' Not saved in trash
                ' The command column holds the original full path, set from FileInfo.FullName when
                ' the item was first loaded.
                File.Move(m_sStartUpAdminTrashFolder & "\" & sItemName, sItemCommand)

        End Select

    End Sub

    ''' <summary>
    ''' Applies the checkboxes: unchecked items are removed, checked ones restored, then the history
    ''' is rewritten or wiped and the list reloaded; a file can only be restored if this was True
    ''' when it was disabled.
    ''' </summary>
    Private Sub Save(ByVal bKeepCopyInTrash As Boolean)

        Dim item As ListViewItem = Nothing
        Dim ex As Exception
        Dim sItemCommand As String
        Dim sItemLocation As String
        Dim sItemName As String

        Try
            ' Every listed item is visited, including history entries already disabled, whose
            ' removal finds no value or file left and does nothing.
            For Each item In LIST.Items

                sItemName = item.Text
                sItemCommand = item.SubItems(1).Text
                sItemLocation = item.SubItems(2).Text

                If item.Checked = False Then
                    RemoveItem(bKeepCopyInTrash, item.Group.Name, sItemName, sItemCommand, sItemLocation)
                Else
                    RestoreItem(item.Group.Name, sItemName, sItemCommand, sItemLocation)
                End If

            Next

            If bKeepCopyInTrash Then
                ' The Active view lists none of the history: add it, unchecked, so it is written again.
                If txtViewType.SelectedIndex = ViewTypeEnum.Active Then LoadDisabledItems()
                ' In the disabled or Both view, a history item checked by the user is now left
                ' out, since only unchecked items are written.
                SaveDisabledItems()
            Else
                ' Without keeping, the history file and every trash copy are deleted.
                ClearDisabledItems()
            End If

            ' Reloading shows the sources as they now are after the changes.
            LoadList()

        Catch ex
            ' Show error
            ShowError("Save", If(item Is Nothing, "", "Item=" & item.SubItems(1).Text), ex.Message)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Asks before wiping the history file and every trash copy, then shows the alert and reloads;
    ''' with no history file nothing is asked.
    ''' </summary>
    Private Sub DeleteItem()

        If File.Exists(m_sdisabledItemsFilePath) Then

            If MsgBox("Are you sure you want to remove all disabled items from history?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
                File.Delete(m_sdisabledItemsFilePath)
                Kill(m_sStartUpAdminTrashFolder & "\*.*")
                Alert()
                LoadList()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes the first selected item's command, keeps only the quoted path when it starts with a
    ''' quote, then joins the folder with the file name stripped of arguments and passes that to
    ''' ShowProperties; any exception, including no selection, is reported with the item name.
    ''' </summary>
    Private Sub ShowItemProperties()
        Dim item As ListViewItem = Nothing
        Dim sFile As String

        Try
            item = LIST.SelectedItems(0)
            Dim sFolder, sPath As String

            sPath = item.SubItems(1).Text
            ' A quoted command, e.g. "C:\Program Files\App\tool.exe" /min, keeps only its quoted path.
            If sPath.StartsWith("""") Then sPath = sPath.Split(""""c)(1)
            sFolder = Path.GetDirectoryName(sPath)
            sFile = GetFileNameWithoutArgs(sPath)
            If Not ShowProperties(sFolder & "\" & sFile) Then
                MsgBox("Cannot get properties for this item", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            ShowError("ShowCommandProperties", IIf(item IsNot Nothing, item.Text, ""), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Trims arguments that follow the extension, e.g. C:\App\tool.exe -min gives extension .exe
    ''' -min, its space at index 4, and so tool.exe; with no space in the extension the plain file
    ''' name is returned.
    ''' </summary>
    Private Function GetFileNameWithoutArgs(ByVal sPath As String) As String
        Dim i As Integer
        Dim item As ListViewItem = Nothing
        Dim sName, sExt, sFile, sPosPath As String

        sName = ""
        Try


            sName = Path.GetFileName(sPath)
            sExt = Path.GetExtension(sPath)
            sFile = Path.GetFileNameWithoutExtension(sPath)
            sPosPath = Path.GetDirectoryName(sPath)

            i = sExt.IndexOf(" ")

            If i > -1 Then
                sName = sFile & "." & sExt.Substring(1, i - 1)
            End If

            Return sName

        Catch ex As Exception
            ShowError("GetFileNameWithoutArgs", "File=" & sName, ex.Message)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Shows the default saved message; the timer hides it after its interval.
    ''' </summary>
    Private Overloads Sub Alert()

        txtAlert.Text = "Settings Saved"
        txtAlert.Visible = True
        m_tim.Enabled = True

    End Sub
    ''' <summary>
    ''' Same as the default alert, with caller-supplied text.
    ''' </summary>
    Private Overloads Sub Alert(ByVal sAlert As String)

        txtAlert.Text = sAlert
        txtAlert.Visible = True
        m_tim.Enabled = True

    End Sub

    ''' <summary>
    ''' Copies the first selected item's command as text; with no selection the index throws and an
    ''' error is shown instead.
    ''' </summary>
    Private Sub CopyCommandToClipBoard()
        Try

            Clipboard.SetData("Text", Me.LIST.SelectedItems(0).SubItems(1).Text)
            Alert("Command Copied")
        Catch ex As Exception
            ShowError("Cannot Copy Selected Item", , ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Opens a web lookup for the command's file name without folder or extension, e.g.
    ''' C:\App\tool.exe looks up tool.
    ''' </summary>
    Private Sub FindProcessInformation()
        Dim sItemName As String = ""
        Try
            sItemName = Me.LIST.SelectedItems(0).SubItems(1).Text
            ' A quoted command keeps only its quoted path, as in ShowItemProperties.
            If sItemName.StartsWith("""") Then sItemName = sItemName.Split(""""c)(1)
            sItemName = Path.GetFileNameWithoutExtension(sItemName)
            System.Diagnostics.Process.Start("http://www.processlibrary.com/directory/files/" & sItemName)
        Catch ex As Exception
            ShowError("FindProcessInformation", sItemName, ex.Message)
        End Try
    End Sub

#Region "Events"

    ''' <summary>
    ''' Saves layout and options on each close so LoadSettings restores them next time.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Save Current Settings
        Call SaveSettings()

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Load Current Settings
        Call LoadSettings()

    End Sub

    ''' <summary>
    ''' Opens Explorer on the location column; the path is quoted so a folder with spaces stays one
    ''' argument.
    ''' </summary>
    Private Sub mnuOpenItemLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenItemLocation.Click
        Dim sFolder As String
        Dim item As ListViewItem

        If Me.LIST.SelectedItems.Count = 0 Then
            MsgBox("Please select an item!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        item = Me.LIST.SelectedItems(0)

        ' Open it's location in Explorer
        sFolder = item.SubItems(2).Text

        System.Diagnostics.Process.Start("Explorer.EXE", """" & sFolder & """")

    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox("Copyright 2009 AllaNia - author@mail.example", MsgBoxStyle.Information, "About")
    End Sub

    ''' <summary>
    ''' Reloads for the new view, dropping any unsaved checkbox changes, then moves focus to
    ''' btnFOCUS.
    ''' </summary>
    Private Sub txtViewType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtViewType.SelectedIndexChanged
        LoadList()
        Me.btnFOCUS.Focus()

    End Sub

    Private Sub mnuDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call DeleteItem()
    End Sub

    ''' <summary>
    ''' Disables the whole menu with no selection; otherwise Open location is enabled only for
    ''' non-registry items, whose location is a folder rather than a key path.
    ''' </summary>
    Private Sub mnuList_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuList.Opening
        If Me.LIST.SelectedItems.Count = 0 Then
            mnuList.Enabled = False
            Exit Sub
        Else
            mnuList.Enabled = True
            mnuOpenItemLocation.Enabled = True

        End If

        If Me.LIST.SelectedItems(0).Group.Name <> m_sGroupRegistry Then
            mnuOpenItemLocation.Enabled = True
        Else
            mnuOpenItemLocation.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The menu option is inverted: checked means do not keep, so Save gets False and the history
    ''' is wiped.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Call Save(Not mnuDoNotKeepDisabledItems.Checked)
        ' Runs even when Save reported an error, since Save handles its own exceptions.
        Call Alert()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        LoadList()
    End Sub

    ''' <summary>
    ''' Disabling the timer on its first tick makes each alert hide once.
    ''' </summary>
    Private Sub m_tim_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_tim.Tick

        m_tim.Enabled = False
        txtAlert.Visible = False

    End Sub

    ''' <summary>
    ''' Opens help.htm from the program folder through a file URL; a missing file or handler is
    ''' reported.
    ''' </summary>
    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Dim ex As Exception
        Try
            System.Diagnostics.Process.Start("file:///" & Application.StartupPath & "\help.htm")
        Catch ex
            ShowError("Help.htm", Application.StartupPath & "\help.htm", ex.Message)
        End Try

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        MsgBox("Version 2.0.0.0 {Build April 13 2009} " & vbNewLine & "Copyright - AllaNia (author@mail.example)" & vbNewLine & vbNewLine & "This program is freeware.", MsgBoxStyle.Information)
    End Sub

    Private Sub mnuShowItemProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowItemProperties.Click
        Call ShowItemProperties()
    End Sub

    Private Sub mnuCopyCommandToClipBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyCommandToClipBoard.Click
        Call CopyCommandToClipBoard()
    End Sub

    Private Sub mnuFindProcessInformation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFindProcessInformation.Click
        Call FindProcessInformation()
    End Sub

    ''' <summary>
    ''' Only a Yes answer continues, and saving without keeping applies the current checkboxes and
    ''' wipes the history.
    ''' </summary>
    Private Sub btnClearDisabledItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClearAllDisabledItems.Click
        If MsgBox("This will remove all disabled items from history.Continue?", MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel) <> MsgBoxResult.Yes Then Exit Sub
        Save(False)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim FS As StreamReader
        Dim sLine As String
        Dim item As ListViewItem = LIST.SelectedItems(0)
        Dim sPath As String = item.SubItems(1).Text

        FS = New StreamReader(sPath)
        While FS.Peek <> -1
            sLine = FS.ReadLine
        End While
        FS.Close()

    End Sub

#End Region


#Region "Declarations"


    ''' <summary>
    ''' Values follow the view combo's item order; LoadList casts SelectedIndex to this type and
    ''' Save compares against Active.
    ''' </summary>
    Private Enum ViewTypeEnum
        Active
        disabled
        Both
    End Enum

#End Region

End Class

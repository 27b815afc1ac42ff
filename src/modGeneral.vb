Option Strict On
Option Explicit On 
Imports System.Runtime.InteropServices

Module modGeneral
    ''' <summary>
    ''' Members for working with ShellExecute.
    ''' </summary>
    Private Const SEE_MASK_NOCLOSEPROCESS As Integer = &H40
    Private Const SEE_MASK_INVOKEIDLIST As Integer = &HC
    Private Const SEE_MASK_FLAG_NO_UI As Integer = &H400

    <StructLayout(LayoutKind.Sequential)> _
      Private Structure SHELLEXECUTEINFO
        Dim cbSize As Integer
        Dim fMask As Integer
        Dim hwnd As IntPtr
        Dim lpVerb As String
        Dim lpFile As String
        Dim lpParameters As String
        Dim lpDirectory As String
        Dim nShow As Integer
        Dim hInstApp As IntPtr
        Dim lpIDList As IntPtr
        Dim lpClass As String
        Dim hkeyClass As IntPtr
        Dim dwHotKey As Integer
        Dim hIcon As IntPtr
        Dim hProcess As IntPtr
    End Structure
    Private Declare Function ShellExecuteEx Lib "shell32.dll" (ByRef lpExecInfo As SHELLEXECUTEINFO) As Integer
    ''' <summary>
    ''' Shows properties dialog for specified file or folder
    ''' </summary>
    ''' <returns>Returns wether function was successfull</returns>
    ''' <param name="file">Full path to desired file or folder</param>
    ''' <remarks>Throws exception on failure</remarks>
    Public Function ShowProperties(ByVal file As String) As Boolean
        Const propertiesVerb As String = "properties"
        Try
            'Set info for desired action (show properties)
            Dim SEI As New SHELLEXECUTEINFO
            ' The shell uses cbSize to recognize which version of the structure it was given.
            SEI.cbSize = Marshal.SizeOf(SEI)
            SEI.lpFile = file
            SEI.lpVerb = propertiesVerb
            ' INVOKEIDLIST lets the shell run "properties", which is a context-menu verb rather
            ' than a registered command. FLAG_NO_UI stops the shell from showing its own error
            ' box, so a failure comes back only as the return value.
            SEI.fMask = SEE_MASK_NOCLOSEPROCESS Or SEE_MASK_FLAG_NO_UI Or SEE_MASK_INVOKEIDLIST
            'Call ShellExecuteEx to show properties
            Dim retVal As Integer = ShellExecuteEx(SEI)
            'check if properties dialog is shown
            If Not retVal <> 0 Then
                ' A zero result means the shell could not show the dialog.
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            ' Any other failure becomes this generic message, and the original exception is not
            ' kept.
            Throw New Exception("Cannot open properties dialog for this item")
        End Try
    End Function
End Module

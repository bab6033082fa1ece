' Resolves application folder paths for a caller that first unlocks the class with a password in
' the constructor. ReadRegistryKey asks a COM install-data object for the installation folder. It
' derives the Par and Data folders from that folder's parent, and the resource folder from a
' language-ID subfolder chosen through LangID. The private helpers open, create or delete keys
' under the single hive held in cKeyHive. Failures show a message box and come back as False or
' the string "False" instead of being rethrown, so callers must check return values.
Imports Microsoft.Win32
Imports SolidEdge.InstallData.Interop


Public Class SEERRegistryClass
    Implements IDisposable

    Private Const cKeyName = "Software\SEER"
    ''' <summary>
    ''' Starts as LocalMachine. Every hive Select Case in this class switches on this field, and
    ''' each of those Selects covers only CurrentUser and LocalMachine.
    ''' </summary>
    Private cKeyHive As RegistryHive = RegistryHive.LocalMachine
    ''' <summary>
    ''' Shared state written by ReadRegistryKey_Old before it reads the value of that name.
    ''' </summary>
    Private cSubKeyName As String
    ''' <summary>
    ''' Per-instance fields; the locale lookup reads the shared LangID properties instead of these.
    ''' </summary>
    Private DefaultLangID As Integer
    Private DefaultNeutralLangID As Integer

    Public Enum RegistryKeyString
        ParPath
        ResourcePath
        DataPath
    End Enum


    ''' <summary>
    ''' The comparison is an exact, case-sensitive match. A Nothing password throws from the
    ''' constructor itself.
    ''' </summary>
    Public Sub New(ByVal Password As String)
        'Check to see if user has supplied the correct password
        If Password.Equals("DTSEERV19") Then
            ' This flag gates ReadRegistryKey and ReadRegistryKey_Old. When it is False they raise
            ' UnauthorizedAccessException, catch it themselves, show the message and return
            ' "False".
            mAutorisedUser = True
        Else
            mAutorisedUser = False
        End If
    End Sub

    Private Function DoesKeyExists() As Boolean
        Try
            'Declare local variable
            Dim key As RegistryKey = Nothing

            ' LocalMachine is opened writable, so a process without write rights there can get a
            ' SecurityException, which is caught below as False rather than as a missing key.
            Select Case cKeyHive
                Case RegistryHive.CurrentUser
                    key = Registry.CurrentUser.OpenSubKey(cKeyName, False)
                Case RegistryHive.LocalMachine
                    key = Registry.LocalMachine.OpenSubKey(cKeyName, True)
            End Select

            If key Is Nothing Then
                Return False
            Else
                ' The key is only probed, so it is closed at once; callers reopen it themselves.
                key.Close()
                Return True
            End If
        Catch ex As ObjectDisposedException
            MsgBox(ex.Message)
            Return False
        Catch ex As ArgumentException
            MsgBox(ex.Message)
            Return False
        Catch ex As System.Security.SecurityException
            MsgBox(ex.Message)
            Return False
        Catch ex As UnauthorizedAccessException
            MsgBox(ex.Message)
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps the enum to the registry value name; any value outside the three members maps to an
    ''' empty string.
    ''' </summary>
    Private Function GetSubKeyNameString(ByVal SubKeyName As RegistryKeyString) As String
        Select Case SubKeyName
            Case RegistryKeyString.ParPath
                Return "ParPath"
            Case RegistryKeyString.DataPath
                Return "DataPath"
            Case RegistryKeyString.ResourcePath
                Return "ResourcePath"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Reads a path straight from the registry value named by the enum. A missing key returns "",
    ''' while a caught exception returns "False", so the two outcomes can be told apart.
    ''' </summary>
    Private Function ReadRegistryKey_Old(ByVal SubKeyName As RegistryKeyString) As String
        Try
            If mAutorisedUser = True Then
                Dim key As RegistryKey
                cSubKeyName = GetSubKeyNameString(SubKeyName)

                If DoesKeyExists() Then
                    Select Case cKeyHive
                        Case RegistryHive.CurrentUser
                            key = Registry.CurrentUser.OpenSubKey(cKeyName, False)
                        Case RegistryHive.LocalMachine
                            key = Registry.LocalMachine.OpenSubKey(cKeyName, True)
                    End Select

                    ' GetValue falls back to "" when the key exists but the value name does not.
                    Dim value As String = CStr(key.GetValue(cSubKeyName, ""))
                    key.Close()
                    Return value
                Else
                    Return ""
                End If
            Else
                Throw New UnauthorizedAccessException
            End If
        Catch ex As ObjectDisposedException
            MsgBox(ex.Message)
            Return "False"
        Catch ex As ArgumentException
            MsgBox(ex.Message)
            Return "False"
        Catch ex As System.Security.SecurityException
            MsgBox(ex.Message)
            Return "False"
        Catch ex As UnauthorizedAccessException
            MsgBox(ex.Message)
            Return "False"
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.GetType()))
            Return "False"
        End Try
    End Function

    ''' <summary>
    ''' Builds the path from the install folder instead of the registry. For example, SEPath
    ''' "C:\App\Program" has parent "C:\App", so ParPath yields "C:\App\Engineering Reference\Par".
    ''' If SEPath is a drive root, Parent is Nothing and the resulting exception is caught by
    ''' ReadRegistryKey, which returns "False".
    ''' </summary>
    Private Function GetSubKeyValue(ByVal SubKeyName As RegistryKeyString, ByVal SEPath As String) As String
        Dim depath As New IO.DirectoryInfo(SEPath)
        Dim parentPath, partialResPath As String
        parentPath = depath.Parent.FullName
        ' The separator is added only when missing, so a parent such as "C:\" is not doubled to
        ' "C:\\".
        If Not parentPath.EndsWith("\") Then
            parentPath = parentPath & "\"
        End If

        Select Case SubKeyName
            Case RegistryKeyString.ParPath
                Return parentPath & "Engineering Reference\Par"
            Case RegistryKeyString.DataPath
                Return parentPath & "Engineering Reference\Data"
            Case RegistryKeyString.ResourcePath
                ' The resource folder hangs off the install folder itself, not its parent, as in
                ' "C:\App\Program\ResDLLs\".
                partialResPath = SEPath & "\ResDLLs\"
                Return GetLocaleFolderPath(partialResPath)
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Appends the language ID as four lowercase hex digits; with DefaultLangID 1033 the result is
    ''' "...\ResDLLs\0409". Only the first candidate is checked on disk, and the neutral-ID path is
    ''' returned without checking that it exists.
    ''' </summary>
    Private Function GetLocaleFolderPath(ByVal dirName As String) As String
        Dim strPath = dirName & LangID.DefaultLangID.ToString("x4")
        If Not My.Computer.FileSystem.DirectoryExists(strPath) Then
            Return dirName & LangID.DefaultNeutralLangID.ToString("x4")
        End If
        Return strPath
    End Function

    Public Function ReadRegistryKey(ByVal SubKeyName As RegistryKeyString) As String
        Try
            If mAutorisedUser = True Then
                Dim InstalledPath As String
                ' The object is created late-bound by ProgID, so a missing COM registration fails
                ' here at run time and falls into the general catch.
                Dim objInstallData As SolidEdge.InstallData.Interop.SEInstallData = CreateObject("SolidEdge.InstallData")
                InstalledPath = objInstallData.GetInstalledPath
                ' An empty install path yields "False" rather than a derived path.
                If InstalledPath <> "" Then
                    Return GetSubKeyValue(SubKeyName, InstalledPath)
                Else
                    Return "False"
                End If
            Else
                Throw New UnauthorizedAccessException
            End If
        Catch ex As UnauthorizedAccessException
            MsgBox(ex.Message)
            Return "False"

        Catch ex As Exception
            MsgBox(Convert.ToString(ex.GetType()))
            Return "False"
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Overload for an arbitrary key path under the current hive; every exception, including access
    ''' denial, reads as False with no message.
    ''' </summary>
    Private Function DoesKeyExists(ByVal KeyName As String) As Boolean
        Try
            'Declare local variable
            Dim key As RegistryKey = Nothing

            Select Case cKeyHive
                Case RegistryHive.CurrentUser
                    key = Registry.CurrentUser.OpenSubKey(KeyName, False)
                Case RegistryHive.LocalMachine
                    key = Registry.LocalMachine.OpenSubKey(KeyName, True)
            End Select

            If key Is Nothing Then
                Return False
            Else
                key.Close()
                Return True
            End If
        Catch
            Return False
        End Try
    End Function

    Private Function CreateRegistryKey(ByVal KeyName As String, ByVal SubKeyName As String, ByVal SubKeyValue As String) As Boolean
        Try
            ' An existing key returns True at once, and SubKeyValue is not written in that case.
            If DoesKeyExists(KeyName) = True Then Return True

            Dim key As RegistryKey
            Select Case cKeyHive
                Case RegistryHive.CurrentUser
                    key = Registry.CurrentUser.CreateSubKey(KeyName)
                Case RegistryHive.LocalMachine
                    key = Registry.LocalMachine.CreateSubKey(KeyName)
            End Select

            'Add a Key value
            If DoesKeyExists(KeyName) = True Then
                key.SetValue(SubKeyName, SubKeyValue)
                key.Close()
                Return True
            Else
                Return False
            End If
        Catch ex As ObjectDisposedException
            MsgBox(ex.Message)
            Return False
        Catch ex As ArgumentException
            MsgBox(ex.Message)
            Return False
        Catch ex As System.Security.SecurityException
            MsgBox(ex.Message)
            Return False
        Catch ex As UnauthorizedAccessException
            MsgBox(ex.Message)
            Return False
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.GetType()))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the child key SubKeyName under KeyName; SubKeyValue plays no part. If KeyName is
    ''' absent the function ends without a Return and yields False, the Boolean default.
    ''' </summary>
    Private Function DeleteSubKey(ByVal KeyName As String, ByVal SubKeyName As String, ByVal SubKeyValue As String) As Boolean
        Try
            If DoesKeyExists(KeyName) = True Then
                Dim key As RegistryKey
                Select Case cKeyHive
                    Case RegistryHive.CurrentUser
                        key = Registry.CurrentUser.OpenSubKey(KeyName, True)
                    Case RegistryHive.LocalMachine
                        key = Registry.LocalMachine.OpenSubKey(KeyName, True)
                End Select

                'Delete a Key value
                key.DeleteSubKey(SubKeyName)
                key.Close()
                Return True
            End If
        Catch ex As ObjectDisposedException
            MsgBox(ex.Message)
            Return False
        Catch ex As ArgumentException
            MsgBox(ex.Message)
            Return False
        Catch ex As System.Security.SecurityException
            MsgBox(ex.Message)
            Return False
        Catch ex As UnauthorizedAccessException
            MsgBox(ex.Message)
            Return False
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.GetType()))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes KeyName and everything beneath it from the hive root. The root key objects are not
    ''' closed, since they belong to the Registry class. As with DeleteSubKey, an absent key yields
    ''' False by default.
    ''' </summary>
    Private Function DeleteKey(ByVal KeyName As String, ByVal SubKeyName As String, ByVal SubKeyValue As String) As Boolean
        Try
            If DoesKeyExists(KeyName) = True Then
                Dim key As RegistryKey
                Select Case cKeyHive
                    Case RegistryHive.CurrentUser
                        key = Registry.CurrentUser
                    Case RegistryHive.LocalMachine
                        key = Registry.LocalMachine
                End Select

                'Delete the key with its subkeys
                key.DeleteSubKeyTree(KeyName)
                Return True
            End If
        Catch ex As ObjectDisposedException
            MsgBox(ex.Message)
            Return False
        Catch ex As ArgumentException
            MsgBox(ex.Message)
            Return False
        Catch ex As System.Security.SecurityException
            MsgBox(ex.Message)
            Return False
        Catch ex As UnauthorizedAccessException
            MsgBox(ex.Message)
            Return False
        Catch ex As Exception
            MsgBox(Convert.ToString(ex.GetType()))
            Return False
        End Try
    End Function

#Region "IDisposable Support"
    ''' <summary>
    ''' Dispose(True) does no work here, so disposing releases nothing; the class holds no registry
    ''' handles open between calls.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) below.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub
#End Region

End Class

Imports System.ComponentModel
Imports System.Configuration.Install
Imports Microsoft.Win32

''' <summary>
''' Runs custom post-install steps when the setup passes control to it: it opens up permissions,
''' moves old database files into the install folder, and moves a stored key from per-user to
''' machine-wide registry.
''' </summary>
Public Class Installer1

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Each step reports its own error in a message box and does not rethrow, so a failed step
    ''' never aborts the installation or triggers rollback.
    ''' </summary>
    Public Overrides Sub Install(ByVal stateSaver As IDictionary)
        MyBase.Install(stateSaver)

        ' Drops the last character of the install path, so "C:\App\" becomes "C:\App" before
        ' "\Database\" is appended.
        Dim dir As String = Context.Parameters.Item("INSTALL_DIR").ToString.Substring(0, Context.Parameters.Item("INSTALL_DIR").Length - 1)
        Dim argument As String

        'set access perms on program directory
        Try
            ' Gives Everyone change rights on the install folder, with the path quoted so spaces
            ' survive.
            argument = " -on " & """" & dir & """" & " -ot file -actn ace -ace ""n:Everyone;p:change"""
            ' Process.Start returns without waiting, so the catch only sees launch failures (such
            ' as the tool not being found), not errors from the tool itself.
            System.Diagnostics.Process.Start("SetACL.exe", argument)
        Catch ex As Exception
            MsgBox("The following error ocurred during post-install actions!  Please report this error to support." & vbNewLine & vbNewLine & "Set ACL process on program directory failed!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        'set access perms on registry location for license key
        Try
            argument = " -on " & """" & "HKLM\Software\CaldeRa Applications" & """" & " -ot reg -actn ace -ace ""n:Everyone;p:change"""
            System.Diagnostics.Process.Start("SetACL.exe", argument)
        Catch ex As Exception
            MsgBox("The following error ocurred during post-install actions!  Please report this error to support." & vbNewLine & vbNewLine & "Set ACL process on system registry failed!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        'move lingering files to the correct location
        Dim srcDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString & "\CaldeRa Apps\" & "DalvoRia"

        'move db files
        If System.IO.File.Exists(srcDir & "\Database\" & "epos-db.mdb") Then
            ' Files are copied only when the destination lacks them, so an existing database is
            ' never overwritten.
            Try
                If Not IO.File.Exists(dir & "\Database\" & "epos-db.mdb") Then
                    System.IO.File.Copy(srcDir & "\Database\" & "epos-db.mdb", dir & "\Database\" & "epos-db.mdb", False)
                End If

                If Not IO.File.Exists(dir & "\Database\" & "settings.mdb") Then
                    ' The source's settings.mdb is not checked first; if it is missing, Copy
                    ' throws and the catch below ends the method.
                    System.IO.File.Copy(srcDir & "\Database\" & "settings.mdb", dir & "\Database\" & "settings.mdb", False)
                End If

                Dim delDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString & "\CaldeRa Apps"
                ' The whole old folder is deleted recursively, and only after both copies have
                ' succeeded.
                If IO.Directory.Exists(delDir) Then IO.Directory.Delete(delDir, True)
            Catch ex As Exception
                MsgBox("The following error ocurred during post-install actions!  Please report this error to support." & vbNewLine & vbNewLine & "File transfer operations failed!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                ' Leaving here also skips the registry cleanup.
                Exit Sub
            End Try
        End If

        'clean up residual registry location for license key
        Try
            ' Opened read-only; returns Nothing if the per-user key is absent.
            Dim regHKCU As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\CaldeRa\DalvoRia", False)

            If Not IsNothing(regHKCU) Then
                'copy existing key value to registry location for all users
                If Not IsNothing(regHKCU.GetValue("key")) Then
                    Dim regHKLM As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications\DalvoRia", True)
                    regHKLM.SetValue("key", regHKCU.GetValue("key"))
                    regHKLM.Close()
                    regHKCU.Close()
                End If

                ' The child key is deleted before its parent, because DeleteSubKey throws if the
                ' key still has subkeys.
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKey("Software\CaldeRa\DalvoRia", False)
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKey("Software\CaldeRa", False)
            End If
        Catch ex As Exception
            MsgBox("The following error ocurred during post-install actions!  Please report this error to support." & vbNewLine & vbNewLine & "System registry key processing failed!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
End Class

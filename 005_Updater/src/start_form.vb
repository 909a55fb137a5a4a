' Startup window that builds its title from the assembly version, finds the installation's
' registry key on load, derives the program and data folders from it, and renames an old
' Start-menu shortcut. Its buttons open other windows as modal dialogs. The shared key, prog_path
' and db_path are set once in Load and stay readable by other code. The key stays open until the
' exit button closes it.
Imports Microsoft.Win32, System.Environment, System.Net, System.IO, System.IO.File
Imports System.Runtime.InteropServices, System.Text

Public Class start_form

    Public Shared key As RegistryKey
    Public Shared db_path As String
    Public Shared prog_path As String
    Public Shared version As String
    Shared Sub New()

        version = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision

    End Sub

    Private Sub btn_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exit.Click

        ' The key is closed here because End stops the process at once, without the normal form
        ' shutdown.
        key.Close()
        End

    End Sub

    Private Sub btn_updates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_updates.Click

        Form1.ShowDialog()

    End Sub

    Private Sub btn_db_admin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_db_admin.Click

        ' Shows a wait cursor while the dialog is built and loaded.
        Cursor.Current = Cursors.WaitCursor
        Form2.ShowDialog()

    End Sub

    Private Sub btn_support_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_support.Click

        support_utils.ShowDialog()

    End Sub

    Private Sub start_form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Text = "DalvoRia Admin Utility " & version

        ' Tries the machine-wide key first and falls back to the per-user key. Both are opened
        ' writable.
        key = Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications\DalvoRia", True)

        If IsNothing(key) Then
            key = Registry.CurrentUser.OpenSubKey("SOFTWARE\CaldeRa\DalvoRia", True)
            If IsNothing(key) Then
                ' With neither key present, nothing below can get a path, so the process ends.
                MsgBox("The administration utility was unable to locate a valid registry key on your system!" & vbCrLf & vbCrLf & "Please report this error to our support staff.  The utility must now close.", MsgBoxStyle.Exclamation)
                End
            Else
                ' A per-user install keeps its data under the roaming AppData folder.
                db_path = GetFolderPath(SpecialFolder.ApplicationData).ToString & "\CaldeRa Apps\DalvoRia"
                ' Drops the last character of the stored path, so "C:\App\" becomes "C:\App".
                prog_path = key.GetValue("path").ToString.Remove(key.GetValue("path").ToString.Length - 1, 1)
            End If
        Else
            prog_path = key.GetValue("path").ToString.Remove(key.GetValue("path").ToString.Length - 1, 1)
            ' A machine-wide install keeps its data beside the program.
            db_path = prog_path
        End If

        ' check for existing shortcut before renaming to admin utility
        If Exists(GetFolderPath(SpecialFolder.StartMenu).ToString & "\Programs\DalvoRia\Online Updater.lnk") Then
            ' File.Move throws if the new shortcut name already exists, so the old one is then only deleted.
            If Exists(GetFolderPath(SpecialFolder.StartMenu).ToString & "\Programs\DalvoRia\DalvoRia Admin Utility.lnk") Then
                File.Delete(GetFolderPath(SpecialFolder.StartMenu).ToString & "\Programs\DalvoRia\Online Updater.lnk")
            Else
                File.Move(GetFolderPath(SpecialFolder.StartMenu).ToString & "\Programs\DalvoRia\Online Updater.lnk", GetFolderPath(SpecialFolder.StartMenu).ToString & "\Programs\DalvoRia\DalvoRia Admin Utility.lnk")
            End If
        End If

    End Sub

    Private Sub btn_opos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_opos.Click

        Cursor.Current = Cursors.WaitCursor
        Dim opos_obj As New pos_explorer
        opos_obj.ShowDialog()

    End Sub
End Class

' Stands in for the COM library IWshRuntimeLibrary (Windows Script Host Object Model): WshShell's
' CreateShortcut and the shortcut's Save, which writes the shortcut as a desktop entry file
' (creating its folder).
Imports System.IO

Namespace Global.IWshRuntimeLibrary

    Public Interface IWshShortcut
        Property TargetPath As String
        Property WindowStyle As Integer
        Property Description As String
        Property WorkingDirectory As String
        Sub Save()
    End Interface

    Public Class WshShell

        Public Function CreateShortcut(ByVal PathLink As String) As Object
            Return New WshShortcut(PathLink)
        End Function

    End Class

    Public Class WshShortcut
        Implements IWshShortcut

        Private full_name As String

        Friend Sub New(ByVal full_name As String)
            Me.full_name = full_name
        End Sub

        Public Property TargetPath As String Implements IWshShortcut.TargetPath
        Public Property WindowStyle As Integer Implements IWshShortcut.WindowStyle
        Public Property Description As String Implements IWshShortcut.Description
        Public Property WorkingDirectory As String Implements IWshShortcut.WorkingDirectory

        Public Sub Save() Implements IWshShortcut.Save
            Directory.CreateDirectory(Path.GetDirectoryName(full_name))
            File.WriteAllText(full_name, "[Desktop Entry]" & vbLf & "Type=Application" & vbLf &
                "Name=" & Description & vbLf & "Exec=mono """ & TargetPath & """" & vbLf &
                "Path=" & WorkingDirectory & vbLf)
        End Sub

    End Class

End Namespace

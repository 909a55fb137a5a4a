''' <summary>
''' What the setup host does after copying the files: Mono's installutil can neither pass
''' INSTALL_DIR nor set Context, so this sets Context with INSTALL_DIR (with its trailing
''' separator) and calls Install. Usage: PostInstall.exe &lt;install folder&gt;
''' </summary>
Public Module PostInstall

    Public Sub Main(ByVal args As String())
        Dim inst As New EEPostInstall.Installer1
        inst.Context = New InstallContext()
        inst.Context.Parameters("INSTALL_DIR") = args(0).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        inst.Install(New Hashtable)
    End Sub
End Module

' Stands in for Tamir.SharpSsh (the jsch port): the JSch and Session members the parts call,
' handing the connection and the local port forward on to SSH.NET (Renci.SshNet).
Imports System.Collections
Imports System.Collections.Generic
Imports Renci.SshNet

Namespace Global.Tamir.SharpSsh.jsch

    Public Class JSch

        Public Function getSession(ByVal username As String, ByVal host As String, ByVal port As Integer) As Session
            Return New Session(username, host, port)
        End Function

    End Class

    Public Class Session

        Private user As String
        Private host As String
        Private port As Integer
        Private password As String
        Private timeout As Integer
        Private client As SshClient
        Private forwards As New List(Of ForwardedPortLocal)

        Friend Sub New(ByVal user As String, ByVal host As String, ByVal port As Integer)
            Me.user = user
            Me.host = host
            Me.port = port
        End Sub

        Public Sub setHost(ByVal host As String)
            Me.host = host
        End Sub

        Public Sub setPassword(ByVal password As String)
            Me.password = password
        End Sub

        Public Sub setTimeout(ByVal timeout As Integer)
            Me.timeout = timeout
        End Sub

        ' The parts pass only StrictHostKeyChecking=no; SSH.NET accepts any host key by default.
        Public Sub setConfig(ByVal config As Hashtable)
        End Sub

        Public Sub connect()
            Dim info As New ConnectionInfo(host, port, user, New PasswordAuthenticationMethod(user, password))
            If timeout > 0 Then info.Timeout = TimeSpan.FromMilliseconds(timeout)
            client = New SshClient(info)
            client.Connect()
        End Sub

        ' Binds 127.0.0.1:lport and forwards it to host:rport as the server sees it.
        Public Function setPortForwardingL(ByVal lport As Integer, ByVal host As String, ByVal rport As Integer) As Integer
            Dim fwd As New ForwardedPortLocal("127.0.0.1", CUInt(lport), host, CUInt(rport))
            client.AddForwardedPort(fwd)
            fwd.Start()
            forwards.Add(fwd)
            Return lport
        End Function

        Public Function isConnected() As Boolean
            Return client IsNot Nothing AndAlso client.IsConnected
        End Function

        ' Stops the forwards first so that their local ports are free when this returns.
        Public Sub disconnect()
            For Each fwd As ForwardedPortLocal In forwards
                fwd.Stop()
                fwd.Dispose()
            Next
            forwards.Clear()
            If client IsNot Nothing Then
                client.Disconnect()
                client.Dispose()
                client = Nothing
            End If
        End Sub

    End Class

End Namespace

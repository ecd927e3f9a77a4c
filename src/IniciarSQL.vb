Imports System.Data.SqlClient
Imports System.ServiceProcess
''' <summary>
''' Holds helpers for the local SQL Server: starting or toggling the Windows service named
''' MSSQLSERVER, and testing whether the configured server accepts the stored credentials. The
''' connection string fields are built from the settings once, when the module is first used, so
''' later changes to the settings do not reach them.
''' </summary>
Module IniciarSQL

    Dim logado As Boolean
    Dim strCon As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""
    Dim con As New SqlClient.SqlConnection(strCon)
    Dim Cmd As SqlClient.SqlCommand
    Dim dr As SqlClient.SqlDataReader
    Dim resultado As MsgBoxResult
    Dim incluindo As Boolean
    Dim strCmdSalvar As String
    Dim versaoAtualBanco As String = "01.01.0002"
    Dim mySC As ServiceProcess.ServiceController

    ''' <summary>
    ''' Starts the service only when it is stopped or stopping, then blocks until it reports
    ''' Running, since WaitForStatus without a timeout waits indefinitely. Start failures are
    ''' swallowed, and the result is always False.
    ''' </summary>
    Function IniciarServicoSqlServer()
        mySC = New ServiceProcess.ServiceController("MSSQLSERVER")
        If mySC.Status.Equals(ServiceProcess.ServiceControllerStatus.Stopped) Or
                     mySC.Status.Equals(ServiceProcess.ServiceControllerStatus.StopPending) Then
            Try
                mySC.Start()
                mySC.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running)
            Catch ex As Exception

            Finally

            End Try
        End If
        Return False
    End Function


    Private Function abrirSQL()
        Dim sc As New ServiceProcess.ServiceController("MSSQLSERVER")

        If sc.Status.Equals(ServiceProcess.ServiceControllerStatus.Stopped) Or
                sc.Status.Equals(ServiceProcess.ServiceControllerStatus.StopPending) Then
            ' Start the service if the current status is stopped.

            sc.Start()
            MsgBox("Stop")
        Else
            ' Stop the service if its status is not set to "Stopped".
            sc.Stop()
            MsgBox("Start")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Opens a connection with no database named, so success only shows that the server is
    ''' reachable with the stored user and password. The Finally block disposes the connection after
    ''' either Return.
    ''' </summary>
    Public Function ConectarServidorBanco()
        Dim strConServidor As String = "server = " & My.Settings.Local_Servidor & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""
        Dim cn2 As New SqlClient.SqlConnection(strConServidor)

        Try
            cn2.Open()
            Return True
        Catch ex As Exception
            Return False
        Finally
            cn2.Dispose()
        End Try

    End Function


End Module

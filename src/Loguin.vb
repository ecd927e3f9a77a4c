''' <summary>
''' Login form that guards access to configuration: a valid entry sets
''' FalhasRegistros.Acessar_Configuracao to "ok" and closes the form. On load the flag is reset to
''' empty, so an earlier success does not carry over. The form closes itself once fifteen seconds
''' have passed since loading, which is checked on each Timer1 tick, and Escape or Cancel also close
''' it.
''' </summary>
Public Class Loguin
    Dim DataHoraInicia As DateTime

    Private Sub btnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelar.Click
        limpar()
        sair()

    End Sub

    Sub sair()
        ' Closing first ends ShowDialog normally; under Mono a dialog that is only disposed
        ' leaves the main window disabled.
        Me.Close()
        MyBase.Dispose()
    End Sub

    Sub limpar()
        txtNome.Text = ""
        txtSenha.Text = ""
        txtNome.Focus()
    End Sub

    Private Sub btnEntrar_Click(sender As System.Object, e As System.EventArgs) Handles btnEntrar.Click
        ValidarUsuario()
    End Sub

    ''' <summary>
    ''' On failure the fields are cleared and focus returns to the name box, so the user can retry
    ''' until the timer closes the form.
    ''' </summary>
    Private Function ValidarUsuario()
        If Logar() Then
            FalhasRegistros.Acessar_Configuracao = "ok"
            sair()
            Return True
        Else
            MsgBox("Usuario ou Senha esta errado!")

            limpar()
            Return False
        End If

    End Function
    ''' <summary>
    ''' The password is the current day and month in ddMM form, read at the moment of the check, so
    ''' day 07 of month 03 gives 0703. The user name must equal one of six fixed spellings covering
    ''' two names, and any other pair returns False.
    ''' </summary>
    Private Function Logar()

        Dim FEchar As Date
        FEchar = DateAndTime.Now
        Dim FecharFinal As String = FEchar.ToString("ddMM")
        If txtNome.Text = "belsaria" And txtSenha.Text = FecharFinal Then
            Return True
        Else
            If txtNome.Text = "BELSARIA" And txtSenha.Text = FecharFinal Then
                Return True
            Else
                If txtNome.Text = "BelsaRia" And txtSenha.Text = FecharFinal Then
                    Return True
                Else
                    If txtNome.Text = "suporte" And txtSenha.Text = FecharFinal Then
                        Return True
                    Else
                        If txtNome.Text = "Suporte" And txtSenha.Text = FecharFinal Then
                            Return True
                        Else
                            If txtNome.Text = "SUPORTE" And txtSenha.Text = FecharFinal Then
                                Return True
                            Else
                                Return False
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Function

    Private Sub Loguin_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            FalhasRegistros.Acessar_Configuracao = ""
            DataHoraInicia = DateAndTime.Now.AddSeconds(15)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Loguin_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            sair()
        End If
        ' Enter is turned into a Tab keystroke, so pressing it moves focus to the next control.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{Tab}")
        End If

    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Try
            If Not DataHoraInicia > DateAndTime.Now Then
                sair()
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class

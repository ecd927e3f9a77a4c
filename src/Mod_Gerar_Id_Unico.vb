Imports System.Data.SqlClient
''' <summary>
''' Builds a record code for a given table from a fixed prefix "5", the register number from the
''' settings, and one more than the number of rows this machine already has in that table. The count
''' query passes the machine name as a parameter but places the table name into the SQL text, so the
''' argument must name an existing table with a nomePc column.
''' </summary>
Module Mod_Gerar_Id_Unico

#Region "Código Padrão cadastro Opções"
    Dim strCon As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""
    Dim nomePc As String = System.Environment.MachineName 'Nome do PC atual

    Dim con As SqlClient.SqlConnection
    Dim adpt As SqlDataAdapter
    Dim tabela As DataTable
    Dim Cmd As SqlClient.SqlCommand 'comando de pesquisa 
    Dim dr As SqlClient.SqlDataReader 'Ler linha por linha da tabela
    Dim incluindo As Boolean
    Dim strCmdSalvar As String
    Dim verificaoSenha As String
    Dim resultado As MsgBoxResult
    Dim numeroPadrao As String = "5"
    Dim CodCaixa As String = My.Settings.NumCadCaixa
    Dim qtdRetorno As String
    Public Codigo_Id_Unico As String
    Public IncluirNomePc As String = nomePc
    Dim StatusCupom As String = "Nova"
    Public DataHoraAtualizacao As String = ""

#End Region
    ''' <summary>
    ''' With NumCadCaixa "03" and 41 rows for this PC, the code is "5" &amp; "03" &amp; "42" =
    ''' "50342". The count is not padded, so codes grow longer as rows accumulate. Returns False on
    ''' any exception, leaving Codigo_Id_Unico at its earlier value.
    ''' </summary>
    Public Function gerar_Id_Unica(tabela)
        DataHoraAtualizacao = DateAndTime.Now.ToString("yyyyMMdd HH:mm:ss.fff")
        Dim strCmdConsulta As String = "SELECT count(*) + 1 as numero FROM " & tabela & " (NOLOCK) " & vbCrLf &
            "            WHERE nomePc = @nomePc"
        con = New SqlClient.SqlConnection(strCon)
        Cmd = New SqlClient.SqlCommand(strCmdConsulta, con)
        Cmd.Parameters.AddWithValue("@nomePc", nomePc)
        Try
            con.Open()

            dr = Cmd.ExecuteReader 'começamos a ler o comando

            If dr.Read Then
                qtdRetorno = dr.Item("numero").ToString
                Codigo_Id_Unico = numeroPadrao & CodCaixa & qtdRetorno
            End If
        Catch ex As Exception
            Return False
        Finally
            con.Dispose()
        End Try
        Return True
    End Function

End Module

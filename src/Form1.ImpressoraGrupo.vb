' Keeps per-product-group print settings in tblGrupoProduto and uses them to render a receipt
' text. AlterarImpressoraGrupo writes the form's layout controls to the group's rows,
' GrupoComboBox_SelectedIndexChanged reads them back into the same controls, and PictureBox2_Click
' refills the controls with defaults without saving. Every bold or cut flag is stored as "s" when
' on and an empty string when off, and only "s" is treated as on when reading. PrintPage reads the
' underscore-suffixed settings fields, _texto and the font fields, so those must hold their values
' before printing starts.
Imports System.Drawing.Printing
Imports System.Data.SqlClient


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Saves the form's layout settings for group Grupo and returns True once the UPDATE runs, or
    ''' False after showing the error. Parameters are untyped, so any value is accepted and turned
    ''' into text through concatenation. A non-empty printer name stores "Windows" as the model; an
    ''' empty one stores an empty model.
    ''' </summary>
    Private Function AlterarImpressoraGrupo(Grupo, Impressora)
        Dim Modelo = ""
        If Impressora <> "" Then
            Modelo = "Windows"
        End If
        ' An empty column count falls back to 38, written into the textbox so the form shows the
        ' value that gets saved.
        If txtQuantidadeColuna.Text = "" Then
            txtQuantidadeColuna.Text = "38"
        End If
        ' Each bold flag stays empty unless its checkbox is ticked, matching the "s" test used
        ' when the group is loaded.
        Dim NegCabecalho As String = ""
        Dim NegCodProduto As String = ""
        Dim NegDescProduto As String = ""
        Dim NegObsProduto As String = ""
        Dim NegVlrProduto As String = ""
        If CheckBoxNegCabecalho.Checked = True Then
            NegCabecalho = "s"
        End If
        If CheckBoxNegCodProduto.Checked = True Then
            NegCodProduto = "s"
        End If
        If CheckBoxNegDescProduto.Checked = True Then
            NegDescProduto = "s"
        End If
        If CheckBoxNegObsProduto.Checked = True Then
            NegObsProduto = "s"
        End If
        If CheckBoxNegVlrProduto.Checked = True Then
            NegVlrProduto = "s"
        End If
        Dim ComandoCorte As String = ""
        If cbxCorteAuxiliar.Checked = True Then
            ComandoCorte = "s"
        End If

        ' Updates every row whose GrupoPrduto equals the group, so duplicate group names all
        ' receive the same settings. Textbox values go in as text straight from the controls.
        strCmdSalvar = " UPDATE tblGrupoProduto SET 
        impressora=@Impressora, ModeloImpressora = @Modelo,
 PrimeiraColuna = @PrimeiraColuna, 
 LarguraImpressao = @LarguraImpressao, 
 QuatidadeColunas = @QuatidadeColunas, 
 TamanhoCabecalho = @TamanhoCabecalho, 
  NegCabecalho = @NegCabecalho, 
 TamCodProduto = @TamCodProduto, 
  NegCodProduto = @NegCodProduto, 
 TamDescProduto = @TamDescProduto, 
  NegDescProduto = @NegDescProduto, 
 TamObsProduto = @TamObsProduto, 
  NegObsProduto = @NegObsProduto, 
 TamVlrProduto = @TamVlrProduto, 
  NegVlrProduto = @NegVlrProduto,
 SaltoCorte = @SaltoCorte, ModeloImpressoraCorte = @ModeloImpressoraCorte, ComandoCorte = @ComandoCorte
        WHERE GrupoPrduto = @Grupo"


        ' Uses the form-level con and Cmd fields, so this call replaces whatever they referenced
        ' before.
        con = New SqlConnection(strCon)
        Cmd = New SqlCommand(strCmdSalvar, con)
        ' Concatenating with "" turns Nothing into an empty string, so the parameter never carries
        ' Nothing.
        Cmd.Parameters.AddWithValue("@Impressora", Impressora & "")
        Cmd.Parameters.AddWithValue("@Modelo", Modelo)
        Cmd.Parameters.AddWithValue("@PrimeiraColuna", txtPrimeiraColuna.Text)
        Cmd.Parameters.AddWithValue("@LarguraImpressao", txtLarguraImpressao.Text)
        Cmd.Parameters.AddWithValue("@QuatidadeColunas", txtQuantidadeColuna.Text)
        Cmd.Parameters.AddWithValue("@TamanhoCabecalho", txtTamanhoCabecalho.Text)
        Cmd.Parameters.AddWithValue("@NegCabecalho", NegCabecalho)
        Cmd.Parameters.AddWithValue("@TamCodProduto", txtTamCodProduto.Text)
        Cmd.Parameters.AddWithValue("@NegCodProduto", NegCodProduto)
        Cmd.Parameters.AddWithValue("@TamDescProduto", txtTamDescProduto.Text)
        Cmd.Parameters.AddWithValue("@NegDescProduto", NegDescProduto)
        Cmd.Parameters.AddWithValue("@TamObsProduto", txtTamObsProduto.Text)
        Cmd.Parameters.AddWithValue("@NegObsProduto", NegObsProduto)
        Cmd.Parameters.AddWithValue("@TamVlrProduto", txtTamVlrProduto.Text)
        Cmd.Parameters.AddWithValue("@NegVlrProduto", NegVlrProduto)
        Cmd.Parameters.AddWithValue("@SaltoCorte", txtSaltoCorte.Text)
        ' The cut printer model comes from cbxImpressoraGrupo, the same combo the loader fills
        ' from ModeloImpressoraCorte.
        Cmd.Parameters.AddWithValue("@ModeloImpressoraCorte", cbxImpressoraGrupo.Text)
        Cmd.Parameters.AddWithValue("@ComandoCorte", ComandoCorte)
        Cmd.Parameters.AddWithValue("@Grupo", Grupo & "")
        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            ' Only after a successful update does direct printing follow the printer choice.
            ' Changing Checked here raises CheckBoxImpressaoDireta_CheckedChanged when the value
            ' actually flips, and that handler also stores and saves the setting.
            If Modelo = "Windows" Then
                My.Settings.ImpressaoDireta = "s"
                CheckBoxImpressaoDireta.Checked = True
                CheckBoxImpressaoDireta.ForeColor = Color.Blue
            Else
                CheckBoxImpressaoDireta.Checked = False
                CheckBoxImpressaoDireta.ForeColor = Color.Red
                My.Settings.ImpressaoDireta = ""
            End If
            ' The affected-row count isn't checked, so a group with no matching row still returns
            ' True.
            Return True
        Catch ex As Exception
            MsgBox("Não foi possivel salvar impressora no grupo:" & vbCrLf & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")
            Return False
        Finally
            ' Runs on success and on failure, so settings are saved even when the update failed
            ' and nothing in them changed.
            con.Dispose() 'Libera os recursos do objeto
            My.Settings.Save()
        End Try
    End Function
    ''' <summary>
    ''' Persists the direct-printing choice as soon as the box changes: checked stores "s" and turns
    ''' the text blue, unchecked stores "" and turns it red. Errors are silently ignored.
    ''' </summary>
    Private Sub CheckBoxImpressaoDireta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxImpressaoDireta.CheckedChanged

        Try
            If CheckBoxImpressaoDireta.Checked = True Then
                CheckBoxImpressaoDireta.ForeColor = Color.Blue
                My.Settings.ImpressaoDireta = "s"
                My.Settings.Save()
            Else
                CheckBoxImpressaoDireta.ForeColor = Color.Red
                My.Settings.ImpressaoDireta = ""
                My.Settings.Save()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Loads the selected group's stored settings into the layout controls; an empty selection does
    ''' nothing. The connection string is built from the saved server, database, user and password
    ''' settings, not from strCon.
    ''' </summary>
    Private Sub GrupoComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrupoComboBox.SelectedIndexChanged
        Try
            If GrupoComboBox.Text <> "" Then
                Dim con As SqlConnection = New SqlConnection _
                      ("server = " & My.Settings.Local_Servidor & ";" & "database = " & My.Settings.Nome_Banco & "; " & "uid = " & My.Settings.Usuario_Banco & "; " & "pwd = " & My.Settings.Senha_Banco & "")
                ' isnull turns NULL columns into '' so the String conversions below don't fail on
                ' DBNull. Cod and Impressora are not wrapped, so a NULL there throws, and the
                ' outer Catch then leaves the remaining controls unchanged. NOLOCK reads without
                ' waiting on other writers' locks.
                Dim dCmd As SqlCommand = New SqlCommand("select Cod, Impressora,
isnull(PrimeiraColuna, '') as PrimeiraColuna, 
isnull(LarguraImpressao, '') as LarguraImpressao, 
isnull(QuatidadeColunas, '') as QuatidadeColunas, 
isnull(TamanhoCabecalho, '') as TamanhoCabecalho, 
isnull( NegCabecalho, '') as NegCabecalho, 
isnull(TamCodProduto, '') as TamCodProduto, 
isnull( NegCodProduto, '') as NegCodProduto, 
isnull(TamDescProduto, '') as TamDescProduto, 
isnull( NegDescProduto, '') as NegDescProduto, 
isnull(TamObsProduto, '') as TamObsProduto, 
isnull( NegObsProduto, '') as NegObsProduto, 
isnull(TamVlrProduto, '') as TamVlrProduto, 
isnull( NegVlrProduto, '') as NegVlrProduto,
isnull( SaltoCorte, '') as SaltoCorte, 
isnull( ModeloImpressoraCorte, '') as ModeloImpressoraCorte,
isnull( ComandoCorte, '') as ComandoCorte
            from tblGrupoProduto  (NOLOCK)where GrupoPrduto = @Grupo ")
                dCmd.Connection = con
                dCmd.Parameters.AddWithValue("@Grupo", GrupoComboBox.Text)
                Dim db As DataSet = New DataSet()
                Dim da As SqlDataAdapter = New SqlDataAdapter()
                Try
                    con.Open()
                    da.SelectCommand = dCmd
                    ' If Fill fails, the error is appended to txtFalhas and the dataset has no
                    ' table. The Rows access below then throws on Nothing, and the outer Catch
                    ' ends the handler quietly.
                    da.Fill(db, "tblGrupoProduto")
                Catch ex As Exception
                    txtFalhas.Text = txtFalhas.Text & vbCrLf & "Erro ao selecionar impressora do grupo: " & ex.ToString
                Finally
                    con.Close()
                End Try
                Dim item = 0
                Dim listView As New ListViewItem
                ' With no matching row the controls keep their current values. With several rows
                ' each one overwrites the previous, so the last row wins.
                For i As Integer = 0 To db.Tables("tblGrupoProduto").Rows.Count - 1
                    Dim Cod As String = db.Tables("tblGrupoProduto").Rows(i).Item("cod")
                    Dim Impressora As String = db.Tables("tblGrupoProduto").Rows(i).Item("Impressora")
                    Dim PrimeiraColuna As String = db.Tables("tblGrupoProduto").Rows(i).Item("PrimeiraColuna")
                    Dim LarguraImpressao As String = db.Tables("tblGrupoProduto").Rows(i).Item("LarguraImpressao")
                    Dim QuatidadeColunas As String = db.Tables("tblGrupoProduto").Rows(i).Item("QuatidadeColunas")
                    Dim TamanhoCabecalho As String = db.Tables("tblGrupoProduto").Rows(i).Item("TamanhoCabecalho")
                    Dim NegCabecalho As String = db.Tables("tblGrupoProduto").Rows(i).Item("NegCabecalho")
                    Dim TamCodProduto As String = db.Tables("tblGrupoProduto").Rows(i).Item("TamCodProduto")
                    Dim NegCodProduto As String = db.Tables("tblGrupoProduto").Rows(i).Item("NegCodProduto")
                    Dim TamDescProduto As String = db.Tables("tblGrupoProduto").Rows(i).Item("TamDescProduto")
                    Dim NegDescProduto As String = db.Tables("tblGrupoProduto").Rows(i).Item("NegDescProduto")
                    Dim TamObsProduto As String = db.Tables("tblGrupoProduto").Rows(i).Item("TamObsProduto")
                    Dim NegObsProduto As String = db.Tables("tblGrupoProduto").Rows(i).Item("NegObsProduto")
                    Dim TamVlrProduto As String = db.Tables("tblGrupoProduto").Rows(i).Item("TamVlrProduto")
                    Dim NegVlrProduto As String = db.Tables("tblGrupoProduto").Rows(i).Item("NegVlrProduto")
                    Dim SaltoCorte As String = db.Tables("tblGrupoProduto").Rows(i).Item("SaltoCorte")
                    Dim ModeloImpressoraCorte As String = db.Tables("tblGrupoProduto").Rows(i).Item("ModeloImpressoraCorte")
                    Dim ComandoCorte As String = db.Tables("tblGrupoProduto").Rows(i).Item("ComandoCorte")

                    ' The printer combo is always overwritten, even with an empty stored value.
                    impressoraComboBox.Text = Impressora
                    ' Size fields are only replaced when the stored value is non-empty. A blank
                    ' column therefore keeps what the control already showed, which may be the
                    ' previous group's value or the defaults.
                    If PrimeiraColuna <> "" Then
                        txtPrimeiraColuna.Text = PrimeiraColuna
                    End If
                    If LarguraImpressao <> "" Then
                        txtLarguraImpressao.Text = LarguraImpressao
                    End If
                    If TamanhoCabecalho <> "" Then
                        txtTamanhoCabecalho.Text = TamanhoCabecalho
                    End If
                    If TamCodProduto <> "" Then
                        txtTamCodProduto.Text = TamCodProduto
                    End If
                    If TamDescProduto <> "" Then
                        txtTamDescProduto.Text = TamDescProduto
                    End If
                    If TamObsProduto <> "" Then
                        txtTamObsProduto.Text = TamObsProduto
                    End If
                    If TamVlrProduto <> "" Then
                        txtTamVlrProduto.Text = TamVlrProduto
                    End If
                    If QuatidadeColunas <> "" Then
                        txtQuantidadeColuna.Text = QuatidadeColunas
                    End If
                    ' Bold and cut checkboxes are always set: unchecked unless the stored text is
                    ' exactly "s".
                    If NegCabecalho = "s" Then
                        CheckBoxNegCabecalho.Checked = True
                    Else
                        CheckBoxNegCabecalho.Checked = False
                    End If
                    If NegCodProduto = "s" Then
                        CheckBoxNegCodProduto.Checked = True
                    Else
                        CheckBoxNegCodProduto.Checked = False
                    End If
                    If NegDescProduto = "s" Then
                        CheckBoxNegDescProduto.Checked = True
                    Else
                        CheckBoxNegDescProduto.Checked = False
                    End If
                    If NegObsProduto = "s" Then
                        CheckBoxNegObsProduto.Checked = True
                    Else
                        CheckBoxNegObsProduto.Checked = False
                    End If
                    If NegVlrProduto = "s" Then
                        CheckBoxNegVlrProduto.Checked = True
                    Else
                        CheckBoxNegVlrProduto.Checked = False
                    End If
                    If ComandoCorte = "s" Then
                        cbxCorteAuxiliar.Checked = True
                    Else
                        cbxCorteAuxiliar.Checked = False
                    End If
                    ' The cut feed and cut printer model follow the same rule as the sizes and are
                    ' kept when the stored value is blank.
                    If SaltoCorte <> "" Then
                        txtSaltoCorte.Text = SaltoCorte
                    End If
                    If ModeloImpressoraCorte <> "" Then
                        cbxImpressoraGrupo.Text = ModeloImpressoraCorte
                    End If

                    item += 1

                Next

            End If


        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Refills the layout controls with defaults: left column 5, width 290, 38 columns, and size 8
    ''' without bold for every section. The cut fields and the printer are left untouched. Nothing
    ''' is written to the database until AlterarImpressoraGrupo runs.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Try
            txtPrimeiraColuna.Text = "5"
            txtTamanhoCabecalho.Text = "8"
            CheckBoxNegCabecalho.Checked = False


            txtLarguraImpressao.Text = "290"
            txtQuantidadeColuna.Text = "38"

            txtTamCodProduto.Text = "8"
            CheckBoxNegCodProduto.Checked = False
            txtTamDescProduto.Text = "8"
            CheckBoxNegDescProduto.Checked = False
            txtTamObsProduto.Text = "8"
            CheckBoxNegObsProduto.Checked = False
            txtTamVlrProduto.Text = "8"
            CheckBoxNegVlrProduto.Checked = False

        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtQuantidadeColuna_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQuantidadeColuna.TextChanged

    End Sub
    ''' <summary>
    ''' Renders _texto on a single page. Section marker lines switch TipoImpressao and the current
    ''' fonts, and each following line is drawn by the routine for that section.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Try

            ' Vertical drawing position starts 5 units from the top of the page.
            Linha_ = 5
            LinhaAtual = 0
            ' Counts footer lines drawn, so the blank lines before and after the footer are added
            ' only when a footer exists.
            Dim i As Integer = 0 'controle para inserir o comando de corte de papel
            IniciarFontes()
            Dim CodProduto As String = ""
            Dim LinhaTexto As Integer = 0 'variavel de linha no texto de impressao
            ' Text split at CR keeps the LF at the start of the next piece, and the Replace below
            ' removes it.
            Dim linha As String() = _texto.Split(vbCr)
            For Each s2 As String In linha
                ' Each line has its own Try, so a line that throws is skipped and printing
                ' continues with the next one.
                Try
                    Dim linhareplace As String = s2.Replace(vbLf, "")
                    ' Markers are matched with all spaces removed and case intact. For example
                    ' "Dados do Cliente:" becomes "DadosdoCliente:" and matches, while "Produtos:"
                    ' does not match "produtos:".
                    Dim linhareplace2 As String = linhareplace.Replace(" ", "")
                    If linhareplace2 = "cabecalho:" Then


                        'Proximos dados sao comuns do cabecalho
                        TipoImpressao = "cabecalho:"
                        TamanhoFonte = TamanhoCabecalho_
                        If NegCabecalho_ = "s" Then
                            FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                            FonteImpressaoLinha = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                        Else
                            FonteImpressao = New Font("Arial", TamanhoFonte)
                            FonteImpressaoLinha = New Font("Arial", TamanhoFonte)
                        End If
                    ElseIf linhareplace2 = "DadosdoCliente:" Then
                        TipoImpressao = "DadosdoCliente:"
                        TamanhoFonte = TamanhoCabecalho_
                        ' In the customer data section, bold follows the product-description flag,
                        ' not the header flag.
                        If NegDescProduto_ = "s" Then
                            FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                            FonteImpressaoLinha = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                        Else
                            FonteImpressao = New Font("Arial", TamanhoFonte)
                            FonteImpressaoLinha = New Font("Arial", TamanhoFonte)
                        End If
                    ElseIf linhareplace2 = "produtos:" Then
                        TipoImpressao = "produtos:"
                        TamanhoFonte = TamDescProduto_
                        If NegDescProduto_ = "s" Then
                            FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                            FonteImpressaoLinha = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                        Else
                            FonteImpressao = New Font("Arial", TamanhoFonte)
                            FonteImpressaoLinha = New Font("Arial", TamanhoFonte)
                        End If
                    ElseIf linhareplace2 = "valorestotais:" Then
                        ' This section and the next three set only FonteImpressao, so
                        ' FonteImpressaoLinha keeps the previous section's font.
                        TipoImpressao = "valorestotais:"
                        TamanhoFonte = TamanhoCabecalho_
                        FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                    ElseIf linhareplace2 = "pagamentos:" Then
                        TipoImpressao = "pagamentos:"
                        TamanhoFonte = TamanhoCabecalho_
                        FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                    ElseIf linhareplace2 = "tributos:" Then
                        TipoImpressao = "tributos:"
                        ' Sizes are derived from the header size. With a header of 8, taxes print
                        ' at 7, while the access key and footer print at 6.
                        TamanhoFonte = TamanhoCabecalho_ - 1
                        FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Regular)
                    ElseIf linhareplace2 = "chaveacesso:" Then
                        TipoImpressao = "chaveacesso:"
                        TamanhoFonte = TamanhoCabecalho_ - 2
                        FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Regular)
                    ElseIf linhareplace2 = "rodapé:" Then
                        TipoImpressao = "rodapé:"
                        TamanhoFonte = TamanhoCabecalho_ - 2
                        FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Regular)
                        FonteImpressaoLinha = New Font("Arial", TamanhoFonte)

                    End If
                    ' These four marker lines are consumed without drawing. The produtos:,
                    ' valorestotais:, pagamentos: and chaveacesso: markers continue into the
                    ' dispatch below.
                    If linhareplace2 = "cabecalho:" Or linhareplace2 = "DadosdoCliente:" Or linhareplace2 = "tributos:" Or linhareplace2 = "rodapé:" Then
                        'Não faz nada
                    Else
                        ' TipoImpressao is a form field that this method never resets, so lines
                        ' before the first marker are handled under the section left from the
                        ' previous print.
                        If TipoImpressao = "logo" Then
                        ElseIf TipoImpressao = "cabecalho:" Then
                            ImprimirCabecalhoLinha(e, linhareplace)
                        ElseIf TipoImpressao = "DadosdoCliente:" Then
                            ImprimirDadosCliente(e, linhareplace)

                        ElseIf TipoImpressao = "produtos:" Then

                            ' The produtos: marker line itself is drawn, in upper case, as the
                            ' product section title.
                            If linhareplace2 = "produtos:" Then
                                linhareplace = linhareplace.ToUpper
                            End If
                            ImprimirProdutosLinha(e, linhareplace)
                        ElseIf TipoImpressao = "valorestotais:" Then
                        ElseIf TipoImpressao = "pagamentos:" Then
                        ElseIf TipoImpressao = "tributos:" Then
                        ElseIf TipoImpressao = "chaveacesso:" Then
                        ElseIf TipoImpressao = "rodapé:" Then

                            ' Before the first footer line, one blank line in the footer font is
                            ' drawn when the cut flag is "s".
                            If i = 0 Then
                                If ComandoCorte_ = "s" Then

                                    Dim Linha1 As String = "  " 'linha de espaço
                                    e.Graphics.DrawString(Linha1, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat)
                                    Linha_ += FonteRodape.Height
                                End If

                            End If

                            i += 1 'controle para inserir o comando de corte de papel
                            ImprimirRodapeLinha(e, linhareplace)

                        End If
                    End If
                Catch ex As Exception

                End Try
            Next
            ' After a footer, and with the cut flag on, two more blank lines advance the position
            ' by twice the footer font height.
            If i > 0 Then
                If ComandoCorte_ = "s" Then

                    Dim Linha1 As String = "  " 'linha de espaço
                    e.Graphics.DrawString(Linha1, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat)
                    Linha_ += FonteRodape.Height
                    e.Graphics.DrawString(Linha1, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat)
                    Linha_ += FonteRodape.Height


                End If
            End If

            ' Everything is drawn on this one page, so content past the bottom edge is not carried
            ' to a further page.
            e.HasMorePages = False
        Catch ex As Exception
            ' Any error outside the per-line handling aborts the page and shows the full exception
            ' text.
            MsgBox("Erro ao Imprimir: " & ex.ToString)

        End Try
    End Sub
End Class

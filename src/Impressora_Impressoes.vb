''' <summary>
''' Reads a comma-separated list of printer groups, each a slash-separated record, and stores its
''' printer, model, orientation and box size fields in the application settings. Groups are handled
''' in order and each one overwrites the same four settings, so the last group in the list is the
''' one left stored.
''' </summary>
Module Impressora_Impressoes

#Region "Impressora por Grupo Quantidade de Impressao "

    ''' <summary>
    ''' Always returns False. If an exception is swallowed, for example a Nothing list failing at
    ''' Split, the settings keep their earlier values.
    ''' </summary>
    Function Impressoras_X_Qtd_Impressao(ByVal Impressora, ByVal ModeloImpressora)
        Try
            Dim ListaImpressoras As String = Impressora
            Dim ConfiguracoesGrupo() As String
            ConfiguracoesGrupo = ListaImpressoras.Split(",")
            For Each ConfiguracaoGrupo As String In ConfiguracoesGrupo
                Dim Campos = ConfiguracaoGrupo.Split("/")
                Dim Grupo As Integer = 0
                Dim Impressora1 As String = ""
                Dim ModeloImpressora1 As String = ""
                Dim Orientacao As String = ""
                Dim TamCaixa As String = ""
                Dim VerificaGrupoAmbiente As String = ""
                Dim Contaa As Integer = 0
                For Each codBusca As String In Campos

                    ' Only the first field is tested for the prefix. A length above 8 guarantees
                    ' that Substring(0, 9) has nine characters to take, and a match strips the
                    ' prefix and sets Contaa for the rest of this group.
                    If Grupo = 0 Then
                        Dim verificarambiente = codBusca.ToString.Count
                        If verificarambiente > 8 Then
                            Dim cortar = codBusca.Substring(0, 9)
                            If cortar = "Ambiente:" Then
                                codBusca = codBusca.Replace("Ambiente:", "")
                                Contaa = Contaa + 1
                            End If
                        End If
                    End If


                    ' With the prefix, fields map as 0 environment, 1 printer, 2 model, 3
                    ' orientation and 4 box size; without it, as 0 printer, 1 model, 2 orientation
                    ' and 3 box size. For example, "Ambiente:A/P1/M1/V/80" and "P1/M1/V/80" both
                    ' store P1, M1, V and 80, and missing fields leave empty strings.
                    If Contaa > 0 Then
                        If Grupo = 0 Then
                            VerificaGrupoAmbiente = codBusca
                        End If

                        If Grupo = 1 Then
                            Impressora1 = codBusca
                        End If
                        If Grupo = 2 Then
                            ModeloImpressora1 = codBusca
                        End If

                        If Grupo = 3 Then
                            Orientacao = codBusca
                        End If
                        If Grupo = 4 Then
                            TamCaixa = codBusca
                        End If
                    Else
                        VerificaGrupoAmbiente = ""
                        If Grupo = 0 Then
                            Impressora1 = codBusca
                        End If
                        If Grupo = 1 Then
                            ModeloImpressora1 = codBusca
                        End If

                        If Grupo = 2 Then
                            Orientacao = codBusca
                        End If
                        If Grupo = 3 Then
                            TamCaixa = codBusca
                        End If
                    End If
                    Grupo = Grupo + 1
                Next
                My.Settings.ImpressoraGrupo = Impressora1
                My.Settings.ModeloImpressoraGrupo = ModeloImpressora1
                My.Settings.OrientCaixa = Orientacao
                My.Settings.TamCaixa = TamCaixa

            Next
        Catch ex As Exception
        End Try
        Return False
    End Function


#End Region

End Module

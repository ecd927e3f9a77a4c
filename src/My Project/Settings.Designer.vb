Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ' Mono saves a setting that still holds its default as an empty value; setting each to its
        ' own value before a save writes the default.
        Private Sub GravarValoresPadrao(sender As Object, e As Global.System.ComponentModel.CancelEventArgs) Handles MyBase.SettingsSaving
            For Each propriedade As Global.System.Configuration.SettingsProperty In Me.Properties
                Me(propriedade.Name) = Me(propriedade.Name)
            Next
        End Sub

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property AtivarDDDPadrao() As String
            Get
                Return CType(Me("AtivarDDDPadrao"), String)
            End Get
            Set
                Me("AtivarDDDPadrao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property BalancaBaudRate() As String
            Get
                Return CType(Me("BalancaBaudRate"), String)
            End Get
            Set
                Me("BalancaBaudRate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property BalancaDataBits() As String
            Get
                Return CType(Me("BalancaDataBits"), String)
            End Get
            Set
                Me("BalancaDataBits") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property BalancaParity() As String
            Get
                Return CType(Me("BalancaParity"), String)
            End Get
            Set
                Me("BalancaParity") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property BalancaPortNome() As String
            Get
                Return CType(Me("BalancaPortNome"), String)
            End Get
            Set
                Me("BalancaPortNome") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property BalancaReadTimerout() As String
            Get
                Return CType(Me("BalancaReadTimerout"), String)
            End Get
            Set
                Me("BalancaReadTimerout") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property BalancaStopBits() As String
            Get
                Return CType(Me("BalancaStopBits"), String)
            End Get
            Set
                Me("BalancaStopBits") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property BalancaUsarBalanca() As String
            Get
                Return CType(Me("BalancaUsarBalanca"), String)
            End Get
            Set
                Me("BalancaUsarBalanca") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property BalancaWriteTimeout() As String
            Get
                Return CType(Me("BalancaWriteTimeout"), String)
            End Get
            Set
                Me("BalancaWriteTimeout") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property BuscandoVenda() As String
            Get
                Return CType(Me("BuscandoVenda"), String)
            End Get
            Set
                Me("BuscandoVenda") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property BuscarProduto() As String
            Get
                Return CType(Me("BuscarProduto"), String)
            End Get
            Set
                Me("BuscarProduto") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Busca_preco_diferenciado_pesquisa_Produto() As String
            Get
                Return CType(Me("Busca_preco_diferenciado_pesquisa_Produto"), String)
            End Get
            Set
                Me("Busca_preco_diferenciado_pesquisa_Produto") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Busca_Preco_Pizza_Meio() As String
            Get
                Return CType(Me("Busca_Preco_Pizza_Meio"), String)
            End Get
            Set
                Me("Busca_Preco_Pizza_Meio") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Cabecalho() As String
            Get
                Return CType(Me("Cabecalho"), String)
            End Get
            Set
                Me("Cabecalho") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CabecalhoPedidoUnitario() As String
            Get
                Return CType(Me("CabecalhoPedidoUnitario"), String)
            End Get
            Set
                Me("CabecalhoPedidoUnitario") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Cabecalho_Sistema() As String
            Get
                Return CType(Me("Cabecalho_Sistema"), String)
            End Get
            Set
                Me("Cabecalho_Sistema") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CabEnfatizadoPadrao() As String
            Get
                Return CType(Me("CabEnfatizadoPadrao"), String)
            End Get
            Set
                Me("CabEnfatizadoPadrao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CabEnfatizadoPedido() As String
            Get
                Return CType(Me("CabEnfatizadoPedido"), String)
            End Get
            Set
                Me("CabEnfatizadoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CabExpandidoPadao() As String
            Get
                Return CType(Me("CabExpandidoPadao"), String)
            End Get
            Set
                Me("CabExpandidoPadao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CabExpandidoPedido() As String
            Get
                Return CType(Me("CabExpandidoPedido"), String)
            End Get
            Set
                Me("CabExpandidoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CabItalicoPadrao() As String
            Get
                Return CType(Me("CabItalicoPadrao"), String)
            End Get
            Set
                Me("CabItalicoPadrao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CabItalicoPedido() As String
            Get
                Return CType(Me("CabItalicoPedido"), String)
            End Get
            Set
                Me("CabItalicoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CabSublinhadoPadaro() As String
            Get
                Return CType(Me("CabSublinhadoPadaro"), String)
            End Get
            Set
                Me("CabSublinhadoPadaro") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CabSublinhadoPedido() As String
            Get
                Return CType(Me("CabSublinhadoPedido"), String)
            End Get
            Set
                Me("CabSublinhadoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CabTLetraPadrao() As String
            Get
                Return CType(Me("CabTLetraPadrao"), String)
            End Get
            Set
                Me("CabTLetraPadrao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CabtLetraPedido() As String
            Get
                Return CType(Me("CabtLetraPedido"), String)
            End Get
            Set
                Me("CabtLetraPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CaminhoImprCaixa() As String
            Get
                Return CType(Me("CaminhoImprCaixa"), String)
            End Get
            Set
                Me("CaminhoImprCaixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CodTaxaEntrega() As String
            Get
                Return CType(Me("CodTaxaEntrega"), String)
            End Get
            Set
                Me("CodTaxaEntrega") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CodTaxaServico() As String
            Get
                Return CType(Me("CodTaxaServico"), String)
            End Get
            Set
                Me("CodTaxaServico") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CodTaxaServPadrao() As String
            Get
                Return CType(Me("CodTaxaServPadrao"), String)
            End Get
            Set
                Me("CodTaxaServPadrao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ConfDataHoraServidor() As String
            Get
                Return CType(Me("ConfDataHoraServidor"), String)
            End Get
            Set
                Me("ConfDataHoraServidor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CorpEnfatizadoPadrao() As String
            Get
                Return CType(Me("CorpEnfatizadoPadrao"), String)
            End Get
            Set
                Me("CorpEnfatizadoPadrao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CorpEnfatizadoPedido() As String
            Get
                Return CType(Me("CorpEnfatizadoPedido"), String)
            End Get
            Set
                Me("CorpEnfatizadoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CorpExpandidoPadao() As String
            Get
                Return CType(Me("CorpExpandidoPadao"), String)
            End Get
            Set
                Me("CorpExpandidoPadao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CorpExpandidoPedido() As String
            Get
                Return CType(Me("CorpExpandidoPedido"), String)
            End Get
            Set
                Me("CorpExpandidoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CorpItalicoPadrao() As String
            Get
                Return CType(Me("CorpItalicoPadrao"), String)
            End Get
            Set
                Me("CorpItalicoPadrao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CorpItalicoPedido() As String
            Get
                Return CType(Me("CorpItalicoPedido"), String)
            End Get
            Set
                Me("CorpItalicoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CorpSublinhadoPadao() As String
            Get
                Return CType(Me("CorpSublinhadoPadao"), String)
            End Get
            Set
                Me("CorpSublinhadoPadao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CorpSublinhadoPedido() As String
            Get
                Return CType(Me("CorpSublinhadoPedido"), String)
            End Get
            Set
                Me("CorpSublinhadoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CorpTLetraPadao() As String
            Get
                Return CType(Me("CorpTLetraPadao"), String)
            End Get
            Set
                Me("CorpTLetraPadao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CorptLetraPedido() As String
            Get
                Return CType(Me("CorptLetraPedido"), String)
            End Get
            Set
                Me("CorptLetraPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property dddPadrao() As String
            Get
                Return CType(Me("dddPadrao"), String)
            End Get
            Set
                Me("dddPadrao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DiaAtual() As String
            Get
                Return CType(Me("DiaAtual"), String)
            End Get
            Set
                Me("DiaAtual") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property diasBackup() As String
            Get
                Return CType(Me("diasBackup"), String)
            End Get
            Set
                Me("diasBackup") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_alerta_Comandas_abertas() As String
            Get
                Return CType(Me("env_email_alerta_Comandas_abertas"), String)
            End Get
            Set
                Me("env_email_alerta_Comandas_abertas") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_alerta_vendas_canceladas() As String
            Get
                Return CType(Me("env_email_alerta_vendas_canceladas"), String)
            End Get
            Set
                Me("env_email_alerta_vendas_canceladas") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_aleta_itens_cancelado() As String
            Get
                Return CType(Me("env_email_aleta_itens_cancelado"), String)
            End Get
            Set
                Me("env_email_aleta_itens_cancelado") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_cliente() As String
            Get
                Return CType(Me("env_email_cliente"), String)
            End Get
            Set
                Me("env_email_cliente") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_contas_apagar() As String
            Get
                Return CType(Me("env_email_contas_apagar"), String)
            End Get
            Set
                Me("env_email_contas_apagar") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_contas_em_atrazo() As String
            Get
                Return CType(Me("env_email_contas_em_atrazo"), String)
            End Get
            Set
                Me("env_email_contas_em_atrazo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_contas_receber() As String
            Get
                Return CType(Me("env_email_contas_receber"), String)
            End Get
            Set
                Me("env_email_contas_receber") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Desconto_Acrescimo() As String
            Get
                Return CType(Me("env_email_Desconto_Acrescimo"), String)
            End Get
            Set
                Me("env_email_Desconto_Acrescimo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Destino_alerta_Comandas_abertas() As String
            Get
                Return CType(Me("env_email_Destino_alerta_Comandas_abertas"), String)
            End Get
            Set
                Me("env_email_Destino_alerta_Comandas_abertas") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Destino_aleta_itens_cancelado() As String
            Get
                Return CType(Me("env_email_Destino_aleta_itens_cancelado"), String)
            End Get
            Set
                Me("env_email_Destino_aleta_itens_cancelado") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Destino_contas_apagar() As String
            Get
                Return CType(Me("env_email_Destino_contas_apagar"), String)
            End Get
            Set
                Me("env_email_Destino_contas_apagar") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Destino_contas_em_atrazo() As String
            Get
                Return CType(Me("env_email_Destino_contas_em_atrazo"), String)
            End Get
            Set
                Me("env_email_Destino_contas_em_atrazo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Destino_contas_receber() As String
            Get
                Return CType(Me("env_email_Destino_contas_receber"), String)
            End Get
            Set
                Me("env_email_Destino_contas_receber") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Destino_Desconto_Acrescimo() As String
            Get
                Return CType(Me("env_email_Destino_Desconto_Acrescimo"), String)
            End Get
            Set
                Me("env_email_Destino_Desconto_Acrescimo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Destino_diario() As String
            Get
                Return CType(Me("env_email_Destino_diario"), String)
            End Get
            Set
                Me("env_email_Destino_diario") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Destino_fechamento_caixa() As String
            Get
                Return CType(Me("env_email_Destino_fechamento_caixa"), String)
            End Get
            Set
                Me("env_email_Destino_fechamento_caixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Destino_mensal() As String
            Get
                Return CType(Me("env_email_Destino_mensal"), String)
            End Get
            Set
                Me("env_email_Destino_mensal") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Destino_semanal() As String
            Get
                Return CType(Me("env_email_Destino_semanal"), String)
            End Get
            Set
                Me("env_email_Destino_semanal") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Destino_sugestao_compra() As String
            Get
                Return CType(Me("env_email_Destino_sugestao_compra"), String)
            End Get
            Set
                Me("env_email_Destino_sugestao_compra") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_Destino_vendas_canceladas() As String
            Get
                Return CType(Me("env_email_Destino_vendas_canceladas"), String)
            End Get
            Set
                Me("env_email_Destino_vendas_canceladas") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_fechamento_caixa() As String
            Get
                Return CType(Me("env_email_fechamento_caixa"), String)
            End Get
            Set
                Me("env_email_fechamento_caixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_fechamento_diario() As String
            Get
                Return CType(Me("env_email_fechamento_diario"), String)
            End Get
            Set
                Me("env_email_fechamento_diario") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_fechamneto_mensal() As String
            Get
                Return CType(Me("env_email_fechamneto_mensal"), String)
            End Get
            Set
                Me("env_email_fechamneto_mensal") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_fechamneto_semanal() As String
            Get
                Return CType(Me("env_email_fechamneto_semanal"), String)
            End Get
            Set
                Me("env_email_fechamneto_semanal") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property env_email_sugestao_compra() As String
            Get
                Return CType(Me("env_email_sugestao_compra"), String)
            End Get
            Set
                Me("env_email_sugestao_compra") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property EspacoColImpOrc() As String
            Get
                Return CType(Me("EspacoColImpOrc"), String)
            End Get
            Set
                Me("EspacoColImpOrc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property EspacoColImpVend() As String
            Get
                Return CType(Me("EspacoColImpVend"), String)
            End Get
            Set
                Me("EspacoColImpVend") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Focu_Pesquisa_Cupom() As String
            Get
                Return CType(Me("Focu_Pesquisa_Cupom"), String)
            End Get
            Set
                Me("Focu_Pesquisa_Cupom") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpEntregaC_S_Format() As String
            Get
                Return CType(Me("ImpEntregaC_S_Format"), String)
            End Get
            Set
                Me("ImpEntregaC_S_Format") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpProdEntrega() As String
            Get
                Return CType(Me("ImpProdEntrega"), String)
            End Get
            Set
                Me("ImpProdEntrega") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpresAutomatica() As String
            Get
                Return CType(Me("ImpresAutomatica"), String)
            End Get
            Set
                Me("ImpresAutomatica") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpresResumComplet() As String
            Get
                Return CType(Me("ImpresResumComplet"), String)
            End Get
            Set
                Me("ImpresResumComplet") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpressaoAutomaticaEntregaCozinha() As String
            Get
                Return CType(Me("ImpressaoAutomaticaEntregaCozinha"), String)
            End Get
            Set
                Me("ImpressaoAutomaticaEntregaCozinha") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpressaoDireta() As String
            Get
                Return CType(Me("ImpressaoDireta"), String)
            End Get
            Set
                Me("ImpressaoDireta") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpressaoPedidoGravarComanda() As String
            Get
                Return CType(Me("ImpressaoPedidoGravarComanda"), String)
            End Get
            Set
                Me("ImpressaoPedidoGravarComanda") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpressaoPedidoUnitario() As String
            Get
                Return CType(Me("ImpressaoPedidoUnitario"), String)
            End Get
            Set
                Me("ImpressaoPedidoUnitario") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Impressao_Pedido_no_Caixa() As String
            Get
                Return CType(Me("Impressao_Pedido_no_Caixa"), String)
            End Get
            Set
                Me("Impressao_Pedido_no_Caixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Impressao_Por_Grupo_ou_Impressora() As String
            Get
                Return CType(Me("Impressao_Por_Grupo_ou_Impressora"), String)
            End Get
            Set
                Me("Impressao_Por_Grupo_ou_Impressora") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpressoaoPedidoFinalizarVenda() As String
            Get
                Return CType(Me("ImpressoaoPedidoFinalizarVenda"), String)
            End Get
            Set
                Me("ImpressoaoPedidoFinalizarVenda") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpressoesMultiplas() As String
            Get
                Return CType(Me("ImpressoesMultiplas"), String)
            End Get
            Set
                Me("ImpressoesMultiplas") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpressoraCaixa() As String
            Get
                Return CType(Me("ImpressoraCaixa"), String)
            End Get
            Set
                Me("ImpressoraCaixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpressoraEntregaOpcional() As String
            Get
                Return CType(Me("ImpressoraEntregaOpcional"), String)
            End Get
            Set
                Me("ImpressoraEntregaOpcional") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpressoraGrupo() As String
            Get
                Return CType(Me("ImpressoraGrupo"), String)
            End Get
            Set
                Me("ImpressoraGrupo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpressoraOrcamento() As String
            Get
                Return CType(Me("ImpressoraOrcamento"), String)
            End Get
            Set
                Me("ImpressoraOrcamento") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpressoraSat() As String
            Get
                Return CType(Me("ImpressoraSat"), String)
            End Get
            Set
                Me("ImpressoraSat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Impressora_DiretaWindows() As String
            Get
                Return CType(Me("Impressora_DiretaWindows"), String)
            End Get
            Set
                Me("Impressora_DiretaWindows") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImprimirComisEntrega() As String
            Get
                Return CType(Me("ImprimirComisEntrega"), String)
            End Get
            Set
                Me("ImprimirComisEntrega") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImprimirCupomNaoFiscal() As String
            Get
                Return CType(Me("ImprimirCupomNaoFiscal"), String)
            End Get
            Set
                Me("ImprimirCupomNaoFiscal") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImprimirDeliveryNoPedido() As String
            Get
                Return CType(Me("ImprimirDeliveryNoPedido"), String)
            End Get
            Set
                Me("ImprimirDeliveryNoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImprimirDelivery_ou_Comenda() As String
            Get
                Return CType(Me("ImprimirDelivery_ou_Comenda"), String)
            End Get
            Set
                Me("ImprimirDelivery_ou_Comenda") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImprimirSenhaDestaque() As String
            Get
                Return CType(Me("ImprimirSenhaDestaque"), String)
            End Get
            Set
                Me("ImprimirSenhaDestaque") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImprimirTotalGrupo() As String
            Get
                Return CType(Me("ImprimirTotalGrupo"), String)
            End Get
            Set
                Me("ImprimirTotalGrupo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImprimirTotalVendidonoCaixa() As String
            Get
                Return CType(Me("ImprimirTotalVendidonoCaixa"), String)
            End Get
            Set
                Me("ImprimirTotalVendidonoCaixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImprimirValorUnitOrcamento() As String
            Get
                Return CType(Me("ImprimirValorUnitOrcamento"), String)
            End Get
            Set
                Me("ImprimirValorUnitOrcamento") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Imprimir_Codigo_Produto_Montado_Observacao() As String
            Get
                Return CType(Me("Imprimir_Codigo_Produto_Montado_Observacao"), String)
            End Get
            Set
                Me("Imprimir_Codigo_Produto_Montado_Observacao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Imprimir_Codigo_Produto_Pedido() As String
            Get
                Return CType(Me("Imprimir_Codigo_Produto_Pedido"), String)
            End Get
            Set
                Me("Imprimir_Codigo_Produto_Pedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Imprimir_Delivery_ao_GravarFinalizar() As String
            Get
                Return CType(Me("Imprimir_Delivery_ao_GravarFinalizar"), String)
            End Get
            Set
                Me("Imprimir_Delivery_ao_GravarFinalizar") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Imprimir_Delivery_Automaticamente() As String
            Get
                Return CType(Me("Imprimir_Delivery_Automaticamente"), String)
            End Get
            Set
                Me("Imprimir_Delivery_Automaticamente") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Imprimir_Grupo_Somente_Delivery() As String
            Get
                Return CType(Me("Imprimir_Grupo_Somente_Delivery"), String)
            End Get
            Set
                Me("Imprimir_Grupo_Somente_Delivery") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Imprimir_Mesa_Balcao_Delivery() As String
            Get
                Return CType(Me("Imprimir_Mesa_Balcao_Delivery"), String)
            End Get
            Set
                Me("Imprimir_Mesa_Balcao_Delivery") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Imprimir_Valor_Unit_Entrega() As String
            Get
                Return CType(Me("Imprimir_Valor_Unit_Entrega"), String)
            End Get
            Set
                Me("Imprimir_Valor_Unit_Entrega") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Imp_CalculoSistema() As String
            Get
                Return CType(Me("Imp_CalculoSistema"), String)
            End Get
            Set
                Me("Imp_CalculoSistema") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Imp_FechamentoGeral() As String
            Get
                Return CType(Me("Imp_FechamentoGeral"), String)
            End Get
            Set
                Me("Imp_FechamentoGeral") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Imp_RecebCliente() As String
            Get
                Return CType(Me("Imp_RecebCliente"), String)
            End Get
            Set
                Me("Imp_RecebCliente") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Imp_Sangria() As String
            Get
                Return CType(Me("Imp_Sangria"), String)
            End Get
            Set
                Me("Imp_Sangria") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Imp_ValeFuncionario() As String
            Get
                Return CType(Me("Imp_ValeFuncionario"), String)
            End Get
            Set
                Me("Imp_ValeFuncionario") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Incluir_Codigo_produto_MeiaMeia() As String
            Get
                Return CType(Me("Incluir_Codigo_produto_MeiaMeia"), String)
            End Get
            Set
                Me("Incluir_Codigo_produto_MeiaMeia") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Incluir_Taxa_Cartao() As String
            Get
                Return CType(Me("Incluir_Taxa_Cartao"), String)
            End Get
            Set
                Me("Incluir_Taxa_Cartao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property InformarEstque_Abertura() As String
            Get
                Return CType(Me("InformarEstque_Abertura"), String)
            End Get
            Set
                Me("InformarEstque_Abertura") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property informmarClienteFuncionario() As String
            Get
                Return CType(Me("informmarClienteFuncionario"), String)
            End Get
            Set
                Me("informmarClienteFuncionario") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property IniciarBuscaPor() As String
            Get
                Return CType(Me("IniciarBuscaPor"), String)
            End Get
            Set
                Me("IniciarBuscaPor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LinhaPontilhadaEntreProdutospedido() As String
            Get
                Return CType(Me("LinhaPontilhadaEntreProdutospedido"), String)
            End Get
            Set
                Me("LinhaPontilhadaEntreProdutospedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property localXmlSat() As String
            Get
                Return CType(Me("localXmlSat"), String)
            End Get
            Set
                Me("localXmlSat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("localhost")>
        Public Property Local_Servidor() As String
            Get
                Return CType(Me("Local_Servidor"), String)
            End Get
            Set
                Me("Local_Servidor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property MaximoDescontoPermitido() As String
            Get
                Return CType(Me("MaximoDescontoPermitido"), String)
            End Get
            Set
                Me("MaximoDescontoPermitido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property MensAlerta() As String
            Get
                Return CType(Me("MensAlerta"), String)
            End Get
            Set
                Me("MensAlerta") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property MesAtual() As String
            Get
                Return CType(Me("MesAtual"), String)
            End Get
            Set
                Me("MesAtual") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ModeloEquipamentoSat() As String
            Get
                Return CType(Me("ModeloEquipamentoSat"), String)
            End Get
            Set
                Me("ModeloEquipamentoSat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ModeloImpressoraCozinhaPedido() As String
            Get
                Return CType(Me("ModeloImpressoraCozinhaPedido"), String)
            End Get
            Set
                Me("ModeloImpressoraCozinhaPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ModeloImpressoraGrupo() As String
            Get
                Return CType(Me("ModeloImpressoraGrupo"), String)
            End Get
            Set
                Me("ModeloImpressoraGrupo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ModeloImpressoraSat() As String
            Get
                Return CType(Me("ModeloImpressoraSat"), String)
            End Get
            Set
                Me("ModeloImpressoraSat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property MonitorarCardapio() As String
            Get
                Return CType(Me("MonitorarCardapio"), String)
            End Get
            Set
                Me("MonitorarCardapio") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property MonitorarSatNessePC() As String
            Get
                Return CType(Me("MonitorarSatNessePC"), String)
            End Get
            Set
                Me("MonitorarSatNessePC") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property MontadoVenda() As String
            Get
                Return CType(Me("MontadoVenda"), String)
            End Get
            Set
                Me("MontadoVenda") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property MostrarValorCustoPesquisa() As String
            Get
                Return CType(Me("MostrarValorCustoPesquisa"), String)
            End Get
            Set
                Me("MostrarValorCustoPesquisa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Mostrar_ValorProduto_impressao_pedido() As String
            Get
                Return CType(Me("Mostrar_ValorProduto_impressao_pedido"), String)
            End Get
            Set
                Me("Mostrar_ValorProduto_impressao_pedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property NomeAppSatBelsaRia() As String
            Get
                Return CType(Me("NomeAppSatBelsaRia"), String)
            End Get
            Set
                Me("NomeAppSatBelsaRia") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("BelsaRia")>
        Public Property Nome_Banco() As String
            Get
                Return CType(Me("Nome_Banco"), String)
            End Get
            Set
                Me("Nome_Banco") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property NumCadCaixa() As String
            Get
                Return CType(Me("NumCadCaixa"), String)
            End Get
            Set
                Me("NumCadCaixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property NumeroCaixa() As String
            Get
                Return CType(Me("NumeroCaixa"), String)
            End Get
            Set
                Me("NumeroCaixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Orientacao_Impressao_Pedido() As String
            Get
                Return CType(Me("Orientacao_Impressao_Pedido"), String)
            End Get
            Set
                Me("Orientacao_Impressao_Pedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property OrientCaixa() As String
            Get
                Return CType(Me("OrientCaixa"), String)
            End Get
            Set
                Me("OrientCaixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property OrientOrcamento() As String
            Get
                Return CType(Me("OrientOrcamento"), String)
            End Get
            Set
                Me("OrientOrcamento") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PagamentoFacil() As String
            Get
                Return CType(Me("PagamentoFacil"), String)
            End Get
            Set
                Me("PagamentoFacil") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property pastaBackup() As String
            Get
                Return CType(Me("pastaBackup"), String)
            End Get
            Set
                Me("pastaBackup") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property pastaBackupCop() As String
            Get
                Return CType(Me("pastaBackupCop"), String)
            End Get
            Set
                Me("pastaBackupCop") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PDVTouch() As String
            Get
                Return CType(Me("PDVTouch"), String)
            End Get
            Set
                Me("PDVTouch") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PedCozCidade() As String
            Get
                Return CType(Me("PedCozCidade"), String)
            End Get
            Set
                Me("PedCozCidade") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PedCozNumero() As String
            Get
                Return CType(Me("PedCozNumero"), String)
            End Get
            Set
                Me("PedCozNumero") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PedCozReferencia() As String
            Get
                Return CType(Me("PedCozReferencia"), String)
            End Get
            Set
                Me("PedCozReferencia") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PedCozRua() As String
            Get
                Return CType(Me("PedCozRua"), String)
            End Get
            Set
                Me("PedCozRua") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PedCozTelefone() As String
            Get
                Return CType(Me("PedCozTelefone"), String)
            End Get
            Set
                Me("PedCozTelefone") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PerguntarEntregaPDV() As String
            Get
                Return CType(Me("PerguntarEntregaPDV"), String)
            End Get
            Set
                Me("PerguntarEntregaPDV") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PeriodoTaxaServico() As String
            Get
                Return CType(Me("PeriodoTaxaServico"), String)
            End Get
            Set
                Me("PeriodoTaxaServico") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PermitirAbrirEntrega() As String
            Get
                Return CType(Me("PermitirAbrirEntrega"), String)
            End Get
            Set
                Me("PermitirAbrirEntrega") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PermitirCaixaCancelar() As String
            Get
                Return CType(Me("PermitirCaixaCancelar"), String)
            End Get
            Set
                Me("PermitirCaixaCancelar") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PermitirCaixaImprimirFechamentoCaixa() As String
            Get
                Return CType(Me("PermitirCaixaImprimirFechamentoCaixa"), String)
            End Get
            Set
                Me("PermitirCaixaImprimirFechamentoCaixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PermitirCortesia() As String
            Get
                Return CType(Me("PermitirCortesia"), String)
            End Get
            Set
                Me("PermitirCortesia") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property permitirDescontoXML() As String
            Get
                Return CType(Me("permitirDescontoXML"), String)
            End Get
            Set
                Me("permitirDescontoXML") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PermitirEditarValorTotalPDV() As String
            Get
                Return CType(Me("PermitirEditarValorTotalPDV"), String)
            End Get
            Set
                Me("PermitirEditarValorTotalPDV") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PermitirEditarValorUnitarioPDV() As String
            Get
                Return CType(Me("PermitirEditarValorUnitarioPDV"), String)
            End Get
            Set
                Me("PermitirEditarValorUnitarioPDV") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PermitirImpressaoDeliverySemEntrega() As String
            Get
                Return CType(Me("PermitirImpressaoDeliverySemEntrega"), String)
            End Get
            Set
                Me("PermitirImpressaoDeliverySemEntrega") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PermitirRecebimentoCheque() As String
            Get
                Return CType(Me("PermitirRecebimentoCheque"), String)
            End Get
            Set
                Me("PermitirRecebimentoCheque") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PermitirRecebimentoCrediario() As String
            Get
                Return CType(Me("PermitirRecebimentoCrediario"), String)
            End Get
            Set
                Me("PermitirRecebimentoCrediario") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Permitir_Cortesia() As String
            Get
                Return CType(Me("Permitir_Cortesia"), String)
            End Get
            Set
                Me("Permitir_Cortesia") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Permitir_unificar_comanda() As String
            Get
                Return CType(Me("Permitir_unificar_comanda"), String)
            End Get
            Set
                Me("Permitir_unificar_comanda") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PorcentTaxaServico() As String
            Get
                Return CType(Me("PorcentTaxaServico"), String)
            End Get
            Set
                Me("PorcentTaxaServico") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Preco_Por_Tamanho_Produto() As String
            Get
                Return CType(Me("Preco_Por_Tamanho_Produto"), String)
            End Get
            Set
                Me("Preco_Por_Tamanho_Produto") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property primeirasEntregasDelivery() As String
            Get
                Return CType(Me("primeirasEntregasDelivery"), String)
            End Get
            Set
                Me("primeirasEntregasDelivery") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property QtdPagaEntreg() As String
            Get
                Return CType(Me("QtdPagaEntreg"), String)
            End Get
            Set
                Me("QtdPagaEntreg") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property QtdprodutoVendidoCupom() As String
            Get
                Return CType(Me("QtdprodutoVendidoCupom"), String)
            End Get
            Set
                Me("QtdprodutoVendidoCupom") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Qtd_Antes_Produto() As String
            Get
                Return CType(Me("Qtd_Antes_Produto"), String)
            End Get
            Set
                Me("Qtd_Antes_Produto") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Qtd_Linha_Produto_Cupom() As String
            Get
                Return CType(Me("Qtd_Linha_Produto_Cupom"), String)
            End Get
            Set
                Me("Qtd_Linha_Produto_Cupom") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RegravarComanda() As String
            Get
                Return CType(Me("RegravarComanda"), String)
            End Get
            Set
                Me("RegravarComanda") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ReimprimirProdutoEditado() As String
            Get
                Return CType(Me("ReimprimirProdutoEditado"), String)
            End Get
            Set
                Me("ReimprimirProdutoEditado") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Reiniciar_6_Horas() As String
            Get
                Return CType(Me("Reiniciar_6_Horas"), String)
            End Get
            Set
                Me("Reiniciar_6_Horas") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Resolucao_de_Tela() As String
            Get
                Return CType(Me("Resolucao_de_Tela"), String)
            End Get
            Set
                Me("Resolucao_de_Tela") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Rodape_Sistema() As String
            Get
                Return CType(Me("Rodape_Sistema"), String)
            End Get
            Set
                Me("Rodape_Sistema") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RodEnfatizadoPadrao() As String
            Get
                Return CType(Me("RodEnfatizadoPadrao"), String)
            End Get
            Set
                Me("RodEnfatizadoPadrao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RodEnfatizadoPedido() As String
            Get
                Return CType(Me("RodEnfatizadoPedido"), String)
            End Get
            Set
                Me("RodEnfatizadoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RodExpandidoPadrao() As String
            Get
                Return CType(Me("RodExpandidoPadrao"), String)
            End Get
            Set
                Me("RodExpandidoPadrao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RodExpandidoPedido() As String
            Get
                Return CType(Me("RodExpandidoPedido"), String)
            End Get
            Set
                Me("RodExpandidoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RodItalicoPadao() As String
            Get
                Return CType(Me("RodItalicoPadao"), String)
            End Get
            Set
                Me("RodItalicoPadao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RodItalicoPedido() As String
            Get
                Return CType(Me("RodItalicoPedido"), String)
            End Get
            Set
                Me("RodItalicoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RodSublinhadoPadao() As String
            Get
                Return CType(Me("RodSublinhadoPadao"), String)
            End Get
            Set
                Me("RodSublinhadoPadao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RodSublinhadoPedido() As String
            Get
                Return CType(Me("RodSublinhadoPedido"), String)
            End Get
            Set
                Me("RodSublinhadoPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RodTLetraPadrao() As String
            Get
                Return CType(Me("RodTLetraPadrao"), String)
            End Get
            Set
                Me("RodTLetraPadrao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RodtLetraPedido() As String
            Get
                Return CType(Me("RodtLetraPedido"), String)
            End Get
            Set
                Me("RodtLetraPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SaltosImpressaoPedidos() As String
            Get
                Return CType(Me("SaltosImpressaoPedidos"), String)
            End Get
            Set
                Me("SaltosImpressaoPedidos") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SaltosImpressoraCaixa() As String
            Get
                Return CType(Me("SaltosImpressoraCaixa"), String)
            End Get
            Set
                Me("SaltosImpressoraCaixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Salto_Cabecalho_Pedidos() As String
            Get
                Return CType(Me("Salto_Cabecalho_Pedidos"), String)
            End Get
            Set
                Me("Salto_Cabecalho_Pedidos") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("belsaria")>
        Public Property Senha_Banco() As String
            Get
                Return CType(Me("Senha_Banco"), String)
            End Get
            Set
                Me("Senha_Banco") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SetorImpressao() As String
            Get
                Return CType(Me("SetorImpressao"), String)
            End Get
            Set
                Me("SetorImpressao") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SomenteProdutosCombo() As String
            Get
                Return CType(Me("SomenteProdutosCombo"), String)
            End Get
            Set
                Me("SomenteProdutosCombo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TamaLtrRodapeOrc() As String
            Get
                Return CType(Me("TamaLtrRodapeOrc"), String)
            End Get
            Set
                Me("TamaLtrRodapeOrc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TamaLtrRodapeVend() As String
            Get
                Return CType(Me("TamaLtrRodapeVend"), String)
            End Get
            Set
                Me("TamaLtrRodapeVend") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TamanhoEntrega() As String
            Get
                Return CType(Me("TamanhoEntrega"), String)
            End Get
            Set
                Me("TamanhoEntrega") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Tamanho_Impressao_Pedido() As String
            Get
                Return CType(Me("Tamanho_Impressao_Pedido"), String)
            End Get
            Set
                Me("Tamanho_Impressao_Pedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TamCaixa() As String
            Get
                Return CType(Me("TamCaixa"), String)
            End Get
            Set
                Me("TamCaixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TamLtrCabecOrc() As String
            Get
                Return CType(Me("TamLtrCabecOrc"), String)
            End Get
            Set
                Me("TamLtrCabecOrc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TamLtrCabecVend() As String
            Get
                Return CType(Me("TamLtrCabecVend"), String)
            End Get
            Set
                Me("TamLtrCabecVend") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TamLtrCupomOrc() As String
            Get
                Return CType(Me("TamLtrCupomOrc"), String)
            End Get
            Set
                Me("TamLtrCupomOrc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TamLtrCupomVend() As String
            Get
                Return CType(Me("TamLtrCupomVend"), String)
            End Get
            Set
                Me("TamLtrCupomVend") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TamOrcamento() As String
            Get
                Return CType(Me("TamOrcamento"), String)
            End Get
            Set
                Me("TamOrcamento") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TeclasAtalhoCaixa() As String
            Get
                Return CType(Me("TeclasAtalhoCaixa"), String)
            End Get
            Set
                Me("TeclasAtalhoCaixa") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TempoEsperaEntreImpressoesPedido() As String
            Get
                Return CType(Me("TempoEsperaEntreImpressoesPedido"), String)
            End Get
            Set
                Me("TempoEsperaEntreImpressoesPedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TerminalPadraoXml() As String
            Get
                Return CType(Me("TerminalPadraoXml"), String)
            End Get
            Set
                Me("TerminalPadraoXml") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TestarBalanca() As String
            Get
                Return CType(Me("TestarBalanca"), String)
            End Get
            Set
                Me("TestarBalanca") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property teste() As String
            Get
                Return CType(Me("teste"), String)
            End Get
            Set
                Me("teste") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TipoBuscaWhereTempo() As String
            Get
                Return CType(Me("TipoBuscaWhereTempo"), String)
            End Get
            Set
                Me("TipoBuscaWhereTempo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TipoCorteImpressora() As String
            Get
                Return CType(Me("TipoCorteImpressora"), String)
            End Get
            Set
                Me("TipoCorteImpressora") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TipoImpressaoFinal() As String
            Get
                Return CType(Me("TipoImpressaoFinal"), String)
            End Get
            Set
                Me("TipoImpressaoFinal") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property tipoImpressaoGrupo() As String
            Get
                Return CType(Me("tipoImpressaoGrupo"), String)
            End Get
            Set
                Me("tipoImpressaoGrupo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Unificar_produtoIgualPedidos() As String
            Get
                Return CType(Me("Unificar_produtoIgualPedidos"), String)
            End Get
            Set
                Me("Unificar_produtoIgualPedidos") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property UsarEmailAutomatico() As String
            Get
                Return CType(Me("UsarEmailAutomatico"), String)
            End Get
            Set
                Me("UsarEmailAutomatico") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property UsarImpressaoBelsaRia() As String
            Get
                Return CType(Me("UsarImpressaoBelsaRia"), String)
            End Get
            Set
                Me("UsarImpressaoBelsaRia") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property UsarSat() As String
            Get
                Return CType(Me("UsarSat"), String)
            End Get
            Set
                Me("UsarSat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property UsarTaxaServico() As String
            Get
                Return CType(Me("UsarTaxaServico"), String)
            End Get
            Set
                Me("UsarTaxaServico") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property UsarTaxaServicoTerminal() As String
            Get
                Return CType(Me("UsarTaxaServicoTerminal"), String)
            End Get
            Set
                Me("UsarTaxaServicoTerminal") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Usar_BancoDados_Diferentes() As String
            Get
                Return CType(Me("Usar_BancoDados_Diferentes"), String)
            End Get
            Set
                Me("Usar_BancoDados_Diferentes") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Usar_Cabecalho_Delivery() As String
            Get
                Return CType(Me("Usar_Cabecalho_Delivery"), String)
            End Get
            Set
                Me("Usar_Cabecalho_Delivery") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Usar_Negrito_Impressao_Pedido() As String
            Get
                Return CType(Me("Usar_Negrito_Impressao_Pedido"), String)
            End Get
            Set
                Me("Usar_Negrito_Impressao_Pedido") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("sa")>
        Public Property Usuario_Banco() As String
            Get
                Return CType(Me("Usuario_Banco"), String)
            End Get
            Set
                Me("Usuario_Banco") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Valor_Produto_Maior_ou_Media() As String
            Get
                Return CType(Me("Valor_Produto_Maior_ou_Media"), String)
            End Get
            Set
                Me("Valor_Produto_Maior_ou_Media") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ViasEntrega() As String
            Get
                Return CType(Me("ViasEntrega"), String)
            End Get
            Set
                Me("ViasEntrega") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Vias_Impressao_Delivery() As String
            Get
                Return CType(Me("Vias_Impressao_Delivery"), String)
            End Get
            Set
                Me("Vias_Impressao_Delivery") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Vias_Impressao_Grupo() As String
            Get
                Return CType(Me("Vias_Impressao_Grupo"), String)
            End Get
            Set
                Me("Vias_Impressao_Grupo") = value
            End Set
        End Property

    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.ImpressaoBelsaRia.My.MySettings
            Get
                Return Global.ImpressaoBelsaRia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace

' Declares a Windows Forms window class whose fields hold its labels, combo boxes, text boxes, a
' check box, buttons, a tab page, a list view and seven column-header fields, plus class-level
' ADO.NET objects from System.Data.SqlClient. The control fields are Friend WithEvents, so methods
' in the class can attach to their events with Handles clauses, and other code in the same
' assembly can reach them. The data-access and flag fields are private and start as Nothing, False
' or their zero value, so code using the connection, adapter, command or reader must assign them
' first.
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormConfiguracaoTerminal
    Inherits System.Windows.Forms.Form

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because each control field is WithEvents, assigning a new instance to it moves any
    ''' Handles-wired handlers from the old control to the new one. Each field is Nothing until
    ''' initialization code creates the control and assigns it.
    ''' </summary>
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cbxSomarProduIguais As System.Windows.Forms.ComboBox
    Friend WithEvents cbxIniciarBuscaPor As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cbxBuscaProd As System.Windows.Forms.ComboBox
    Friend WithEvents cbxSenhaDestaque As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cbxMontadoVenda As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    ''' <summary>
    ''' These values sit in text boxes rather than numeric controls, so whatever reads them gets
    ''' free text that must be parsed and range-checked before use.
    ''' </summary>
    Friend WithEvents txtRetornoBalanca As System.Windows.Forms.TextBox
    Friend WithEvents txtDataBits As System.Windows.Forms.TextBox
    Friend WithEvents txtReadTimerout As System.Windows.Forms.TextBox
    Friend WithEvents txtStopBits As System.Windows.Forms.TextBox
    Friend WithEvents txtWriteTimeout As System.Windows.Forms.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents cbxUsatBalancaNesseTerminal As System.Windows.Forms.ComboBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents cbxModeloBalanca As System.Windows.Forms.ComboBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents cbxPortaCom As System.Windows.Forms.ComboBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents cbxVelocidade As System.Windows.Forms.ComboBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents cbxParidade As System.Windows.Forms.ComboBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents cbxTestarBalanca As System.Windows.Forms.ComboBox
    Friend WithEvents ckbxCodigoJaUsado As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents txtRodapeOrc As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents btnCupom As System.Windows.Forms.Button
    Friend WithEvents btnCadastrar As System.Windows.Forms.Button
    Friend WithEvents btnSair As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cbxSelecao As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtCabecalhoOrc As System.Windows.Forms.TextBox
    Friend WithEvents btnGravar As System.Windows.Forms.Button
    Friend WithEvents txtTelaInstrucao As System.Windows.Forms.TextBox
    Friend WithEvents txtNumeroCadastroCaixa As System.Windows.Forms.TextBox
    Friend WithEvents btnReiniciar As System.Windows.Forms.Button
    Friend WithEvents txtNomePc As System.Windows.Forms.TextBox
    Friend WithEvents lblTamanho As System.Windows.Forms.Label
    Friend WithEvents Rodape As System.Windows.Forms.Label
    Friend WithEvents lblCabeçalho As System.Windows.Forms.Label
    Friend WithEvents txtCorpo As System.Windows.Forms.TextBox
    Friend WithEvents txtCabecalho As System.Windows.Forms.TextBox
    Friend WithEvents txtCabecalhoCupom As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The ListView and the ColumnHeader fields below are separate objects. A column shows only
    ''' after it is added to the list view's Columns collection, and each item's subitems line up
    ''' with the columns by index.
    ''' </summary>
    Friend WithEvents lstConteudoCupom As System.Windows.Forms.ListView
    Friend WithEvents ColunaItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColunaCod As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColunaDescricao As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColunaObs As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColunaValorUnitario As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColunaQuantidade As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColunaValorTotal As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblRodape As System.Windows.Forms.Label
    Friend WithEvents txtRodape As System.Windows.Forms.TextBox
    Friend WithEvents txtRodapeCupom As System.Windows.Forms.TextBox

#Region "inicializaçao das variaveis"

    ''' <summary>
    ''' Class-level Dim fields are private to the form and shared by all its methods, so a
    ''' connection or reader opened in one handler is visible to every other. An open SqlDataReader
    ''' keeps its connection busy until it is closed, so it must be closed before that connection
    ''' runs another command.
    ''' </summary>
    Dim con As SqlConnection
    Dim adpt As SqlDataAdapter
    Dim tabela As DataTable
    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    ''' <summary>
    ''' Boolean fields start as False and String fields as Nothing, so any check made before
    ''' assignment sees those defaults.
    ''' </summary>
    Dim incluindo As Boolean
    Dim strCmdSalvar As String
    Dim verificaoSenha As String
    Dim tipoCliente As Boolean
    ''' <summary>
    ''' Until it is assigned, resultado holds the enum's zero value, which matches none of the named
    ''' results such as Yes or No.
    ''' </summary>
    Dim resultado As MsgBoxResult
    Dim strCmdAlterar As String

#End Region

End Class

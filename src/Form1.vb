' Holds the state for a Windows Forms form, as field declarations only. Database access is split
' into three parallel groups of connection, adapter, table, command and reader: a public group, a
' private local group and a private external group. Each of the two private groups also has its
' own server, database, user and password strings. Separate groups of print layout values, fonts
' and line positions exist for a regular model and a delivery model. Six thread fields, a pen, an
' error string and a flag complete the state.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This public group can be reached from outside the form, unlike the local and external groups
    ''' below, which have the same five member types.
    ''' </summary>
    Public con As SqlClient.SqlConnection
    Public adpt As SqlClient.SqlDataAdapter
    Public tabela As DataTable
    Public Cmd As SqlClient.SqlCommand
    Public dr As SqlClient.SqlDataReader
    Public incluindo As Boolean
    Public strCmdSalvar As String

    ''' <summary>
    ''' Each group has its own connection object. Without multiple active result sets, an open data
    ''' reader keeps its connection busy, so a reader open on one group does not block commands on
    ''' another.
    ''' </summary>
    Private con_Local As SqlClient.SqlConnection
    Private adpt_Local As SqlClient.SqlDataAdapter
    Private tabela_Local As DataTable
    Private Cmd_Local As SqlClient.SqlCommand
    Private dr_Local As SqlClient.SqlDataReader

    Private con_Externo As SqlClient.SqlConnection
    Private adpt_Externo As SqlClient.SqlDataAdapter
    Private tabela_Externo As DataTable
    Private Cmd_Externo As SqlClient.SqlCommand
    Private dr_Externo As SqlClient.SqlDataReader

    ''' <summary>
    ''' These four connection settings belong to the local group, and the four declared after them
    ''' belong to the external group.
    ''' </summary>
    Private ServidorLocal As String
    Private BancoLocal As String
    Private UsuarioLocal As String
    Private SenhaLocal As String

    Private ServidorExterno As String
    Private BancoExterno As String
    Private UsuarioExterno As String
    Private SenhaExterno As String

    ''' <summary>
    ''' Windows Forms controls may only be touched from the thread that created them. Work on these
    ''' threads that updates the form must therefore be marshalled back to it.
    ''' </summary>
    Private trd As Threading.Thread
    Private trd2 As Threading.Thread
    Private trd3 As Threading.Thread
    Private trd4 As Threading.Thread
    Private trd5 As Threading.Thread
    Private trd6 As Threading.Thread

    Private TipoImpressao As String
    Private FonteImpressao As Font
    Private FonteImpressaoDelivery As Font
    Private TamanhoFonte As Integer
    Private _texto As String
    Private FonteImpressaoLinha As Font

    'Variaveis do modelo de impressão
    Private LarguraPapel_ As Integer
    Private PrimeiraColuna_ As Integer
    Private TamanhoCabecalho_ As Integer
    Private LarguraImpressao_ As Integer
    Private QuantidadeColuna_ As Integer

    Private QuatidadeColuna_ As Integer
    Private TamCodProduto_ As Integer
    Private TamDescProduto_ As Integer
    Private TamObsProduto_ As Integer
    Private TamVlrProduto_ As Integer
    Private NegCabecalho_ As String
    Private NegCodProduto_ As String
    Private NegDescProduto_ As String
    Private NegObsProduto_ As String
    Private NegVlrProduto_ As String
    Private Bobina As Integer
    ''' <summary>
    ''' These line positions are Single because Graphics drawing methods take float coordinates.
    ''' </summary>
    Private Linha_ As Single
    Private LinhaAtual As Single

    Private FonteNegrito As Font
    Private FonteTitulo As Font
    Private FonteSubtitulo As Font
    Private FonteRodape As Font
    Private FonteNormal As Font
    Private FonteSublinhada As Font

    'Variaveis para impressão da Delivery
    Private FonteNegritoDelivery As Font
    Private FonteTituloDelivery As Font
    Private FonteSubtituloDelivery As Font
    Private FonteRodapeDelivery As Font
    Private FonteNormalDelivery As Font
    Private FonteSublinhadaDelivery As Font

    Private ComandoCorte_ As String
    Private FonteImpressaoLinhaDelivery As Font

    'Variaveis do modelo de impressão
    Private LarguraPapel_Delivery As Integer
    Private PrimeiraColuna_Delivery As Integer
    Private TamanhoCabecalho_Delivery As Integer
    Private LarguraImpressao_Delivery As Integer
    Private QuantidadeColuna_Delivery As Integer

    Private QuatidadeColuna_Delivery As Integer
    Private TamCodProduto_Delivery As Integer
    Private TamDescProduto_Delivery As Integer
    Private TamObsProduto_Delivery As Integer
    Private TamVlrProduto_Delivery As Integer
    Private NegCabecalho_Delivery As String
    Private NegCodProduto_Delivery As String
    Private NegDescProduto_Delivery As String
    Private NegObsProduto_Delivery As String
    Private NegVlrProduto_Delivery As String
    Private ComandoCorte_Delivery As String
    Private BobinaDelivery As Integer
    Private Linha_Delivery As Single
    Private LinhaAtualDelivery As Single

    ''' <summary>
    ''' Pen and the Font fields are disposable GDI+ objects.
    ''' </summary>
    Private CanetaDaImpressora As Pen
    Private Erro As String
    Private CfeCancelamento As Boolean

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class

' Part of the terminal configuration form: it builds a database connection string from application
' settings, keeps the machine name and a few per-instance fields, runs designer initialization on
' construction, and releases designer components on disposal.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Vip
Imports System.Windows.Forms
Partial Public Class FormConfiguracaoTerminal
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer

    Dim strCon As String = "server = " & My.Settings.Local_Servidor & ";" & _
    "database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""

    ''' <summary>
    ''' Read once, when the form instance is created.
    ''' </summary>
    Dim nomePc As String = Environment.MachineName
    Dim cupom As String = "fechar"
    Dim NumeroCaixa As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on explicit disposal, never from the finalizer
            ' path.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

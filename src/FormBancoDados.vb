Module FormBancoDados

    ''' <summary>
    ''' The database access is kept in the settings as gravar_Banco_Local saves it, so there is
    ''' nothing to decode: the four settings stay as they are.
    ''' </summary>
    Public Function DescriptografarAcessobancoDados() As Boolean
        Return True
    End Function

End Module

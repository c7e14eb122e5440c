Namespace My.Resources

    Partial Public Module Resources

        '''<summary>The credentialing report's layout (LCCredenciamentoDescredenciamento.mrt).</summary>
        Public ReadOnly Property LCCredenciamentoDescredenciamento() As Byte()
            Get
                Return CType(ResourceManager.GetObject("LCCredenciamentoDescredenciamento", Culture), Byte())
            End Get
        End Property

        '''<summary>The works contract detail report's layout for TCE-MG (LCDetalhamentoContratoTCEMG.mrt).</summary>
        Public ReadOnly Property LCDetalhamentoContratoTCEMG() As Byte()
            Get
                Return CType(ResourceManager.GetObject("LCDetalhamentoContratoTCEMG", Culture), Byte())
            End Get
        End Property

        '''<summary>The e-Sfinge criticism list's layout (FENRETEC_Criticas.mrt).</summary>
        Public ReadOnly Property FENRETEC_Criticas() As Byte()
            Get
                Return CType(ResourceManager.GetObject("FENRETEC_Criticas", Culture), Byte())
            End Get
        End Property

    End Module

End Namespace

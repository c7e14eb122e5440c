Namespace My.Resources

    Partial Public Module Resources

        '''<summary>The credentialing report's layout (LCCredenciamentoDescredenciamento.mrt).</summary>
        Public ReadOnly Property LCCredenciamentoDescredenciamento() As Byte()
            Get
                Return CType(ResourceManager.GetObject("LCCredenciamentoDescredenciamento", Culture), Byte())
            End Get
        End Property

    End Module

End Namespace

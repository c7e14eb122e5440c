' Runs three other subroutines in a fixed order, each after the previous returns.
Partial Module modDIRF

    Sub subInsertFormatacaoArquivo2003()

        Call subInsertFormatacaoArquivo20033()

        Call subInsertFormatacaoArquivo20034()

        Call subInsertFormatacaoArquivo20035()

    End Sub

End Module

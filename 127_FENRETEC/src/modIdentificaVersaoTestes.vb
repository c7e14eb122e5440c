''' <summary>
''' As a Const, this flag is fixed at build time. Switching between a test and a release build
''' requires recompiling.
''' </summary>
Public Module modIdentificaVersaoTestes

    ''' <summary>
    ''' Identifica se a versão é de testes.
    ''' </summary>
    Public Const glbVersaoTeste As Boolean = True 'Versão de Testes


End Module

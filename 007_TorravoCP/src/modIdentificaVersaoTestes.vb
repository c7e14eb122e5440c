Imports SULibrary.modSULIB

Public Module modIdentificaVersaoTestes

    ' Identifica se ambiente de teste - Caso seja variável "glbVersaoTeste = True" entao é Versão de teste

    Public Const glbVersaoTeste As Boolean = False

    ''' <summary>
    ''' Returns at once, so calling it has no effect.
    ''' </summary>
    Public Sub subTrataImagemVersaoTeste()

        Exit Sub
    End Sub
End Module

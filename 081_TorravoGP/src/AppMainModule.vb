Option Strict On
Option Explicit On

Friend Module AppMainModule

    'Procedimento principal do programa
    Public Sub Main()
        'Chama o Form1 (janela principal) oculto. Este procedimento não faz mais nada após haver chamado o Form1 uma vez
        Call MainGP(AddressOf RetornaMdiPrincipal)
    End Sub

    ''' <summary>
    ''' Passed by address to MainGP, so the form is fetched from My.Forms only when MainGP asks for
    ''' it.
    ''' </summary>
    Private Function RetornaMdiPrincipal() As Object
        'Retorna o formulário principal a ser carregado
        Return My.Forms.mdiPrincipal
    End Function
End Module

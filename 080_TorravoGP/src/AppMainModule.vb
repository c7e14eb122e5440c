Imports VBLibrary

''' <summary>
''' Framework start-up runs from the launcher form's Load event.
''' </summary>
Module AppMainModule

    Public Sub Main()
        '-------------------------------------------------------------------------------
        'A Form ApplicationForm possui as seguintes funcionalidades:
        '1) Disponibilizar as coisas necessárias para inicalizar e inicializar o framework.
        '2) Garantir que a inicialização do VB6 foi efetuada.
        '3) Esconder a tela inicial do framework e focar-la de volta.
        '-------------------------------------------------------------------------------

        MainGP(AddressOf RetornaMdiPrincipal)

        '-------------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Returns mdiPrincipal as it is at the moment MainGP calls back, not as it was when Main
    ''' started.
    ''' </summary>
    Private Function RetornaMdiPrincipal() As Object
        '-------------------------------------------------------------------------------
        'Disponibiliza a MDI Principal do Sistema.
        '-------------------------------------------------------------------------------

        Return mdiPrincipal

        '-------------------------------------------------------------------------------
    End Function

End Module

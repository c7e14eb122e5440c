Imports System.Data.SqlClient

Public Module modInicioModuloSistema
    ''' <summary>
    ''' Body is empty, so any call with any option changes nothing.
    ''' </summary>
    Public Sub subIncluiMenusEspecificos(ByVal parOpcao As String)
        'SE QUISER INCLUIR ALGUM MENU DINAMICAMENTE, POR EXEMPLO RELATÓRIOS DINÂMICOS, ENTÃO FAÇA AQUI!!!
        'TODAS AS FORMS DA DLL GP.Comum DEVEM SER DECLARADAS COMO Torravo.GP.Nome_Da_Form
    End Sub
End Module

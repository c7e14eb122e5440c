''' <summary>
''' Início do CP: a janela principal (mdiCP) passa a ser a mdiPrincipal e o acesso ao sistema é
''' inicializado como o módulo CPWIN (arquitetura, diretório ODBC, CPODBC.INI, conexão, acesso
''' exclusivo, versão, parâmetros, licença de uso, abertura); se ele se completa, a janela roda.
''' Nenhuma conversão de banco está na árvore: sem ela, uma base de outra versão não é convertida.
''' </summary>
Public Module modPrincipal

    Public Sub Main()

        Application.EnableVisualStyles()

        mdiPrincipal = New mdiCP

        If Not fugInicializaAcessoSistema(enumSistema.TORRAVO_CP, enumModulo.MODULO_CPWIN, True, Nothing, App6, Forms6, Screen6, Nothing, Nothing) Then Exit Sub

        Application.Run(DirectCast(fugMdiPrincipal(), Form))

    End Sub

End Module

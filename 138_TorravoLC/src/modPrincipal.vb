''' <summary>
''' Início do LC: abre o banco do LCCETIL.INI, inicializa o sistema e, passada a licença de uso,
''' abre a janela principal do módulo pedido na linha de comando (a tag do módulo em modMenu,
''' como "@mdiProcess"; sem argumento, o de processos).
''' </summary>
Public Module modPrincipal

    Public Sub Main(ByVal args As String())

        Application.EnableVisualStyles()

        funAbreBancoDados()
        If glbDataBaseODBC Is Nothing Then Exit Sub

        clsInicializacaoSistema.Inicializa()

        If Not supVerificaLicencaUso(False, True) Then Exit Sub

        Application.Run(New mdiLC(If(args.Length > 0, args(0), "@mdiProcess")))

    End Sub

End Module

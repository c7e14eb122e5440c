' Validates and looks up revenue deductions: Construtor stores the revenue, nature, deduction type
' and movement date, and Valida checks them; the other methods pass their arguments to a new
' DeducaoReceitaDAO. Construtor has to run before Valida, because the validation reads only those
' stored fields.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class DeducaoReceitaSRV

    Dim glfidNaturezaReceita As Integer
    Dim glfidDeducaoReceita As enuTipoDeducaoReceita
    Dim glfdtMovimento As Date
    Dim glfCdReceita As Integer

    Sub Construtor(ByVal parcdReceita As Integer, ByVal parIDNaturezaReceita As Integer, ByVal paridDeducaoReceita As Int16, ByVal pardtMovimento As Date)
        glfidNaturezaReceita = parIDNaturezaReceita
        glfidDeducaoReceita = paridDeducaoReceita
        glfdtMovimento = pardtMovimento
        glfCdReceita = parcdReceita
    End Sub

    ''' <summary>
    ''' EXCECAO 
    ''' no Paraná, a partir de 2018, o TCE permite deduções somente grupo 84-Outras Receitas e 85-FUNDEB de Todos Niveis de Todas as Receitas
    ''' </summary>
    Private Function ValidaGrupoNaturezaReceita(ByRef parMensagem As String) As Boolean

        Dim listaGruposGrupoReceitaArrecadada As Object = Nothing

        ' Outside PR, or for fiscal years up to 2017, every deduction passes; from 2018 in PR, a
        ' FUNDEB deduction needs its nature in the deductions group, and any other type needs it
        ' in the other-revenue group.
        If glbUFPrefeitura <> "PR" Or glbExercicio <= 2017 Then
            ValidaGrupoNaturezaReceita = True
        Else
            If glfidDeducaoReceita = enuTipoDeducaoReceita.enuTipoDeducaoReceita_DeducaoFUNDEB Then
                listaGruposGrupoReceitaArrecadada = VB6Methods.Array6(enuCodigoGruposAssuntoPlano.enuGrupoAssunto_Plano_DeducoesReceita)
            Else
                listaGruposGrupoReceitaArrecadada = VB6Methods.Array6(enuCodigoGruposAssuntoPlano.enuGrupoAssunto_Plano_OutrasReceitas)
            End If

            ' An empty string from fugRetornaNaturezaReceitaVariosGrupos means the nature is not
            ' in the listed group on the movement date; the check then fails and parMensagem is
            ' filled with the revenue code.
            ValidaGrupoNaturezaReceita = (fugRetornaNaturezaReceitaVariosGrupos(listaGruposGrupoReceitaArrecadada, glfdtMovimento, glfidNaturezaReceita) <> "")
            If Not ValidaGrupoNaturezaReceita Then
                ValidaGrupoNaturezaReceita = False
                parMensagem = "O Tribunal de Contas do Estado do Paraná não permite este tipo de dedução para a Natureza da Receita vinculada a Receita " & glfCdReceita & "."
            End If
        End If

    End Function

    Function CarregaValoresTipoDeducao(ByRef parDados As clsContainer) As Boolean
        Dim oDAO As DeducaoReceitaDAO
        oDAO = New DeducaoReceitaDAO

        ' The DAO replaces parDados with a new container holding the seven deduction types.
        CarregaValoresTipoDeducao = oDAO.CarregaValores(parDados)

    End Function

    Function Valida(ByRef parMensagem As String) As Boolean
        ' Returns True only when the group check passes; otherwise it returns the Boolean default
        ' False, and parMensagem holds the reason.
        If ValidaGrupoNaturezaReceita(parMensagem) Then
            Valida = True
        End If
    End Function

    Function obterContainerTotasDeducoesReceitaPorHierarquia(ByVal parUnidadeGestora As Integer, ByVal parMesInicial As Int16, ByVal parMesFinal As Int16) As clsContainer
        Dim myDao As DeducaoReceitaDAO

        myDao = New DeducaoReceitaDAO

        ' Returns Nothing when the query fails, since the DAO handles the error itself.
        obterContainerTotasDeducoesReceitaPorHierarquia = myDao.SQLTodasDeducoesReceitaPorHierarquia(parUnidadeGestora, parMesInicial, parMesFinal)

    End Function

    ''' <summary>
    ''' Lista todas NATUREZAS DA RECEITA analiticas de deduções da receita que possuem movimentação
    ''' </summary>
    Function obterContainerPorTipoDeducaoReceitaSomenteAnaliticaComMovimentacao(ByVal parUnidadeGestora As Integer, ByVal parMesInicial As Int16, ByVal parMesFinal As Int16, ByVal parCampoDeducaoReceita As String) As clsContainer
        Dim myDao As DeducaoReceitaDAO

        myDao = New DeducaoReceitaDAO

        obterContainerPorTipoDeducaoReceitaSomenteAnaliticaComMovimentacao = myDao.SQLPorTipoDeducaoReceitaSomenteAnaliticaComMovimentacao(parUnidadeGestora, parMesInicial, parMesFinal, parCampoDeducaoReceita)

    End Function

End Class

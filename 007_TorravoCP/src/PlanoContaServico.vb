' Rebuilds the account-plan hierarchy from Siconfi accounts and offers small helpers for account
' codes. Inicializar stores the origin settings that RecriaHierarquiaPCASP later passes to its
' DAOs, so it must run first on the same instance. RecriaHierarquiaPCASP loads every Siconfi
' account, unwraps each to its PlanoConta, links children to parents in
' funAtualizarHierarquiaPlanoConta and writes every account through PlanoContaDAO. The public
' entry points report failures through TratamentoExcecoes and return False, while the private
' helpers re-raise the error to their caller.
Imports GARMETIX.Financeira.Utils

Public Class PlanoContaServico
    Private glfDataVigencia As Date

    Private glfPlanoContaVigencia As clsPlanoContaVigencia
    Private glfListaPlanoContaNivel As Collection
    ''' <summary>
    ''' glfOrigemPlanoConta and glfBaseOrigem are set only by Inicializar and read by
    ''' RecriaHierarquiaPCASP to initialize both DAOs, so calling that method first passes the
    ''' enums' default values.
    ''' </summary>
    Private glfOrigemPlanoConta As enuOrigemPlanoConta
    Private glfBaseOrigem As enuMSC_Base_Origem


    ''' <summary>
    ''' Inicializa o plano de contas
    ''' </summary>
    Public Function Inicializar(
         ByVal parDataVigencia As Date,
         ByVal parOrigemPlanoConta As enuOrigemPlanoConta,
         ByVal parIN_Base_Origem As enuMSC_Base_Origem
        ) As Boolean
        Try
            glfDataVigencia = parDataVigencia
            glfBaseOrigem = parIN_Base_Origem

            glfPlanoContaVigencia = New clsPlanoContaVigencia

            Dim daoPlanoConta As New PlanoContaDAO
            glfListaPlanoContaNivel = New Collection
            glfOrigemPlanoConta = parOrigemPlanoConta



            Return True

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Corrige a estrutura original da tabela 107 para correspondência com a tabela PlanoContaHierarquia do Sistema de Contabilidade
    ''' No plano de contas original no 4º dígito é utilizado um ponto e não um zero como no plano de contas Hierarquia no campo CodigoPlanoContaCompleto
    ''' </summary>
    Public Sub subCorrigirMascaraParaHierarquinaPlanoConta(ByVal parColecaoPlanoConta As Collection)
        Dim varCodigoPlanoConta As String = ""
        Try

            ' The objects in the caller's collection are changed in place and nothing is returned.
            For Each itmPlanoConta As PlanoConta In parColecaoPlanoConta
                varCodigoPlanoConta = itmPlanoConta.CodigoPlanoConta
                ' A dot is inserted after the third character, not swapped for one, so "1110101"
                ' becomes "111.0101"; a code of three characters or fewer just gains a trailing
                ' dot, since Mid past the end yields an empty string.
                varCodigoPlanoConta = Left(varCodigoPlanoConta, 3) & "." & Mid(varCodigoPlanoConta, 4)
                itmPlanoConta.CodigoPlanoConta = varCodigoPlanoConta
                itmPlanoConta.PlanoContaEhValida()
            Next
        Catch eTr As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub

    Private Function funAtualizarHierarquiaPlanoConta(ByVal parColecaoPlanoConta As Collection) As Collection
        Try
            Dim PlanoConta As PlanoConta
            Dim planoContaPai As PlanoConta
            ' Every account is indexed before any linking, so a child finds its parent whatever
            ' order the collection has; the lookup below uses the same normalized key, so parent
            ' and child codes must reduce to matching keys.
            Dim dicPlanoContaOrdenado As New VBLibrary.VB6Dictionary
            For Each PlanoConta In parColecaoPlanoConta
                ' Tipo is reset to "A" here and recomputed in the last pass once children are
                ' known.
                PlanoConta.Tipo = "A"
                dicPlanoContaOrdenado.Add(PlanoConta.CodigoPlanoContaSemZerosNaDireita, PlanoConta)
            Next
            For Each PlanoConta In parColecaoPlanoConta
                PlanoConta.PlanoContaEhValida()
                planoContaPai = New PlanoConta
                ' A temporary PlanoConta holds the parent code only so it can be normalized into
                ' the dictionary's key form; when the key exists it is replaced by the real parent
                ' instance.
                planoContaPai.CodigoPlanoConta = PlanoConta.ObterCodigoPai
                planoContaPai.PlanoContaEhValida()
                ' An account whose parent code is not in the collection stays unlinked and acts as
                ' a root.
                If dicPlanoContaOrdenado.Exists(planoContaPai.CodigoPlanoContaSemZerosNaDireita) Then
                    planoContaPai = dicPlanoContaOrdenado(planoContaPai.CodigoPlanoContaSemZerosNaDireita)
                    planoContaPai.funAdicionaFilha(PlanoConta)
                    PlanoConta.funCalcularTodosAscendentes()
                End If
            Next
            For Each planoConta In parColecaoPlanoConta
                ' An account becomes "S" if it received at least one child in the pass above,
                ' otherwise "A".
                If planoConta.PossuiDescendentes Then
                    planoConta.Tipo = "S"
                Else
                    planoConta.Tipo = "A"
                End If
            Next
            ' The same collection that came in is returned, in its original order, with its
            ' accounts updated in place.
            funAtualizarHierarquiaPlanoConta = parColecaoPlanoConta
        Catch eTr As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Function RecriaHierarquiaPCASP(ByVal parDataVigencia As Date) As Boolean
        Try
            Dim daoPlanoContaSiconfi As New PlanoContaSiconfiDAO
            Dim PlanoContaColeca As New Collection
            Dim colecaoPlanoConta As New Collection
            Dim colPlanoContaOrdenada As New Collection
            Dim daoPlanoContaHierarquia As New PlanoContaDAO
            Dim planoConta As New PlanoConta
            ' A False from initialization or loading jumps to Saida and returns False without
            ' reporting anything; exceptions are reported before returning False.
            If Not daoPlanoContaSiconfi.Inicializar(parDataVigencia, glfBaseOrigem) Then GoTo Saida
            ' Uses the date passed to this method rather than the one stored by Inicializar,
            ' together with the stored origin values.
            If Not daoPlanoContaHierarquia.Inicializar(parDataVigencia, glfOrigemPlanoConta, glfBaseOrigem) Then GoTo Saida

            ' Loads every account at both levels so the hierarchy pass can see all parents.
            If Not daoPlanoContaSiconfi.ObterPlanoContas(enuTipoBusca.Todas, enuNivelPlanoConta.enuNivelPlanoConta_Ambos, PlanoContaColeca) Then GoTo Saida

            colecaoPlanoConta = funConverteColecaoPlanoContaEmColecaoPlanoConta(PlanoContaColeca)

            colPlanoContaOrdenada = funAtualizarHierarquiaPlanoConta(colecaoPlanoConta)
            ' Each account, parent or child, is written individually in collection order.
            For Each planoConta In colPlanoContaOrdenada
                daoPlanoContaHierarquia.GravarPlanoContaHierarquia(planoConta)
            Next

            Return True
Saida:
            Return False
        Catch eTr As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(eTr)
            Return False
        End Try
    End Function
    Private Function funConverteColecaoPlanoContaEmColecaoPlanoConta(ByVal parColecaoPlanoContaSiconfi As Collection) As Collection
        Try
            Dim itmPlanoContaSiconfi As PlanoContaSiconfi
            Dim colecaoPlanoConta As New Collection
            ' Keeps the input order; each result item is the PlanoConta exposed by the wrapper's
            ' planoConta property.
            For Each itmPlanoContaSiconfi In parColecaoPlanoContaSiconfi
                colecaoPlanoConta.Add(itmPlanoContaSiconfi.planoConta)
            Next
            funConverteColecaoPlanoContaEmColecaoPlanoConta = colecaoPlanoConta
        Catch eTr As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function


    Public Function EhPlanoContaValida( _
     ByVal parPlanoconta As String) As Boolean
        ' Validity is decided by PlanoConta.PlanoContaEhValida on a temporary object that holds
        ' only the code.
        Dim planoConta As New PlanoConta
        planoConta.CodigoPlanoConta = parPlanoconta
        EhPlanoContaValida = planoConta.PlanoContaEhValida()
    End Function

    Public Function ObterPlanoContaFormatada(
 ByVal parPlanoconta As String,
 ByVal parTipoPlanoConta As enuTipoPlanoConta) As String


        Return ""

    End Function


    Public Function AtribuirIdPlanoContaNivelEmListaDePlanoContasDespesaSiope(ByVal parListaPlanoContas As Collection) As Boolean

    End Function

    Public Function AtribuirIdPlanoContaNivelEmListaDePlanoContasReceitaSiope(ByVal parListaPlanoContas As Collection) As Boolean

    End Function


    Public Function AtribuirIdPlanoContaNivelEmPlanoConta(ByVal parPlanoconta As PlanoConta, ByVal parTipoPlanoConta As enuTipoPlanoConta) As Boolean

    End Function

    Public Function ObterMenorBimestreImportado() As Integer

    End Function

    Public Function existePlanoContaRelacionada() As Boolean

    End Function

End Class

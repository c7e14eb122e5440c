''' <summary>
''' Implements ITipoContabilizacao for ledger accounts. It fetches an account through
''' ContaContabilFacade, validates one with the rules a factory supplies, searches the chart for an
''' account matching a parent, group/subject and unit, and looks up its current account. The
''' ContaContabil property holds the account that EhSintetica and ObterCodigoContablizacao read and
''' that Valida passes to the factory. Obter returns its result through the ByRef argument and does
''' not set the property. The Boolean methods report errors as False plus a message in parMensagem.
''' </summary>
Public Class ContaContabilServico
    Implements ITipoContabilizacao

    ''' <summary>
    ''' Backing field of ContaContabil; it stays Nothing until a caller assigns the property.
    ''' </summary>
    Private glfContaContabil As ContaContabilDTO

    Public Property ContaContabil() As ContaContabilDTO Implements ITipoContabilizacao.ContaContabil
        Get
            Return glfContaContabil
        End Get
        Set(ByVal value As ContaContabilDTO)
            glfContaContabil = value
        End Set
    End Property

    ''' <summary>
    ''' Obtém a conta contábil.
    ''' </summary>
    ''' <remarks>Foi implementado o método obter para atender à interface ITipoContabilizacao</remarks>
    Public Function Obter(parCdUnidadeGestora As Short, parcdValor As Integer, pardtLimite As Date,
        ByRef parContaContabil As ContaContabilDTO, ByRef parMensagem As String) As Boolean Implements ITipoContabilizacao.Obter
        ' Returns True whenever the facade does, even when it leaves a message; the DTO is copied
        ' out only when the message is empty. A False from the facade or a caught exception
        ' returns False.
        Try
            Dim lxbfContaContabil As New ContaContabilFacade
            Dim lxbfDTOContaContabil As ContaContabilDTO
            If lxbfContaContabil.ObterContaContabil(parCdUnidadeGestora, parcdValor, pardtLimite,
                lxbfDTOContaContabil, parMensagem) Then
                If parMensagem = "" Then
                    parContaContabil = lxbfDTOContaContabil
                End If
                Return True
            End If
        Catch ex As Exception
            parMensagem = "Ocorreu uma falha ao obter uma conta contábil."
        End Try
    End Function

    ''' <summary>
    ''' Runs each validator the factory puts in the collection, in order. The first one to return
    ''' False ends the method with False and whatever message it set. One that passes but leaves a
    ''' message stops further checks, and the method returns True with that message. A runtime error
    ''' returns False with a generic message.
    ''' </summary>
    Public Function Valida(parCdUnidadeGestora As Short, parDtVigencia As Date, ByRef parContaContabil As ContaContabilDTO,
    paridSistemaConta As Short, parImplantacaoSaldo As Boolean, ByRef parMensagem As String) As Boolean Implements ITipoContabilizacao.Valida
        On Error GoTo Trata_Erro
        Dim lxbColecao As SULibrary.CetilInfra.IColecao
        Dim lxbIValidacaoContaContabil As IValidacaoContaContabil
        Dim lxbFabrica As FactoryValidacaoContaContabil = New FactoryValidacaoContaContabil

        ' The factory fills lxbColecao; Me.ContaContabil is passed alongside the account being
        ' validated, and the third argument is fixed at 0.
        lxbFabrica.ObterValidacao(parCdUnidadeGestora, parDtVigencia, 0,
           parContaContabil, paridSistemaConta, Me.ContaContabil, parImplantacaoSaldo, lxbColecao)

        For Each lxbIValidacaoContaContabil In lxbColecao
            If Not lxbIValidacaoContaContabil.Valida(parMensagem) Then
                Exit Function
            ElseIf parMensagem <> "" Then
                Exit For
            End If
        Next

        Valida = True

        Exit Function
Trata_Erro:
        parMensagem = "Ocorreu uma falha ao validar a conta contábil."
Limpa_Tela:
        On Error Resume Next

        '----------------------------------------------------------
        ' Libera objetos da memória
        '----------------------------------------------------------
        lxbIValidacaoContaContabil = Nothing
        lxbFabrica = Nothing

    End Function

    ''' <summary>
    ''' Finds the account code of the first row subBuscaPlano returns for the built filter and
    ''' writes it back to parcdContaContabil, or 0 when there is none. The incoming
    ''' parcdContaContabil is the parent account to search under. Returns True on completion, or
    ''' False with a message on a runtime error.
    ''' </summary>
    Public Function Consultar(parcdValor As Integer, parCdUnidadeGestora As Short,
        pardtAlteracao As Date, paridSistemaConta As Short, ByRef parcdContaContabil As Integer,
        ByRef parMensagem As String, parGrupoAssunto As Object) As Boolean Implements ITipoContabilizacao.Consultar

        On Error GoTo Trata_Erro

        Dim lxbFiltro As String
        Dim lxbFiltroGrupoAssunto As String
        Dim lxbcdContaContabil As Integer
        Dim lxbSQL As String
        Dim lxbSQLGrupoAssunto As String
        Dim lxbFiltroUG As String
        Dim lxopbuscaSaldo As SULibrary.clsContainer

        lxbFiltro = ""
        lxbSQLGrupoAssunto = ""

        lxbcdContaContabil = parcdContaContabil

        ' lxbSQLGrupoAssunto, the subquery of accounts for the groups and subjects, stays empty
        ' when parGrupoAssunto is Nothing, and then no group restriction is added below.
        If Not parGrupoAssunto Is Nothing Then
            ' Retorna a conta contábil partindo do grupo e assunto
            fugRetornaContaContabilVariosGrupos(parGrupoAssunto, pardtAlteracao,
               parCdUnidadeGestora, 0, "", "", lxbSQLGrupoAssunto, False)
        End If
        ' Rows must belong to the creation unit and be linked either to unit code 9999 or to the
        ' requested unit.
        lxbFiltroUG = "cdUnidadeGestora = " & Val(glbCdUgCriacao)
        lxbFiltroUG += " AND (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada = " & parCdUnidadeGestora & ")"


        ' A negative paridSistemaConta, e.g. -1, turns this filter off; 0 and above must match
        ' exactly. It is appended after the fully parenthesized condition, so it applies to every
        ' branch.
        If paridSistemaConta >= 0 Then
            lxbFiltro = " AND idSistemaConta = " & paridSistemaConta
        End If
        If lxbcdContaContabil > 0 Then
            ' With a parent account, e.g. 100, keeps analytic accounts ('A') among the direct
            ' children of 100 in PPAHierarquiaPlanoConta. It also keeps synthetic accounts ('S')
            ' with at least one such analytic child. The same unit rules and the optional group
            ' subquery apply to both.
            lxbSQL = "((PPAOCOR.cdContaContabil IN (SELECT cdContaContabil FROM PPAHierarquiaPlanoConta WHERE cdContaContabilPai = " & lxbcdContaContabil & ")"
            If lxbSQLGrupoAssunto <> "" Then
                lxbSQL = lxbSQL & " AND PPAOCOR.cdContaContabil IN (" & lxbSQLGrupoAssunto & ")"
            End If
            lxbSQL = lxbSQL & " AND idTipoConta = 'A' AND " & lxbFiltroUG & ")"

            'consulta uma sintética, nesse caso, consulta as analíticas ligadas ao Grupo Assunto da sintética
            lxbSQL = lxbSQL & "  OR (PPAOCOR.idTipoConta = 'S'"
            lxbSQL = lxbSQL & " AND EXISTS (SELECT 1 FROM PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia CC"
            lxbSQL = lxbSQL & "              WHERE DD.cdContaContabilPai = PPAOCOR.cdContaContabil AND CC.cdContaContabil = DD.cdContaContabil"
            lxbSQL = lxbSQL & "                AND CC.cdContaContabil IN (SELECT cdContaContabil FROM PPAHierarquiaPlanoConta WHERE cdContaContabilPai = " & lxbcdContaContabil & ")"
            If lxbSQLGrupoAssunto <> "" Then
                lxbSQL = lxbSQL & "            AND CC.cdContaContabil IN (" & lxbSQLGrupoAssunto & ")"
            End If
            lxbSQL = lxbSQL & "                AND idTipoConta = 'A'"
            lxbSQL = lxbSQL & "                AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            lxbSQL = lxbSQL & "                AND (CC.cdUGVinculada = 9999 OR CC.cdUGVinculada = " & parCdUnidadeGestora & "))))"
        Else
            ' Without a parent account, only the unit filter applies unless a group subquery
            ' exists. In that case it keeps analytic accounts in the subquery, or synthetic
            ' accounts with an analytic child in it.
            lxbSQL = lxbFiltroUG
            If lxbSQLGrupoAssunto <> "" Then
                lxbSQL = lxbSQL & " AND ((PPAOCOR.cdContaContabil IN (" & lxbSQLGrupoAssunto & ")"
                lxbSQL = lxbSQL & " AND idTipoConta = 'A'"
                lxbSQL = lxbSQL & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
                lxbSQL = lxbSQL & " AND (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada = " & parCdUnidadeGestora & "))"
                'consulta uma sintética, nesse caso, consulta as analíticas ligadas ao Grupo Assunto da sintética
                lxbSQL = lxbSQL & "  OR (PPAOCOR.idTipoConta = 'S'"
                lxbSQL = lxbSQL & " AND EXISTS (SELECT 1 FROM PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia CC"
                lxbSQL = lxbSQL & "              WHERE DD.cdContaContabilPai = PPAOCOR.cdContaContabil"
                lxbSQL = lxbSQL & "                AND CC.cdContaContabil = DD.cdContaContabil"
                lxbSQL = lxbSQL & "                AND CC.cdContaContabil IN (" & lxbSQLGrupoAssunto & ")"
                lxbSQL = lxbSQL & "                AND idTipoConta = 'A'"
                lxbSQL = lxbSQL & "                AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
                lxbSQL = lxbSQL & "                AND (CC.cdUGVinculada = 9999 OR CC.cdUGVinculada = " & parCdUnidadeGestora & "))))"
            End If
        End If
        lxbSQL = lxbSQL & lxbFiltro
        lxopbuscaSaldo = New SULibrary.clsContainer
        subBuscaPlano(lxbSQL, pardtAlteracao, lxopbuscaSaldo, pardtAlteracao, False, True, False, False)

        ' Only the first row is read, and its AsCurrency value is converted to the Integer output.
        If lxopbuscaSaldo.EOF Then
            parcdContaContabil = 0
        Else
            parcdContaContabil = lxopbuscaSaldo.FieldByName("cdContaContabil").AsCurrency
        End If
        lxopbuscaSaldo = Nothing

        Consultar = True

        Exit Function
Trata_Erro:
        parMensagem = "Ocorreu erro ao consultar a conta contábil."
        Consultar = False
Limpa_Tela:
        On Error Resume Next
    End Function


    ''' <summary>
    ''' Indica de é conta sintética
    ''' </summary>
    Public Function EhSintetica() As Boolean Implements ITipoContabilizacao.EhSintetica
        ' Reads the property directly, so ContaContabil must be set before this call.
        Return ContaContabil.idTipoConta = "S"
    End Function
    ''' <summary>
    ''' Obtém o código da contabilização do objeto
    ''' </summary>
    Public Function ObterCodigoContablizacao() As Integer Implements ITipoContabilizacao.ObterCodigoContablizacao
        ' Returns 0 when no account is set, since the Integer result keeps its default.
        If Not Me.ContaContabil Is Nothing Then
            ObterCodigoContablizacao = Me.ContaContabil.cdConta
        End If
    End Function

    ''' <summary>
    ''' Delegates the lookup to clsPlanoContaOcorrencia. Returns True once it completes, or False
    ''' with a message on a runtime error.
    ''' </summary>
    Public Function ObterContaCorrente(parcdContaContabil As Integer, pardtAlteracao As Date, ByRef parcdContaCorrente As Integer, ByRef parMensagem As String) As Boolean
        On Error GoTo Trata_Erro

        Dim lxopobjConta As New clsPlanoContaOcorrencia

        parcdContaCorrente = lxopobjConta.funBuscaContaCorrente(parcdContaContabil, pardtAlteracao)

        ObterContaCorrente = True

        Exit Function
Trata_Erro:
        parMensagem = "Ocorreu erro ao obter a conta corrente."
Limpa_Tela:
        On Error Resume Next
        lxopobjConta = Nothing
    End Function


End Class

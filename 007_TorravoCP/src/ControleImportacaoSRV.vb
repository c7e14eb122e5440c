''' <summary>
''' Sits over ControleImportacaoDAO, preparing the caller's lists and applying rules around the data
''' access. Inicializar must run first, because every query or save goes through the DAO it creates.
''' The query methods clear the output list and delegate, and one of them keeps only status-1
''' entries for a period. The save methods take the matching entry from a list loaded earlier, set
''' its status and insert it as a new row. The other methods build and check lists of unit codes
''' from clsUnidadeGestora, and ValidarUGsImportadas combines both parts to report units without a
''' status-1 import for a month.
''' </summary>
Public Class ControleImportacaoSRV

    ''' <summary>
    ''' Must be set by Inicializar before any method that uses the DAO is called.
    ''' </summary>
    Private glfControleImportacaoDAO As ControleImportacaoDAO

    Public Sub Inicializar()

        glfControleImportacaoDAO = New ControleImportacaoDAO

    End Sub

    Public Function ObterImportacoes(ByVal parListaUGs As List(Of Int16),
                                     ByVal parImportacoes As List(Of ControleImportacao)) As Boolean

        ' The DAO appends to the list, so clearing it here keeps repeated calls from piling up
        ' entries.
        parImportacoes.Clear()

        Return glfControleImportacaoDAO.ObterImportacoes(parListaUGs, parImportacoes)

    End Function

    ''' <summary>
    ''' Gives the same result as the list overload for the single unit in the DTO, which is thirteen
    ''' entries, one per period.
    ''' </summary>
    Public Function ObterImportacoes(ByVal parcdUnidadeGestora As UnidadeGestoraDTO,
                                     ByVal parImportacoes As List(Of ControleImportacao)) As Boolean

        parImportacoes.Clear()

        Dim locListaUG As New List(Of Int16)
        locListaUG.Add(parcdUnidadeGestora.cdUnidadeGestora)

        Return glfControleImportacaoDAO.ObterImportacoes(locListaUG, parImportacoes)

    End Function

    Public Function ObterImportadasporPeriodo(ByVal parListaUGs As List(Of Int16),
                                              ByVal parMesGeracao As Int16,
                                               ByVal parImportacoes As List(Of ControleImportacao)) As Boolean

        parImportacoes.Clear()

        Dim locListaImportacoes As New List(Of ControleImportacao)

        If Not glfControleImportacaoDAO.ObterImportacoes(parListaUGs, locListaImportacoes) Then Return False

        ' Keeps only entries with status 1 for the requested period. For two units and period 3,
        ' at most two entries pass, one per unit.
        parImportacoes.AddRange(locListaImportacoes.Where(Function(a) a.idStatus = 1 And a.nrPeriodo = parMesGeracao).ToList)

        Return True

    End Function

    Public Function ObterHistorico(ByVal parcdUnidadeGestora As Int16,
                                   ByVal parnrPeriodo As Int16,
                                   ByVal parImportacoes As List(Of ControleImportacao)) As Boolean

        parImportacoes.Clear()

        Return glfControleImportacaoDAO.ObterHistorico(parcdUnidadeGestora, parnrPeriodo, parImportacoes)

    End Function

    ''' <summary>
    ''' The entry for the given unit and period must already be in parListaImportacoes. That entry
    ''' is changed in place, so after saving the caller's list shows its new status, description,
    ''' date and user.
    ''' </summary>
    Public Function GravarStatusImportacao(ByVal parcdUnidadeGestora As Int16,
                            ByVal parnrPeriodo As Int16,
                            ByVal parIdStatus As Int16,
                            ByVal parDescricaoStatus As String,
                            ByVal parListaImportacoes As List(Of ControleImportacao),
                            ByRef parMensagemErro As String) As Boolean

        If parListaImportacoes.Count = 0 Then
            parMensagemErro = "Não foi possível gravar a importação. Informe os Períodos para importação."
            Return False
        End If

        Dim locControle = parListaImportacoes.Where(Function(locControleimp) locControleimp.cdUnidadeGestora = parcdUnidadeGestora And locControleimp.nrPeriodo = parnrPeriodo).Select(Function(locControleimp) locControleimp).FirstOrDefault()

        If locControle Is Nothing Then
            parMensagemErro = "Não foi possível gravar a importação. Período não informado."
            Return False
        End If

        locControle.idStatus = parIdStatus
        locControle.descricaoStatus = parDescricaoStatus

        Return glfControleImportacaoDAO.GravarStatusImportado(locControle)

    End Function

    ''' <summary>
    ''' Records a removal by inserting a row with status 0 and the description Importação excluida.
    ''' Because it is the newest row, it becomes the current status that ObterImportacoes reports
    ''' for that unit and period.
    ''' </summary>
    Public Function AtualizaStatusImportacao(ByVal parcdUnidadeGestora As Int16,
                            ByVal parnrPeriodo As Int16,
                            ByVal parIdStatus As Int16,
                            ByVal parDescricaoStatus As String,
                            ByVal parListaImportacoes As List(Of ControleImportacao),
                            ByRef parMensagemErro As String) As Boolean

        Dim locControle = parListaImportacoes.Where(Function(locControleimp) locControleimp.cdUnidadeGestora = parcdUnidadeGestora And locControleimp.nrPeriodo = parnrPeriodo).Select(Function(locControleimp) locControleimp).FirstOrDefault()
        locControle.idStatus = 0
        locControle.descricaoStatus = "Importação excluida"
        Return glfControleImportacaoDAO.GravarStatusImportado(locControle)

    End Function

    ''' <summary>
    ''' Checks each code in order and stops at the first problem, setting the message and returning
    ''' False. An unknown code fails and PROCESSAMENTO_DESCENTRALIZADO always fails. CENTRALIZADO
    ''' and ORCAMENTO_CENTRALIZADO fail only when PERMITE_IMPORTAR_MSC is N, and any other form
    ''' passes. An empty list passes.
    ''' </summary>
    Public Function ValidaFiltroUnidadeGestora(ByVal parListaUGs As List(Of Int16), ByRef parMensagemErro As String) As Boolean

        Dim srvUnidadeGestora As New clsUnidadeGestora

        Dim locListaUGs = srvUnidadeGestora.ObterListaUnidadesGestoras(parMensagemErro)

        If parListaUGs.Count > 0 Then
            For Each locugFiltro In parListaUGs
                Dim locUGEncontrada = locListaUGs.Where(Function(locUG) locUG.cdUnidadeGestora = locugFiltro).Select(Function(locUG) locUG).FirstOrDefault()
                If locUGEncontrada IsNot Nothing Then
                    If locUGEncontrada.idFormaContabilizacao = enuFormaContabilizacao.PROCESSAMENTO_DESCENTRALIZADO Then
                        ' Codes are padded to four digits in messages, so 12 appears as 0012.
                        parMensagemErro = $"Não é possível selecionar a Unidade Gestora {locugFiltro.ToString("0000")} pois a mesma possui processamento descentralizado."
                        Return False
                    End If
                    If locUGEncontrada.idFormaContabilizacao = enuFormaContabilizacao.CENTRALIZADO Or
                        locUGEncontrada.idFormaContabilizacao = enuFormaContabilizacao.ORCAMENTO_CENTRALIZADO Then
                        If locUGEncontrada.PERMITE_IMPORTAR_MSC = "N" Then
                            parMensagemErro = $"Não é possível selecionar a Unidade Gestora {locugFiltro.ToString("0000")} pois a mesma possui não possui permissão de importação MSC."
                            Return False
                        End If
                    End If
                Else
                    parMensagemErro = $"Unidade Gestora não localizada ({locugFiltro})."
                    Return False
                End If
            Next
        End If

        Return True

    End Function
    ''' <summary>
    ''' Wraps the DTO's single code in a list so that the same rules apply.
    ''' </summary>
    Public Function ValidaFiltroUnidadeGestora(ByVal parUGSelecionada As UnidadeGestoraDTO, ByRef parMensagemErro As String) As Boolean

        Dim lstrUGs As New List(Of Short)
        lstrUGs.Add(parUGSelecionada.cdUnidadeGestora)

        Return ValidaFiltroUnidadeGestora(lstrUGs, parMensagemErro)

    End Function

    ''' <summary>
    ''' In consolidated mode it returns every unit with PERMITE_IMPORTAR_MSC = S and a code below
    ''' 8000, and parInGrupoUnidadeGestora is ignored. Otherwise it parses the string.
    ''' </summary>
    Public Function ObterListaUGs(ByVal parConsolidado As Boolean, ByVal parInGrupoUnidadeGestora As String) As List(Of Short)

        Dim locListaUGs As New List(Of Short)

        Dim srv As New clsUnidadeGestora
        Dim locMensagemErro As String
        Dim locListaDBUGs = srv.ObterListaUnidadesGestoras(locMensagemErro)

        If parConsolidado Then
            For Each UnidadeGestora In locListaDBUGs
                If UnidadeGestora.PERMITE_IMPORTAR_MSC = "S" And UnidadeGestora.cdUnidadeGestora < 8000 Then
                    locListaUGs.Add(UnidadeGestora.cdUnidadeGestora)
                End If
            Next
            Return locListaUGs
        End If

        ' Every character except digits and commas is dropped before splitting, so "(12, 345)"
        ' becomes "12,345" and yields 12 and 345. Each piece between commas must hold a number
        ' that fits in a Short, or Short.Parse throws.
        locListaUGs = New String(parInGrupoUnidadeGestora.Select(Function(c) c).Where(Function(c) Char.IsDigit(c) Or c = ",").ToArray()).Split(","c).Select(Function(s) Short.Parse(s)).ToList()

        Return locListaUGs

    End Function

    ''' <summary>
    ''' Adds the code only when clsUnidadeGestora lists it and returns False otherwise. The list is
    ''' not checked for the code already being present.
    ''' </summary>
    Public Function AdicionaUGparaImportacao(ByVal parcdUnidadeGestora As Short,
                                             ByVal parListaUGs As List(Of Int16)) As Boolean

        Dim srvUnidadeGestora As New clsUnidadeGestora
        Dim locUGConsulta As String

        Dim locUGEncontrada As UnidadeGestoraDTO = srvUnidadeGestora.ObterListaUnidadesGestoras(locUGConsulta).Where(Function(locUG) locUG.cdUnidadeGestora = parcdUnidadeGestora).Select(Function(locUG) locUG).FirstOrDefault
        If locUGEncontrada Is Nothing Then Return False

        parListaUGs.Add(parcdUnidadeGestora)

        Return True

    End Function

    ''' <summary>
    ''' Uses a second service instance, set up here, to load the consolidated units and their
    ''' status-1 imports for parMesGeracao. It then collects each consolidated unit that has none
    ''' and returns False with a message naming them, with lines such as UG:0012 followed by a dash
    ''' and the unit's description.
    ''' </summary>
    Public Function ValidarUGsImportadas(ByVal parMesGeracao As Short,
                                         ByRef parMensagem As String) As Boolean

        Dim lstrUGsNaoImportadas As New List(Of String)

        Dim srvImportacaoUG As New ControleImportacaoSRV

        Dim locListaImportacoes As New List(Of ControleImportacao)

        Dim srvUG As New clsUnidadeGestora
        Dim locListadtoUG = srvUG.ObterListaUnidadesGestoras(parMensagem)

        ' An empty or missing unit list is thrown as an exception instead of being returned as
        ' False.
        If locListadtoUG Is Nothing OrElse locListadtoUG?.Count = 0 Then Throw New Exception("Erro ao consultar as Unidades Gestoras.")

        srvImportacaoUG.Inicializar()

        ' True selects consolidated mode, so the empty string is never parsed.
        Dim locListaUG = srvImportacaoUG.ObterListaUGs(True, String.Empty)

        ' carrega as importacoes
        If Not srvImportacaoUG.ObterImportadasporPeriodo(locListaUG, parMesGeracao, locListaImportacoes) Then Return False

        For Each locugX In locListaUG
            ' A unit counts as imported if any entry for it survived the status-1 and period
            ' filter.
            Dim locugImportada As ControleImportacao = locListaImportacoes.Where(Function(locControle) locControle.cdUnidadeGestora = locugX).FirstOrDefault()
            If locugImportada Is Nothing Then
                Dim locUGEncontrada = locListadtoUG.Where(Function(locUG) locUG.cdUnidadeGestora = locugX).Select(Function(locUG) locUG).FirstOrDefault()
                lstrUGsNaoImportadas.Add($"{String.Format("{0:0000}", locugX)} - {locUGEncontrada.dsUnidadeGestora}")
            End If
        Next
        If lstrUGsNaoImportadas.Count > 0 Then
            parMensagem = $"Existem Unidades Gestoras que não possuem movimentações no mês de {funMesExtenso(parMesGeracao)} referente à MSC - Matriz de Saldos Contábeis."
            parMensagem &= vbNewLine
            parMensagem &= vbNewLine
            For Each locUGinfo In lstrUGsNaoImportadas
                parMensagem &= $"UG:{locUGinfo} {vbNewLine}"
            Next
            parMensagem &= vbNewLine
            parMensagem &= "Para realizar a importação destas informações, utilize a opção Importação MSC Terceiros."
            Return False
        End If

        Return True

    End Function

End Class

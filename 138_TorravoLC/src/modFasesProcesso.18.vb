' Builds the phase and menu definitions for a procurement process's workflow, and answers a few
' yes/no questions that decide which entries apply. Each private sub registers one entry through
' CriaDefinicaoFasesInclui, often only when a state-level flag from clsFasesProcessoService allows
' it. Each entry's menu name gets the process-type number appended, so one menu per process type
' can coexist. The predicates read shared globals: glbPrefeitura for the state and clsProcesso for
' the current process record.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Partial Public Module modFasesProcesso
	
    ''' <summary>
    ''' Returns True when some contract of this process has a rescission date but no
    ''' INEXECUCAO_RESCISAO amendment dated that same day for the same instrument and managing unit.
    ''' It returns False when there is no such contract, when supConsultaSQL fails, or when an error
    ''' reaches trata.
    ''' </summary>
    Private Function funRescisaoContratoPRAntigo(ByVal parProcesso As clsProcessoLicitatorio) As Boolean

        ' Any runtime error jumps to trata, which only shows a message. The result then keeps
        ' whatever value it had at that moment.
        On Error GoTo trata

        Dim rsRescisao As DAORecordset

        ' Set first so that the early Exit Function after a failed query and the error path both
        ' report no rescission.
        funRescisaoContratoPRAntigo = False

        ' The contract and its instrument are matched on year, number and managing unit,
        ' restricted to the Contrato instrument type and to this process's year, number and type.
        ' TOP 1 is enough because only the existence of a row matters.
        If Not supConsultaSQL("SELECT TOP 1 C.dtRescisao" & _
                              "  FROM Contrato C" & _
                              " INNER JOIN InstrumentoContratual IC" & _
                              "    ON IC.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual" & _
                              "   AND IC.nrInstrumentoContratual = C.nrInstrumentoContratual" & _
                              "   AND IC.cdUnidadeGestora = C.cdUnidadeGestora" & _
                              "   AND IC.tpInstrumentoContratual = " & enuTipoInstrumentoContratual.Contrato & _
                              " WHERE IC.dtAnoProcesso = " & parProcesso.DtAnoProcesso & _
                              "   AND IC.nrProcesso = " & parProcesso.NrProcesso & _
                              "   AND IC.cdTipoProcesso = " & parProcesso.cdTipoProcesso & _
                              "   AND C.dtRescisao IS NOT NULL" & _
                              "   AND NOT EXISTS(SELECT TOP 1 T.dtTermoAditivo" & _
                              "                    FROM TermoAditivo T" & _
                              "                   INNER JOIN TERMOADITIVOxTIPOADITIVO TP" & _
                              "                      ON TP.dtAnoInstrumentoContratual = T.dtAnoInstrumentoContratual" & _
                              "                     AND TP.nrInstrumentoContratual = T.nrInstrumentoContratual" & _
                              "                     AND TP.nrTermoAditivo = T.nrTermoAditivo" & _
                              "                     AND TP.cdTermoAditivoTCE = " & enuTipoAditivoTCEPR.INEXECUCAO_RESCISAO & _
                              "                   WHERE T.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual" & _
                              "                     AND T.nrInstrumentoContratual = C.nrInstrumentoContratual" & _
                              "                     AND T.cdUnidadeGestora = C.cdUnidadeGestora" & _
                              "                     AND T.dtTermoAditivo = C.dtRescisao)", , glbDataBaseODBC, rsRescisao) Then Exit Function

        ' A non-empty recordset means at least one rescinded contract lacks its matching
        ' amendment.
        funRescisaoContratoPRAntigo = (Not rsRescisao.EOF)

        rsRescisao.Close()

        ' Needed so that the success path does not fall into the error handler below.
        Exit Function

trata:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)

    End Function
    ''' <summary>
    ''' Adds the budget-allocation/extra-budget account auxiliary menu with no condition. For
    ''' example, a parEnuTipoProcessoMenu of 3 gives the menu name "mnuDotOrcContExt3".
    ''' </summary>
    Private Sub subAdicionaMenuDotacaoOrcamentariaContaExtra(ByVal parRoteiro As clsListaRoteiro _
                                                    , ByVal parTipoChamada As enuTipoChamadaRoteiro _
                                                    , ByVal parProcesso As clsProcessoLicitatorio _
                                                    , ByVal parEnuTipoProcessoMenu As Integer)

        Try

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso _
                                        , "Dotação Orçamentária/Conta Extraorçamentária" _
                                        , enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoDespesaContExtr" _
                                        , "mnuDotOrcContExt" & parEnuTipoProcessoMenu, Nothing, True _
                                        , enuTipoExecucao.AmbienteIntegrado _
                                        , enuImagensFiltro.OpcionalDesmarcado, ModuloOrigem.Pregao _
                                        , Nothing, Nothing, "")

        Catch ex As Exception

            ' Errors here go to supTrataErro, while the publication and suspension subs use
            ' ExibeException instead.
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' True only when the municipality's state is AL or GO.
    ''' </summary>
    Private Function _defineFasePublicacaoObrigatoria() As Boolean

        _defineFasePublicacaoObrigatoria = (glbPrefeitura.UF = enuUF.AL _
                                            OrElse glbPrefeitura.UF = enuUF.GO)

    End Function
    ''' <summary>
    ''' Always False, so both publication entries below are registered with the mandatory flag off.
    ''' </summary>
    Private Function _defineFasePublicacaoHomologacaoObrigatoria() As Boolean

        _defineFasePublicacaoHomologacaoObrigatoria = False

    End Function
    ''' <summary>
    ''' Registers a report entry in the global glbRoteiro under the works script, with no process
    ''' involved. The menu name is passed both as the menu and as the final argument.
    ''' </summary>
    Public Sub CriaDefinicaoRoteiroObrasSemProcesso(fase As String, form As String, menu As String)
        CriaDefinicaoFasesInclui(glbRoteiro _
                                , enuTipoRoteiro.Obra _
                                , fase _
                                , enuFaseRoteiro.ObrasRelatorios _
                                , False, form, menu, Nothing, True _
                                , enuTipoExecucao.AmbienteIntegrado _
                                , enuImagensFiltro.OpcionalDesmarcado _
                                , ModuloOrigem.Pregao _
                                , Nothing, Nothing, menu)
    End Sub
    ''' <summary>
    ''' Added only when the state does not have its own process-maintenance screen, so the two never
    ''' appear together.
    ''' </summary>
    Private Sub subAdicionaMenuManutencaoProcessoDemais(ByVal parRoteiro As clsListaRoteiro _
                                                        , ByVal parTipoChamada As enuTipoChamadaRoteiro _
                                                        , ByVal parProcesso As clsProcessoLicitatorio _
                                                        , ByVal parEnuTipoProcessoMenu As Integer)

        Try

            ' When EstadoPossuiManutencaoProcessoPropria is True, nothing is registered for this
            ' entry.
            If Not clsFasesProcessoService.EstadoPossuiManutencaoProcessoPropria Then

                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso _
                                    , "Manutenção de Processo" _
                                    , enuFaseRoteiro.MenuAuxiliar, False _
                                    , "frmManutencaoProcessoDemais", "mnuManProcDem" & parEnuTipoProcessoMenu _
                                    , Nothing, True, enuTipoExecucao.AmbienteIntegrado _
                                    , enuImagensFiltro.OpcionalDesmarcado, ModuloOrigem.Pregao _
                                    , Nothing, Nothing, "")

            End If

        Catch ex As Exception

            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Adds the homologation publication as an external phase, but only for states where
    ''' EstadoPossuiPublicacaoHomologacao is True.
    ''' </summary>
    Private Sub subAdicionaMenuPublicacaoHomologacao(ByVal parRoteiro As clsListaRoteiro _
                                                    , ByVal parTipoChamada As enuTipoChamadaRoteiro _
                                                    , ByVal parProcesso As clsProcessoLicitatorio _
                                                    , ByVal parEnuTipoProcessoMenu As Integer)

        Try

            If clsFasesProcessoService.EstadoPossuiPublicacaoHomologacao Then

                ' The parameter string is a pipe-delimited list of name/value pairs. It tells
                ' frmPublicacao to open in process-screen mode with the homologation publication
                ' type.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso _
                                    , "Publicação da Homologação" _
                                    , enuFaseRoteiro.FaseExterna _
                                    , _defineFasePublicacaoHomologacaoObrigatoria _
                                    , "frmPublicacao" _
                                    , "mnuPubHomo" & parEnuTipoProcessoMenu _
                                    , "glbParametro|43|TipoTelaPublicacao|" & enuTipoTelaPublicacao.Processo _
                                    & "|TipoPublicacao|" & enuTipoPublicacao.Homologacao & "|" _
                                    , True, enuTipoExecucao.AmbienteIntegrado _
                                    , enuImagensFiltro.OpcionalDesmarcado, ModuloOrigem.Pregao _
                                    , Nothing, Nothing, "")

            End If

        Catch ex As Exception

            ExibeException(Nothing)

        End Try

    End Sub
   
    ''' <summary>
    ''' Uses the same gate, form, menu name and parameter string as the homologation publication.
    ''' Only the caption differs.
    ''' </summary>
    Private Sub subAdicionaMenuPublicacaoDeliberacao(ByVal parRoteiro As clsListaRoteiro _
                                                    , ByVal parTipoChamada As enuTipoChamadaRoteiro _
                                                    , ByVal parProcesso As clsProcessoLicitatorio _
                                                    , ByVal parEnuTipoProcessoMenu As Integer)

        Try

            If clsFasesProcessoService.EstadoPossuiPublicacaoHomologacao Then

                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso _
                                    , "Publicação da Deliberação Superior" _
                                    , enuFaseRoteiro.FaseExterna _
                                    , _defineFasePublicacaoHomologacaoObrigatoria _
                                    , "frmPublicacao" _
                                    , "mnuPubHomo" & parEnuTipoProcessoMenu _
                                    , "glbParametro|43|TipoTelaPublicacao|" & enuTipoTelaPublicacao.Processo _
                                    & "|TipoPublicacao|" & enuTipoPublicacao.Homologacao & "|" _
                                    , True, enuTipoExecucao.AmbienteIntegrado _
                                    , enuImagensFiltro.OpcionalDesmarcado, ModuloOrigem.Pregao _
                                    , Nothing, Nothing, "")

            End If

        Catch ex As Exception

            ExibeException(Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Adds the process suspension as an optional external phase, only where
    ''' EstadoPossuiSuspensaoProcesso is True.
    ''' </summary>
    Private Sub subAdicionaMenuSuspensaoProcesso(ByVal parRoteiro As clsListaRoteiro _
                                                , ByVal parTipoChamada As enuTipoChamadaRoteiro _
                                                , ByVal parProcesso As clsProcessoLicitatorio _
                                                , ByVal parEnuTipoProcessoMenu As Integer)

        Try

            If clsFasesProcessoService.EstadoPossuiSuspensaoProcesso Then

                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso _
                                         , "Suspensão do Processo" _
                                         , enuFaseRoteiro.FaseExterna, False _
                                         , "frmSuspensaoProcesso" _
                                         , "mnuSuspProc" & parEnuTipoProcessoMenu _
                                         , Nothing, True, enuTipoExecucao.AmbienteIntegrado _
                                         , enuImagensFiltro.OpcionalDesmarcado, ModuloOrigem.Pregao _
                                         , Nothing, Nothing, "")

            End If

        Catch ex As Exception

            ' Any exception is passed to ExibeException, so a failure skips this entry without
            ' stopping the caller.
            ExibeException(Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Returns True in three cases: when building the permissions menu, when the process is not an
    ''' electronic reverse auction, or when supLeLicencaModulos(1, False) returns False. Example: an
    ''' electronic auction on an ordinary call, with that check returning True, gives False.
    ''' </summary>
    Public Function AdicionaFaseManutencaoProponentesPregao(tipoChamada As enuTipoChamadaRoteiro, processo As clsProcessoLicitatorio) As Boolean
        ' OrElse short-circuits. This means the license check runs only for an electronic auction
        ' outside the permissions-menu call.
        Return (tipoChamada = enuTipoChamadaRoteiro.PermissoesMenu OrElse Not processo.inPregaoEletronico OrElse Not supLeLicencaModulos(1, False))
    End Function


    Public Class clsFasesProcessoUtils


        ''' <summary>
        ''' True only in AL when clsProcesso has a current record whose tpCompra is classified as
        ''' works or engineering services. AndAlso skips the EOF check and the service call outside
        ''' AL.
        ''' </summary>
        Public Shared Function EhProcessoDeObrasOuServicosDeEngenharia() As Boolean
            Return (glbPrefeitura.UF = enuUF.AL AndAlso Not clsProcesso.EOF AndAlso clsFinalidadeProcessoService.EhObraOuServicoEngenharia(clsProcesso.tpCompra))
        End Function

    End Class
End Module

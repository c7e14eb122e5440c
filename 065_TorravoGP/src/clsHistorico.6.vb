Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports VBLibrary

Partial Public Class clsHistorico

    ''' <summary>
    ''' Single entry point: decodes a pipe-separated request and runs one history routine, returning
    ''' the Servico flag that the branch sets. parParametros is read only by branches that find
    ''' "propriedades" in field 2, by H_Calculo Gera and by H_AlteraDataAdmissao. There it is
    ''' indexed late-bound by string keys such as "Origem" and "tpRegistro", so it must expose the
    ''' keys each branch reads.
    ''' </summary>
    Public Function Servico(ByVal parString As String, Optional parParametros As Object = Nothing) As Boolean
        ' Any exception raised in the dispatch is caught by the empty Catch at the end of the
        ' method. This covers an index past the end of locServico when the request has fewer
        ' fields than a branch reads, a late-bound conversion of a non-numeric code, and a failed
        ' Guid.Parse. The caller then gets whatever Servico held at that moment: False unless an
        ' earlier call in the same branch had already set it.
        Try
        ' A request whose area or action matches no Case falls through every Select and returns
        ' this False.
        Servico = False
        ' Fields are numbered from zero. Field 0 is the history area, matched against
        ' enuTipoHistorico. Field 1 is the action, matched against enuH_ServicoClasseHistorico, or
        ' against literals 0 to 8 for H_FichaFinanceira. The remaining fields are positional
        ' arguments of the chosen routine. The -1 limit keeps every field, so "a|b|c" yields
        ' indices 0 to 2, and any branch reading index 3 throws.
        locServico = VB6Methods.Split6(parString, "|", -1, CompareMethod.Binary)
        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(0). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Select Case locServico(0)
            Case enuTipoHistorico.H_FichaFinanceiraHeader
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    ' Thirty-one positional fields, 2 to 32, so the request needs at least 33
                    ' fields. Nothing is named, so the field order must match the routine's
                    ' parameter order exactly.
                    Case enuH_ServicoClasseHistorico.Servico_Gera 'GERA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzGeraFichaFinanceiraHeader((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8)), (locServico(9)), (locServico(10)), (locServico(11)), (locServico(12)), (locServico(13)), (locServico(14)), (locServico(15)), (locServico(16)), (locServico(17)), (locServico(18)), (locServico(19)), (locServico(20)), (locServico(21)), (locServico(22)), (locServico(23)), (locServico(24)), (locServico(25)), (locServico(26)), (locServico(27)), (locServico(28)), (locServico(29)), (locServico(30)), (locServico(31)), (locServico(32))) Then GoTo trata Else Servico = True
                    ' True reads the altered-records table and False the original, as the case
                    ' comments state. The header is loaded before the verbas, and only the verba
                    ' result decides whether the branch jumps to trata.
                    Case enuH_ServicoClasseHistorico.Servico_CarregaFFAlterado 'CARREGA FF DA TABELA DE ALTERADOS (frmRegEmp - Retificar)
                        If zzzCarregaFichaFinanceiraHeader(True) Then Servico = True
                        If Not zzzCarregaFichaFinanceiraVerba(True) Then GoTo trata Else Servico = True
                    ' Same two steps as the case above, against the original records.
                    Case enuH_ServicoClasseHistorico.Servico_CarregaFFOriginal 'carrega FF Original
                        If zzzCarregaFichaFinanceiraHeader(False) Then Servico = True
                        If Not zzzCarregaFichaFinanceiraVerba(False) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'ATUALIZA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If locServico(2) = "propriedades" Then
                            ' When field 2 is "propriedades", every value comes from parParametros
                            ' by key instead of from positional fields, and the positional branch
                            ' below mirrors this one origin by origin. The header update sets
                            ' Servico True on success. For the listed origins the sync result then
                            ' overwrites Servico, so the return reflects the sync, not the update.
                            ' parParametros must be supplied here: indexing Nothing late-bound
                            ' throws, and the Catch returns the update's result.
                            If zzzAtualizaFichaFinanceiraHeaderP(parParametros) Then Servico = True
                            'UPGRADE_WARNING: Couldn't resolve default property of object parParametros. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If parParametros("Origem") <> "frmRegistroEmpregado" Then
                                'UPGRADE_WARNING: Couldn't resolve default property of object parParametros(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                Select Case parParametros("Origem")
                                    ' Each origin maps to one sync scope. frmTransferenciaLocal,
                                    ' frmMovimentoFuncao, frmTransferenciaHistoricoL and
                                    ' frmManutencaoLocal use LOTACAO. frmTransferenciaFilial and
                                    ' frmTransferenciaHistoricoF use LOTACAO_FILIAL.
                                    ' frmTransferenciaFilialE uses EMPRESA, and modSalario uses
                                    ' TUDO. An origin not listed runs no sync and keeps the
                                    ' update's result. The two trailing arguments are the same
                                    ' three-character value built from Chr codes, which recurs in
                                    ' every sync call in this method.
                                    Case "frmTransferenciaLocal", "frmMovimentoFuncao"   'Preenche Empresa, Lotação, Cargo
                                        'UPGRADE_WARNING: Couldn't resolve default property of object parParametros(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("LOTACAO", (parParametros("tpRegistro")), "", "", "", CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                                    ' Only this origin passes the cargo, nivel and faixa start
                                    ' dates (keys dtInicioCargo, dtInicioNivel, dtInicioFaixa).
                                    ' frmTransferenciaHistoricoF reaches the same LOTACAO_FILIAL
                                    ' scope with three empty strings.
                                    Case "frmTransferenciaFilial"   'Filial
                                        'UPGRADE_WARNING: Couldn't resolve default property of object parParametros(tpRegistro). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("LOTACAO_FILIAL", (parParametros("tpRegistro")), (parParametros("dtInicioCargo")), (parParametros("dtInicioNivel")), (parParametros("dtInicioFaixa")), CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                                    Case "frmTransferenciaHistoricoL", "frmManutencaoLocal"  'Preenche Empresa, Lotação, Cargo
                                        'UPGRADE_WARNING: Couldn't resolve default property of object parParametros(tpRegistro). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("LOTACAO", (parParametros("tpRegistro")), "", "", "", CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                                    Case "frmTransferenciaHistoricoF"   'Filial
                                        'UPGRADE_WARNING: Couldn't resolve default property of object parParametros(tpRegistro). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("LOTACAO_FILIAL", (parParametros("tpRegistro")), "", "", "", CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                                    ' For scope EMPRESA, eight transfer values fill the positions
                                    ' where other origins pass the Chr-built value: DtRescisao,
                                    ' dtCalcRescisao, CdDesligamento, dtTransfDestino,
                                    ' inServicoDestino, cdEmpresaDestino, cdMatriculaDestino and
                                    ' sqContratoDestino. The Chr-built value then appears only
                                    ' once, at the end. The positional branch reads the same eight
                                    ' values from fields 34 to 41 in this order.
                                    Case "frmTransferenciaFilialE"  'Preenche Empresa
                                        'UPGRADE_WARNING: Couldn't resolve default property of object parParametros(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("EMPRESA", (parParametros("tpRegistro")), "", "", "", (parParametros("DtRescisao")), (parParametros("dtCalcRescisao")), (parParametros("CdDesligamento")), (parParametros("dtTransfDestino")), (parParametros("inServicoDestino")), (parParametros("cdEmpresaDestino")), (parParametros("cdMatriculaDestino")), (parParametros("sqContratoDestino")), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                                    ' Only tpRegistro 0 syncs with scope TUDO. Any other
                                    ' tpRegistro goes to trata and returns the header update's
                                    ' result.
                                    Case "modSalario"   'Preenche Empresa, Lotação, Cargo
                                        'UPGRADE_WARNING: Couldn't resolve default property of object parParametros(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        If parParametros("tpRegistro") = 0 Then
                                            'UPGRADE_WARNING: Couldn't resolve default property of object parParametros(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                            If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("TUDO", (parParametros("tpRegistro")), "", "", "", CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                                        Else
                                            GoTo trata
                                        End If
                                End Select
                            Else
                                ' Origin frmRegistroEmpregado never syncs; the call returns the
                                ' header update's result.
                                GoTo trata
                            End If
                        Else
                            ' Positional form of the update above. Fields 2 to 32 go to the header
                            ' update, field 33 is the origin, and fields 34 onward carry
                            ' origin-specific values. Field 2 is both the first update argument
                            ' and the tpRegistro passed to every sync below. Field 33 is always
                            ' read, so this path needs at least 34 fields; the filial transfer
                            ' needs 37 and the company transfer 42.
                            If zzzAtualizaFichaFinanceiraHeader((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8)), (locServico(9)), (locServico(10)), (locServico(11)), (locServico(12)), (locServico(13)), (locServico(14)), (locServico(15)), (locServico(16)), (locServico(17)), (locServico(18)), (locServico(19)), (locServico(20)), (locServico(21)), (locServico(22)), (locServico(23)), (locServico(24)), (locServico(25)), (locServico(26)), (locServico(27)), (locServico(28)), (locServico(29)), (locServico(30)), (locServico(31)), (locServico(32))) Then Servico = True
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(33). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If locServico(33) <> "frmRegistroEmpregado" Then
                                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(33). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                Select Case locServico(33)
                                    Case "frmTransferenciaLocal", "frmMovimentoFuncao"  'Preenche Empresa, Lotação, Cargo
                                        If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("LOTACAO", (locServico(2)), "", "", "", CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                                    Case "frmTransferenciaFilial"   'Filial
                                        ' Fields 34, 35 and 36 stand for dtInicioCargo,
                                        ' dtInicioNivel and dtInicioFaixa in the propriedades
                                        ' branch.
                                        If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("LOTACAO_FILIAL", (locServico(2)), (locServico(34)), (locServico(35)), (locServico(36)), CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                                    Case "frmTransferenciaHistoricoL", "frmManutencaoLocal" 'Preenche Empresa, Lotação, Cargo
                                        If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("LOTACAO", (locServico(2)), "", "", "", CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                                    Case "frmTransferenciaHistoricoF"   'Filial
                                        If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("LOTACAO_FILIAL", (locServico(2)), "", "", "", CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                                    Case "frmTransferenciaFilialE"  'Preenche Empresa
                                        ' Fields 34 to 41 carry, in this order, the eight transfer
                                        ' values the propriedades branch reads by name for this
                                        ' origin. Reordering either list without the other changes
                                        ' what the sync receives.
                                        If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("EMPRESA", (locServico(2)), "", "", "", (locServico(34)), (locServico(35)), (locServico(36)), (locServico(37)), (locServico(38)), (locServico(39)), (locServico(40)), (locServico(41)), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                                    Case "modSalario"   'Preenche Empresa, Lotação, Cargo
                                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        If locServico(2) = 0 Then
                                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                            If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("TUDO", (locServico(2)), "", "", "", CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                                        Else
                                            GoTo trata
                                        End If
                                End Select
                            Else
                                ' As in the propriedades branch, origin frmRegistroEmpregado skips
                                ' the sync and returns the update's result.
                                GoTo trata
                            End If
                        End If
                    ' Fields 2 to 13 in order; the request needs at least 14 fields.
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza_FFH_DadosCargo    'Dados do Cargo - atualiza parte da FFH
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaFichaFinanceiraHeaderDadosCargo((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8)), (locServico(9)), (locServico(10)), (locServico(11)), (locServico(12)), (locServico(13))) Then GoTo trata Else Servico = True
                    ' Fields 2 and 3 only.
                    Case enuH_ServicoClasseHistorico.Servico_Copia_FFH  'Serviço de Cópia
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzCopiaFichaFinanceiraHeader((locServico(2)), (locServico(3))) Then GoTo trata Else Servico = True
                    ' Field 2 carries the sync scope itself and field 3 the tpRegistro, unlike the
                    ' update branches, where the origin fixes the scope.
                    Case enuH_ServicoClasseHistorico.Servico_Sincroniza_FFH_RegistroContrato  'Sincroniza Lotação no FFH com Registro-Contrato
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzSincronizaFichaFinanceiraHeaderComRegistroContrato((locServico(2)), (locServico(3)), "", "", "", CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then GoTo trata Else Servico = True
                    ' Only the exact string "False" turns this flag off, and the comparison is
                    ' case-sensitive. So "false", "0" or an empty field 3 all pass True. Field 2
                    ' is not read, and the scope is always TR_EMPRESA.
                    Case enuH_ServicoClasseHistorico.Servico_Sincroniza_RegistroContrato_FF_TransferenciaEmpresa  'Sincroniza Lotação no Registro-Contrato com FFH (Transferência de Empresa)
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(3). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzSincronizaRegistroContratoComFichaFinanceiraHeader("TR_EMPRESA", locServico(3) <> "False") Then GoTo trata Else Servico = True
                    ' Fields 2 to 17 in order; the request needs at least 18 fields.
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza_FFH_DadosCargo_RegistroEmpregado
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaFichaFinanceiraHeaderDadosCargo_RegistroEmpregado((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8)), (locServico(9)), (locServico(10)), (locServico(11)), (locServico(12)), (locServico(13)), (locServico(14)), (locServico(15)), (locServico(16)), (locServico(17))) Then GoTo trata Else Servico = True
                    ' Fields 2 and 3 only.
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza_Remove_FFH_MovimentoFixo 'Remove o Linha da FFH, elimina um MovimentoFixo
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaFichaFinanceiraHeaderRemoveMovimentoFixo((locServico(2)), (locServico(3))) Then GoTo trata Else Servico = True
                    ' Fields 2 to 5 in order.
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza_FFH_MovimentoFixo 'Atualiza FFH com Movimento Fixo Cadastrado
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaFichaFinanceiraHeaderMovimentoFixo((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza_AgenteNocivo_FFH_Grava_Funcionario   'Concede Aposentadoria Especial - Grava FF Original
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaFichaFinanceiraHeaderTipoRegistro1_AgenteNocivo((locServico(2))) Then GoTo trata Else Servico = True
                    ' Fields 2 to 5 go to the local update. Field 5 then also serves as the
                    ' intermediate-update marker tested below.
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza_FFH_Manutencao_Local
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaFichaFinanceiraHeader_ManutencaoLocal((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5))) Then GoTo trata Else Servico = True
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(5). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If locServico(5) <> "ATUALIZACAOINTERMEDIARIA" Then
                            ' Unless field 5 is ATUALIZACAOINTERMEDIARIA, the LOTACAO sync runs
                            ' with field 2 as tpRegistro, and its result replaces Servico. An
                            ' intermediate update goes to trata and returns True from the local
                            ' update without syncing.
                            If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("LOTACAO", (locServico(2)), "", "", "", CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False
                        Else
                            GoTo trata
                        End If
                End Select
                '________________________________'
            Case enuTipoHistorico.H_FichaFinanceiraHeaderSistema
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If locServico(1) <> enuH_ServicoClasseHistorico.Servico_Gera Then GoTo trata
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If Not zzzGeraFichaFinanceiraHeaderSistema((locServico(2))) Then GoTo trata Else Servico = True

            ' Both actions read no request fields; any other action falls through and returns
            ' False.
            Case enuTipoHistorico.H_FichaFinanceiraSistema
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    Case enuH_ServicoClasseHistorico.Servico_Gera 'GERA
                        If Not zzzGeraFichaFinanceiraSistema() Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'ATUALIZA
                        If Not zzzAtualizaFichaFinanceiraSistema() Then GoTo trata Else Servico = True
                End Select

            Case enuTipoHistorico.H_Afastamento
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    ' Reuses the cargo history routine with field 5 moved to second place: fields
                    ' go in as 2, 5, 3, 4, then 6 to 9. The H_Cargo Grava branch passes 2 to 9 in
                    ' order, so the two request layouts differ. Needs at least 10 fields.
                    Case enuH_ServicoClasseHistorico.Servico_Grava 'GRAVA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzGravaHistoricoCargo((locServico(2)), (locServico(5)), (locServico(3)), (locServico(4)), (locServico(6)), (locServico(7)), (locServico(8)), (locServico(9))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Exclui 'EXCLUI

                End Select

            Case enuTipoHistorico.H_Cargo
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    ' "propriedades" in field 2 selects the parParametros form. Otherwise fields 2
                    ' to 9 are passed in order, needing at least 10 fields.
                    Case enuH_ServicoClasseHistorico.Servico_Grava 'GRAVA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If locServico(2) = "propriedades" Then
                            If Not zzzGravaHistoricoCargoP(parParametros) Then GoTo trata Else Servico = True
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If Not zzzGravaHistoricoCargo((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8)), (locServico(9))) Then GoTo trata Else Servico = True
                        End If
                    ' Reads no request fields.
                    Case enuH_ServicoClasseHistorico.Servico_Exclui 'EXCLUI
                        If Not zzzExcluiHistoricoCargo() Then GoTo trata Else Servico = True
                    ' "propriedades" selects the parParametros form; otherwise fields 2 to 8,
                    ' needing at least 9 fields.
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'Atualiza
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If locServico(2) = "propriedades" Then
                            If Not zzzAtualizaHistoricoCargoP(parParametros) Then GoTo trata Else Servico = True
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If Not zzzAtualizaHistoricoCargo((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8))) Then GoTo trata Else Servico = True
                        End If
                    ' Same split as Atualiza: parParametros, or fields 2 to 8.
                    Case enuH_ServicoClasseHistorico.Servico_AtualizaCargoAtoLegal  'CARGO-ATO LEGAL
                        If locServico(2) = "propriedades" Then
                            If Not zzzAtualizaHistoricoCargoAtoLegalP(parParametros) Then GoTo trata Else Servico = True
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If Not zzzAtualizaHistoricoCargoAtoLegal((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8))) Then GoTo trata Else Servico = True
                        End If
                End Select

            Case enuTipoHistorico.H_Lotacao
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    Case enuH_ServicoClasseHistorico.Servico_Grava    'GRAVA
                        ' UBound6 returns the highest index, so a value above 11 means at least 13
                        ' fields. Thirteen or more fields pass field 12 as the last argument.
                        ' Exactly 12 fields (highest index 11) pass an empty string in its place,
                        ' and fewer than 12 throw on index 11.
                        If VB6ArrayMethods.UBound6(locServico, 1) > 11 Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If Not zzzGravaHistoricoLotacao((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8)), (locServico(9)), (locServico(10)), (locServico(11)), (locServico(12))) Then GoTo trata Else Servico = True
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If Not zzzGravaHistoricoLotacao((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8)), (locServico(9)), (locServico(10)), (locServico(11)), "") Then GoTo trata Else Servico = True
                        End If

                    ' Fields 2 to 4 only.
                    Case enuH_ServicoClasseHistorico.Servico_Exclui 'EXCLUI
                        If Not zzzExcluiHistoricoLotacao((locServico(2)), (locServico(3)), (locServico(4))) Then GoTo trata Else Servico = True
                    ' Fields 2 to 11 in order; the request needs at least 12 fields.
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'ATUALIZA
                        If Not zzzAtualizaHistoricoLotacao((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8)), (locServico(9)), (locServico(10)), (locServico(11))) Then GoTo trata Else Servico = True
                    ' This action and the next call zzzAtualizaHistoricoLotacao_Transferencia with
                    ' the same fields 2 to 12; only the action code differs. Needs at least 13
                    ' fields.
                    Case enuH_ServicoClasseHistorico.Servico_Grava_HistoricoLotacao_Transferencia 'GRAVA - TRANSFERENCIA HISTORICO LOTACAO
                        If Not zzzAtualizaHistoricoLotacao_Transferencia((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8)), (locServico(9)), (locServico(10)), (locServico(11)), (locServico(12))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza_HistoricoLotacao_Transferencia 'ATUALIZA - TRANSFERENCIA HISTORICO LOTACAO
                        If Not zzzAtualizaHistoricoLotacao_Transferencia((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8)), (locServico(9)), (locServico(10)), (locServico(11)), (locServico(12))) Then GoTo trata Else Servico = True
                End Select

            Case enuTipoHistorico.H_Vinculo
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    Case enuH_ServicoClasseHistorico.Servico_Grava    'GRAVA
                        If Not zzzGravaHistoricoVinculo((locServico(2))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'ATUALIZA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(3). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaHistoricoVinculo((locServico(2)), (locServico(3))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Exclui 'EXCLUI
                        If Not zzzExcluiHistoricoVinculo() Then GoTo trata Else Servico = True
                End Select

            Case enuTipoHistorico.H_AgenteNocivo    'Agente Nocivo
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    Case enuH_ServicoClasseHistorico.Servico_Grava    'GRAVA
                        If Not zzzGravaHistoricoAgenteNocivo((locServico(2))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'ATUALIZA
                        If Not zzzAtualizaHistoricoAgenteNocivo((locServico(2))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Exclui 'EXCLUI
                        If Not zzzExcluiHistoricoAgenteNocivo() Then GoTo trata Else Servico = True
                End Select

            Case enuTipoHistorico.H_GrupoFuncional  'GRUPO FUNCIONAL
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    Case enuH_ServicoClasseHistorico.Servico_Grava    'GRAVA
                        If Not zzzGravaHistoricoGrupoFuncional((locServico(2))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'ATUALIZA
                        If Not zzzAtualizaHistoricoGrupoFuncional((locServico(2))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Exclui 'EXCLUI
                        If Not zzzExcluiHistoricoGrupoFuncional() Then GoTo trata Else Servico = True
                End Select

            Case enuTipoHistorico.H_Bancario    'BANCARIO
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    ' "propriedades" selects the parParametros form; otherwise fields 2 to 8,
                    ' needing at least 9 fields.
                    Case enuH_ServicoClasseHistorico.Servico_Grava    'GRAVA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If locServico(2) = "propriedades" Then
                            If Not zzzGravaHistoricoBancarioP(parParametros) Then GoTo trata Else Servico = True
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If Not zzzGravaHistoricoBancario((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8))) Then GoTo trata Else Servico = True
                        End If
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'ATUALIZA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If locServico(2) = "propriedades" Then
                            If Not zzzAtualizaHistoricoBancarioP(parParametros) Then GoTo trata Else Servico = True
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If Not zzzAtualizaHistoricoBancario((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8))) Then GoTo trata Else Servico = True
                        End If
                    ' Import acts as insert-or-update. If zzzTemHistoricoBancario reports existing
                    ' history, the record is updated; otherwise it is written new. Each path makes
                    ' the same propriedades-or-positional choice as the plain actions.
                    Case enuH_ServicoClasseHistorico.Servico_ImportaArquivo
                        If (zzzTemHistoricoBancario()) Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If locServico(2) = "propriedades" Then
                                If Not zzzAtualizaHistoricoBancarioP(parParametros) Then GoTo trata Else Servico = True
                            Else
                                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                If Not zzzAtualizaHistoricoBancario((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8))) Then GoTo trata Else Servico = True
                            End If
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If locServico(2) = "propriedades" Then
                                If Not zzzGravaHistoricoBancarioP(parParametros) Then GoTo trata Else Servico = True
                            Else
                                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                If Not zzzGravaHistoricoBancario((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5)), (locServico(6)), (locServico(7)), (locServico(8))) Then GoTo trata Else Servico = True
                            End If
                        End If
                End Select

            Case enuTipoHistorico.H_IndicadorFuncional
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'ATUALIZA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaHistoricoIndicadorFuncional((locServico(2)), (locServico(3)), (locServico(4))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Exclui
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzExcluiHistoricoIndicadorFuncional((locServico(2))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza_IndicadorFuncional_Atual
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaHistoricoIndicadorFuncional_Atual((locServico(2)), (locServico(3)), (locServico(4)), (locServico(5))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Grava 'GRAVA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzGravaHistoricoIndicadorFuncional((locServico(2)), (locServico(3)), (locServico(4))) Then GoTo trata Else Servico = True
                End Select

            Case enuTipoHistorico.H_FundoPrevidencia 'Fundo de Previdência
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)

                    ' Grava takes fields 2 to 4. The ImportaArquivo action below passes fields 3
                    ' to 5 to this same routine, because its field 2 carries the date.
                    Case enuH_ServicoClasseHistorico.Servico_Grava 'GRAVA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzGravaHistoricoFundoPrevidencia((locServico(2)), (locServico(3)), (locServico(4))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'ATUALIZA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaHistoricoFundoPrevidencia((locServico(2)), (locServico(3)), (locServico(4))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Exclui 'EXCLUI
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzExcluiHistoricoFundoPrevidencia((locServico(2))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Exclui_FundoPrevidencia_Alterados
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzExcluiHistoricoFundoPrevidencia_Alterados((locServico(2)), (locServico(3)), (locServico(4))) Then GoTo trata Else Servico = True
                    'atribui ao filtro de no dia 01/mm/yyyy do FP
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza_FundoPrevidencia_PeriodoFechado
                        If Not zzzAtualizaHistoricoFundoPrevidencia_PeriodoFechado() Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_ImportaArquivo
                        'atualiza o filtro no historico do localpagamento-contracheque para incluir a data da mudanca do FP e 
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaHistoricoLocalContraCheque((locServico(2))) Then GoTo trata
                        ' Assigned between the two writes. zzzAtualizaHistoricoLocalContraCheque
                        ' receives field 2 directly and runs before the class field changes.
                        ' zzzGravaHistoricoFundoPrevidencia runs with glfDtInicioHistorico already
                        ' holding field 2 formatted as day/month/year. Fields here are shifted by
                        ' one against the Grava action of this area: field 2 is the date and
                        ' fields 3 to 5 are the fund arguments. If the contracheque update fails,
                        ' the jump to trata happens before the fund history is written.
                        glfDtInicioHistorico = VB6Methods.Format6((locServico(2)), "dd/MM/YYYY", 0, 0)
                        'atualiza o historico FP - incluir a data da mudanca do FP e 
                        If Not zzzGravaHistoricoFundoPrevidencia(locServico(3), locServico(4), locServico(5)) Then GoTo trata Else Servico = True
                End Select
            Case enuTipoHistorico.H_LocalContraCheque 'Local Pagamento
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    Case enuH_ServicoClasseHistorico.Servico_Grava 'GRAVA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzGravaHistoricoLocalContraCheque((locServico(2))) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'ATUALIZA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaHistoricoLocalContraCheque((locServico(2))) Then GoTo trata Else Servico = True
                End Select
            Case enuTipoHistorico.H_Salario
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    ' Fields 2 to 23 plus the active flag, so the request needs at least 24
                    ' fields.
                    Case enuH_ServicoClasseHistorico.Servico_Grava 'GRAVA
                        ' The field count is taken again from parString with String.Split, not
                        ' from locServico. With 24 separators the count is 25, so index 24 exists
                        ' and is read as the active flag. With 24 fields, or with 26 or more,
                        ' InAtivo stays 0 and field 24 is ignored even when present.
                        Dim QtCampos As Integer = parString.Split(New Char() {"|"c}).Count()
                        Dim InAtivo As Integer = 0
                        ' A blank or whitespace-only field 24 gives 0. Any other value is
                        ' converted to Integer late-bound, so a non-numeric value throws and ends
                        ' in the Catch.
                        If QtCampos = 25 Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            InAtivo = If(String.IsNullOrWhiteSpace(locServico(24)), 0, locServico(24))
                        End If

                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzGravaHistoricoSalarial(locServico(2), locServico(3), locServico(4), locServico(5), locServico(6), locServico(7), locServico(8), locServico(9), locServico(10), locServico(11), locServico(12), _
                        locServico(13), locServico(14), locServico(15), locServico(16), locServico(17), locServico(18), locServico(19), locServico(20), locServico(21), locServico(22), locServico(23), InAtivo) Then GoTo trata Else Servico = True
                    ' Only fields 2 to 4 come from the request; the other four arguments are fixed
                    ' at 0, 0, "" and 0.
                    Case enuH_ServicoClasseHistorico.Servico_Exclui 'EXCLUI
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzExcluiHistoricoSalarial(locServico(2), locServico(3), locServico(4), 0, 0, "", 0) Then GoTo trata Else Servico = True
                    ' Fields 2 to 23 with no active flag, unlike Grava, which appends InAtivo.
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'ATUALIZA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzAtualizaHistoricoSalarial(locServico(2), locServico(3), locServico(4), locServico(5), locServico(6), locServico(7), locServico(8), locServico(9), locServico(10), locServico(11), locServico(12), locServico(13), locServico(14), locServico(15), locServico(16), locServico(17), locServico(18), locServico(19), locServico(20), locServico(21), locServico(22), locServico(23)) Then GoTo trata Else Servico = True
                End Select

            Case enuTipoHistorico.H_MovimentoContrato  'Movimento
                Select Case locServico(1)
                    ' Reads fields 2 to 30, so the request needs at least 31 fields. Field 30 goes
                    ' through Guid.Parse, which throws FormatException on text it cannot parse as
                    ' a GUID; that exception reaches the Catch and the call returns False.
                    Case enuH_ServicoClasseHistorico.Servico_Grava 'GRAVA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzGravaMovimentoContrato(locServico(2),
                                                         locServico(3),
                                                         locServico(4),
                                                         locServico(5),
                                                         locServico(6),
                                                         locServico(7),
                                                         locServico(8),
                                                         locServico(9),
                                                         locServico(10),
                                                         locServico(11),
                                                         locServico(12),
                                                         locServico(13),
                                                         locServico(14),
                                                         locServico(15),
                                                         locServico(16),
                                                         locServico(17),
                                                         locServico(18),
                                                         locServico(19),
                                                         locServico(20),
                                                         locServico(21),
                                                         locServico(22),
                                                         locServico(23),
                                                         locServico(24),
                                                         locServico(25),
                                                         locServico(26),
                                                         locServico(27),
                                                         locServico(28),
                                                         locServico(29),
                                                         Guid.Parse(locServico(30))) Then GoTo trata Else Servico = True

                    Case enuH_ServicoClasseHistorico.Servico_Exclui 'EXCLUI
                        Dim sRubrica As String = String.Empty
                        ' UBound of 3 means exactly four fields, the fourth being the rubrica.
                        ' With three fields, or with five or more, sRubrica stays empty and only
                        ' field 2 is passed, so a request carrying a fifth field passes an empty
                        ' rubrica even when field 3 is filled.
                        If UBound(locServico) = 3 Then sRubrica = locServico(3)
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzExcluiMovimentoContrato(locServico(2), sRubrica) Then GoTo trata Else Servico = True

                    ' Only the update's success sets Servico to True; a failed update leaves it
                    ' unchanged, and the date check and sync below still run. Fields 2 to 28 are
                    ' passed in order, so the request needs at least 29 fields.
                    Case enuH_ServicoClasseHistorico.Servico_Atualiza 'ATUALIZA
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If zzzAtualizaMovimentoFuncao(locServico(2),
                                                      locServico(3),
                                                      locServico(4),
                                                      locServico(5),
                                                      locServico(6),
                                                      locServico(7),
                                                      locServico(8),
                                                      locServico(9),
                                                      locServico(10),
                                                      locServico(11),
                                                      locServico(12),
                                                      locServico(13),
                                                      locServico(14),
                                                      locServico(15),
                                                      locServico(16),
                                                      locServico(17),
                                                      locServico(18),
                                                      locServico(19),
                                                      locServico(20),
                                                      locServico(21),
                                                      locServico(22),
                                                      locServico(23),
                                                      locServico(24),
                                                      locServico(25),
                                                      locServico(26),
                                                      locServico(27),
                                                      locServico(28)) Then Servico = True


                        'se a data de inicio for igual a referencia sincronizar e validar
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(14). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If VB6Methods.Format6(locServico(14), "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "MM/YYYY", 0, 0) Then GoTo trata
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(14). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        glfDtInicioHistorico = locServico(14)
                        ' Reached only when field 14 and glbDtRef format to the same month/year
                        ' string. For example, a field 14 in month 03 against a reference in month
                        ' 04 of the same year jumps to trata first and returns the update's
                        ' result. glfDtInicioHistorico already holds field 14 when this call runs.
                        ' The second argument is the literal 1, not a request field, and the sync
                        ' result replaces Servico.
                        If zzzSincronizaFichaFinanceiraHeaderComRegistroContrato("MOVIMENTOCONTRATO", 1, "", "", "", CStr((Chr((0))) & (Chr((11))) & Chr((12))), CStr((Chr((0))) & (Chr((11))) & Chr((12)))) Then Servico = True Else Servico = False

                End Select

            ' The copy runs first, and its result can only set True. Generation without the header
            ' runs whether or not the copy succeeded; its failure jumps to trata.
            Case enuTipoHistorico.H_ViradaMensal_Copia
                If zzzViradaMensal_FFH_Copia() Then Servico = True
                If Not zzzViradaMensal_FFH_GeraSemHEADER Then GoTo trata Else Servico = True

            Case enuTipoHistorico.H_ViradaMensal_Atualiza
                If Not zzzViradaMensal_FFH_Atualiza Then GoTo trata Else Servico = True

            ' Here field 1 is a section number tested against literals, not an
            ' enuH_ServicoClasseHistorico value. The case comments give the sections 0 to 8; any
            ' other number returns False. No further fields are read.
            Case enuTipoHistorico.H_FichaFinanceira
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    Case 0 ' header
                        If Not zzzFFH_HEADER() Then GoTo trata Else Servico = True
                    Case 1 ' grupo funcional
                        If Not zzzFFH_GrupoFuncional() Then GoTo trata Else Servico = True
                    Case 2 ' vinculo
                        If Not zzzFFH_VinculoEmpregaticio() Then GoTo trata Else Servico = True
                    Case 3 ' agente nocivo
                        If Not zzzFFH_AgenteNocivo() Then GoTo trata Else Servico = True
                    Case 4 ' lotacao
                        If Not zzzFFH_Lotacao() Then GoTo trata Else Servico = True
                    Case 5 ' localpagorg
                        If Not zzzFFH_Contracheque() Then GoTo trata Else Servico = True
                    Case 6 ' cargo
                        If Not zzzFFH_Cargo() Then GoTo trata Else Servico = True
                    Case 7 ' salarial
                        If Not zzzFFH_Salarial() Then GoTo trata Else Servico = True
                    Case 8 ' bancario
                        If Not zzzFFH_Bancario() Then GoTo trata Else Servico = True
                End Select
            ' Field 2 is skipped; fields 3 and 4 go to the routine, the same pair
            ' H_Converte_GeraFFH passes.
            Case enuTipoHistorico.H_MovimentoContrato_ViaMovimentoFixo ' MC - MOVIMENTO CONTRATO
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    Case enuH_ServicoClasseHistorico.Servico_Grava 'Grava
                        'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Not zzzGravaMovimentoContrato_ViaMovimentoFixo(locServico(3), locServico(4)) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Exclui 'Exclui
                        If Not zzzExcluiMovimentoContrato_ViaMovimentoFixo() Then GoTo trata Else Servico = True
                End Select

            Case enuTipoHistorico.H_Calculo
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Select Case locServico(1)
                    Case enuH_ServicoClasseHistorico.Servico_Copia_FFH ' copia a ultima ficha financeira guardada para calculo
                        ' The result goes through CBool. A value that cannot convert to Boolean
                        ' throws into the Catch.
                        If Not CBool(zzzCalculo_CopiaUltimaFFH()) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_Gera 'gera a ficha financeira ficha financeira para cAlculo
                        If Not zzzCalculo_GeraFFH(parParametros) Then GoTo trata Else Servico = True
                    Case enuH_ServicoClasseHistorico.Servico_CopiaFFH_TipoRegistro1_FeriasAdiantamento_Calculo
                        If Not CBool(zzzCopiaFFH_TipoRegistro1_FeriasAdiantamento()) Then GoTo trata Else Servico = True
                End Select

            ' Only Servico_Atualiza_FFH_MovimentoContrato_GPCO is accepted; any other action
            ' returns False. Otherwise the choice is "propriedades", or fields 2 to 28, needing at
            ' least 29 fields.
            Case enuTipoHistorico.H_MovimentoContrato_ViaGPCO
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If locServico(1) <> enuH_ServicoClasseHistorico.Servico_Atualiza_FFH_MovimentoContrato_GPCO Then GoTo trata
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(2). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If locServico(2) = "propriedades" Then
                    If Not zzzGeraFFH_MovimentoContrato_GPCOP(parParametros) Then GoTo trata Else Servico = True
                Else
                    'Else não_tem propriedades mas é o Generica
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(3). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(4). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(5). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(6). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(7). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(8). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(9). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(10). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(11). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(12). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(13). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(14). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(15). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(16). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(17). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(18). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(19). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(20). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(21). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(22). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(24). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(25). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(26). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(27). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(28). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If Not zzzGeraFFH_MovimentoContrato_GPCO(locServico(2),
                                                             locServico(3),
                                                             locServico(4),
                                                             locServico(5),
                                                             locServico(6),
                                                             locServico(7),
                                                             locServico(8),
                                                             locServico(9),
                                                             locServico(10),
                                                             locServico(11),
                                                             locServico(12),
                                                             locServico(13),
                                                             locServico(14),
                                                             locServico(15),
                                                             locServico(16),
                                                             locServico(17),
                                                             locServico(18),
                                                             locServico(19),
                                                             locServico(20),
                                                             locServico(21),
                                                             locServico(22),
                                                             locServico(23),
                                                             locServico(24),
                                                             locServico(25),
                                                             locServico(26),
                                                             locServico(27),
                                                             locServico(28)) Then GoTo trata Else Servico = True
                End If
            ' A single-line If with a nested If in its Else. An action other than Servico_Gera
            ' returns False. For Gera, the admission-date change receives only parParametros, and
            ' no request field beyond 1 is read.
            Case enuTipoHistorico.H_AlteraDataAdmissao
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If locServico(1) <> enuH_ServicoClasseHistorico.Servico_Gera Then GoTo trata Else If Not zzzDataAdmissao_Altera(parParametros) Then GoTo trata Else Servico = True

            ' Same shape as the admission-date branch, but calls the movimento-fixo routine of
            ' H_MovimentoContrato_ViaMovimentoFixo with fields 3 and 4; field 2 is not read.
            Case enuTipoHistorico.H_Converte_GeraFFH
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If locServico(1) <> enuH_ServicoClasseHistorico.Servico_Gera Then GoTo trata Else If Not zzzGravaMovimentoContrato_ViaMovimentoFixo(locServico(3), locServico(4)) Then GoTo trata Else Servico = True

            ' Only the undo action is handled, and there is no GoTo trata here. A failed undo, or
            ' any other action, leaves Servico False and reaches the normal Exit Function.
            Case enuTipoHistorico.H_LeiComp17320
                'UPGRADE_WARNING: Couldn't resolve default property of object locServico(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If locServico(1) = enuH_ServicoClasseHistorico.Servico_DesfazHistoricoSalarial_LeiComp17320 Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object locServico(2). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If ZzzDesfazHistoricoSalarialLei17320(locServico(2)) Then
                        Servico = True
                    End If
                End If

        End Select
        ' Normal end of the dispatch. Servico keeps the value set by the branch that ran.
        Exit Function
' Every GoTo trata in this method lands here. The function then returns Servico exactly as last
' assigned; nothing here sets it back to False. A branch that set Servico to True before jumping
' therefore still reports True, as when a header update is followed by a skipped sync.
trata:
        Exit Function
        Catch ex As Exception
        End Try
    End Function
End Class

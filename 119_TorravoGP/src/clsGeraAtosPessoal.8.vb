' Builds the monthly export files for normative acts and for job positions. Each generator checks
' configuration, reads one recordset and turns qualifying rows into XML elements under a header
' and descriptor. Inside one database transaction, both generators open or reset the month's
' logical write-off competence. For each row they build a semicolon-joined snapshot, ask
' BaixaLogica whether that line must be sent and whether it was already recorded, then store the
' line under the competence. Outcomes and blocking problems are reported as impeditive critiques,
' and the shared glfLayout field is set to the layout being generated. A small helper measures the
' organogram mask length.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports SULibrary
Imports VBLibrary

Partial Friend Class clsGeraAtosPessoal
    Implements IDisposable



    ''' <summary>
    ''' Returns True only when at least one new normative act was written to the XML. Returns False
    ''' when configuration or the write-off rules block generation, when the query yields no rows,
    ''' or when an error is handled. The requested month becomes its first day, which is the
    ''' competence key for every BaixaLogica call.
    ''' </summary>
    Public Function mGeraArquivoAtoNormativo(parExercicio As Short, parMes As Short) As Boolean
        Dim rsGeraArquivo As DAORecordset
        Dim sql As String
        Dim cdComp As Short
        Dim geraArquivo As Boolean
        Dim retorno As Boolean
        Dim cntAutorizacao As XmlElement
        Dim cntAtoNormativo As XmlElement
        Dim vgMaiorDataBaseAntiga As Date
        Dim linhaDados As String
        Dim vgChaveLogica As String
        Dim vgDadosAnt As String
        Dim cpLinhaTipoErro As String = ""
        Dim arquivoGerado, jaExistiaBaixa As Boolean

        On Error GoTo TrataErro

        arquivoGerado = False
        sql = ""
        geraArquivo = True
        retorno = False

        ' Builds the first day of the requested month as text; with Option Strict Off it is
        ' converted implicitly to Date on assignment.
        vgMaiorDataBaseAntiga = VB6Methods.Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0)

        ' The three checks run one after another without exiting, so each failing condition can
        ' record its critique before the single exit below.
        If Not Critica.ExisteTipoDocumentoConfigurado(Critica.ATOS_NORMATIVOS) Then
            geraArquivo = False
            retorno = False
        End If

        If Not Critica.ExisteAtoGeraisConfigurado(Critica.ATOS_NORMATIVOS) Then
            geraArquivo = False
            retorno = False
        End If

        ' PodeGerarArquivo fills cpLinhaTipoErro, which is then recorded as the blocking critique
        ' for this layout.
        If Not BaixaLogica.PodeGerarArquivo(vgMaiorDataBaseAntiga, BaixaLogica.ATOS_NORMATIVOS, cpLinhaTipoErro) Then
            geraArquivo = False
            retorno = False
            Critica.AddCriticaImpeditiva(Critica.ATOS_NORMATIVOS, cpLinhaTipoErro)
        End If

        If Not geraArquivo Then
            mGeraArquivoAtoNormativo = geraArquivo
            Exit Function
        End If


        ' For a grouping company the same act query is also loaded into EmpresaAgrupadoraAtoLegal
        ' before any row is processed.
        sql = EmpresaAgrupada.BuscarSQLAtoNormativo(parExercicio)
        If EmpresaAgrupada.EhEmpresaAgrupadora Then
            EmpresaAgrupada.EmpresaAgrupadoraAtoLegal.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)
        End If


        If (Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_STATIC, glbPlataforma, rsGeraArquivo)) = 0 Then


            ' An empty result records the layout-data message and leaves with the function's
            ' default False, before any transaction is opened.
            If rsGeraArquivo.EOF Then
                geraArquivo = False
                Critica.AddCriticaImpeditiva(Critica.ATOS_NORMATIVOS, mensagemLayoutDados)
                rsGeraArquivo.Close()

                Exit Function

            End If
            Critica.AddCriticaAtoNormativo(rsGeraArquivo)
            ' Rewinds after the recordset was handed to the critique pass, so the loop starts at
            ' the first row.
            rsGeraArquivo.MoveFirst()

            ' Cria o nó com As caracteristicas do atributo
            cntAutorizacao = mGeraCabecalhoAto(parExercicio)

            ' The element returned by the descriptor becomes the parent of ListaAtosNormativos.
            cntAutorizacao = mGeraDescritor(cntAutorizacao, "Atos Normativos", parExercicio, 0, "")
            cntAtoNormativo = glfXml.CriaElemento("ListaAtosNormativos", Nothing, cntAutorizacao)

            ' Everything from here to the commit, including the competence changes below, is
            ' undone by supRollback in TrataErro when an error is raised.
            supBeginTrans()


            ' Reuses this month's competence when it exists, clearing its stored data and
            ' critiques so a rerun replaces them. Otherwise a new competence is inserted. In both
            ' cases cdComp holds the code used by every per-row call.
            If Not BaixaLogica.ExisteCompetenciaAtual(vgMaiorDataBaseAntiga, BaixaLogica.ATOS_NORMATIVOS, cdComp) Then
                cdComp = BaixaLogica.InsertBaixaLogica(vgMaiorDataBaseAntiga, False, BaixaLogica.ATOS_NORMATIVOS, False)
            Else
                BaixaLogica.DeletaBaixaLogicaDados(cdComp)
                BaixaLogica.DeletaBaixaLogicaCritica(cdComp)
            End If

            ' Runs once with the normal data type, before any row is tested with
            ' EnviaDadoParaArquivo or VerificaRegistros.
            Call BaixaLogica.SetDadosCompentenciaAnterior(vgMaiorDataBaseAntiga, BaixaLogica.ATOS_NORMATIVOS, BaixaLogica.TIPO_DADO_NORMAL)

            ' The {0} placeholder receives AbsolutePosition + 1 because DAO positions are
            ' zero-based; with 40 records the third row shows "3 de 40".
            Dim descricao As String = "Gerando arquivo Atos Normativos" & Environment.NewLine & "{0}" & " de " & rsGeraArquivo.RecordCount

            glfLayout = Critica.ATOS_NORMATIVOS

            While Not rsGeraArquivo.EOF

                zzzNotifica(String.Format(descricao, rsGeraArquivo.AbsolutePosition + 1))
                ' linhaDados is the row snapshot
                ' number;year;cdTCE;description;publication;validity, with null dates written as
                ' empty fields. BaixaLogica compares and stores this text.
                linhaDados = rsGeraArquivo.Fields("NrDocumentoLegal").Value & ";" _
                             & rsGeraArquivo.Fields("DtAnoDocumentoLegal").Value & ";" _
                             & rsGeraArquivo.Fields("cdTCE").Value & ";"

                linhaDados = linhaDados & rsGeraArquivo.Fields("DsDocumentoLegal").Value & ";" & If(IsNull(rsGeraArquivo.Fields("DtPublicacao").Value), "", rsGeraArquivo.Fields("DtPublicacao").Value) & ";"

                linhaDados = linhaDados & If(IsNull(rsGeraArquivo.Fields("DtVigencia").Value), "", rsGeraArquivo.Fields("DtVigencia").Value)

                Dim chaveLogica As String = ""

                ' Year followed by number with no separator forms the logical key used by
                ' EnviaDadoParaArquivo and InsertBaixaLogicaDados.
                chaveLogica = rsGeraArquivo.Fields("DtAnoDocumentoLegal").Value & rsGeraArquivo.Fields("NrDocumentoLegal").Value

                ' Column captions in the same order as linhaDados, passed with it to
                ' VerificaRegistros.
                vgChaveLogica = "Número do Ato;Ano do Ato;Tipo de Norma;Descrição;" & _
                                "Data da publicação;" & _
                                "Data da vigência;"

                ' Identification text for the act as name=value pairs, the first holding
                ' year/number/cdTCE, passed to VerificaRegistros.
                vgDadosAnt = "TCE=" & rsGeraArquivo.Fields("DtAnoDocumentoLegal").Value & "/" & rsGeraArquivo.Fields("NrDocumentoLegal").Value & "/" & rsGeraArquivo.Fields("cdTCE").Value & ";" & _
                                "DtAnoDocumentoLegal=" & rsGeraArquivo.Fields("DtAnoDocumentoLegal").Value & ";" & _
                                "NrDocumentoLegal=" & rsGeraArquivo.Fields("NrDocumentoLegal").Value & ";" & _
                                "CdTipoDocumentoLegal=" & rsGeraArquivo.Fields("cdTipoDocumentoLegal").Value


                ' A row of a grouped company is skipped entirely, including its
                ' InsertBaixaLogicaDados record, when glbCdEmpresa already has an act with the
                ' same year, number and document type.
                If EmpresaAgrupada.EhCdEmpresaAgrupada(rsGeraArquivo.Fields("cdEmpresa").Value) Then
                    If Not EmpresaAgrupada.ExisteAtoLegalEmpAgrupadora(glbCdEmpresa, rsGeraArquivo.Fields("DtAnoDocumentoLegal").Value, rsGeraArquivo.Fields("NrDocumentoLegal").Value, rsGeraArquivo.Fields("cdTipoDocumentoLegal").Value) Then
                        ' A row reaches the XML only when EnviaDadoParaArquivo accepts it and
                        ' VerificaRegistros returns False. A True from VerificaRegistros sets
                        ' jaExistiaBaixa instead, which later adds the changes-report warning.
                        If BaixaLogica.EnviaDadoParaArquivo(chaveLogica, BaixaLogica.TIPO_DADO_NORMAL, linhaDados) Then
                            If Not BaixaLogica.VerificaRegistros(cdComp, BaixaLogica.ATOS_NORMATIVOS, vgDadosAnt, vgChaveLogica, linhaDados) Then
                                arquivoGerado = True

                                Dim numeroLei As Object = rsGeraArquivo.Fields("NrDocumentoLegal").Value

                                ' NumeroTce, when not null, replaces NrDocumentoLegal as the
                                ' number written to the XML; the key and snapshot still use
                                ' NrDocumentoLegal.
                                If Not VB6VariantMethods.IsNull6(rsGeraArquivo.Fields("NumeroTce").Value) Then
                                    numeroLei = rsGeraArquivo.Fields("NumeroTce").Value
                                End If


                                cntAutorizacao = mGeraAtoNormativo(cntAtoNormativo, numeroLei, _
                                                  rsGeraArquivo.Fields("DtAnoDocumentoLegal").Value, _
                                                   rsGeraArquivo.Fields("cdTCE").Value, rsGeraArquivo.Fields("DsDocumentoLegal").Value, If(IsNull(rsGeraArquivo.Fields("DtPublicacao").Value), "", rsGeraArquivo.Fields("DtPublicacao").Value), If(IsNull(rsGeraArquivo.Fields("DtVigencia").Value), "", rsGeraArquivo.Fields("DtVigencia").Value))
                            Else
                                jaExistiaBaixa = True
                            End If
                        End If

                        ' Stored whether or not the row was sent, so the competence holds a
                        ' snapshot of each processed act of this branch.
                        Call BaixaLogica.InsertBaixaLogicaDados(cdComp, BaixaLogica.TIPO_DADO_NORMAL, chaveLogica, linhaDados)
                    End If
                Else
                    ' Aqui ja faz a rotina de envia ja que nao esta ocorrendo uma inclusao
                    If BaixaLogica.EnviaDadoParaArquivo(chaveLogica, BaixaLogica.TIPO_DADO_NORMAL, linhaDados) Then
                        If Not BaixaLogica.VerificaRegistros(cdComp, BaixaLogica.ATOS_NORMATIVOS, vgDadosAnt, vgChaveLogica, linhaDados) Then
                            arquivoGerado = True

                            Dim numeroLei As Object = rsGeraArquivo.Fields("NrDocumentoLegal").Value

                            If Not VB6VariantMethods.IsNull6(rsGeraArquivo.Fields("NumeroTce").Value) Then
                                numeroLei = rsGeraArquivo.Fields("NumeroTce").Value
                            End If


                            cntAutorizacao = mGeraAtoNormativo(cntAtoNormativo, numeroLei, _
                                              rsGeraArquivo.Fields("DtAnoDocumentoLegal").Value, _
                                               rsGeraArquivo.Fields("cdTCE").Value, rsGeraArquivo.Fields("DsDocumentoLegal").Value, If(IsNull(rsGeraArquivo.Fields("DtPublicacao").Value), "", rsGeraArquivo.Fields("DtPublicacao").Value), If(IsNull(rsGeraArquivo.Fields("DtVigencia").Value), "", rsGeraArquivo.Fields("DtVigencia").Value))
                        Else
                            jaExistiaBaixa = True
                        End If
                    End If

                    ' Recorded for every row of a company that is not grouped, sent or not.
                    Call BaixaLogica.InsertBaixaLogicaDados(cdComp, BaixaLogica.TIPO_DADO_NORMAL, chaveLogica, linhaDados)

                End If


                rsGeraArquivo.MoveNext()
            End While

            rsGeraArquivo.Close()

            ' Success and "no inclusions" are both reported as impeditive critiques, and the
            ' changes warning can follow either one.
            If arquivoGerado Then

                Critica.AddCriticaImpeditiva(Critica.ATOS_NORMATIVOS, "Arquivo gerado com sucesso na pasta " & Diretorio)

                retorno = True

            Else
                Critica.AddCriticaImpeditiva(Critica.ATOS_NORMATIVOS, "Não foram encontradas inclusões no período.")
                retorno = False
            End If


            If jaExistiaBaixa Then
                Critica.AddCriticaImpeditiva(Critica.ATOS_NORMATIVOS, "Foram encontradas alterações para no período. Gere o relatório de alterações para verificar.")
            End If

            mGeraArquivoAtoNormativo = retorno
            supCommitTrans()

            Exit Function
        End If

' Rolls back the open transaction, shows the error text and returns whatever retorno holds at that
' moment, False unless it was already set.
TrataErro:
        supRollback()
        VB6Methods.MsgBox6(Err.Description, MsgBoxStyle.OkOnly, Nothing)
        mGeraArquivoAtoNormativo = retorno
        Exit Function
    End Function


    ''' <summary>
    ''' Returns True when at least one position or vacancy-history entry was generated. Two passes
    ''' run over the same recordset under one transaction. The first writes ListaCargos, and the
    ''' second writes ListaHistoricoVagas through mGeraHistoricoVagaHistoricoAlteracao.
    ''' </summary>
    Public Function mGeraArquivoCargos(parExercicio As Short, parMes As Short) As Boolean
        Dim cntAutorizacao As XmlElement
        Dim cntCargo As XmlElement
        Dim rsGeraArquivo As DAORecordset
        Dim cdComp As Short
        Dim geraArquivo As Boolean
        Dim retorno As Boolean
        Dim arquivoGerado As Boolean
        Dim dataCompetencia2 As Integer
        Dim possuiMatriculaAgente As Boolean
        Dim ehDataValida As Boolean

        Dim cntHistoricoVaga As XmlElement

        ' vgMaiorDataBaseAntiga is taken from vgDataBase before the one-month shift below, so it
        ' keeps the requested month as the competence key.
        Dim vgDataBase As String = VB6Methods.Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0)
        Dim vgMaiorDataBaseAntiga As Date = vgDataBase

        Dim vgChaveLogica As String = ""
        Dim vgDadosAnt As String = ""

        Dim vgCodigoAtualBase As String = ""
        Dim vgNovoCodigoBase As String = ""

        Dim jaExistiaBaixa, cargoJaEnviado As Boolean

        arquivoGerado = False
        ' From here vgDataBase is the first day of the following month, e.g. month 12 rolls into
        ' January of the next year. It feeds the position query and the history pass.
        vgDataBase = VB6VariantMethods.DateAdd6("m", 1, vgDataBase)

        ' Set before the checks, whereas the act generator sets it just before its loop.
        glfLayout = Critica.CARGO

        geraArquivo = True

        ' No check exits early, so each failing condition is evaluated before the single exit
        ' below.
        If Not Critica.ExisteEntidadeConfigurada() Then
            geraArquivo = False
            Critica.AddCriticaImpeditiva(Critica.CARGO, "Entidade não foi parametrizada.")
        End If


        If Not Critica.ExisteAgentePoliticoCargosConfigurado(Critica.CARGO) Then
            geraArquivo = False
        End If


        If Not Critica.ExisteCargoConfigurado(Critica.CARGO) Then
            geraArquivo = False
        End If


        ' vgCodigoAtualBase temporarily receives the error text from PodeGerarArquivo; the loop
        ' later overwrites it with row snapshots.
        If Not BaixaLogica.PodeGerarArquivo(vgMaiorDataBaseAntiga, BaixaLogica.CARGO, vgCodigoAtualBase) Then
            geraArquivo = False
            retorno = False
            Critica.AddCriticaImpeditiva(Critica.CARGO, vgCodigoAtualBase)
        End If

        If Not geraArquivo Then
            mGeraArquivoCargos = geraArquivo
            Exit Function
        End If

        ' Errors raised in the checks above are not routed to TrataErro and reach the caller; from
        ' here on they roll back and show a message.
        On Error GoTo TrataErro

        If (Not supCreateRecordset(EmpresaAgrupada.BuscarSQLCargos(vgDataBase, parMes, parExercicio, glfEntidade), 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_STATIC, glbPlataforma, rsGeraArquivo)) = 0 Then


            If rsGeraArquivo.EOF Then
                geraArquivo = False
                Critica.AddCriticaImpeditiva(Critica.CARGO, mensagemLayoutDados)
                rsGeraArquivo.Close()
                Exit Function
            End If

            ' Any critique recorded for CARGO by the row checks stops generation before the
            ' transaction begins, returning the default False.
            Critica.AddCriticaCargo(rsGeraArquivo)

            If Critica.ExisteCritica(Critica.CARGO) Then
                geraArquivo = False
                rsGeraArquivo.Close()
                Exit Function
            End If


            cntAutorizacao = mGeraCabecalhoCargo(parExercicio)

            ' Unlike the act generator, the descriptor's return value is discarded, so the header
            ' element is the parent of both lists.
            mGeraDescritor(cntAutorizacao, "Cargos", parExercicio, 0, "")


            supBeginTrans()


            If Not BaixaLogica.ExisteCompetenciaAtual(vgMaiorDataBaseAntiga, BaixaLogica.CARGO, cdComp) Then
                cdComp = BaixaLogica.InsertBaixaLogica(vgMaiorDataBaseAntiga, False, BaixaLogica.CARGO, False)
            Else
                BaixaLogica.DeletaBaixaLogicaDados(cdComp)
                BaixaLogica.DeletaBaixaLogicaCritica(cdComp)
            End If

            Call BaixaLogica.SetDadosCompentenciaAnterior(vgMaiorDataBaseAntiga, BaixaLogica.CARGO, BaixaLogica.TIPO_DADO_NORMAL)

            Dim CodigoDesc As String = ""


            Dim descricao As String = "Gerando arquivo Cargos" & Environment.NewLine & "{0}/" & rsGeraArquivo.RecordCount

            rsGeraArquivo.MoveFirst()

            While Not rsGeraArquivo.EOF
                zzzNotifica(String.Format(descricao, rsGeraArquivo.AbsolutePosition + 1))

                ' A non-null cdAgente sets the flag whose slot in the snapshot lines up with the
                ' "Cargo Político*" caption; it is also passed to mGeraCargo.
                possuiMatriculaAgente = Not IsNull(rsGeraArquivo.Fields("cdAgente").Value)

                ' Competence as an integer, year times 100 plus month, so month 7 appends 07 to
                ' the four-digit year.
                dataCompetencia2 = parExercicio
                dataCompetencia2 = dataCompetencia2 * 100
                dataCompetencia2 = dataCompetencia2 + parMes

                ' Only tests whether dtInicioVigencia parses as a date; the raw start and end
                ' values are still sent separately.
                ehDataValida = VB6Methods.IsDate6(rsGeraArquivo.Fields("dtInicioVigencia").Value)

                '                software_codigo_grupo_separador=TCE=254;cdEmpresa=901;cdCargo=50;

                CodigoDesc = ConcatenaEmpresaCargo(rsGeraArquivo.Fields("cdEmpresa").Value, rsGeraArquivo.Fields("cdCargo").Value)


                ' Snapshot compared and stored by BaixaLogica, with fields in this order: empresa,
                ' code, name, acumCargo, regime, schooling, tpCargo, provision form, hours, agent
                ' flag, date flag, start and end. Null TCE codes become 0, other nulls become
                ' empty through the & "" appends, and both Booleans are written as True or False.
                vgCodigoAtualBase = rsGeraArquivo.Fields("cdEmpresa").Value & "" & ";" & _
                                    CodigoDesc & ";" & _
                                    rsGeraArquivo.Fields("nmCargo").Value & "" & ";" & _
                                    rsGeraArquivo.Fields("acumCargo").Value

                vgCodigoAtualBase = vgCodigoAtualBase & ";" & If(IsNull(rsGeraArquivo.Fields("cdRegimeJuridicoCargoTCE").Value), 0, rsGeraArquivo.Fields("cdRegimeJuridicoCargoTCE").Value)

                vgCodigoAtualBase = vgCodigoAtualBase & ";" & If(IsNull(rsGeraArquivo.Fields("CdEscolaridadeCargoTCE").Value), 0, rsGeraArquivo.Fields("CdEscolaridadeCargoTCE").Value)

                vgCodigoAtualBase = vgCodigoAtualBase & ";" & rsGeraArquivo.Fields("tpCargo").Value & "" & ";" & _
                         If(IsNull(rsGeraArquivo.Fields("CdFormaProvimentoCargoTCE").Value), 0, rsGeraArquivo.Fields("CdFormaProvimentoCargoTCE").Value)

                vgCodigoAtualBase = vgCodigoAtualBase & ";" & rsGeraArquivo.Fields("NrCargaHoraria").Value & "" & ";" & _
                                    possuiMatriculaAgente & ";" & _
                                    ehDataValida
                vgCodigoAtualBase = vgCodigoAtualBase & ";" & rsGeraArquivo.Fields("dtInicioVigencia").Value & "" & ";" & _
                                    rsGeraArquivo.Fields("dtTerminoVigencia").Value & ""

                ' Logical key: cdEmpresa and cdCargo joined with no separator.
                vgNovoCodigoBase = rsGeraArquivo.Fields("cdEmpresa").Value & "" & rsGeraArquivo.Fields("cdCargo").Value & ""

                vgChaveLogica = "Código do Empresa;Código do Cargo;Nome do Cargo;Tipo de Cargo*;Regime Jurídico;Escolaridade;Exercício Atividade;" & _
                "Forma Provimento;" & _
                "Horas de Trabalho;" & _
                "Cargo Político*;" & _
                "Responsável;Início vigência;" & _
                "Término vigência;"


                ' The same send rules as for acts apply. A row accepted here reaches the XML only
                ' if VerificaRegistros does not report it; otherwise jaExistiaBaixa is set.
                If BaixaLogica.EnviaDadoParaArquivo(vgNovoCodigoBase, BaixaLogica.TIPO_DADO_NORMAL, vgCodigoAtualBase) Then

                    vgDadosAnt = "TCE=" & CodigoDesc & ";" & _
                                       "cdEmpresa=" & rsGeraArquivo.Fields("cdEmpresa").Value & "" & ";" & _
                                       "cdCargo=" & rsGeraArquivo.Fields("cdCargo").Value & ""

                    If Not BaixaLogica.VerificaRegistros(cdComp, BaixaLogica.CARGO, vgDadosAnt, vgChaveLogica, vgCodigoAtualBase) Then
                        arquivoGerado = True

                        ' ListaCargos is created on the first qualifying row only, so no empty
                        ' list is emitted. ListaHistoricoVagas below is always created.
                        If cntCargo Is Nothing Then
                            cntCargo = glfXml.CriaElemento("ListaCargos", Nothing, cntAutorizacao)
                        End If

                        Dim codigoCargo As String = CodigoDesc

                        ' CdCargoImpTce, when not null, replaces the concatenated company/position
                        ' code in the XML only.
                        If Not VB6VariantMethods.IsNull6(rsGeraArquivo.Fields("CdCargoImpTce").Value) Then
                            codigoCargo = rsGeraArquivo.Fields("CdCargoImpTce").Value
                        End If

                        mGeraCargo(cntCargo, dataCompetencia2, codigoCargo, rsGeraArquivo.Fields("nmCargo").Value, rsGeraArquivo.Fields("acumCargo").Value, _
                                   If(IsNull(rsGeraArquivo.Fields("cdRegimeJuridicoCargoTCE").Value), 0, rsGeraArquivo.Fields("cdRegimeJuridicoCargoTCE").Value), _
                                   If(IsNull(rsGeraArquivo.Fields("CdEscolaridadeCargoTCE").Value), 0, rsGeraArquivo.Fields("CdEscolaridadeCargoTCE").Value), _
                                   rsGeraArquivo.Fields("tpCargo").Value, _
                                   If(IsNull(rsGeraArquivo.Fields("CdFormaProvimentoCargoTCE").Value), 0, rsGeraArquivo.Fields("CdFormaProvimentoCargoTCE").Value), _
                                   rsGeraArquivo.Fields("NrCargaHoraria").Value, possuiMatriculaAgente, ehDataValida, _
                                   rsGeraArquivo.Fields("dtInicioVigencia").Value, rsGeraArquivo.Fields("dtTerminoVigencia").Value)

                    Else
                        jaExistiaBaixa = True
                    End If

                End If

                ' Stored for every row, whether it was sent, already recorded or rejected.
                Call BaixaLogica.InsertBaixaLogicaDados(cdComp, BaixaLogica.TIPO_DADO_NORMAL, vgNovoCodigoBase, vgCodigoAtualBase)

                rsGeraArquivo.MoveNext()
            End While

            ' Second pass over the same rows for vacancy history, after switching the
            ' prior-competence data to the history type.
            rsGeraArquivo.MoveFirst()
            cntHistoricoVaga = glfXml.CriaElemento("ListaHistoricoVagas", Nothing, cntAutorizacao)
            Call BaixaLogica.SetDadosCompentenciaAnterior(vgMaiorDataBaseAntiga, BaixaLogica.CARGO, BaixaLogica.TIPO_DADO_HISTORICO)

            While Not rsGeraArquivo.EOF
                cargoJaEnviado = mGeraHistoricoVagaHistoricoAlteracao(cntHistoricoVaga, rsGeraArquivo.Fields("cdCargo").Value, rsGeraArquivo.Fields("cdEmpresa").Value, cdComp, vgDataBase)

                ' arquivoGerado only moves from False to True, so one position from the first pass
                ' or any history entry is enough.
                If Not arquivoGerado Then
                    arquivoGerado = cargoJaEnviado
                End If

                rsGeraArquivo.MoveNext()
            End While

            ' A critique added during either pass undoes all competence changes and returns False
            ' without the summary messages.
            If Critica.ExisteCritica(Critica.CARGO) Then
                supRollback()
                geraArquivo = False
                rsGeraArquivo.Close()
                Exit Function
            End If

            rsGeraArquivo.Close()


            If arquivoGerado Then

                Critica.AddCriticaImpeditiva(Critica.CARGO, "Arquivo gerado com sucesso na pasta " & Diretorio)

                retorno = True

            Else
                Critica.AddCriticaImpeditiva(Critica.CARGO, "Não foram encontradas inclusões no período.")
                retorno = False
            End If


            If jaExistiaBaixa Then
                Critica.AddCriticaImpeditiva(Critica.CARGO, "Foram encontradas alterações para no período. Gere o relatório de alterações para verificar.")
            End If


            mGeraArquivoCargos = retorno
            supCommitTrans()
            Exit Function
        End If

TrataErro:
        supRollback()
        VB6Methods.MsgBox6(Err.Description, MsgBoxStyle.OkOnly, Nothing)
        mGeraArquivoCargos = retorno
        Exit Function
    End Function

    ''' <summary>
    ''' Loads the mask of the organogram whose code is in Organograma, concatenated into the SQL
    ''' text. Keeps Nivel levels of that mask and returns the length of what supTiraMascara produces
    ''' from it.
    ''' </summary>
    Private Function BuscarTamanhoMascara() As Short
        Dim vgSql As String = " SELECT dsMascara FROM organograma WHERE cdOrganograma =  " & Organograma
        Dim ctnOrgao As New SULibrary.clsContainer()
        Dim dsMascara As String = ""

        ctnOrgao.LoadFromSQL(vgSql, glbDatabaseEmpresaODBC, 0, False)

        'garante que é o tanha da unidade a quantidade de niveis foi passada via Nivel
        Dim mascara As String = supRetornaNNiveisMascara(ctnOrgao.Fields("dsMascara").AsString, Nivel)

        Return VB6Methods.Len6(supTiraMascara(mascara, dsMascara))
    End Function


End Class

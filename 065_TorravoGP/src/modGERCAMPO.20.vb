' Writes a fixed catalog of field-description rows into the CampoBaseDadosGerador table, one row
' per call with literal values. Each row gives a group name (nmTabela), the database table and
' column it maps to, a type code, a size, a decimal count, and a link to another row's code.
' ChamaAtualizacao runs the 26 AtualizaTabelaCampo routines in numbered order and then
' InserirRegistrosTabela, which calls the single-row writer for codes 758 to 819. The rows form a
' tree: a parent's nmCampo becomes its children's nmTabela, and a nonzero cdChaveEstrangeira names
' another row's code. Only row 812 depends on runtime state, the company's state abbreviation.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary

Partial Module modGERCAMPO
	
	''' <summary>
	''' Has no error handler of its own, so an exception from any AtualizaTabelaCampo routine skips
	''' every later step, including the inserts at the end.
	''' </summary>
	Public Sub ChamaAtualizacao()

        AtualizaTabelaCampo1()
        AtualizaTabelaCampo2()
        AtualizaTabelaCampo3()
        AtualizaTabelaCampo4()
        AtualizaTabelaCampo5()
        AtualizaTabelaCampo6()
        AtualizaTabelaCampo7()
        AtualizaTabelaCampo8()
        AtualizaTabelaCampo9()
        AtualizaTabelaCampo10()
        AtualizaTabelaCampo11()
        AtualizaTabelaCampo12()
        AtualizaTabelaCampo13()
        AtualizaTabelaCampo14()
        AtualizaTabelaCampo15()
        AtualizaTabelaCampo16()
        AtualizaTabelaCampo17()
        AtualizaTabelaCampo18()
        AtualizaTabelaCampo19()
        AtualizaTabelaCampo20()
        AtualizaTabelaCampo21()
        AtualizaTabelaCampo22()
        AtualizaTabelaCampo23()
        AtualizaTabelaCampo24()
        AtualizaTabelaCampo25()
        AtualizaTabelaCampo26()

        ' Runs last, after all 26 table updates have returned.
        InserirRegistrosTabela()

    End Sub

    ''' <summary>
    ''' Writes codes 758 to 819 in ascending order: 62 calls, or 61 when row 812 is skipped. All
    ''' inserts share one Try block, so the first failure stops every row after it.
    ''' </summary>
    Private Sub InserirRegistrosTabela()
        Try
            ' Shows the parent-child pattern. Row 758 is a root with nmTabela "Ponte" and links to
            ' 759. Row 759 sits under group "RegistroContrato", which is 758's nmCampo, and links
            ' to 760, the first row of its own "AbaCargo" group.
            InserirRegistrosCampoBaseDadosGerador(758, "Registro de Contrato", "GP", "Ponte", "Ponte", "RegistroContrato", "N", 1, 0, 759, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(759, "Aba Cargo", "GP", "RegistroContrato", "Ponte", "AbaCargo", "N", 1, 0, 760, "", "", "N", 0, 0)

            ' AbaCargo children have link 0, so they are leaves. Every "D" row in this routine has
            ' size 10 and 0 decimals.
            InserirRegistrosCampoBaseDadosGerador(760, "Data de Início do Cargo", "GP", "AbaCargo", "Funcionario", "dtInicioCargo", "D", 10, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(761, "Data de Início do Nível", "GP", "AbaCargo", "Funcionario", "dtInicioNivel", "D", 10, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(762, "Data de Início da Faixa", "GP", "AbaCargo", "Funcionario", "dtInicioFaixa", "D", 10, 0, 0, "", "", "N", 0, 0)
            ' Unlike 760 to 762, which map to Funcionario, this row maps to the HistoricoSalarial
            ' table while staying in the same AbaCargo group.
            InserirRegistrosCampoBaseDadosGerador(763, "Data de Validade do Salário", "GP", "AbaCargo", "HistoricoSalarial", "dtValidade", "D", 10, 0, 0, "", "", "N", 0, 0)

            ' A second child of RegistroContrato, beside 759. It links to 765, the first row of
            ' the AbaEstagio group.
            InserirRegistrosCampoBaseDadosGerador(764, "Aba Estágio", "GP", "RegistroContrato", "Ponte", "AbaEstagio", "N", 1, 0, 765, "", "", "N", 0, 0)

            ' Code columns link to the key row of a lookup group. For example, 765 points to 774
            ' (the ID row of ItemNaturezaEstagio) and 766 points to 777 (the ID row of
            ' ItemNivelEstagio).
            InserirRegistrosCampoBaseDadosGerador(765, "Código da Natureza do Estágio", "GP", "AbaEstagio", "FuncionarioEstagio", "cdnatEstagio", "N", 7, 0, 774, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(766, "Código do Nível do Estágio", "GP", "AbaEstagio", "FuncionarioEstagio", "cdnivEstagio", "N", 7, 0, 777, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(767, "Área de Atuação do Estágio", "GP", "AbaEstagio", "FuncionarioEstagio", "dsareaEstagio", "A", 50, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(768, "Nº Apólice de Seguro do Estágio", "GP", "AbaEstagio", "FuncionarioEstagio", "nrApoliceSeguroEstagio", "A", 30, 0, 0, "", "", "N", 0, 0)
            ' Sized 10 with 2 decimals. Row 810 uses 7 and 2 in the same way.
            InserirRegistrosCampoBaseDadosGerador(769, "Valor da Bolsa de Estágio", "GP", "AbaEstagio", "FuncionarioEstagio", "vlBolsaEstagio", "N", 10, 2, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(770, "Data Prevista para Término do Estágio", "GP", "AbaEstagio", "FuncionarioEstagio", "dtPrevistaTerminoEstagio", "D", 10, 0, 0, "", "", "N", 0, 0)
            ' Rows 771, 772 and 773 point to 780, 782 and 784, the first row of InstituicaoEnsino,
            ' AgenteIntegracao and SupervisorEstagio.
            InserirRegistrosCampoBaseDadosGerador(771, "Código da Instituição de Ensino", "GP", "AbaEstagio", "FuncionarioEstagio", "ID_ENT_EXT_INST_ENSINO", "N", 5, 0, 780, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(772, "Código do Agente de Integração", "GP", "AbaEstagio", "FuncionarioEstagio", "ID_ENT_EXT_AGENTE_INTEGR", "N", 5, 0, 782, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(773, "Código do Supervisor de Estágio", "GP", "AbaEstagio", "FuncionarioEstagio", "cdPessoaSupervisorEstagio", "N", 6, 0, 784, "", "", "N", 0, 0)

            ' These lookup rows pass "GPG" as nmBanco; every other row here passes "GP". Both item
            ' groups map to eSocial_CampoItem and differ only in nmTabela.
            InserirRegistrosCampoBaseDadosGerador(774, "Código da Natureza do Estágio", "GPG", "ItemNaturezaEstagio", "eSocial_CampoItem", "ID", "N", 7, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(775, "Código do Item da Natureza do Estágio", "GPG", "ItemNaturezaEstagio", "eSocial_CampoItem", "CD_ITEM", "A", 1, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(776, "Descrição da Natureza do Estágio", "GPG", "ItemNaturezaEstagio", "eSocial_CampoItem", "DS_ITEM", "A", 50, 0, 0, "", "", "N", 0, 0)

            InserirRegistrosCampoBaseDadosGerador(777, "Código do Nível do Estágio", "GPG", "ItemNivelEstagio", "eSocial_CampoItem", "ID", "N", 7, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(778, "Código do Item do Nível do Estágio", "GPG", "ItemNivelEstagio", "eSocial_CampoItem", "CD_ITEM", "A", 1, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(779, "Descrição do Nível do Estágio", "GPG", "ItemNivelEstagio", "eSocial_CampoItem", "DS_ITEM", "A", 50, 0, 0, "", "", "N", 0, 0)

            ' Both entity groups map to ENTIDADEEXTERNA with the same ID and NmEntidade columns.
            ' Only the group name tells them apart.
            InserirRegistrosCampoBaseDadosGerador(780, "Código da Instituição de Ensino", "GP", "InstituicaoEnsino", "ENTIDADEEXTERNA", "ID", "N", 5, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(781, "Nome da Instituição de Ensino", "GP", "InstituicaoEnsino", "ENTIDADEEXTERNA", "NmEntidade", "A", 27, 0, 0, "", "", "N", 0, 0)

            InserirRegistrosCampoBaseDadosGerador(782, "Código do Agente de Integração", "GP", "AgenteIntegracao", "ENTIDADEEXTERNA", "ID", "N", 5, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(783, "Nome do Agente de Integração", "GP", "AgenteIntegracao", "ENTIDADEEXTERNA", "NmEntidade", "A", 27, 0, 0, "", "", "N", 0, 0)

            InserirRegistrosCampoBaseDadosGerador(784, "Código do Supervisor de Estágio", "GP", "SupervisorEstagio", "Pessoa", "cdPessoa", "N", 6, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(785, "Nome do Supervisor de Estágio", "GP", "SupervisorEstagio", "Pessoa", "nmPessoa", "A", 60, 0, 0, "", "", "N", 0, 0)


            ' A second root under "Ponte". It chains 786 to 787 (AbaDocumento), and 787 links to
            ' 788, the first document field.
            InserirRegistrosCampoBaseDadosGerador(786, "Registro de Pessoa", "GP", "Ponte", "Ponte", "RegistroPessoa", "N", 1, 0, 787, "", "", "N", 0, 0)

            InserirRegistrosCampoBaseDadosGerador(787, "Aba Documento", "GP", "RegistroPessoa", "Ponte", "AbaDocumento", "N", 1, 0, 788, "", "", "N", 0, 0)

            InserirRegistrosCampoBaseDadosGerador(788, "Nº Registro do Órgão de Classe", "GP", "AbaDocumento", "Pessoa", "nrRegistroOC", "A", 14, 0, 0, "", "", "N", 0, 0)

            InserirRegistrosCampoBaseDadosGerador(789, "Órgão Emissor do Órgão de Classe", "GP", "AbaDocumento", "Pessoa", "dsOrgaoEmissorOC", "A", 20, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(790, "Data de Emissão do Órgão de Classe", "GP", "AbaDocumento", "Pessoa", "dtExpedicaoOC", "D", 10, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(791, "Data de Validade do Órgão de Classe", "GP", "AbaDocumento", "Pessoa", "dtValidadeOC", "D", 10, 0, 0, "", "", "N", 0, 0)

            ' A third root: 792 links to 793 (EventoPessoal), and 793 links to 794.
            InserirRegistrosCampoBaseDadosGerador(792, "Cadastro de Evento", "GP", "Ponte", "Ponte", "CadastroEvento", "N", 1, 0, 793, "", "", "N", 0, 0)


            InserirRegistrosCampoBaseDadosGerador(793, "Evento Pessoal", "GP", "CadastroEvento", "Ponte", "EventoPessoal", "N", 1, 0, 794, "", "", "N", 0, 0)

            InserirRegistrosCampoBaseDadosGerador(794, "Data de Início do Evento", "GP", "EventoPessoal", "EVENTOFUNCIONAL", "dtEventoOcorrencia", "D", 10, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(795, "Data de Fim do Evento", "GP", "EventoPessoal", "EVENTOFUNCIONAL", "dtFimOcorrencia", "D", 10, 0, 0, "", "", "N", 0, 0)
            ' Rows 796, 797 and 798 point to 800, 801 and 802, the description column of each view
            ' group.
            InserirRegistrosCampoBaseDadosGerador(796, "Código do Evento", "GP", "EventoPessoal", "EVENTOFUNCIONAL", "cdEvento", "N", 4, 0, 800, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(797, "Código da Ocorrência", "GP", "EventoPessoal", "EVENTOFUNCIONAL", "cdOcorrencia", "N", 4, 0, 801, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(798, "Código do Nível da Ocorrência", "GP", "EventoPessoal", "EVENTOFUNCIONAL", "cdNivel", "N", 4, 0, 802, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(799, "Anotações", "GP", "EventoPessoal", "Ponte", "dsObservacao", "A", 80, 0, 0, "", "", "N", 0, 0)

            ' Each view row uses the same name for group and database table, and each has link 0.
            InserirRegistrosCampoBaseDadosGerador(800, "Descrição do Evento", "GP", "ViewEvento", "ViewEvento", "dsEvento", "A", 50, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(801, "Descrição da Ocorrência", "GP", "ViewEventoOcorrencia", "ViewEventoOcorrencia", "dsOcorrencia", "A", 50, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(802, "Descrição do Nível da Ocorrência", "GP", "ViewEventoOcorrenciaNivel", "ViewEventoOcorrenciaNivel", "dsNivel", "A", 50, 0, 0, "", "", "N", 0, 0)

            ' Link 384 lies outside the 758 to 819 range written by this routine, so this row
            ' refers to a code that this routine does not insert.
            InserirRegistrosCampoBaseDadosGerador(803, "Usuário do Vale Transporte", "GP", "Ponte", "Ponte", "ValeTransporte", "N", 1, 0, 384, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(804, "Data Fim do Movimento", "GP", "ValeTransporte", "FuncionarioLinha", "DtFinalValidade", "D", 10, 0, 0, "", "", "N", 0, 0)
            ' Tarifa is a child group of ValeTransporte with its own chain: 805 links to 806, and
            ' 806 links to 807, the key of the PeriodoTransporte group.
            InserirRegistrosCampoBaseDadosGerador(805, "Tarifa", "GP", "ValeTransporte", "Ponte", "Tarifa", "N", 1, 0, 806, "", "", "N", 0, 0)

            InserirRegistrosCampoBaseDadosGerador(806, "Código do Período de Transporte", "GP", "Tarifa", "LinhaPeriodo", "cdPeriodoTransp", "N", 5, 0, 807, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(807, "Código do Período de Transporte", "GP", "PeriodoTransporte", "PeriodoTransporte", "cdPeriodoTransp", "N", 5, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(808, "Data de Início do Período", "GP", "PeriodoTransporte", "PeriodoTransporte", "DtInicioPeriodo", "D", 10, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(809, "Data de Fim do Período", "GP", "PeriodoTransporte", "PeriodoTransporte", "DtFimPeriodo", "D", 10, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(810, "Valor da Tarifa", "GP", "Tarifa", "LinhaPeriodo", "vlTarifa", "N", 7, 2, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(811, "Mensal (Sim/Não)", "GP", "Tarifa", "LinhaPeriodo", "inTarifaMensal", "N", 1, 0, 0, "", "", "N", 0, 0)
            ' The abbreviation is compared by exact string equality, so only the value "MG" adds
            ' row 812. Any other value leaves a gap between 811 and 813.
            Dim sSigla As String = RetornaSiglaUFEmpresa()

            If sSigla = "MG" Then

                InserirRegistrosCampoBaseDadosGerador(812, "Data Prevista de Retorno", "GP", "HistoricoAfastamento", "TCMG_HISTORICO_AFASTAMENTO", "DATA_PREVISTA_RETORNO", "D", 10, 0, 0, "", "", "N", 0, 0)
            End If

            InserirRegistrosCampoBaseDadosGerador(813, "Faixa de Tempo (Sim/Não)", "GP", "HistoricoTempoServicoContr", "HistoricoTempoServicoContr", "inTarifaMensal", "A", 3, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(814, "Tempo de Serviço (Sim/Não)", "GP", "HistoricoTempoServicoContr", "HistoricoTempoServicoContr", "inTempoServico", "A", 3, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(815, "Certidão de Remoção (Sim/Não)", "GP", "HistoricoTempoServicoContr", "HistoricoTempoServicoContr", "inRemocao", "A", 3, 0, 0, "", "", "N", 0, 0)
            ' This is the only row that passes "S" for idRepeticao; every other row passes "N".
            InserirRegistrosCampoBaseDadosGerador(816, "Cálculo Atuarial (Sim/Não)", "GP", "HistoricoTempoServicoContr", "HistoricoTempoServicoContr", "inCalculoAtuarial", "A", 3, 0, 0, "", "", "S", 0, 0)

            ' Rows 817 to 819 share the database table HistoricoTempoServicoContr, but each sits
            ' in its own group (days, months, years). All three have size 15 and 0 decimals.
            InserirRegistrosCampoBaseDadosGerador(817, "Tempo Anterior Total em dias", "GP", "TotalServicoContrDias", "HistoricoTempoServicoContr", "nrTotalDias", "N", 15, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(818, "Tempo Anterior Total em meses", "GP", "TotalServicoContrMeses", "HistoricoTempoServicoContr", "nrTotalMeses", "N", 15, 0, 0, "", "", "N", 0, 0)
            InserirRegistrosCampoBaseDadosGerador(819, "Tempo Anterior Total em anos", "GP", "TotalServicoContrAnos", "HistoricoTempoServicoContr", "nrTotalAnos", "N", 15, 0, 0, "", "", "N", 0, 0)

        Catch ex As Exception
            ' Passes the VB Err object, which the Catch fills, rather than ex. After the message
            ' the sub returns normally, so ChamaAtualizacao ends without knowing that some rows
            ' were not inserted.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Has no error handling, so a failure in InicializarDB or Executar propagates to the Try in
    ''' InserirRegistrosTabela. Every caller here passes empty strings for dsArgumento and
    ''' dsCamposSql and 0 for both variable fields.
    ''' </summary>
    Private Sub InserirRegistrosCampoBaseDadosGerador(ByVal cdCampo As Integer, ByVal dsCampo As String, ByVal nmBanco As String, ByVal nmTabela As String, ByVal nmTabelaDB As String, ByVal nmCampo As String, ByVal tpCampo As String, ByVal nrTamanho As Integer, ByVal nrDecimais As Integer, ByVal cdChaveEstrangeira As Integer, ByVal dsArgumento As String, ByVal dsCamposSql As String, ByVal idRepeticao As String, ByVal cdVariavelTipo As Integer, ByVal nrVariavelCampo As Integer)

        Dim clsObjeto As clsContainerDB
        Dim intCdCampo As Integer

        ' A new container is built and initialized on every call, so a full run initializes 61 or
        ' 62 containers.
        clsObjeto = New clsContainerDB
        intCdCampo = cdCampo

        ' Targets the CampoBaseDadosGerador table through the shared glbDataBaseODBC connection.
        clsObjeto.InicializarDB("CampoBaseDadosGerador", glbDataBaseODBC, 2)

        ' Selects the insert service; Executar acts on this setting.
        clsObjeto.Servico = enumContainerDBServico.enuinsert

        ' Empties the container's data and appends one row, so the field assignments below fill
        ' that single new row.
        clsObjeto.Data.DeleteAll()
        clsObjeto.Data.Insert()

        clsObjeto.Data.Fields("cdCampo").AsInteger = intCdCampo
        clsObjeto.Data.Fields("dsCampo").AsString = dsCampo
        clsObjeto.Data.Fields("nmBanco").AsString = nmBanco
        clsObjeto.Data.Fields("nmTabela").AsString = nmTabela
        clsObjeto.Data.Fields("nmTabelaDB").AsString = nmTabelaDB
        clsObjeto.Data.Fields("nmCampo").AsString = nmCampo
        clsObjeto.Data.Fields("tpCampo").AsString = tpCampo
        clsObjeto.Data.Fields("nrTamanho").AsInteger = nrTamanho
        clsObjeto.Data.Fields("nrDecimais").AsInteger = nrDecimais
        ' 0 means no link. A positive value is another row's cdCampo, for example 796 links to
        ' 800.
        clsObjeto.Data.Fields("cdChaveEstrangeira").AsInteger = cdChaveEstrangeira
        clsObjeto.Data.Fields("dsArgumento").AsString = dsArgumento
        clsObjeto.Data.Fields("dsCamposSql").AsString = dsCamposSql
        clsObjeto.Data.Fields("idRepeticao").AsString = idRepeticao
        clsObjeto.Data.Fields("cdVariavelTipo").AsInteger = cdVariavelTipo
        clsObjeto.Data.Fields("nrVariavelCampo").AsInteger = nrVariavelCampo


        ' Nothing checks whether the row was written; an exception here is the only failure signal
        ' the caller receives.
        clsObjeto.Executar()
        ' Only releases the local reference; no Dispose or close is called on the container.
        clsObjeto = Nothing

    End Sub

End Module

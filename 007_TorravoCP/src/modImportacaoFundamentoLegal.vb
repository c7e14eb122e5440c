' Imports legal-basis (fundamento legal) records from an import file into the destination database
' and produces an old-id to new-id map, so that other imported tables can have their legal-basis
' columns rewritten. fugImportaFundamentoLegal creates both map containers, then
' funInsereFundamentoLegal handles each file row in turn. For each row it builds a view model,
' merges it with an equal record held by another UG, saves it, and records the id pair. The two
' module fields hold the maps during that run. Callers then pass them to
' fugAjustaIDFundamentoLegalImportacao for each table. fugInsereRelacionamentoUGFundamentoLegal
' separately links a UG to every legal basis its planning tables already reference.
Imports Torravo.CP.modConstantesGerais
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports VBLibrary

Public Module modImportacaoFundamentoLegal

    ''' <summary>
    ''' Id map for the current import, with columns DE (id in the file) and PARA (id in the
    ''' destination). It is recreated by each fugImportaFundamentoLegal call and filled by
    ''' subInsereRegistroListaDePara.
    ''' </summary>
    Dim glfDeParaFundamentoLegal As clsContainer
    ''' <summary>
    ''' Lists the TABELA/CAMPO pairs that hold legal-basis ids, built together with
    ''' glfDeParaFundamentoLegal.
    ''' </summary>
    Dim glfDeParaTabelasFundamentoLegal As clsContainer


    ''' <summary>
    ''' Returns True without touching the database when the parameter's form of accounting is
    ''' Contabilizacao. It returns False only when the query fails. Otherwise it links each
    ''' collected legal basis to the given UG.
    ''' </summary>
    Public Function fugInsereRelacionamentoUGFundamentoLegal(parcdUnidadeGestora As Int16) As Boolean

        Dim ssql As String
        Dim dBanco As VBLibrary.DAORecordset

        If glbParametroDTO.idFormaContabilizacao = GARMETIX.Financeira.Dominio.enuTipoBaseDados.Contabilizacao Then

            Return True

        End If

        ' Collects, without duplicates through UNION, the legal-basis ids referenced by the
        ' exercise's PARAMORCAMENTO, by PPAVERSAO and by LDO. The exercise database name is built
        ' from glbPrefixoSql, "CPE" and glbExercicio. It also collects the authorizing laws
        ' (ID_LEI_AUTORIZATIVA) of any legal basis already linked to this UG.
        ssql = ""
        ssql = ssql & "SELECT DISTINCT ID_FUNDAMENTO_LEGAL"
        ssql = ssql & "  FROM ("
        ssql = ssql & "SELECT ID_FUNDAMENTO_APROVACAO_PROGRAMACAO_CRONOGRAMA ID_FUNDAMENTO_LEGAL FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.PARAMORCAMENTO"
        ssql = ssql & " UNION "
        ssql = ssql & "SELECT ID_FUNDAMENTO_APROVACAO_ORCAMENTO ID_FUNDAMENTO_LEGAL FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.PARAMORCAMENTO"
        ssql = ssql & " UNION "
        ssql = ssql & "SELECT ID_FUNDAMENTO_DECRETO_QDD ID_FUNDAMENTO_LEGAL FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.PARAMORCAMENTO"
        ssql = ssql & " UNION "
        ssql = ssql & "SELECT ID_FUNDAMENTO_LDO ID_FUNDAMENTO_LEGAL FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.PARAMORCAMENTO"
        ssql = ssql & " UNION "
        ssql = ssql & "SELECT ID_FUNDAMENTO_LEI_LDO ID_FUNDAMENTO_LEGAL FROM PPAVERSAO"
        ssql = ssql & " UNION "
        ssql = ssql & "SELECT ID_FUNDAMENTO_LDO ID_FUNDAMENTO_LEGAL FROM PPAVERSAO"
        ssql = ssql & " UNION "
        ssql = ssql & "SELECT ID_FUNDAMENTO_LEI_PPA ID_FUNDAMENTO_LEGAL FROM PPAVERSAO"
        ssql = ssql & " UNION "
        ssql = ssql & "SELECT ID_FUNDAMENTO_LEGAL ID_FUNDAMENTO_LEGAL FROM PPAVERSAO"
        ssql = ssql & " UNION "
        ssql = ssql & "SELECT ID_FUNDAMENTO_LEGAL ID_FUNDAMENTO_LEGAL FROM LDO"
        ssql = ssql & " UNION "
        ssql = ssql & "SELECT ID ID_FUNDAMENTO_LEGAL "
        ssql = ssql & "  FROM FUNDAMENTO_LEGAL LEI"
        ssql = ssql & " WHERE EXISTS ( SELECT 1 FROM FUNDAMENTO_LEGAL FUNDAMENTO"
        ssql = ssql & "                 INNER JOIN RELACIONA_FUND_LEGAL_UGS RELACIONAMENTO ON (RELACIONAMENTO.ID_FUNDAMENTO_LEGAL = FUNDAMENTO.ID AND"
        ssql = ssql & "                                                                        RELACIONAMENTO.CD_UNIDADE_GESTORA = " & parcdUnidadeGestora & ")"
        ssql = ssql & "                 WHERE FUNDAMENTO.ID_LEI_AUTORIZATIVA = LEI.ID)"
        ssql = ssql & "       ) A"
        ' This filter applies to derived table A only. It drops ids already linked to the UG, and
        ' it drops 0 and NULL, since NULL > 0 is not true.
        ssql = ssql & " WHERE NOT EXISTS (SELECT 1 FROM RELACIONA_FUND_LEGAL_UGS B"
        ssql = ssql & "                    WHERE B.ID_FUNDAMENTO_LEGAL = A.ID_FUNDAMENTO_LEGAL"
        ssql = ssql & "                      AND B.CD_UNIDADE_GESTORA = " & parcdUnidadeGestora & ")"
        ssql = ssql & "   AND ID_FUNDAMENTO_LEGAL > 0"
        ' This last branch sits outside the WHERE above, so ORDEM_CRONOLOGICA ids are returned
        ' unfiltered. subAdicionaUnidadeGestoraFundamentoLegal checks for an existing link before
        ' inserting one.
        ssql = ssql & " UNION "
        ssql = ssql & "SELECT ID_FUNDAMENTO_LEGAL ID_FUNDAMENTO_LEGAL FROM ORDEM_CRONOLOGICA"

        If Not supConsultaSQL(ssql, 512, glbDataBasePAODBC, dBanco) Then

            Return False

        End If

        Do While Not dBanco.EOF

            subAdicionaUnidadeGestoraFundamentoLegal(CInt(dBanco("ID_FUNDAMENTO_LEGAL").Value), parcdUnidadeGestora)

            dBanco.MoveNext()

        Loop

        Return True

    End Function

    ''' <summary>
    ''' Both arguments are ByRef and are replaced by new containers, so any previous contents are
    ''' discarded. Only the table list is filled here; the DE/PARA map starts empty.
    ''' </summary>
    Public Sub subCriaContainerDeParaFundamentoLegal(ByRef parDeParaFundamentoLegal As clsContainer, ByRef parDeParaTabelasFundamentoLegal As clsContainer)

        parDeParaFundamentoLegal = New clsContainer

        parDeParaFundamentoLegal.AddField("DE", enuContainerDataType.FieldNumber)
        parDeParaFundamentoLegal.AddField("PARA", enuContainerDataType.FieldNumber)

        parDeParaTabelasFundamentoLegal = New clsContainer

        parDeParaTabelasFundamentoLegal.AddField("TABELA", enuContainerDataType.FieldString)
        parDeParaTabelasFundamentoLegal.AddField("CAMPO", enuContainerDataType.FieldString)

        subPreencheTabelasDeParaFundamentoLegal(parDeParaTabelasFundamentoLegal)

    End Sub

    ''' <summary>
    ''' Adds 13 table/column pairs, the columns that fugAjustaIDFundamentoLegalImportacao remaps. A
    ''' table can appear more than once; for example PARAMORCAMENTO and PPAVERSAO each have four
    ''' columns. A table with legal-basis ids that is missing from this list keeps its file ids.
    ''' </summary>
    Private Sub subPreencheTabelasDeParaFundamentoLegal(ByRef parDeParaTabelasFundamentoLegal As clsContainer)

        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "FUNDAMENTO_LEGAL"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_LEI_AUTORIZATIVA"

        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "RELACIONA_FUND_LEGAL_UGS"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_FUNDAMENTO_LEGAL"

        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "PARAMORCAMENTO"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_FUNDAMENTO_APROVACAO_PROGRAMACAO_CRONOGRAMA"

        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "PARAMORCAMENTO"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_FUNDAMENTO_APROVACAO_ORCAMENTO"

        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "PARAMORCAMENTO"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_FUNDAMENTO_DECRETO_QDD"

        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "PARAMORCAMENTO"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_FUNDAMENTO_LDO"

        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "PPAVERSAO"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_FUNDAMENTO_LEI_LDO"
        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "PPAVERSAO"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_FUNDAMENTO_LDO"
        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "PPAVERSAO"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_FUNDAMENTO_LEI_PPA"
        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "PPAVERSAO"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_FUNDAMENTO_LEGAL"

        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "LDO"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_FUNDAMENTO_LEGAL"

        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "MOVIMENTO"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_FUNDAMENTO_LEGAL"

        parDeParaTabelasFundamentoLegal.Insert()
        parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = "ORDEM_CRONOLOGICA"
        parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString = "ID_FUNDAMENTO_LEGAL"

    End Sub

    ''' <summary>
    ''' Appends one map row. Requires that subCriaContainerDeParaFundamentoLegal has already created
    ''' glfDeParaFundamentoLegal.
    ''' </summary>
    Private Sub subInsereRegistroListaDePara(parValorDe As Integer, parValorPara As Integer)

        glfDeParaFundamentoLegal.Insert()
        glfDeParaFundamentoLegal.FieldByName("DE").AsInteger = parValorDe
        glfDeParaFundamentoLegal.FieldByName("PARA").AsInteger = parValorPara

    End Sub

    ''' <summary>
    ''' Builds the view model for the current file row. parListaLeiAutorizativa is a copy of the
    ''' file data, used to look up authorizing laws by their file ID. parListaFundamento is the
    ''' destination snapshot loaded before the import.
    ''' </summary>
    Private Function funPreencheViewModelFundamentoLegal(parDadosArquivo As clsContainer, parListaLeiAutorizativa As clsContainer, parListaFundamento As ICollection(Of FundamentoLegalViewModel)) As FundamentoLegalViewModel

        Dim fundamentoLegalViewModel As FundamentoLegalViewModel
        Dim fundamentoLegalExistente As FundamentoLegalViewModel
        Dim ementaServico As New GARMETIX.Financeira.PL.Aplicacao.EmentaServico(False)
        Dim fundamentoServico As New FundamentoLegalServico(False)

        fundamentoLegalViewModel = New FundamentoLegalViewModel

        ' A row matches an existing record when UG, number (case-sensitive here), ementa id and
        ' type are equal and the creation dates share a year. For example, number "12/2020" dated
        ' 10/03/2020 matches an existing "12/2020" dated 01/11/2020 if the other fields agree, so
        ' that record will be updated instead of added.
        fundamentoLegalExistente = parListaFundamento.Where(Function(w) w.CdUnidadeGestora = parDadosArquivo.FieldByName("CD_UNIDADE_GESTORA").AsInteger AndAlso
                                                                        w.NrFundamentoLegal = parDadosArquivo.FieldByName("NR_FUNDAMENTO_LEGAL").AsString AndAlso
                                                                        w.Ementa.Id = parDadosArquivo.FieldByName("ID_EMENTA_FUNDAMENTO_LEGAL").AsInteger AndAlso
                                                                        w.Tipo = parDadosArquivo.FieldByName("TIPO").AsInteger AndAlso
                                                                        Year(w.DtCriacao) = Year(parDadosArquivo.FieldByName("DT_CRIACAO").AsDate)).FirstOrDefault

        fundamentoLegalViewModel.CdUnidadeGestora = parDadosArquivo.FieldByName("CD_UNIDADE_GESTORA").AsInteger
        fundamentoLegalViewModel.NrFundamentoLegal = parDadosArquivo.FieldByName("NR_FUNDAMENTO_LEGAL").AsString
        fundamentoLegalViewModel.Tipo = parDadosArquivo.FieldByName("TIPO").AsInteger
        fundamentoLegalViewModel.Descricao = parDadosArquivo.FieldByName("DESCRICAO").AsString
        ' The ementa is loaded from the destination database by the id held in the file.
        fundamentoLegalViewModel.Ementa = ementaServico.ObterPorId(parDadosArquivo.FieldByName("ID_EMENTA_FUNDAMENTO_LEGAL").AsInteger, glbDataBasePAODBC)
        fundamentoLegalViewModel.NrDiarioOficial = parDadosArquivo.FieldByName("NR_DIARIO_OFICIAL").AsInteger
        fundamentoLegalViewModel.NrNoLegislativo = parDadosArquivo.FieldByName("NR_NO_LEGISLATIVO").AsString
        ' Only the value 1 gives True; any other value, including 0, gives False. The same applies
        ' to UTILIZA_LIM_CREDITO_LOA below.
        fundamentoLegalViewModel.UtilizaEmOutrasUG = parDadosArquivo.FieldByName("UTILIZA_EM_OUTRAS_UG").AsInteger = 1
        fundamentoLegalViewModel.TipoLei = parDadosArquivo.FieldByName("TIPO_LEI").AsInteger
        fundamentoLegalViewModel.TipoCredito = parDadosArquivo.FieldByName("TIPO_CREDITO").AsInteger
        fundamentoLegalViewModel.VlPorEmenta = parDadosArquivo.FieldByName("VL_POR_EMENTA").AsCurrency
        fundamentoLegalViewModel.VlCredito = parDadosArquivo.FieldByName("VL_CREDITO").AsCurrency
        fundamentoLegalViewModel.CdControleExclusao = parDadosArquivo.FieldByName("CD_CONTROLE_EXCLUSAO").AsInteger
        fundamentoLegalViewModel.UtilizaLimCreditoLOA = parDadosArquivo.FieldByName("UTILIZA_LIM_CREDITO_LOA").AsInteger = 1
        fundamentoLegalViewModel.cdUsuario = glbcdUsuarioAutentica
        fundamentoLegalViewModel.DtCriacao = parDadosArquivo.FieldByName("DT_CRIACAO").AsDate

        ' Blank or whitespace-only dates are left at the view model's default rather than
        ' converted.
        If Trim(parDadosArquivo.FieldByName("DT_PUBLICACAO").AsString) <> "" Then
            fundamentoLegalViewModel.DtPublicacao = parDadosArquivo.FieldByName("DT_PUBLICACAO").AsDate
        End If

        If Trim(parDadosArquivo.FieldByName("DT_INICIO_VIGENCIA").AsString) <> "" Then
            fundamentoLegalViewModel.DtInicioVigencia = parDadosArquivo.FieldByName("DT_INICIO_VIGENCIA").AsDate
        End If

        If Trim(parDadosArquivo.FieldByName("DT_TERMINO_VIGENCIA").AsString) <> "" Then
            fundamentoLegalViewModel.DtTerminoVigencia = parDadosArquivo.FieldByName("DT_TERMINO_VIGENCIA").AsDate
        End If

        ' The file's ID_LEI_AUTORIZATIVA is an id from the source. The law row is located in the
        ' file copy. Its number, type, ementa code and creation date are then used to fetch the
        ' law's id in the destination, so the law must already exist there.
        If parDadosArquivo.FieldByName("ID_LEI_AUTORIZATIVA").AsInteger > 0 Then

            If Not parListaLeiAutorizativa.Locate("ID", parDadosArquivo.FieldByName("ID_LEI_AUTORIZATIVA").AsInteger) Then

                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível localizar a lei autorizativa do fundamento " & fundamentoLegalViewModel.NrFundamentoLegal & " DE " &
                                               VB6Methods.Format6(fundamentoLegalViewModel.DtCriacao, "dd/mm/yyyy", 0, 0) & "." & vbCrLf & vbCrLf &
                                               "É necessário verificar na UG de origem das informações se a lei autorizativa do fundamento legal está vinculada a UG " & glbCdUgCriacao & ".")

            End If

            fundamentoLegalViewModel.IdLeiAutorizativa = fundamentoServico.Obter(parListaLeiAutorizativa.FieldByName("NR_FUNDAMENTO_LEGAL").AsString,
                                                                                 parListaLeiAutorizativa.FieldByName("TIPO").AsInteger,
                                                                                 ementaServico.ObterPorId(parListaLeiAutorizativa.FieldByName("ID_EMENTA_FUNDAMENTO_LEGAL").AsInteger, glbDataBasePAODBC).CdEmenta,
                                                                                 parListaLeiAutorizativa.FieldByName("DT_CRIACAO").AsDate,
                                                                                 glbDataBasePAODBC).Id

        End If

        ' A matched existing record lends only its Id; every other field comes from the file.
        If Not fundamentoLegalExistente Is Nothing Then
            fundamentoLegalViewModel.Id = fundamentoLegalExistente.Id
        End If

        Return fundamentoLegalViewModel

    End Function
    ''' <summary>
    ''' ByRef, so the caller's view model is replaced by the one returned from Atualizar or
    ''' Adicionar, including its Id and ValidationResult.
    ''' </summary>
    Private Sub subInsereFundamentoLegal(ByRef parFundamentoLegalViewModel As FundamentoLegalViewModel, parExecutandoTelaImportacaoMovimento As Boolean, parcdUnidadeGestoraImportacao As Int16)

        Dim fundamentoLegalServico As New FundamentoLegalServico(False)

        ' For a movement import of a record owned by the creation UG, an existing record is left
        ' untouched. A new one is marked in its description with the UG it was imported from.
        If parExecutandoTelaImportacaoMovimento AndAlso parFundamentoLegalViewModel.CdUnidadeGestora = CShort(glbCdUgCriacao) Then

            If parFundamentoLegalViewModel.Id > 0 Then
                Exit Sub
            Else
                parFundamentoLegalViewModel.Descricao = "[Inserido pela importação da UG: " & parcdUnidadeGestoraImportacao & "] " & parFundamentoLegalViewModel.Descricao

            End If

        End If

        If parFundamentoLegalViewModel.Id > 0 Then

            parFundamentoLegalViewModel = fundamentoLegalServico.Atualizar(parFundamentoLegalViewModel, glbDataBasePAODBC)

        Else

            ' Adicionar's result does not supply the Id, so it is read back by number, type,
            ' ementa code and creation date.
            parFundamentoLegalViewModel = fundamentoLegalServico.Adicionar(parFundamentoLegalViewModel, glbDataBasePAODBC)

            If parFundamentoLegalViewModel.ValidationResult.IsValid Then

                parFundamentoLegalViewModel.Id = fundamentoLegalServico.Obter(parFundamentoLegalViewModel.NrFundamentoLegal,
                                                                              parFundamentoLegalViewModel.Tipo,
                                                                              parFundamentoLegalViewModel.Ementa.CdEmenta,
                                                                              parFundamentoLegalViewModel.DtCriacao,
                                                                              glbDataBasePAODBC).Id

                ' A new record is linked to the import UG, and only when it belongs to the
                ' creation UG during a movement import. Outside a movement import it is always
                ' linked to the creation UG.
                If parExecutandoTelaImportacaoMovimento Then

                    If parFundamentoLegalViewModel.CdUnidadeGestora = CShort(glbCdUgCriacao) Then

                        Call subAdicionaUnidadeGestoraFundamentoLegal(parFundamentoLegalViewModel.Id, parcdUnidadeGestoraImportacao)

                    End If

                Else

                    Call subAdicionaUnidadeGestoraFundamentoLegal(parFundamentoLegalViewModel.Id, CShort(glbCdUgCriacao))

                End If

            End If

        End If

        ' Also reached after an update, so validation errors from both Atualizar and Adicionar are
        ' reported here.
        If Not parFundamentoLegalViewModel.ValidationResult.IsValid Then

            Call TratamentoExcecoes.sugRepassaMensagemExcecao(parFundamentoLegalViewModel.Erros)

        End If

    End Sub

    ''' <summary>
    ''' Checks for the link first, so calling it again for the same legal basis and UG adds nothing.
    ''' The UG is sent as a one-item collection that carries only CdUnidadeGestora.
    ''' </summary>
    Private Sub subAdicionaUnidadeGestoraFundamentoLegal(parIDFundamento As Integer, parcdUnidadeGestora As Int16)

        Dim fundamentoLegalServico As New FundamentoLegalServico(False)

        If Not fundamentoLegalServico.UnidadeGestoraJaRelacionada(parIDFundamento, parcdUnidadeGestora, glbDataBasePAODBC) Then

            Dim unidadeGestoraViewModel As UnidadeGestoraViewModel
            Dim collectionUG As ICollection(Of UnidadeGestoraViewModel)

            unidadeGestoraViewModel = New UnidadeGestoraViewModel

            unidadeGestoraViewModel.CdUnidadeGestora = parcdUnidadeGestora

            collectionUG = New List(Of UnidadeGestoraViewModel)

            collectionUG.Add(unidadeGestoraViewModel)

            If Not fundamentoLegalServico.AdicionarUnidadeGestora(parIDFundamento, collectionUG, glbDataBasePAODBC) Then

                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o relacionamento da unidade gestora.")

            End If

        End If

    End Sub

    ''' <summary>
    ''' Finds the same legal basis registered under a different UG, comparing numbers
    ''' case-insensitively, and reuses its Id through the ByRef parameter.
    ''' </summary>
    Private Sub subAjustaUGFundamentoLegalDescentralizada(parFundamentoLegal As FundamentoLegalViewModel, parListaFundamento As ICollection(Of FundamentoLegalViewModel), ByRef parIDFundamento As Integer, ByRef parcdUnidadeGestora As Int16, parExecutandoTelaImportacaoMovimento As Boolean, parcdUnidadeGestoraImportacao As Int16)

        Dim fundamentoLegalServico As New FundamentoLegalServico(False)
        Dim fundamentoLegalIgualEmOutraUG As FundamentoLegalViewModel

        fundamentoLegalIgualEmOutraUG = parListaFundamento.Where(Function(w) w.CdUnidadeGestora <> parFundamentoLegal.CdUnidadeGestora AndAlso
                                                                             LCase(w.NrFundamentoLegal) = LCase(parFundamentoLegal.NrFundamentoLegal) AndAlso
                                                                             w.Ementa.Id = parFundamentoLegal.Ementa.Id AndAlso
                                                                             w.Tipo = parFundamentoLegal.Tipo AndAlso
                                                                             Year(w.DtCriacao) = Year(parFundamentoLegal.DtCriacao)).FirstOrDefault

        If Not fundamentoLegalIgualEmOutraUG Is Nothing Then

            parIDFundamento = fundamentoLegalIgualEmOutraUG.Id

            ' In a movement import, the caller's UG is changed to the creation UG. Together with
            ' the reused Id > 0, this makes subInsereFundamentoLegal exit without saving.
            If parExecutandoTelaImportacaoMovimento Then

                Call subAdicionaUnidadeGestoraFundamentoLegal(parIDFundamento, parcdUnidadeGestoraImportacao)

                parcdUnidadeGestora = CShort(glbCdUgCriacao)

            Else

                ' Outside a movement import, the existing record's main UG is moved to the file
                ' row's UG, and the creation UG is linked to it.
                If Not fundamentoLegalServico.AtualizaUGPrincipalFundamentoLegal(parIDFundamento,
                                                                                 parFundamentoLegal.CdUnidadeGestora,
                                                                                 glbcdUsuarioAutentica,
                                                                                 glbDatabaseMvtoODBC,
                                                                                 glbDataBasePAODBC) Then

                    Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar a UG do Fundamento " & parFundamentoLegal.NrFundamentoLegal)

                End If

                Call subAdicionaUnidadeGestoraFundamentoLegal(parIDFundamento, CShort(glbCdUgCriacao))

            End If

        End If

    End Sub
    ''' <summary>
    ''' Saves every file row and fills glfDeParaFundamentoLegal. It then deletes destination records
    ''' the import no longer accounts for. An empty file returns True and leaves the map empty.
    ''' </summary>
    Private Function funInsereFundamentoLegal(parDadosArquivo As clsContainer, parExecutandoTelaImportacaoMovimento As Boolean, parcdUnidadeGestoraImportacao As Int16) As Boolean

        Dim fundamentoServico As FundamentoLegalServico
        Dim fundamentoLegal As FundamentoLegalViewModel
        Dim listaFundamentoAtual As ICollection(Of FundamentoLegalViewModel)
        Dim containerListaFundamentoAtual As clsContainer
        Dim strMensagemFundamentoLegalUtilizado As String

        If parDadosArquivo.Count = 0 Then
            Return True
        End If

        fundamentoServico = New FundamentoLegalServico(False)
        ' The snapshot is read once, before any insert, so records added during this run are
        ' absent from it. That includes the duplicate check and the removal pass.
        listaFundamentoAtual = fundamentoServico.ObterRelatorio(glbDataBasePAODBC)

        containerListaFundamentoAtual = New clsContainer
        ' Copied before the normalisation and sort below, so lookups by law ID see the file data
        ' as received.
        containerListaFundamentoAtual.LoadFromContainer(parDadosArquivo, "", False)

        parDadosArquivo.MoveFirst()

        Do While Not parDadosArquivo.EOF
            ' Blank law ids become 0, so each row has a number for the sort and for the > 0 test
            ' in funPreencheViewModelFundamentoLegal.
            If parDadosArquivo.FieldByName("ID_LEI_AUTORIZATIVA").AsString = "" Then
                parDadosArquivo.FieldByName("ID_LEI_AUTORIZATIVA").AsInteger = 0
            End If

            parDadosArquivo.MoveNext()
        Loop

        parDadosArquivo.OrderBy("ID_LEI_AUTORIZATIVA")

        parDadosArquivo.MoveFirst()

        Try

            Do While Not parDadosArquivo.EOF

                fundamentoLegal = funPreencheViewModelFundamentoLegal(parDadosArquivo, containerListaFundamentoAtual, listaFundamentoAtual)

                ' Id and CdUnidadeGestora are properties passed ByRef, so Visual Basic writes any
                ' new values back to the view model after the call.
                subAjustaUGFundamentoLegalDescentralizada(fundamentoLegal, listaFundamentoAtual, fundamentoLegal.Id, fundamentoLegal.CdUnidadeGestora, parExecutandoTelaImportacaoMovimento, parcdUnidadeGestoraImportacao)

                subInsereFundamentoLegal(fundamentoLegal, parExecutandoTelaImportacaoMovimento, parcdUnidadeGestoraImportacao)

                ' Maps the file row's ID to the final destination Id. It runs after the save so
                ' that the Id read back after adding is captured.
                subInsereRegistroListaDePara(parDadosArquivo.FieldByName("ID").AsInteger, fundamentoLegal.Id)

                parDadosArquivo.MoveNext()

            Loop

            ' Removal candidates are records not targeted by any PARA value. In a movement import
            ' they must also belong to the import UG; otherwise they must belong to a UG other
            ' than the creation UG.
            For Each fundamentoLegalAtual As FundamentoLegalViewModel In listaFundamentoAtual

                Dim jaExisteLei As Boolean

                If parExecutandoTelaImportacaoMovimento Then

                    jaExisteLei = fundamentoLegalAtual.CdUnidadeGestora = parcdUnidadeGestoraImportacao AndAlso
                                    Not glfDeParaFundamentoLegal.Locate("PARA", fundamentoLegalAtual.Id)

                Else

                    jaExisteLei = fundamentoLegalAtual.CdUnidadeGestora <> Val(glbCdUgCriacao) AndAlso
                                    Not glfDeParaFundamentoLegal.Locate("PARA", fundamentoLegalAtual.Id)

                End If

                ' AndAlso short-circuits, so Remover runs only for candidates that are neither an
                ' authorizing law nor in use. The error is raised only when Remover returns False.
                If jaExisteLei AndAlso
                   Not fundamentoServico.JaExisteAssociacaoLeiAutorizativa(fundamentoLegalAtual.Id, glbDataBasePAODBC) AndAlso
                   Not fundamentoServico.FundamentoLegalFoiUtilizado(fundamentoLegalAtual.Id, strMensagemFundamentoLegalUtilizado, glbDatabaseMvtoODBC, glbDataBaseTCODBC, glbDataBasePAODBC) AndAlso
                   Not fundamentoServico.Remover(fundamentoLegalAtual.Id, glbDataBasePAODBC) Then

                    Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível remover o fundamento " & fundamentoLegalAtual.NrFundamentoLegal)

                End If

            Next

            Return True

        Catch ex As Exception
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rewrites one column of every row in parInsere. A 0 becomes NULL, which PermiteCamposNulos
    ''' allows. Any other value is replaced through the map; for example, with a map row DE 15 /
    ''' PARA 230, a value of 15 becomes 230.
    ''' </summary>
    Public Sub subAtualizaID_FundamentoLegal(parDeParaFundamentoLegal As clsContainer, parInsere As clsContainerDB, parNomeCampo As String)

        parInsere.PermiteCamposNulos = True

        parInsere.Data.MoveFirst()

        Do While Not parInsere.Data.EOF

            If parInsere(parNomeCampo).AsInteger = 0 Then

                parInsere(parNomeCampo).Value = VB6VariantMethods.Null6

            ElseIf parDeParaFundamentoLegal.Count = 0 Then

                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível localizar o DExPARA (campo: " & parNomeCampo & ") do Fundamento Legal")

            Else

                ' Relies on Locate leaving the map positioned on the matching row, which is where
                ' PARA is then read.
                If Not parDeParaFundamentoLegal.Locate("DE", parInsere(parNomeCampo).AsInteger) Then
                    Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível localizar o DExPARA (campo: " & parNomeCampo & ") do Fundamento Legal (ID: " & parInsere(parNomeCampo).AsInteger & ")")
                End If

                parInsere(parNomeCampo).AsInteger = parDeParaFundamentoLegal.FieldByName("PARA").AsInteger

            End If

            parInsere.Data.MoveNext()

        Loop

        ' Returns the cursor to the first row so the caller can iterate the data from the start.
        parInsere.Data.MoveFirst()

    End Sub

    ''' <summary>
    ''' Calls subAtualizaID_FundamentoLegal once for each listed column of parTabela. A table with
    ''' no listed columns is left unchanged, and the result is always True.
    ''' </summary>
    Public Function fugAjustaIDFundamentoLegalImportacao(parTabela As String, parDeParaFundamentoLegal As clsContainer, parDeParaTabelasFundamentoLegal As clsContainer, ByRef parContainer As clsContainerDB) As Boolean

        parDeParaTabelasFundamentoLegal.MoveFirst()

        Do While Not parDeParaTabelasFundamentoLegal.EOF

            If parDeParaTabelasFundamentoLegal.FieldByName("TABELA").AsString = parTabela Then
                subAtualizaID_FundamentoLegal(parDeParaFundamentoLegal, parContainer, parDeParaTabelasFundamentoLegal.FieldByName("CAMPO").AsString)
            End If

            parDeParaTabelasFundamentoLegal.MoveNext()

        Loop

        Return True

    End Function

    Public Function fugImportaFundamentoLegal(parDadosArquivo As clsContainer, parExecutandoTelaImportacaoMovimento As Boolean, parcdUnidadeGestoraImportacao As Int16, ByRef parDeParaFundamentoLegal As clsContainer, ByRef parDeParaTabelasFundamentoLegal As clsContainer) As Boolean

        ' Must run before funInsereFundamentoLegal, which writes into glfDeParaFundamentoLegal.
        ' Each call starts with empty maps.
        subCriaContainerDeParaFundamentoLegal(glfDeParaFundamentoLegal, glfDeParaTabelasFundamentoLegal)

        If Not funInsereFundamentoLegal(parDadosArquivo, parExecutandoTelaImportacaoMovimento, parcdUnidadeGestoraImportacao) Then

            Return False

        End If

        ' The outputs are assigned only on success; on failure the caller's ByRef arguments stay
        ' unchanged.
        parDeParaFundamentoLegal = glfDeParaFundamentoLegal
        parDeParaTabelasFundamentoLegal = glfDeParaTabelasFundamentoLegal

        Return True

    End Function

End Module

Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.FM.Aplicacao

Partial Public Class clsFiltro

    'Requer Referencia
    '-->SuControls

    ''' <summary>
    ''' Builds the filter list for PPA work from the ParametrosPPA row. Raises 50901 when the
    ''' parameters can't be opened or no row is found. Every field is keyed by dsCampo, so
    ''' descriptions must be unique in parListaCampos.
    ''' </summary>
    Private Sub SubIncluiFiltrosAntigosPPA(ByVal parListaCampos As Collection, ByVal parPPA As Integer)

        Dim objClsFiltroCampos As clsFiltroCampo

        Dim locMascaraUnidade As String
        Dim locMascaraDepartamento As String
        Dim locMascaraClasfifInstitucional As String
        Dim locrs As DAORecordset
        Dim locSQL As String

        'Cria o campoFiltro Em Branco
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            ' The blank entry is always added first, keyed by two spaces. Its consultation name
            ' does not query anything.
            .idCampo = enuCamposDoFiltro.tgCampoEmBranco
            .nmCampo = "emBranco"
            .dsCampo = "  "
            .SgCampo = "Branco"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = '"
            .IdFimArgumento = "'"
            .DsFormato = "#"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        ' Inclusão do campo Unidade Gestora
        objClsFiltroCampos = New clsFiltroCampo
        ' 0000
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.tgCampoUnidadeGestora
            .nmCampo = "cdUnidadeGestora"
            .NmCampoFormatado = "cdUnidadeGestora"
            .dsCampo = "Unidade Gestora"
            .SgCampo = "UG"
            .NmConsulta = "funConsultaUnidadeGestora"
            .IdArgumento = " = '"
            .IdFimArgumento = "'"
            .DsFormato = "0000"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)

        End With

        objClsFiltroCampos = New clsFiltroCampo

        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.tgCampoOrgao
            .nmCampo = "cdOrgao"
            .NmCampoFormatado = "cdOrgao"
            .dsCampo = "Orgao"
            .SgCampo = "Orgao"
            .NmConsulta = "funConsultaClassInst"
            .IdArgumento = " like '"
            ' A trailing % with like makes this a prefix match, so a partial organ code selects
            ' every code that starts with it.
            .IdFimArgumento = "%'"
            .DsFormato = "00"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        If glbModuloPPA Then

            ' In the PPA module, the parameters row is the one with the latest dtVigencia whose
            ' year does not pass the final PPA value of the selected PPA. parPPA is an Integer, so
            ' it is concatenated without quotes.
            locSQL = "SELECT * FROM ParametrosPPA "
            locSQL = locSQL & "WHERE dtVigencia = "
            ' PEGA O USO DA ULTIMA DTVIGENCIA DE ACORDO COM O PPA SELECIONADO
            locSQL = locSQL & " (SELECT MAX(dtVigencia) FROM ParametrosPPA PPPA "
            locSQL = locSQL & " WHERE YEAR(PPPA.dtVigencia) <= "
            locSQL = locSQL & " (SELECT MAX(dtFinalPPA) FROM PPA "
            locSQL = locSQL & " WHERE PPA.cdChavePrimaria = " & CStr(parPPA) & ")) "

        Else

            ' TOP 1 with the descending order takes the most recent parameters row that is
            ' effective in or before the year of glbDtMovimento.
            locSQL = " SELECT TOP 1 * FROM ParametrosPPA "
            locSQL = locSQL & " WHERE Year ( ParametrosPPA.dtVigencia ) <= " & CStr(Year(glbDtMovimento)) & " ORDER BY ParametrosPPA.dtVigencia DESC"

        End If
        'Solicita a criacao do dynaset
        If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.rsODBC, SULibrary.modSUSQL.glbPlataforma, locrs) Then
            Call Err().Raise(50901, "filtroGlobal", "Falha ao tentar carregar os parametros do orcamento")
        End If

        ' The recordset is closed before raising, because Err.Raise leaves the sub at once. The
        ' same error number is used for a failed open and for an empty parameters table.
        If locrs.EOF Then
            locrs.Close()
            Call Err().Raise(50901, "filtroGlobal", "Parametros do orcamento ausentes")
        End If

        ' These masks drive the Unidade, Departamento and Institutional Classification formats
        ' below. A null column makes CShort or CStr raise before any of those fields is added.
        locMascaraUnidade = modFuncoesGerais.FugMontarMascaraUnidade(CShort(locrs("nrMascaraUnidade").Value))
        locMascaraDepartamento = modFuncoesGerais.FugMontarMascaraDepartamento(CStr(locrs("idUsaDepartamento").Value), CShort(locrs("nrMascaraDepartamento").Value))
        locMascaraClasfifInstitucional = modFuncoesGerais.FugMontarMascaraClassificacaoInstitucional(locMascaraUnidade, locMascaraDepartamento)

        'Unidade
        objClsFiltroCampos = New clsFiltroCampo
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoUnidade
            .nmCampo = "cdUnidade"
            .NmCampoFormatado = "cdUnidade"
            ' The trailing space belongs to both the label and the key, so a lookup by description
            ' must include it.
            .dsCampo = "Unidade "
            .SgCampo = "Unidade"
            .NmConsulta = "funConsultaClassInst"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = locMascaraUnidade
            .FormataComZerosDireita = True
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)

        End With

        'Departamento
        objClsFiltroCampos = New clsFiltroCampo
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoDepartamento
            .nmCampo = "cdDepartamento"
            .NmCampoFormatado = "Departamento"
            ' This description comes from the parameters row and becomes the collection key. It
            ' must differ from every other field description, or Add raises on the duplicate key.
            .dsCampo = Trim(locrs("dsDepartamento").Value)
            .SgCampo = Trim(locrs("dsDeptoReduzido").Value)
            .NmConsulta = "funConsultaClassInst"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = locMascaraDepartamento
            .FormataComZerosDireita = True

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With
        ''Caso esteja no modulo PPA, vamos verificar o uso da classificação institucional x PPA - Caso nao estiver no uso, nao inserir
        ''INICIO
        If glbModuloPPA Or parPPA > 0 Then
            SubInserirFiltro(enuCamposDoFiltro.tgCampoClassificacaoInstitucional, "replace(ClassificacaoInstitucional,'.','')", "replace(ClassificacaoInstitucional,'.','')", "Classificação Institucional ", "Classificação Institucional", "funConsultaClassInst", " like ", "'", "%'", locMascaraClasfifInstitucional, False, False, Nothing, parListaCampos)
        Else
            SubInserirFiltro(CampoFiltroFactory.Obter(enuCamposDoFiltro.tgCampoClassificacaoInstitucional, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)
        End If
        ''FIM
        'Fecha e libera o recordset
        locrs.Close()
        'Função
        'Cria o campoFiltro
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.tgCampoFuncao
            .nmCampo = "cdFuncao"
            .NmCampoFormatado = "cdFuncao"
            .dsCampo = "Função"
            .SgCampo = "Função"
            .NmConsulta = "funConsultaFuncao"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "#0"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Subfunção
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.tgCampoSubfuncao
            .nmCampo = "cdSubFuncao"
            .NmCampoFormatado = "cdSubFuncao"
            .dsCampo = "Subfunção"
            .SgCampo = "Subfunção"
            .NmConsulta = "funConsultaSubFuncao"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "##0"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Programa
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.tgCampoPrograma
            .nmCampo = "cdPrograma"
            .NmCampoFormatado = "cdPrograma"
            .dsCampo = "Programa"
            .SgCampo = "Programa"
            .NmConsulta = "funConsultaPrograma"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "###0"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Acao
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoAcao
            .nmCampo = "nrAcao"
            .NmCampoFormatado = "Acao"
            .dsCampo = "Ação"
            .SgCampo = "Ação"
            .NmConsulta = "funConsultaProjetoAtividade"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            ' The PPA list uses a fixed action mask, while the LOA list takes glfMascaraAcao.
            .DsFormato = "0.000.000"
            .FormataComZerosDireita = True

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Natureza da receita / despesa
        objClsFiltroCampos = New clsFiltroCampo

        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoNatureza
            .nmCampo = "nrCategoria"
            .NmCampoFormatado = "Natureza"

            If locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa Then
                .dsCampo = "Natureza da Despesa"
            Else
                .dsCampo = "Natureza da Receita"
            End If
            .NmConsulta = "funConsultaCategoria"
            .SgCampo = If(locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa, "Nat.Despesa", "Nat.Receita")
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            If TipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa Then
                .DsFormato = glfMascaraDespesa
            Else
                .DsFormato = glfMascaraReceita
            End If
            .FormataComZerosDireita = True

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        ' The source and the later factory fields are built by CampoFiltroFactory using the three
        ' ODBC connections. False is passed to every one of these calls.
        SubInserirFiltro(CampoFiltroFactory.Obter(enuCamposDoFiltro.TgCampoFonte, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)

        'Novo desenvolvedor
        If glbidUtilizaAplicacao <> enuidAplicacao.Natureza Then
            SubInserirFiltro(CampoFiltroFactory.Obter(enuCamposDoFiltro.TgCampoCodigoAplicacao, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)
        End If

    End Sub

    ''' <summary>
    ''' Builds the filter list for the LOA. The three glfnrMascara fields and the department labels
    ''' must be loaded before this runs, since the Unidade and Departamento formats and labels come
    ''' from them. The cronograma flag only changes the consultation used for Orgao, Unidade and
    ''' Departamento.
    ''' </summary>
    Private Sub subIncluiFiltrosAntigos(ByVal parinCronogramaDesembolso As Boolean, ByVal parListaCampos As Collection)

        Dim objClsFiltroCampos As clsFiltroCampo

        'Tgcampo 1
        'Cria o campoFiltro Em Branco
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.tgCampoEmBranco
            .nmCampo = "emBranco"
            .dsCampo = "  "
            .SgCampo = "Branco"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = '"
            .IdFimArgumento = "'"
            .DsFormato = "#"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Esfera
        'Cria o campoFiltro
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoEsfera
            .nmCampo = "idEsfera"
            .NmCampoFormatado = "idEsfera"
            .dsCampo = "Esfera"
            .SgCampo = "Esfera"
            .NmConsulta = "funConsultaEsfera_LOA"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = "0"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Orgao
        'Cria o campoFiltro do Orgao
        objClsFiltroCampos = New clsFiltroCampo
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.tgCampoOrgao
            .nmCampo = "cdOrgao"
            .NmCampoFormatado = "cdOrgao"
            .dsCampo = "Orgão"
            .SgCampo = "Orgao"

            ' Cronograma disbursement uses its own classification consultation. This choice
            ' repeats for Unidade and Departamento.
            If parinCronogramaDesembolso Then
                .NmConsulta = "funConsultaClassInst_LOACronograma"
            Else
                .NmConsulta = "funConsultaClassInst_LOA"
            End If
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = "00"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Unidade
        'Cria o campoFiltro da Unidade
        objClsFiltroCampos = New clsFiltroCampo
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoUnidade
            .nmCampo = "cdUnidade"
            .NmCampoFormatado = "cdUnidade"
            .dsCampo = "Unidade "
            .SgCampo = "Unidade"

            If parinCronogramaDesembolso Then
                .NmConsulta = "funConsultaClassInst_LOACronograma"
            Else
                .NmConsulta = "funConsultaClassInst_LOA"
            End If
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            ' The mask is that many zeros. For example, 3 gives "000". A value of 0 gives an empty
            ' format.
            .DsFormato = VB6Methods.String6(glfnrMascaraUnidade, "0")
            .FormataComZerosDireita = True

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Departamento
        objClsFiltroCampos = New clsFiltroCampo
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoDepartamento
            .nmCampo = "cdDepartamento"
            .NmCampoFormatado = "Departamento"
            .dsCampo = Trim(glfdsDepartamento)
            .SgCampo = Trim(glfdsDeptoReduzido)

            If parinCronogramaDesembolso Then
                .NmConsulta = "funConsultaClassInst_LOACronograma"
            Else
                .NmConsulta = "funConsultaClassInst_LOA"
            End If

            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = VB6Methods.String6(glfnrMascaraDepartamento, "0")
            .FormataComZerosDireita = True

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        SubInserirFiltro(CampoFiltroFactory.Obter(enuCamposDoFiltro.tgCampoClassificacaoInstitucional, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)

        'Função
        'Cria o campoFiltro
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.tgCampoFuncao              'Código de identificacao do campoFiltro
            .nmCampo = "cdFuncao"
            .NmCampoFormatado = "cdFuncao"                 'Nome da coluna no dataBase
            .dsCampo = "Função"                 'Descricao clara do campoFiltro
            .SgCampo = "Função"                 'Sigla do campoFiltro, que sera exibido no SSTab
            .NmConsulta = "funConsultaFuncao_LOA" 'Nome da funcao utilizada para consulta de dados do campoFiltro
            .IdArgumento = " = '"                  'Argumento de comparacao entre CAMPO x VALOR
            .IdFimArgumento = "'"                   'usado com o caracter de fechamento de um campo
            .DsFormato = "#0"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Subfunção
        'Cria o campoFiltro
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.tgCampoSubfuncao              'Código de identificacao do campoFiltro
            .nmCampo = "cdSubFuncao"
            .NmCampoFormatado = "cdSubFuncao"                 'Nome da coluna no dataBase
            .dsCampo = "Subfunção"                 'Descricao clara do campoFiltro
            .SgCampo = "Subfunção"                 'Sigla do campoFiltro, que sera exibido no SSTab
            .NmConsulta = "funConsultaSubFuncao_LOA" 'Nome da funcao utilizada para consulta de dados do campoFiltro
            .IdArgumento = " = "                  'Argumento de comparacao entre CAMPO x VALOR
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"                   'usado com o caracter de fechamento de um campo
            .DsFormato = "##0"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Programa
        'Cria o campoFiltro
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.tgCampoPrograma           'Código de identificacao do campoFiltro
            .nmCampo = "cdPrograma"
            .NmCampoFormatado = "cdPrograma"              'Nome da coluna no dataBase
            .dsCampo = "Programa"              'Descricao clara do campoFiltro
            .SgCampo = "Programa"              'Sigla do campoFiltro, que sera exibido no SSTab
            .NmConsulta = "funConsultaPrograma_LOA"       'Nome da funcao utilizada para consulta de dados do campoFiltro
            .IdArgumento = " = '"                   'Argumento de comparacao entre CAMPO x VALOR
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"                   'usado com o caracter de fechamento de um campo
            .DsFormato = "###0"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Ação
        'Cria o campoFiltro Acao
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoAcao               'Código de identificacao do campoFiltro
            .nmCampo = "nrAcao"
            .NmCampoFormatado = "Acao"               'Nome da coluna no dataBase
            .dsCampo = "Ação"                   'Descricao clara do campoFiltro
            .SgCampo = "Ação"                   'Sigla do campoFiltro, que sera exibido no SSTab
            .NmConsulta = "funConsultaProjetoAtividade_LOA"           'Nome da funcao utilizada para consulta de dados do campoFiltro
            .IdArgumento = " like "                'Argumento de comparacao entre CAMPO x VALOR
            .IdInicioArgumento = "'"
            .IdFimArgumento = "%'"                   'usado com o caracter de fechamento de um campo
            .DsFormato = glfMascaraAcao
            .FormataComZerosDireita = True

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Natureza da receita / despesa
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoNatureza             'Código de identificacao do campoFiltro
            .nmCampo = "nrCategoria"
            .NmCampoFormatado = "Natureza"
            ' Para cada tipo de LOA, foi definido uma categoria particular para alguns campos filtro 
            ' por exemplo, let d.e. despesa: elem econom / d.e. receita: codigo
            ' não é passado o parametro LOAValorCodigoEconomicoPadrao, ja que nao é considerado nas chamadas das consultas de Natureza do filtro Global 
            If locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa Then
                .dsCampo = "Natureza da Despesa"              'Descricao clara do campoFiltro
            Else
                .dsCampo = "Natureza da Receita"              'Descricao clara do campoFiltro
            End If
            .NmConsulta = "funConsultaCategoria_LOA"    'Nome da funcao utilizada para consulta de dados do campoFiltro
            .SgCampo = If(locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa, "Nat.Despesa", "Nat.Receita")                  'Sigla do campoFiltro, que sera exibido no SSTab
            .IdArgumento = " like '"             'Argumento de comparacao entre CAMPO x VALOR
            .IdFimArgumento = "%'"                   'usado com o caracter de fechamento de um campo
            If TipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa Then
                .DsFormato = glfMascaraDespesa
            Else
                .DsFormato = glfMascaraReceita
            End If
            .FormataComZerosDireita = True

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        SubInserirFiltro(CampoFiltroFactory.Obter(enuCamposDoFiltro.TgCampoFonte, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)

        'Novo desenvolvedor
        If glbidUtilizaAplicacao <> enuidAplicacao.Natureza Then
            SubInserirFiltro(CampoFiltroFactory.Obter(enuCamposDoFiltro.TgCampoCodigoAplicacao, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)
        End If

        'FAC-614
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoGrupoDespesa             'Código de identificacao do campoFiltro
            .nmCampo = "cdGrupoDespesa"
            .NmCampoFormatado = "cdGrupoDespesa"
            .dsCampo = "Grupo da Despesa"              'Descricao clara do campoFiltro
            .SgCampo = "G.D."              'Sigla do campoFiltro, que sera exibido no SSTab
            .NmConsulta = "funConsultaGrupoDespesa"    'Nome da funcao utilizada para consulta de dados do campoFiltro
            .IdArgumento = " = '"             'Argumento de comparacao entre CAMPO x VALOR
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            ' Grupo da Despesa has no display mask.
            .DsFormato = ""
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'CMVC-15677
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            ' This field and the one below share the column cdContaContabil. They stay apart in
            ' the collection through their different descriptions, and in ObterCampo through their
            ' ids.
            .idCampo = enuCamposDoFiltro.tgCampoContaContabil2             'Código de identificacao do campoFiltro
            .nmCampo = "cdContaContabil"
            .NmCampoFormatado = "cdContaContabil"
            .dsCampo = "Conta Contábil - Retenções"              'Descricao clara do campoFiltro
            .SgCampo = "Cta.Cont."              'Sigla do campoFiltro, que sera exibido no SSTab
            .NmConsulta = "funConsultaContaContabilRetencao"    'Nome da funcao utilizada para consulta de dados do campoFiltro
            .IdArgumento = " = "             'Argumento de comparacao entre CAMPO x VALOR
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "####0"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        SubInserirFiltro(enuCamposDoFiltro.tgCampoContaContabilBanco, "cdContaContabilBanco", "cdContaContabilBanco", "Conta Contábil - Banco", "Conta Contábil - Banco", "funConsultaContaContabilBanco", " = ", "'", "'", "####0", False, False, Nothing, parListaCampos)

        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.tgCampoContaContabilTodas             'Código de identificacao do campoFiltro
            .nmCampo = "cdContaContabil"
            .NmCampoFormatado = "cdContaContabil"
            .dsCampo = "Conta Contábil"              'Descricao clara do campoFiltro
            .SgCampo = "Cta.Cont."              'Sigla do campoFiltro, que sera exibido no SSTab
            .NmConsulta = "funConsultaContaContabilTodas"    'Nome da funcao utilizada para consulta de dados do campoFiltro
            .IdArgumento = " = "             'Argumento de comparacao entre CAMPO x VALOR
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"                   'usado com o caracter de fechamento de um campo
            .DsFormato = "####0"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Credor
        'Cria o campoFiltro
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoCredor             'Código de identificacao do campoFiltro
            ' No quotes are set for the creditor code, so it is compared unquoted, unlike the
            ' quoted code fields.
            .nmCampo = "cdFornecedor"
            .NmCampoFormatado = "cdFornecedor"
            .dsCampo = "Credor"              'Descricao clara do campoFiltro
            .SgCampo = "Credor"              'Sigla do campoFiltro, que sera exibido no SSTab
            .NmConsulta = "funConsultaCredor"    'Nome da funcao utilizada para consulta de dados do campoFiltro
            .IdArgumento = " = "             'Argumento de comparacao entre CAMPO x VALOR
            .IdFimArgumento = ""
            .DsFormato = "####0"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        SubInserirFiltro(CampoFiltroFactory.Obter(enuCamposDoFiltro.TgCampoNaturezaAplicacaoRO, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)

        'Relacionamento
        'Cria o campoFiltro
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoRelOrigemAplicacao             'Código de identificacao do campoFiltro
            .nmCampo = "cdCodigo"
            .NmCampoFormatado = "cdCodigo"
            .dsCampo = "Relacionamento"              'Descricao clara do campoFiltro
            .SgCampo = "RelOrigemAplicacao"              'Sigla do campoFiltro, que sera exibido no SSTab
            .NmConsulta = "funConsultaRelOrigemAplicacao"    'Nome da funcao utilizada para consulta de dados do campoFiltro
            .IdArgumento = " = '"             'Argumento de comparacao entre CAMPO x VALOR
            .IdFimArgumento = "'"
            .DsFormato = "####0"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Unidade Gestora
        'Cria o campoFiltro

        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.tgCampoUnidadeGestora
            .nmCampo = "cdUnidadeGestora"
            .NmCampoFormatado = "cdUnidadeGestora"
            .dsCampo = "Unidade Gestora"
            .SgCampo = "UG"
            .NmConsulta = "funConsultaUnidadeGestora"
            ' Here the managing unit is compared unquoted, while the PPA list compares it as a
            ' quoted string.
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = "0000"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Receita
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoReceita             'Código de identificacao do campoFiltro
            .nmCampo = "cdReceita"                    'Nome da coluna no dataBase
            .NmCampoFormatado = "cdReceita"
            .dsCampo = "Receita"                 'Descricao clara do campoFiltro
            .SgCampo = "Receita"                 'Sigla do campoFiltro, que sera exibido no SSTab
            .NmConsulta = "funConsultaReceita"   'Nome da funcao utilizada para consulta de dados do campoFiltro
            .IdArgumento = " = "                  'Argumento de comparacao entre CAMPO x VALOR
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"                  'usado com o caracter de fechamento de um campo
            .DsFormato = "####0"
            ' Only Receita sets a data type. Every other field keeps whatever default
            ' clsFiltroCampo gives.
            .TipoDadoCampo = enuTipoDadoCampo.TD_CARACTER_NUMERICO
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

        'Despesa
        'Cria o campoFiltro
        objClsFiltroCampos = New clsFiltroCampo
        ' Configura as propriedades do campo Filtro
        With objClsFiltroCampos
            .idCampo = enuCamposDoFiltro.TgCampoDespesa             'Código de identificacao do campoFiltro
            .nmCampo = "cdDespesa"
            .NmCampoFormatado = "cdDespesa"
            .dsCampo = "Despesa"                 'Descricao clara do campoFiltro
            .SgCampo = "Despesa"                 'Sigla do campoFiltro, que sera exibido no SSTab
            .NmConsulta = "funConsultaDespesa"   'Nome da funcao utilizada para consulta de dados do campoFiltro
            .IdArgumento = " = '"                  'Argumento de comparacao entre CAMPO x VALOR
            .IdFimArgumento = "'"                  'usado com o caracter de fechamento de um campo
            .DsFormato = "####0"
            .FormataComZerosDireita = False

            'Adiciona o campoFiltro na coleção
            parListaCampos.Add(objClsFiltroCampos, .dsCampo)
        End With

    End Sub

    ''' <summary>
    ''' Builds a fresh list on every call and returns the first field with the given id, or Nothing
    ''' when none matches. Only the non-cronograma LOA list is searched, so the PPA variants are
    ''' never returned from here.
    ''' </summary>
    Public Function ObterCampo(ByVal parCampo As enuCamposDoFiltro) As clsFiltroCampo

        Dim locColCamposFiltro As New Collection

        Dim locFiltroCampo As clsFiltroCampo

        ' False selects the plain _LOA consultations for Orgao, Unidade and Departamento.
        subIncluiFiltrosAntigos(False, locColCamposFiltro)

        Call subIncluiFiltrosDisponiveisContainer(locColCamposFiltro, New SULibrary.clsContainer)

        For Each locFiltroCampo In locColCamposFiltro
            If locFiltroCampo.idCampo = parCampo Then
                Return locFiltroCampo
            End If
        Next

        Return Nothing

    End Function

    Private Function FunPodeAdicionarCampo(ByVal parIdCampo As enuCamposDoFiltro) As Boolean

        Dim locRet As Boolean

        ' Any field not listed below can always be added.
        locRet = True 'Mantenham a logica

        Select Case parIdCampo

            Case enuCamposDoFiltro.TgCampoCodigoAplicacao, enuCamposDoFiltro.TgCampoTipoRO
                ' Option Strict is off, so the stored value converts to Boolean. Any nonzero value
                ' allows the application-code and RO fields, and zero blocks them.
                locRet = glbidUtilizaAplicacao
            Case enuCamposDoFiltro.TgCampoOrdemCronologicaPagamento
                ' The chronological payment order field is allowed only when some OCP control is
                ' configured.
                locRet = glbidControlaOCP <> ControleOCP.Sem_Controle_OCP

        End Select

        FunPodeAdicionarCampo = locRet

    End Function

    ''' <summary>
    ''' Recreates the field collections that are keyed by description. glfRegistrosAgrupamento is
    ''' not included here; it is replaced when the grouping grid is filled.
    ''' </summary>
    Private Sub SubInicializarColecoes()
        glfCampos = New Collection
        glfCamposAgrupamento = New Collection
        glfRegistrosFiltro = New Collection
        glfCamposDisponiveis = New Collection
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''
    '
    ' Incluir os filtros no grid de agrupamento
    '
    ' Entrada:
    '
    '       - parGridAgrupamento
    '           - grid onde será inserido os filtros
    '
    ''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub SubIncluirFiltrosGridAgrupamento(ByVal parGridAgrupamento As SUControls.SUGrid, ByVal parExcluirCamposDoAgrupamento As enuCamposDoFiltro)

        Dim locPosicao As Short

        ' Late bound, which relies on Option Strict Off, to read idCampo and dsCampo from each
        ' item in glfCampos.
        Dim locCampo As Object

        ' Grid list positions start at 1.
        locPosicao = 1

        If Not parGridAgrupamento Is Nothing Then

            ' Selecionar o grid
            glfGridAgrupamento = parGridAgrupamento

            ' Resseta as coleções de registros
            glfRegistrosAgrupamento = New Collection

            ' Configura Visual do Grid
            glfGridAgrupamento.VListColumn = 1
            glfGridAgrupamento.VListStyle = 1
            ' The list count is reset before the loop so that it lists only the fields added by
            ' this fill.
            glfGridAgrupamento.VListCount = 0

            glfGridAgrupamento.LineInsertType = 1

            Dim locCamposNoAgrupamento As enuCamposDoFiltro = enuCamposDoFiltro.tgCampoClassificacaoInstitucional
            ' The classification bit is added with + rather than Or. The caller's mask must
            ' therefore not already hold that bit, or the sum carries into another bit and changes
            ' which fields are excluded.
            parExcluirCamposDoAgrupamento = parExcluirCamposDoAgrupamento + locCamposNoAgrupamento

            ' Carrega os Filtros do Filtro Global no grid
            ' de Agrupamento 
            glfGridAgrupamento = parGridAgrupamento

            ' Carrega o grid com os filtros 
            ' Este processo varre todos os filtros visiveis no global
            ' e os insere na lista de itens que são selecionaveis
            For Each locCampo In glfCampos

                ' Verifica se o campoFiltro corrente e um daqueles proibidos
                ' no agrupamento
                If Not ((parExcluirCamposDoAgrupamento And locCampo.idCampo) = locCampo.idCampo) Then
                    ' glfCamposAgrupamento is keyed by description and is not reset here, only in
                    ' SubInicializarColecoes. Filling the grid a second time without
                    ' reinitialising adds the same keys again, and Collection.Add raises on a
                    ' duplicate key.
                    glfCamposAgrupamento.Add(locCampo, locCampo.dsCampo)
                    ' Adiciona o itens no grid de Agrupamento
                    glfGridAgrupamento.VListData(locPosicao) = locCampo.dsCampo

                    locPosicao = locPosicao + 1
                End If

            Next locCampo

            ' locPosicao starts at 1 and is raised after each item, so this ends one above the
            ' number of listed fields. For example, 5 fields store 6.
            glfQtdeMaxCamposAgrupamento = locPosicao

        End If

    End Sub

End Class

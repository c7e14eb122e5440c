' Backs an approval screen for procedure steps. It runs pick-list lookups and checks that typed
' unidades gestoras, contracts, pedidos de empenho, requisições, processes and órgãos exist. It
' builds tooltip text about suppliers, expenses and approval history, and decides whether a step's
' situation may be changed. The lookup methods fill the shared glb variables (title, table,
' fields, column headers and widths, return column, connection, SQL), open the grid search, then
' read the pick back from glbItemSelect and clear it. The private funRetornaSQL builders feed both
' the lookup lists and ExisteFiltro, so a filter change in one builder affects both. The undo
' check runs from funValidaAprovacaoDesaprovacao through funValidaDesaprovacaoDetalhada to one
' per-type check.
Imports Torravo.LC.clsAprovaTramitesConstantes
Imports Torravo.LC.clsAprovaTramiteRepository
Imports [AS].Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary
''' <summary>
''' Declares no fields besides the message constant; lookups talk to the grid search through shared
''' glb variables, and every SQL string is rebuilt on each call.
''' </summary>
Public Class clsAprovaTramiteService

    ''' <summary>
    ''' Shared refusal text shown by the contract, empenho and requisição checks when a later record
    ''' depends on the one being undone.
    ''' </summary>
    Private Const MSG_DESAP_NEGADA As String = "A situação deste tramite não pode ser modificado, existem funcionalidades posteriores que dependem desta aprovação."

#Region "ROTINAS DA LIBRARY"
    ''' <summary>
    ''' Opens the grid over Unidade Gestora for the exercise year and returns the chosen code. If
    ''' the user closes without choosing, the result is never assigned and the caller gets 0.
    ''' </summary>
    Public Function ConsultaUGFiltro(ByVal parAnoExercicio As Short) As Short

        ' Every glb setting is assigned before the search call, so the grid shows this table's
        ' title, columns and return field instead of whatever an earlier lookup left behind.
        glbTituloConsulta = "Unidade Gestora"
        glbNomeTabela = "UnidadeGestora"
        glbCampo = "CdUnidadeGestora dsUnidadeGestora"
        glbNomeColunas = "[Código] [Unidade Gestora]"
        glbTamanhoColunas = ""
        glbRetorno = "CdUnidadeGestora"

        glbConnect = glbDataBaseODBC.Connect

        glbSQL = funRetornaSQLUG(parAnoExercicio)

        ' The pick comes back in glbItemSelect and converts to Short on assignment. It is then
        ' reset to Null6 so a later lookup does not take this selection as its own.
        supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
        If glbItemSelect <> "" Then
            ConsultaUGFiltro = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Returns False, after a warning, only when the query runs and finds no row for that unit in
    ''' the year's valid version. The result is preset to True, so if the recordset branch is not
    ''' entered the code is accepted.
    ''' </summary>
    Public Function ExisteUG(ByVal parAnoExercicio As Short, ByVal parUG As Short) As Boolean

        Dim lSQL As String = funRetornaSQLUG(parAnoExercicio, parUG)
        Dim rsUG As DAORecordset

        ExisteUG = True
        ' The recordset is read and closed only inside this branch.
        If (Not supCreateRecordset(lSQL, 0, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma, rsUG)) = 0 Then
            If rsUG.EOF Then
                supSMsgBox("Unidade Gestora não localizada.", MsgBoxStyle.Exclamation)
                ExisteUG = False
            End If
            rsUG.Close()
        End If

    End Function

    ''' <summary>
    ''' Builds the query used by both the UG lookup and ExisteUG. For each unit it keeps the row
    ''' with the greatest dtAno not after the exercise year: with rows for 2019 and 2023 and
    ''' exercise 2021, the 2019 row is used. Codes are left-padded to four digits, so 7 becomes
    ''' 0007.
    ''' </summary>
    Private Function funRetornaSQLUG(ByVal parAnoExercicio As Short, Optional ByVal parUG As Short = -1) As String

        Dim lSQL As String = "SELECT Right('0000' + Cast(UG.CdUnidadeGestora AS VARCHAR(4)),4) AS cdUnidadeGestora,"
        lSQL = lSQL & " UG.DsUnidadeGestora from UnidadeGestora UG"
        lSQL = lSQL & "  WHERE UG.dtano = (SELECT Max(UG2.dtano)"
        lSQL = lSQL & "                  FROM   UNIDADEGESTORA UG2"
        lSQL = lSQL & "                  WHERE  UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
        lSQL = lSQL & "                     AND UG2.dtAno <= " & parAnoExercicio
        lSQL = lSQL & "                 )"
        ' The default -1 means no unit filter; 0 is a real code and does filter.
        If parUG > -1 Then
            lSQL = lSQL & " AND UG.CdUnidadeGestora = " & parUG
        End If

        funRetornaSQLUG = lSQL

    End Function

#End Region

#Region "ROTINAS COM ACESSO AO BANCO DE DADOS"
    ''' <summary>
    ''' Reading is left to the repository; RetornaToolTipHistoricoTramite formats the list it
    ''' returns.
    ''' </summary>
    Public Function RetornaHistoricoTramite(ByVal pTramite As clsObj_AprovaTramite,
                                            ByVal pCdRoteiro As Short,
                                            ByVal pNrOrdemTramite As Short) As List(Of clsObj_AprovaTramiteHistorico)

        Return clsAprovaTramiteRepository.RetornaHistoricoTramite(pTramite,
                                                                      pCdRoteiro,
                                                                     pNrOrdemTramite)

    End Function

#Region "BUSCAS"

    ''' <summary>
    ''' Returns -1 when nothing is picked, unlike ConsultaUGFiltro, which yields 0. The type code
    ''' decides which table and SQL the grid lists; see funRetornaSQLNumeroFiltro.
    ''' </summary>
    Public Function ConsultaNumeroFiltro(ByVal parTipo As String, ByVal parcdUsuario As Integer,
                                          Optional ByVal parUG As Short = -1,
                                          Optional ByVal parAnoFiltro As Short = 0,
                                          Optional ByVal parAnoProcesso As Short = 0,
                                          Optional ByVal parNumeroProcesso As Integer = 0,
                                          Optional ByVal parNumeroFiltro As Integer = 0,
                                          Optional ByVal parAditivo As Boolean = False) As Integer

        ConsultaNumeroFiltro = -1

        '25/09/2018 - Torna o ROTINA PADRÃO
        glbSQL = funRetornaSQLNumeroFiltro(parTipo, parcdUsuario, parUG, parAnoFiltro, parAnoProcesso, parNumeroProcesso, parNumeroFiltro, parAditivo)


        supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
        If glbItemSelect <> "" Then
            ConsultaNumeroFiltro = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Sets the shared grid settings for the chosen type and returns the SQL to list. An
    ''' unrecognised type returns an empty string and leaves the settings of the previous lookup.
    ''' parNumeroFiltro narrows only the termo aditivo list; the other lists filter by unit, years
    ''' and process, and the empenho and requisição lists also ignore parUG.
    ''' </summary>
    Private Function funRetornaSQLNumeroFiltro(ByVal parTipo As String,
                                               ByVal parcdUsuario As Integer,
                                               Optional ByVal parUG As Short = -1,
                                               Optional ByVal parAnoFiltro As Short = 0,
                                               Optional ByVal parAnoProcesso As Short = 0,
                                               Optional ByVal parNumeroProcesso As Integer = 0,
                                               Optional ByVal parNumeroFiltro As Integer = 0,
                                               Optional ByVal parAditivo As Boolean = False) As String

        Dim lSQL As String = ""
        Dim parComplementar As Boolean = False
        Dim parRP As Boolean = False

        '25/09/2018 - Torna o ROTINA PADRÃO
        'Força C$
        glbConnect = glbDataBaseODBC.Connect

        ' CONTRATO and TERMO_ADITIVO share this branch. parAditivo, not the type, chooses between
        ' listing one contract's aditivos and listing contracts.
        Select Case parTipo
            Case CONTRATO, TERMO_ADITIVO
                '17/08/2018 - Com o parAditivo = True (Boolean) chamo a consulta para a tela de Termo Aditivo de contrato (tela.ASP)
                If parAditivo Then
                    glbNomeTabela = "TermoAditivo"

                    '04/11/2020 - regra alterada (busco apenas o numero do termo)
                    glbCampo = "@nrTermoAditivo dsTermoAditivo dtTermoAditivo" 
                    glbNomeColunas = "[Número] [Descrição] [Data]" 
                    glbTamanhoColunas = "[8] [48] [12]" 
                    glbRetorno = "nrTermoAditivo"
                    glbTituloConsulta = "Consulta Termo Aditivo de Contrato"

                    lSQL = ""
                    lSQL = lSQL & " SELECT nrTermoAditivo, dsTermoAditivo, dtTermoAditivo "  '17/08/2018 - mudança nos retornos 
                    lSQL = lSQL & "   FROM TermoAditivo "
                    ' Here parAnoFiltro and parNumeroFiltro identify the parent contract, because
                    ' aditivo rows reach their contract by year, number and unit.
                    lSQL = lSQL & "  WHERE dtAnoInstrumentoContratual = " & parAnoFiltro
                    lSQL = lSQL & "    AND nrInstrumentoContratual = " & parNumeroFiltro
                    If parUG > -1 Then lSQL = lSQL & "    AND cdUnidadeGestora = " & parUG

                    '30/05/2022
                    lSQL = lSQL & " AND TP_ALTERACAO_CONTRATUAL = 'T' "

                    lSQL = lSQL & "  ORDER BY nrTermoAditivo"
                Else
                    glbTituloConsulta = "Consulta Contratos"
                    glbNomeTabela = "InstrumentoContratual"

                    '04/11/2020 - regra alterada - Prioridade Procuradoria
                    glbCampo = "cdUnidadeGestora dtAnoInstrumentoContratual nrInstrumentoContratual nrProcesso Fornecedor.nmFantasia"
                    glbNomeColunas = "[UG] [Ano] [Contrato] [Processo] [Nome Fantasia]"
                    glbTamanhoColunas = "[05] [06] [10] [10] [60]"

                    glbRetorno = "nrInstrumentoContratual"
                    ' The contract builder gets no parNumeroFiltro here, so the whole filtered
                    ' list is shown.
                    lSQL = funRetornaSQLContrato(parUG, parAnoFiltro, parAnoProcesso, parNumeroProcesso)
                End If

            ' The four empenho types reduce to two flags: complementar types set parComplementar
            ' and RP types set parRP, so PEDIDO_EMPENHO_COMPLEMENTAR_RP sets both.
            Case PEDIDO_EMPENHO, PEDIDO_EMPENHO_COMPLEMENTAR, PEDIDO_EMPENHO_RP, PEDIDO_EMPENHO_COMPLEMENTAR_RP
                If parTipo = PEDIDO_EMPENHO_COMPLEMENTAR Or parTipo = PEDIDO_EMPENHO_COMPLEMENTAR_RP Then parComplementar = True
                If parTipo = PEDIDO_EMPENHO_RP Or parTipo = PEDIDO_EMPENHO_COMPLEMENTAR_RP Then parRP = True
                glbTituloConsulta = "Consulta de Pedido de Empenho Complementar" ''2108 bug correção de tela

                glbNomeTabela = "Empenho"
                '04/11/2020 - regra alterada - Prioridade Procuradoria
                glbNomeColunas = "[UG] [Ano] [Ped.Empenho] [Processo] [Nome Fantasia]"
                glbTamanhoColunas = "[06] [06] [13] [10] [40]"
                glbRetorno = "nrEmpenho"
                ' glbCampo for this list is assigned inside funRetornaSQLPedidoEmpenho, not in
                ' this branch.
                lSQL = funRetornaSQLPedidoEmpenho(parRP, parComplementar, parAnoFiltro, parAnoProcesso, parNumeroProcesso)
            Case REQUISICAO_RP
                glbTituloConsulta = "Consulta de Requisição para Pedido de Empenho" ''2108 bug correção de tela

                glbNomeTabela = "Empenho"
                '04/11/2020 - regra alterada - Prioridade Procuradoria
                glbNomeColunas = "[UG] [Ano] [Requisição] [Processo] [Nome Fantasia]"
                glbTamanhoColunas = "[06] [06] [11] [10] [40]"
                glbRetorno = "nrEmpenho"
                glbCampo = "cdUnidadeGestora dtAnoEmpenho nrEmpenho nrProcesso @nmFantasia"
                ' parUG is not passed, so this list is not narrowed by unit.
                lSQL = funRetornaSQLRequisicaoRP(parAnoFiltro, parAnoProcesso, parNumeroProcesso)
            Case AUTORIZA_COMPRA_SERVICO
                glbTituloConsulta = "Consulta Autorizações/Ordens de Serviços"

                glbNomeTabela = "InstrumentoContratual"
                glbCampo = "cdUnidadeGestora dtAnoInstrumentoContratual nrInstrumentoContratual nrProcesso nmFantasia"
                glbNomeColunas = "[UG] [Ano] [Autorização] [Processo] [Nome Fantasia]"
                glbTamanhoColunas = "[06] [06] [12] [10] [60]"
                glbRetorno = "nrInstrumentoContratual"

                lSQL = funRetornaSQLAutorizacaoCompra(parUG, parAnoFiltro, parAnoProcesso, parNumeroProcesso)
        End Select

        funRetornaSQLNumeroFiltro = lSQL

    End Function

    '20/08/2018 - Retorna o ToolTip para Histórico do Tramite
    Public Function RetornaToolTipHistoricoTramite(ByVal pListaHistoricoTramite As List(Of clsObj_AprovaTramiteHistorico)) As String

        ' Builds a plain-text table: a header, then one line per history entry, joined by Chr(13)
        ' alone. An empty list yields only the header.
        Dim lToolTip As String = vbNullString
        lToolTip = "     Data          Situação            Usuário"

        For Each lItem In pListaHistoricoTramite
            Dim lTamSpace As Short

            If lItem.idSituacao = "Desaprovado" Then
                lTamSpace = 4
            Else
                lTamSpace = 10
            End If

            ' Each line holds the date as dd/mm/yyyy, four spaces, the situation, padding of 4
            ' spaces for "Desaprovado" or 10 for any other value, and the user's full name.
            lToolTip = lToolTip & Chr(13) & VB6Methods.Format6(lItem.dtAprovacao, "dd/mm/yyyy", 0, 0) & Space(4) &
                lItem.idSituacao & Space(lTamSpace) & lItem.NmCompletoUsuario

        Next

        RetornaToolTipHistoricoTramite = lToolTip
    End Function

    ''' <summary>
    ''' Lists pedidos de empenho of one kind. PET.CODIGO takes the Complementar or PedidoEmpenho
    ''' value from enuTipoPedidoEmpenho, and inRegistroPreco is matched to -1 (the VB True value)
    ''' for RP or 0 otherwise. ExisteFiltro also calls it with parNumeroFiltro to test one number.
    ''' </summary>
    Private Function funRetornaSQLPedidoEmpenho(ByVal parEhRP As Boolean, ByVal parComplementar As Boolean, Optional ByVal parAnoFiltro As Short = 0,
                                Optional ByVal parAnoProcesso As Short = 0,
                                Optional ByVal parNumeroProcesso As Integer = 0,
                                Optional ByVal parNumeroFiltro As Integer = 0) As String

        Dim lSQL As String = ""

        '04/11/2020 - regra alterada - Prioridade Procuradoria
        glbCampo = "cdUnidadeGestora dtAnoEmpenho nrEmpenho nrProcesso nmFantasia"

        lSQL = " SELECT RIGHT('0000' + CAST(DESPESA.cdUnidadeGestora AS VARCHAR), 4) AS cdUnidadeGestora "
        lSQL = lSQL & "  ,PE.ANO AS dtAnoEmpenho "
        lSQL = lSQL & "  ,PE.NUMERO AS nrEmpenho "
        lSQL = lSQL & "  ,PL.nrProcesso "
        lSQL = lSQL & "  ,Fornecedor.nmFantasia "
        lSQL = lSQL & " FROM PEDIDO_EMPENHO PE "
        lSQL = lSQL & " INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = PE.ID_PROCESSOLICITATORIO  "
        lSQL = lSQL & " INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID "
        lSQL = lSQL & " INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO  "
        lSQL = lSQL & " INNER JOIN Fornecedor ON PE.CD_FORNECEDOR = Fornecedor.cdFornecedor "
        ' With a LEFT JOIN a pedido still appears when its despesa id has no DESPESA row, but its
        ' unit code then comes out null.
        lSQL = lSQL & " LEFT JOIN DESPESA ON PED.ID_DESPESA = DESPESA.ID "
        lSQL = lSQL & " WHERE PET.CODIGO = " & IIf(parComplementar,
                                                   enuTipoPedidoEmpenho.Complementar,
                                                   enuTipoPedidoEmpenho.PedidoEmpenho)
        lSQL = lSQL & "   AND PL.inRegistroPreco = " & IIf(parEhRP, "-1", "0")

        ' Each optional filter applies only when its argument is positive, so the default 0 leaves
        ' that column unfiltered.
        If parAnoFiltro > 0 Then
            lSQL = lSQL & "   AND PE.ANO = " & parAnoFiltro
        End If
        If parAnoProcesso > 0 Then
            lSQL = lSQL & "   AND PL.dtAnoProcesso = " & parAnoProcesso
        End If
        If parNumeroProcesso > 0 Then
            lSQL = lSQL & "    AND PL.nrProcesso = " & parNumeroProcesso
        End If

        If parNumeroFiltro > 0 Then
            lSQL = lSQL & "  AND PE.NUMERO  = " & parNumeroFiltro
        End If

        ' Grouping folds a pedido's despesa lines into one row per unit: three lines in unit 5
        ' give one row, lines in units 5 and 9 give two.
        lSQL = lSQL & " GROUP BY Despesa.cdUnidadeGestora "
        lSQL = lSQL & "  ,PE.NUMERO "
        lSQL = lSQL & "  ,PE.ANO "
        lSQL = lSQL & "  ,PL.nrProcesso "
        lSQL = lSQL & "  ,Fornecedor.nmFantasia "
        ' Newest year first, then highest number.
        lSQL = lSQL & " ORDER BY PE.ANO DESC "
        lSQL = lSQL & "  ,PE.NUMERO DESC "
        lSQL = lSQL & "  ,PL.nrProcesso "


        funRetornaSQLPedidoEmpenho = lSQL

    End Function

    ''' <summary>
    ''' Lists instruments with tpInstrumentoContratual 3 or 4. Each filter applies only when its
    ''' argument is positive, or above -1 for the unit.
    ''' </summary>
    Private Function funRetornaSQLAutorizacaoCompra(Optional ByVal parUG As Short = -1, Optional ByVal parAnoFiltro As Short = 0,
                                Optional ByVal parAnoProcesso As Short = 0,
                                Optional ByVal parNumeroProcesso As Integer = 0,
                                Optional ByVal parNumeroFiltro As Integer = 0) As String
        ' Starting from Nothing works because & treats Nothing as an empty string.
        Dim lSQL As String = Nothing

        '04/11/2020 - regra alterada - Prioridade Procuradoria
        lSQL = lSQL & "SELECT InstrumentoContratual.dtAnoInstrumentoContratual"
        lSQL = lSQL & "     , InstrumentoContratual.nrProcesso"
        lSQL = lSQL & "     , RIGHT('0000' + CAST(InstrumentoContratual.cdunidadegestora AS VARCHAR(4)),4) AS cdUnidadeGestora"
        lSQL = lSQL & "     , InstrumentoContratual.nrInstrumentoContratual"
        lSQL = lSQL & "     , F.nmFantasia"
        lSQL = lSQL & "  FROM InstrumentoContratual"
        lSQL = lSQL & " INNER JOIN Fornecedor F"
        lSQL = lSQL & "    ON F.cdFornecedor = InstrumentoContratual.cdFornecedor"
        lSQL = lSQL & " WHERE InstrumentoContratual.tpInstrumentoContratual in ( " & 3 & "," & 4 & ")"
        If parAnoFiltro > 0 Then
            lSQL = lSQL & "   AND InstrumentoContratual.dtAnoInstrumentoContratual = " & parAnoFiltro
        End If
        If parUG > -1 Then
            lSQL = lSQL & "   AND InstrumentoContratual.cdUnidadeGestora = " & parUG
        End If
        If parAnoProcesso > 0 Then
            lSQL = lSQL & "   AND InstrumentoContratual.dtAnoProcesso = " & parAnoProcesso
        End If
        If parNumeroProcesso > 0 Then
            lSQL = lSQL & "   AND InstrumentoContratual.nrProcesso = " & parNumeroProcesso
        End If
        If parNumeroFiltro > 0 Then
            lSQL = lSQL & "   AND InstrumentoContratual.nrInstrumentoContratual = " & parNumeroFiltro
        End If
        ' Year and process sort ascending; only the instrument number within them sorts
        ' descending.
        lSQL = lSQL & " ORDER BY InstrumentoContratual.dtAnoInstrumentoContratual"
        lSQL = lSQL & "        , InstrumentoContratual.nrProcesso"
        lSQL = lSQL & "        , InstrumentoContratual.nrInstrumentoContratual DESC"
        funRetornaSQLAutorizacaoCompra = lSQL
    End Function


    ''' <summary>
    ''' Appends the dsTramite of each step of the roteiro, in query order, with index -1. The combo
    ''' is cleared only when the query returns rows, so a roteiro with no steps leaves the previous
    ''' items in place.
    ''' </summary>
    Public Sub CarregaComboTramite(ByRef pComboTramite As SUControls.SUComboBox, ByVal pCdRoteiro As Short)

        Dim rsTramites As DAORecordset
        Call Global.[AS].Comum.clsSQL.Consulta(clsAprovaTramiteRepository.RetornaSQLTramitesRoteiro(pCdRoteiro), rsTramites, 0)

        If rsTramites.EOF = False Then

            pComboTramite.Clear()
            Do While rsTramites.EOF = False
                pComboTramite.AddItem(rsTramites("dsTramite").Value, -1)
                rsTramites.MoveNext()
            Loop
        End If

        ' Closed whether or not rows were found.
        rsTramites.Close()


    End Sub

#End Region

#Region "Retorna SQLs SELECT"

    ''' <summary>
    ''' Lists requisições: pedidos with PET.CODIGO 3 whose process has inRegistroPreco -1. Both
    ''' conditions sit in the join clauses, so the WHERE starts with (1=1) and every optional filter
    ''' can begin with AND.
    ''' </summary>
    Private Function funRetornaSQLRequisicaoRP(Optional ByVal parAnoFiltro As Short = 0, Optional ByVal parAnoProcesso As Short = 0,
                                Optional ByVal parNumeroProcesso As Integer = 0, Optional ByVal parNumeroFiltro As Integer = 0) As String

        Dim lSQL As String
        lSQL = "SELECT "
        lSQL = ""

        '04/11/2020 - regra alterada - Prioridade Procuradoria
        lSQL = lSQL & " SELECT RIGHT('0000' + CAST(DESPESA.cdUnidadeGestora AS VARCHAR), 4) AS cdUnidadeGestora "
        lSQL = lSQL & "  ,PE.ANO AS dtAnoEmpenho "
        lSQL = lSQL & "  ,PE.NUMERO AS nrEmpenho "
        lSQL = lSQL & "  ,PL.nrProcesso  "
        lSQL = lSQL & "  ,F.nmFantasia AS nmFantasia "

        lSQL = lSQL & " FROM PEDIDO_EMPENHO PE "
        lSQL = lSQL & " INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID "
        lSQL = lSQL & " INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = PE.ID_PROCESSOLICITATORIO        "
        lSQL = lSQL & "                        AND PL.inRegistroPreco = -1   "
        ' Unlike funRetornaSQLPedidoEmpenho, DESPESA is an inner join and nothing is grouped. A
        ' requisição with several despesa lines appears once per line, and one with no matching
        ' despesa does not appear.
        lSQL = lSQL & " INNER JOIN DESPESA ON DESPESA.ID = PED.ID_DESPESA  "
        lSQL = lSQL & " INNER JOIN FORNECEDOR F ON F.cdFornecedor = PE.CD_FORNECEDOR  "
        lSQL = lSQL & " INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO  "
        lSQL = lSQL & "                         AND PET.CODIGO = 3 "
        lSQL = lSQL & " WHERE (1=1) "

        If parAnoFiltro > 0 Then
            lSQL = lSQL & " AND PE.ANO = " & parAnoFiltro
        End If
        If parAnoProcesso > 0 Then
            lSQL = lSQL & "  AND PL.dtAnoProcesso =  " & parAnoProcesso
        End If

        If parNumeroProcesso > 0 Then
            lSQL = lSQL & "    AND PL.nrProcesso = " & parNumeroProcesso
        End If
        If parNumeroFiltro > 0 Then
            lSQL = lSQL & "    AND PE.NUMERO = " & parNumeroFiltro
        End If

        lSQL = lSQL & " ORDER BY PE.ANO DESC "
        lSQL = lSQL & "  ,PE.NUMERO DESC "
        lSQL = lSQL & "  ,PL.nrProcesso "

        funRetornaSQLRequisicaoRP = lSQL

    End Function

    ''' <summary>
    ''' Lists instruments with tpInstrumentoContratual 1, joined to their supplier in the WHERE
    ''' clause. It serves the contract lookup and, with parNumeroFiltro, the contract existence
    ''' check.
    ''' </summary>
    Private Function funRetornaSQLContrato(Optional ByVal parUG As Short = -1, Optional ByVal parAnoFiltro As Short = 0,
                                Optional ByVal parAnoProcesso As Short = 0,
                                Optional ByVal parNumeroProcesso As Integer = 0, Optional ByVal parNumeroFiltro As Integer = 0) As String
        'Função que retorna o SQL para os contratos =1 (de acordo com a InstrumentoContratual)

        Dim lSQL As String
        lSQL = "SELECT dtAnoInstrumentoContratual, nrProcesso, nrInstrumentoContratual, Fornecedor.nmFantasia,"
        lSQL = lSQL & " RIGHT('0000' + CAST(InstrumentoContratual.cdUnidadeGestora AS VARCHAR) ,4) as cdUnidadeGestora"
        lSQL = lSQL & " FROM Fornecedor, InstrumentoContratual"
        lSQL = lSQL & " WHERE 1=1 "
        '04/11/2020 - regra alterada - Prioridade Procuradoria
        lSQL = lSQL & " AND InstrumentoContratual.tpInstrumentoContratual = 1"
        lSQL = lSQL & " AND InstrumentoContratual.cdFornecedor = Fornecedor.cdFornecedor"

        If parAnoFiltro > 0 Then
            lSQL = lSQL & " AND InstrumentoContratual.dtAnoInstrumentoContratual = " & parAnoFiltro
        End If
        If parAnoProcesso > 0 Then
            lSQL = lSQL & " AND InstrumentoContratual.dtAnoProcesso = " & parAnoProcesso
        End If
        If parNumeroProcesso > 0 Then
            lSQL = lSQL & " AND InstrumentoContratual.nrProcesso = " & parNumeroProcesso
        End If
        If parUG > -1 Then
            lSQL = lSQL & " AND InstrumentoContratual.cdUnidadeGestora = " & parUG
        End If
        If parNumeroFiltro > 0 Then
            lSQL = lSQL & " AND InstrumentoContratual.nrInstrumentoContratual = " & parNumeroFiltro
        End If
        lSQL = lSQL & " ORDER BY dtAnoInstrumentoContratual, nrProcesso, nrInstrumentoContratual desc"
        funRetornaSQLContrato = lSQL
    End Function

#End Region

    'A tabela TERMOADITIVO não possui o CAMPO nrProcesso e dtAnoProcesso. A FK para o Contrato são os campos: nrInstrumentoContratual, dtAnoInstrumentoContratual, cdUnidadeGestora
    Public Function ExisteAditivo(ByVal parAnoContrato As Short, ByVal parNumeroContrato As Integer,
                               ByVal parTermo As Integer, Optional ByVal parUG As Short = -1) As Boolean

        ' True when an aditivo exists with that contract year, contract number, termo number and
        ' type 'T'; the unit filter applies only when parUG is above -1. The result is assigned
        ' only inside the recordset branch, so otherwise the Boolean default False is returned.
        ' Unlike ExisteFiltro, it shows no message.
        Dim rsAditivo As DAORecordset
        Dim sSQL As String = ""

        ' TOP 1 1 only tests whether a row exists, so the ORDER BY cannot change the answer.
        sSQL = sSQL & " SELECT top 1 1 "
        sSQL = sSQL & "   FROM TermoAditivo "
        sSQL = sSQL & "  WHERE dtAnoInstrumentoContratual = " & parAnoContrato
        sSQL = sSQL & "    AND nrInstrumentoContratual = " & parNumeroContrato
        If parUG > -1 Then sSQL = sSQL & "    AND cdUnidadeGestora = " & parUG

        '30/05/2022
        sSQL = sSQL & " AND TP_ALTERACAO_CONTRATUAL = 'T' "

        sSQL = sSQL & " AND nrTermoAditivo = " & parTermo
        sSQL = sSQL & "  ORDER BY nrTermoAditivo"

        If (Not supCreateRecordset(sSQL, 0, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma, rsAditivo)) = 0 Then
            ExisteAditivo = Not rsAditivo.EOF
            rsAditivo.Close()
        End If

    End Function

    ''' <summary>
    ''' Checks a typed number by reusing the lookup SQL builders with parNumeroFiltro set, so the
    ''' same type rules apply as in the list; a requisição, for example, must still be code 3 on an
    ''' RP process. TERMO_ADITIVO checks the parent contract. Returns False, with a warning for the
    ''' type, only when the query runs and is empty; otherwise the preset True stands.
    ''' </summary>
    Public Function ExisteFiltro(ByVal parTipo As String, ByVal parAnoFiltro As Short, ByVal parNumeroFiltro As Integer, Optional ByVal parUG As Short = -1) As Boolean

        Dim gRecord As DAORecordset
        Dim lSQL As String = ""
        Dim parComplementar As Boolean = False
        Dim parRP As Boolean = False

        ExisteFiltro = True
        Select Case parTipo
            Case CONTRATO, TERMO_ADITIVO
                ' The empty arguments skip process year and number, so only unit, year and
                ' contract number filter.
                lSQL = funRetornaSQLContrato(parUG, parAnoFiltro, , , parNumeroFiltro)
            Case PEDIDO_EMPENHO, PEDIDO_EMPENHO_COMPLEMENTAR, PEDIDO_EMPENHO_RP, PEDIDO_EMPENHO_COMPLEMENTAR_RP
                If parTipo = PEDIDO_EMPENHO_COMPLEMENTAR Or parTipo = PEDIDO_EMPENHO_COMPLEMENTAR_RP Then parComplementar = True
                If parTipo = PEDIDO_EMPENHO_RP Or parTipo = PEDIDO_EMPENHO_COMPLEMENTAR_RP Then parRP = True

                lSQL = funRetornaSQLPedidoEmpenho(parRP, parComplementar, parAnoFiltro, , , parNumeroFiltro)
            Case REQUISICAO_RP
                lSQL = funRetornaSQLRequisicaoRP(parAnoFiltro, , , parNumeroFiltro)
            Case AUTORIZA_COMPRA_SERVICO
                lSQL = funRetornaSQLAutorizacaoCompra(parUG, parAnoFiltro, , , parNumeroFiltro)
        End Select

        ' Only inside this branch is the recordset read, a warning chosen and the result set to
        ' False.
        If (Not supCreateRecordset(lSQL, 0, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma, gRecord)) = 0 Then
            If gRecord.EOF Then
                Select Case parTipo
                    Case CONTRATO, TERMO_ADITIVO
                        supSMsgBox("Contrato não localizado.", MsgBoxStyle.Exclamation)
                    Case PEDIDO_EMPENHO, PEDIDO_EMPENHO_RP
                        supSMsgBox("Pedido de Empenho não localizado.", MsgBoxStyle.Exclamation)
                    Case PEDIDO_EMPENHO_COMPLEMENTAR, PEDIDO_EMPENHO_COMPLEMENTAR_RP
                        supSMsgBox("Pedido de Empenho Complementar não localizado.", MsgBoxStyle.Exclamation)
                    Case REQUISICAO_RP
                        supSMsgBox("Requisição de Pedido de Empenho não localizado.", MsgBoxStyle.Exclamation)
                    Case AUTORIZA_COMPRA_SERVICO
                        supSMsgBox("Autorização de Compra/Ordem Execução de Serviço não localizado.", MsgBoxStyle.Exclamation)
                End Select
                ExisteFiltro = False
            End If
            gRecord.Close()
        End If

    End Function

    '20/08/2018
    Public Function RetornaToolTip(ByVal parDsTramite As String, ByVal parTramite As String, Optional ByVal parFornecedor As String = "") As String
        ' Prefixes the description with a label for the type; TERMO_ADITIVO and unknown types get
        ' no label. The supplier line follows a vbCrLf only when parFornecedor is non-empty, since
        ' VB compares a String with Nothing as with an empty string. For example, ("15", CONTRATO)
        ' gives "Contrato: 15".
        Dim lToolTip = ""

        Select Case parTramite
            Case CONTRATO
                lToolTip = "Contrato: "
            Case PEDIDO_EMPENHO
                lToolTip = "Pedido de Empenho: "
            Case PEDIDO_EMPENHO_RP
                lToolTip = "Pedido de Empenho RP: "
            Case PEDIDO_EMPENHO_COMPLEMENTAR
                lToolTip = "Pedido de Empenho Complementar: "
            Case PEDIDO_EMPENHO_COMPLEMENTAR_RP
                lToolTip = "Pedido de Empenho Complementar RP: "
            Case REQUISICAO_RP
                lToolTip = "Requisição de Pedido de Empenho: "
            Case AUTORIZA_COMPRA_SERVICO
                lToolTip = "Autorização de Compras/Ordem de Execução de Serviço: "
        End Select
        lToolTip = lToolTip & parDsTramite
        If parFornecedor <> Nothing Then
            lToolTip = lToolTip & vbCrLf
            lToolTip = lToolTip & "Fornecedor: " & parFornecedor
        End If

        RetornaToolTip = lToolTip
    End Function

    '20/08/2018
    Public Function RetornaNumeroOrdemTramite(ByVal pCdRoteiro As Short, ByVal pDsTramite As String) As Short

        ' The repository method name is used as it stands.
        Return clsAprovaTramiteRepository.RetornaNrOrdemTramote(pCdRoteiro, pDsTramite)

    End Function


    ''' <summary>
    ''' Chooses where the supplier comes from by type. Contract, aditivo and autorização read it
    ''' from the instrument, or from the aditivo when its id is positive. The empenho types go
    ''' through funRetornaFornecedorEmpenhos with RP and requisição flags. Either way
    ''' funRetornaDadosFornecedor formats the code, and an unknown type gives an empty string.
    ''' </summary>
    Public Function RetornaDetalhamentoFornecedor(ByVal parTramite As String, ByVal parIDInstrumentoContratual As Integer, ByVal parIDTermoAditivo As Integer,
                                        ByVal parnrEmpenho As Integer, ByVal parAnoEmpenho As Short,
                                        ByVal parNrProcesso As Integer, ByVal parAnoProcesso As Short) As String

        Dim lToolTip As String = ""
        Select Case parTramite
            Case CONTRATO
                lToolTip = funRetornaDadosFornecedor(funRetornaFornecedorInstrumentoContratual(parIDInstrumentoContratual, parIDTermoAditivo))
            Case TERMO_ADITIVO
                lToolTip = funRetornaDadosFornecedor(funRetornaFornecedorInstrumentoContratual(parIDInstrumentoContratual, parIDTermoAditivo))
            Case PEDIDO_EMPENHO
                lToolTip = funRetornaDadosFornecedor(funRetornaFornecedorEmpenhos(parAnoEmpenho, parnrEmpenho, False, False))
            Case PEDIDO_EMPENHO_RP
                lToolTip = funRetornaDadosFornecedor(funRetornaFornecedorEmpenhos(parAnoEmpenho, parnrEmpenho, True, False))
            Case PEDIDO_EMPENHO_COMPLEMENTAR
                ' Complementar types pass the same flags as their base types, so the supplier
                ' lookup treats them alike.
                lToolTip = funRetornaDadosFornecedor(funRetornaFornecedorEmpenhos(parAnoEmpenho, parnrEmpenho, False, False))
            Case PEDIDO_EMPENHO_COMPLEMENTAR_RP
                lToolTip = funRetornaDadosFornecedor(funRetornaFornecedorEmpenhos(parAnoEmpenho, parnrEmpenho, True, False))
            Case REQUISICAO_RP
                lToolTip = funRetornaDadosFornecedor(funRetornaFornecedorEmpenhos(parAnoEmpenho, parnrEmpenho, True, True))
            Case AUTORIZA_COMPRA_SERVICO
                lToolTip = funRetornaDadosFornecedor(funRetornaFornecedorInstrumentoContratual(parIDInstrumentoContratual, parIDTermoAditivo))
        End Select


        RetornaDetalhamentoFornecedor = lToolTip

    End Function


    'Rotina.:     funRetornaFornecedorInstrumentoContratual
    'Objetivo.:   Retorna Fornecedor da Tabela.: InstrumentoContratual
    'Parâmetros.: parIDInstrumentoContratual.: ID do Instrumento Contratual
    Private Function funRetornaFornecedorInstrumentoContratual(ByVal parIDInstrumentoContratual As Integer, ByVal parIDAditivo As Integer) As Integer
        ' Returns the supplier code, or 0 when no row is found or the recordset branch is not
        ' entered. A positive aditivo id takes priority over the instrument id.
        Dim lRecordIC As DAORecordset
        Dim lSQL As String = ""
        funRetornaFornecedorInstrumentoContratual = 0
        If parIDAditivo > 0 Then
            lSQL = lSQL & " SELECT ic.cdFornecedor  "
            lSQL = lSQL & " FROM TERMOADITIVO TA "
            ' The aditivo reaches its contract on year, number and unit together.
            lSQL = lSQL & " INNER JOIN INSTRUMENTOCONTRATUAL  IC ON IC.dtAnoInstrumentoContratual  = TA.dtAnoInstrumentoContratual "
            lSQL = lSQL & "  AND IC.nrInstrumentoContratual  = TA.nrInstrumentoContratual "
            lSQL = lSQL & "  AND IC.cdUnidadeGestora  = TA.cdUnidadeGestora "
            lSQL = lSQL & " WHERE TA.PKID =  " & parIDAditivo
        Else
            ' The LEFT JOIN can repeat the instrument row once per aditivo; DISTINCT folds those
            ' back into one supplier code, and the join filters nothing.
            lSQL = lSQL & " SELECT DISTINCT IC.CDFORNECEDOR "
            lSQL = lSQL & "   FROM INSTRUMENTOCONTRATUAL IC "
            lSQL = lSQL & "   LEFT JOIN TERMOADITIVO TA ON TA.DTANOINSTRUMENTOCONTRATUAL = IC.DTANOINSTRUMENTOCONTRATUAL "
            lSQL = lSQL & "    AND TA.NRINSTRUMENTOCONTRATUAL = IC.NRINSTRUMENTOCONTRATUAL "
            lSQL = lSQL & "  WHERE IC.ID = " & parIDInstrumentoContratual
        End If

        If (Not supCreateRecordset(lSQL, 0, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma, lRecordIC)) = 0 Then
            If Not lRecordIC.EOF Then
                funRetornaFornecedorInstrumentoContratual = lRecordIC("cdFornecedor").Value
            End If
            lRecordIC.Close()
        End If
    End Function

    ''' <summary>
    ''' Loads the supplier through clsFornecedor. When the loaded code is positive, it returns two
    ''' lines: a NEGRITO label with code and fantasia name, then an ESPACOS-indented CPF/CNPJ label
    ''' with the formatted number, each ended by PULARLINHA. Otherwise it returns an empty string,
    ''' which is what a 0 from the lookup helpers leads to.
    ''' </summary>
    Private Function funRetornaDadosFornecedor(ByVal parcdFornecedor As Integer) As String

        Dim lToolTipFornecedor As String = ""
        Dim lToolTip As New Global.[AS].Comum.clsAsToolTip
        Dim lFornecedor As New clsFornecedor

        'Busca o Fornecedor na Base de Dados
        Call lFornecedor.InicializaClasse(CStr(parcdFornecedor), Enu_CampoBusca.ENU_cdFornecedor)
        If lFornecedor.cdFornecedor > 0 Then

            'NomeFantasia
            lToolTipFornecedor = lToolTipFornecedor & lToolTip.NEGRITO("Fornecedor: ") & lFornecedor.cdFornecedor & " - " & lFornecedor.nmFantasia
            lToolTipFornecedor = lToolTipFornecedor & lToolTip.PULARLINHA

            'CPF/CNPJ
            lToolTipFornecedor = lToolTipFornecedor & lToolTip.ESPACOS(1) & lToolTip.NEGRITO("CPF/CNPJ: ") & lFornecedor.nrCPFCNPJ_Formatado
            lToolTipFornecedor = lToolTipFornecedor & lToolTip.PULARLINHA
        End If

        funRetornaDadosFornecedor = lToolTipFornecedor

    End Function

    ''' <summary>
    ''' Expense detail exists only for the empenho types; contract, aditivo and autorização return
    ''' an empty string. The empenho year is also used as the exercise year when loading the
    ''' expense.
    ''' </summary>
    Public Function RetornaDetalhamentoDespesa(ByVal parTramite As String, ByVal parIDInstrumentoContratual As Integer, ByVal parIDTermoAditivo As Integer,
                                                ByVal parnrEmpenho As Integer, ByVal parAnoEmpenho As Short,
                                                ByVal parNrProcesso As Integer, ByVal parAnoProcesso As Short) As String

        Dim lToolTip = ""

        Select Case parTramite
            Case CONTRATO
                lToolTip = ""
            Case TERMO_ADITIVO
                lToolTip = ""
            Case PEDIDO_EMPENHO
                lToolTip = funRetornaDadosDespesa(funRetornaDespesaEmpenhos(parAnoEmpenho, parnrEmpenho, False, False), parAnoEmpenho)
            Case PEDIDO_EMPENHO_RP
                lToolTip = funRetornaDadosDespesa(funRetornaDespesaEmpenhos(parAnoEmpenho, parnrEmpenho, True, False), parAnoEmpenho)
            Case PEDIDO_EMPENHO_COMPLEMENTAR
                lToolTip = funRetornaDadosDespesa(funRetornaDespesaEmpenhos(parAnoEmpenho, parnrEmpenho, False, False), parAnoEmpenho)
            Case PEDIDO_EMPENHO_COMPLEMENTAR_RP
                lToolTip = funRetornaDadosDespesa(funRetornaDespesaEmpenhos(parAnoEmpenho, parnrEmpenho, True, False), parAnoEmpenho)
            Case REQUISICAO_RP
                lToolTip = funRetornaDadosDespesa(funRetornaDespesaEmpenhos(parAnoEmpenho, parnrEmpenho, True, True), parAnoEmpenho)
            Case AUTORIZA_COMPRA_SERVICO
                lToolTip = ""
        End Select


        RetornaDetalhamentoDespesa = lToolTip

    End Function


    ''' <summary>
    ''' Returns cdDespesa from the first row for that pedido year and number, or 0. With
    ''' parRequisicao only type code 3 matches; otherwise a pedido of any type with that year and
    ''' number qualifies. The query has no ORDER BY, so with several despesa lines the database
    ''' decides which one comes first.
    ''' </summary>
    Private Function funRetornaDespesaEmpenhos(ByVal parAnoEmpenho As Short, ByVal parNumeroEmpenho As Integer, ByVal parRP As Boolean, ByVal parRequisicao As Boolean) As Integer
        Dim lRecordLista As DAORecordset
        Dim lSQL As String = ""

        funRetornaDespesaEmpenhos = 0

        lSQL = " SELECT D.cdDespesa FROM PEDIDO_EMPENHO PE  "
        lSQL = lSQL & "  INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID "
        lSQL = lSQL & "  INNER JOIN DESPESA D ON D.ID = PED.ID_DESPESA  "
        lSQL = lSQL & "  INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO  "
        lSQL = lSQL & "  WHERE ANO = " & parAnoEmpenho
        lSQL = lSQL & "  AND NUMERO = " & parNumeroEmpenho

        If parRequisicao Then
            lSQL = lSQL & "  AND PET.CODIGO = 3 "
        End If

        If (Not supCreateRecordset(lSQL, 0, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma, lRecordLista)) = 0 Then
            If Not lRecordLista.EOF Then
                funRetornaDespesaEmpenhos = lRecordLista("cdDespesa").Value
            End If
            lRecordLista.Close()
        End If
    End Function

    ''' <summary>
    ''' Loads the expense for the exercise year and returns a bold label with code and description,
    ''' followed by two PULARLINHA breaks that leave a blank line. Returns an empty string when the
    ''' loaded code is not positive.
    ''' </summary>
    Private Function funRetornaDadosDespesa(ByVal parcdDespesa As Integer, ByVal parExercicio As Short) As String

        Dim lToolTipDespesa As String = ""
        Dim lToolTip As New Global.[AS].Comum.clsAsToolTip
        Dim lDespesa As New clsDespesa

        'Busca a Despesa na Base de Dados
        Call lDespesa.Inicializa(parExercicio, parcdDespesa)
        If lDespesa.cdDespesa > 0 Then

            lToolTipDespesa = lToolTipDespesa & lToolTip.NEGRITO("Despesa: ") & lDespesa.cdDespesa & " - " & lDespesa.dsDespesa
            lToolTipDespesa = lToolTipDespesa & lToolTip.PULARLINHA

            lToolTipDespesa = lToolTipDespesa & lToolTip.PULARLINHA
        End If

        funRetornaDadosDespesa = lToolTipDespesa
    End Function

    ''' <summary>
    ''' Decides whether the user may change a step's situation. It reads the user's highest-ordered
    ''' APROVATRAMITE group for the process; no rows or a failed query leave True with no further
    ''' check. If a later step exists that is not "D", roteiro 1 may delete step 40 and retry, while
    ''' other roteiros continue only for the seven listed types. When it continues,
    ''' funValidaDesaprovacaoDetalhada gives the final answer.
    ''' </summary>
    Public Function funValidaAprovacaoDesaprovacao(ByVal parcdUsuario As Integer, ByVal parCdRoteiro As Short, ByVal parcdOrgaoReduzido As Short, ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parTramiteAtual As Short, ByVal parTramite As String, ByVal parOperação As String, Optional ByVal parIDInstrumentoContratual As Integer = 0, Optional ByVal parnrEmpenho As Integer = 0, Optional ByVal parAnoEmpenho As Short = 0) As Boolean

        Dim rsTramiteAnterior As DAORecordset
        Dim rsRequisicaoCompra As DAORecordset
        Dim lPodeDesaprovar As Boolean

        Do
            ' Both values are reset on each pass, because Continue Do re-runs the query after the
            ' step-40 rows are deleted.
            funValidaAprovacaoDesaprovacao = True
            lPodeDesaprovar = False

            ' Groups by situation and sequence and orders by the largest order number, descending.
            ' Only the first row is inspected: the furthest step where this user is
            ' cdautorizadorsubstituto.
            If Not supCreateRecordset(
                    "Select MAX(nrOrdemTramite) as TramiteAnterior, idSituacaoAtual FROM APROVATRAMITE" &
                        " Where cdautorizadorsubstituto = " & parcdUsuario &
                            " And cdRoteiro = " & parCdRoteiro &
                            " And cdOrgaoreduzido = " & parcdOrgaoReduzido &
                            " And dtAno = " & pardtAnoProcesso &
                            " And nrProcesso = " & parNrProcesso &
                        " GROUP BY idSituacaoAtual, idSequencia" &
                        " ORDER BY MAX(nrOrdemTramite) DESC", 0, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma, rsTramiteAnterior) Then Exit Function
            ' An empty result means the user has no steps on this process, and True is returned
            ' without the detailed check.
            If rsTramiteAnterior.EOF = True Then Exit Function

            ' Worked case: with current step 30, a first row of 40 with situation 'A' enters here.
            ' A row of 40 with 'D', or a row of 30, falls to the ElseIf.
            If rsTramiteAnterior("TramiteAnterior").Value > parTramiteAtual And rsTramiteAnterior("idSituacaoAtual").Value <> "D" Then 'Existe tramites adiantes e nao esta desaprovado
                ' Roteiro 1 is the only one that can clear the later step itself; every other
                ' roteiro goes on to the type test below.
                If parCdRoteiro = 1 And rsTramiteAnterior("TramiteAnterior").Value > parTramiteAtual Then 'verifica se roteiro de TR, somente ele pode desaprovar varias vezes sem tramites posteriores
                    'Libera requisição para nova desaprovação

                    If Not supCreateRecordset(
                      "SELECT ISNULL(NRPROCESSO, 0) AS NRPROCESSO FROM PROCESSOPESQUISA" &
                      " WHERE DTANOPESQUISA = " & pardtAnoProcesso &
                      " AND NRPESQUISA = " & parNrProcesso, 512, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma, rsRequisicaoCompra) Then
                        Call supSMsgBox("Erro na leitura dos dados da Requisição de Compra.", MsgBoxStyle.Exclamation)
                        Return False
                    End If

                    If rsRequisicaoCompra.EOF = False Then
                        ' Only a pesquisa with no process allows the delete. A linked pesquisa, or
                        ' no pesquisa row at all, falls through to the refusal below.
                        If rsRequisicaoCompra("NrProcesso").Value = 0 Then   'Somente com NrProcessso = 0 deleta historico do tramite
                            ' Removes this process's roteiro 1, order 40, type 0 rows, closes both
                            ' recordsets and loops so the query sees the history without them.
                            ' Example: if step 40 was the only later step, the next pass finds 30
                            ' for current step 30 and takes the ElseIf.
                            If Not supCreateRecordset("DELETE APROVATRAMITE" &
                               " WHERE CDORGAOREDUZIDO = " & parcdOrgaoReduzido &
                               " AND DTANO = " & pardtAnoProcesso &
                               " AND NRPROCESSO = " & parNrProcesso &
                               " AND CDTPPROCESSO = 0" &
                               " AND CDROTEIRO = " & 1 &
                               " AND NRORDEMTRAMITE = " & 40, 0, glbDatabase, glbDataBaseODBC, dbForwardOnlyBlocked, glbPlataforma) Then
                                Call supSMsgBox("A situação deste tramite não pode ser modificado, existem trâmites posteriores a este!", MsgBoxStyle.Exclamation)
                                Return False
                            End If
                            rsTramiteAnterior.Close()
                            rsRequisicaoCompra.Close()
                            Continue Do
                        End If
                    End If

                    rsRequisicaoCompra.Close()
                    Call supSMsgBox("A situação deste tramite não pode ser modificado, existem trâmites posteriores a este!", MsgBoxStyle.Exclamation)
                    Return False
                End If

                ' TERMO_ADITIVO is not in this list, so when later steps exist an aditivo is
                ' refused here.
                If parTramite <> CONTRATO And parTramite <> PEDIDO_EMPENHO And parTramite <> PEDIDO_EMPENHO_COMPLEMENTAR And
                    parTramite <> PEDIDO_EMPENHO_RP And parTramite <> PEDIDO_EMPENHO_COMPLEMENTAR_RP And
                    parTramite <> REQUISICAO_RP And parTramite <> AUTORIZA_COMPRA_SERVICO Then
                    Call supSMsgBox("A situação deste tramite não pode ser modificado, existem trâmites posteriores a este!", MsgBoxStyle.Exclamation)
                    Return False
                Else
                    lPodeDesaprovar = True
                End If
            ElseIf parTramite = CONTRATO Or parTramite = PEDIDO_EMPENHO Or parTramite = PEDIDO_EMPENHO_COMPLEMENTAR Or
                parTramite = PEDIDO_EMPENHO_RP Or parTramite = PEDIDO_EMPENHO_COMPLEMENTAR_RP Or
                parTramite = REQUISICAO_RP Or parTramite = AUTORIZA_COMPRA_SERVICO Then
                lPodeDesaprovar = True
            End If

            ' The loop runs once unless Continue Do asks for another pass.
            Exit Do
        Loop

        If lPodeDesaprovar Then
            ' Only a False from the detailed check changes the preset True.
            If Not funValidaDesaprovacaoDetalhada(parcdUsuario, parCdRoteiro, parcdOrgaoReduzido, pardtAnoProcesso, parNrProcesso, parTramiteAtual, parTramite, parIDInstrumentoContratual, parnrEmpenho, parAnoEmpenho, parOperação) Then
                Return False
            End If
        End If

    End Function


    'Rotina.:     funValidaDesaprovacaoDetalhada
    'Objetivo.:   Verifica se não tem tramites posteriores que são SIM para Dependentes e Desaprovação

    Private Function funValidaDesaprovacaoDetalhada(ByVal parcdUsuario As Integer, ByVal parCdRoteiro As Short, ByVal parcdOrgaoReduzido As Short, ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parTramiteAtual As Short, ByVal parTramite As String, ByVal parIDInstrumentoContratual As Integer, ByVal parnrEmpenho As Integer, ByVal parAnoEmpenho As Short, ByVal parOperacao As String) As Boolean


        ' Only operation codes "P" and "D" are examined; any other code passes, as do
        ' AUTORIZA_COMPRA_SERVICO and TERMO_ADITIVO. Each per-type check shows MSG_DESAP_NEGADA
        ' when it refuses.
        funValidaDesaprovacaoDetalhada = True

        If parOperacao <> "P" And parOperacao <> "D" Then Exit Function
        Select Case parTramite
            Case CONTRATO : funValidaDesaprovacaoDetalhada = funValidaDesaprovacaoContrato(parIDInstrumentoContratual)
            Case PEDIDO_EMPENHO_RP, PEDIDO_EMPENHO_COMPLEMENTAR_RP, PEDIDO_EMPENHO, PEDIDO_EMPENHO_COMPLEMENTAR : funValidaDesaprovacaoDetalhada = funValidaDesaprovacaoEmpenho(parTramite, parnrEmpenho, parAnoEmpenho)
            Case REQUISICAO_RP : funValidaDesaprovacaoDetalhada = funValidaDesaprovacaoRequisicao(pardtAnoProcesso, parNrProcesso, parnrEmpenho)
            Case AUTORIZA_COMPRA_SERVICO, TERMO_ADITIVO
                funValidaDesaprovacaoDetalhada = True
        End Select

    End Function

    ''' <summary>
    ''' Refuses when an INSTRUMENTO_CONTRATUAL_EMPENHO row of type 3 or 4 carries this empenho
    ''' number, with DT_ANO_INSTRUMENTO_CONTRATUAL equal to the empenho year. For PEDIDO_EMPENHO and
    ''' PEDIDO_EMPENHO_RP it also refuses when any pedido names this one as parent through
    ''' ID_PEDIDO_EMPENHO; complementar types skip that test. A query that cannot be opened leaves
    ''' True.
    ''' </summary>
    Private Function funValidaDesaprovacaoEmpenho(ByVal parTramite As String, ByVal parnrEmpenho As Integer, ByVal parAnoEmpenho As Short) As Boolean

        Dim lSQL As String = ""
        Dim rsEmpenho As DAORecordset

        funValidaDesaprovacaoEmpenho = True
        'Busca para verifiar exitência dos dados
        lSQL = lSQL & " SELECT TOP 1 1  FROM INSTRUMENTO_CONTRATUAL_EMPENHO   IC "
        lSQL = lSQL & "  WHERE TP_INSTRUMENTO_CONTRATUAL IN (3,4) "
        lSQL = lSQL & "    AND NR_EMPENHO = " & parnrEmpenho
        lSQL = lSQL & "    AND DT_ANO_INSTRUMENTO_CONTRATUAL = " & parAnoEmpenho
        If (Not supCreateRecordset(lSQL, 512, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma, rsEmpenho)) = 0 Then
            If Not rsEmpenho.EOF Then     'Existe tramite que é Sim para depedente e Desaprovação
                Call supSMsgBox(MSG_DESAP_NEGADA, MsgBoxStyle.Exclamation)
                Return False
            Else

                If (parTramite = PEDIDO_EMPENHO Or parTramite = PEDIDO_EMPENHO_RP) Then
                    'VerificaS tem Complementar, caso sendo pedido de empenho ou pedido de empenho rp
                    If (Not supCreateRecordset(
                       "" &
                       " SELECT top 1 1 " &
                       " FROM PEDIDO_EMPENHO PPAI " &
                       " INNER JOIN PEDIDO_EMPENHO PE ON PPAI.ID = PE.ID_PEDIDO_EMPENHO " &
                       " WHERE PPAI.ANO = " & parAnoEmpenho &
                       "  AND PPAI.NUMERO = " & parnrEmpenho, 512, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma, rsEmpenho)) = 0 Then
                        If Not rsEmpenho.EOF Then
                            Call supSMsgBox(MSG_DESAP_NEGADA, MsgBoxStyle.Exclamation)
                            Return False
                        End If
                    End If

                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Refuses when a type-1 pedido exists whose parent has number parnrEmpenho and whose own
    ''' process matches the given year and number. The parent is matched by number alone; the year
    ''' comes only from the child's process.
    ''' </summary>
    Private Function funValidaDesaprovacaoRequisicao(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parnrEmpenho As Integer) As Boolean

        Dim rsRequisicao As DAORecordset

        funValidaDesaprovacaoRequisicao = True  'True = Permitida a Desaprovação

        'VerificaS tem Pedido de Empenho e Complementar das Requisições

        If (Not supCreateRecordset(
                "" &
                   " SELECT TOP 1 1 " &
                   " FROM PEDIDO_EMPENHO PPAI " &
                   " INNER JOIN PEDIDO_EMPENHO PE ON PPAI.ID = PE.ID_PEDIDO_EMPENHO " &
                   " INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO  " &
                   "                                   AND PET.CODIGO = 1 " &
                   " INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = PE.ID_PROCESSOLICITATORIO  " &
                   " WHERE PPAI.NUMERO = " & parnrEmpenho &
                   "   AND PL.dtAnoProcesso = " & pardtAnoProcesso &
                   "   AND PL.nrProcesso = " & parNrProcesso, 512, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma, rsRequisicao)) = 0 Then
            If Not rsRequisicao.EOF Then
                Call supSMsgBox(MSG_DESAP_NEGADA, MsgBoxStyle.Exclamation)
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Refuses when any termo aditivo shares the instrument's year and number; the join does not
    ''' compare units. lSQL is empty, so the query text is just the literal that follows.
    ''' </summary>
    Private Function funValidaDesaprovacaoContrato(ByVal parIDInstrumentoContratual As Integer) As Boolean

        Dim lSQL As String = "", rsTermos As DAORecordset

        funValidaDesaprovacaoContrato = True  'True = Permitida a Desaprovação

        If (Not supCreateRecordset(
                lSQL &
                    " SELECT TOP 1 T.NRTERMOADITIVO " &
                    " FROM INSTRUMENTOCONTRATUAL I " &
                    " INNER JOIN TERMOADITIVO T ON T.DTANOINSTRUMENTOCONTRATUAL = I.DTANOINSTRUMENTOCONTRATUAL " &
                    "  AND T.NRINSTRUMENTOCONTRATUAL = I.NRINSTRUMENTOCONTRATUAL " &
                    " WHERE I.ID = " & parIDInstrumentoContratual, 512, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma, rsTermos)) = 0 Then
            If Not rsTermos.EOF Then
                Call supSMsgBox(MSG_DESAP_NEGADA, MsgBoxStyle.Exclamation)
                Return False
            End If
        End If

    End Function


    'F2 de Consultas


    Public Sub ConsultaF2Requisicao(ByVal pAno As Short, ByVal pCampoNumero As SUControls.SUMask)

        ' Opens the requisição grid for the year. On a pick it writes the returned value into the
        ' field, clears glbItemSelect and sends a Tab keystroke so focus moves on. A cancelled
        ' search leaves the field unchanged.
        glbTituloConsulta = "Requisições"
        glbNomeTabela = "ProcessoPesquisa"
        '04/02/2021
        glbCampo = "cdUnidadeGestora dtAnoPesquisa nrPesquisa Processo daPesquisa"
        glbNomeColunas = "[UG] [Ano] [Número] [Processo] [Objeto]"
        glbTamanhoColunas = "[06] [06] [10] [18] [200]"
        glbRetorno = "nrPesquisa"

        'Força Dados C$
        glbConnect = glbDataBaseODBC.Connect

        glbSQL = clsAprovaTramiteRepository.RetornaSQLConsultaF2Requisicao(pAno)

        ' Unlike the filter lookups, this uses supConsultaTabela and takes the value through
        ' supRetiraRetorno.
        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            pCampoNumero.Text = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Same flow as ConsultaF2Requisicao, over ProcessoLicitatorio, with the SQL taken from the
    ''' repository.
    ''' </summary>
    Public Sub ConsultaF2Processo(ByVal pAno As Short, ByVal pCampoNumero As SUControls.SUMask)

        glbTituloConsulta = "Processo Licitatório"
        glbNomeTabela = "ProcessoLicitatorio"
        glbCampo = "cdUnidadeGestora dtAnoProcesso @nrProcesso nrModalidade dsObjeto"
        glbRetorno = "nrProcesso"
        glbNomeColunas = "[UG] [Ano] [Processo] [Modalidade] [Descrição] "
        glbTamanhoColunas = "[06] [06] [10] [12] [15]"

        glbConnect = glbDataBaseODBC.Connect

        glbSQL = clsAprovaTramiteRepository.RetornaSQLConsultaF2Processo(pAno)
        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            pCampoNumero.Text = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Shows a warning and returns False when the repository reports no requisição for that year
    ''' and number.
    ''' </summary>
    Public Function ValidaRequisicao(ByVal pAno As Short, ByVal pNumero As Integer) As Boolean

        If Not _ExisteRequisicao(pAno, pNumero) Then
            supSMsgBox("Requisição não cadastrada.", MsgBoxStyle.Exclamation)
            ValidaRequisicao = False
        Else
            ValidaRequisicao = True
        End If

    End Function

    Private Function _ExisteRequisicao(ByVal pAno As Short, ByVal pNumero As Integer) As Boolean

        _ExisteRequisicao = clsAprovaTramiteRepository.ExisteRequisicao(pAno, pNumero)

    End Function

    ''' <summary>
    ''' Existence is tested first, so the process-type check only loads a process that exists. A
    ''' process with CodigoTipoProcesso 3 and CodigoTipoModalidade 1 is then refused with a two-line
    ''' message.
    ''' </summary>
    Public Function ValidaProcesso(ByVal pAno As Short, ByVal pNumero As Integer) As Boolean

        If Not _ExisteProcesso(pAno, pNumero) Then
            supSMsgBox("Processo não cadastrado.", MsgBoxStyle.Exclamation)
            ValidaProcesso = False
        ElseIf _ÌsProcessoChamamentoCredenciamento(pAno, pNumero) Then
            supMsgBox("Processo não permitido." + vbCrLf +
                      "A Aprovação de Tramites não está disponível para processos de Chamamento Público/Credenciamento.",
                      MsgBoxStyle.Exclamation, "")
            ValidaProcesso = False
        Else
            ValidaProcesso = True
        End If

    End Function

    Private Function _ÌsProcessoChamamentoCredenciamento(ByVal pAno As Short, ByVal pNumero As Integer) As Boolean

        ' For a Short or Integer, comparing with Nothing tests for 0, so a zero year or number
        ' goes to LancaMsgInterrupcao before the process is loaded.
        If pAno = Nothing Or pNumero = Nothing Then
            Call Global.[AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("Ano ou Número do Processo não informado.", Nothing)
        End If
        Dim lProcLic As New clsProcessoLicitatorioReduzido(pAno, pNumero)
        ' And evaluates both sides; both codes must match for True.
        Return lProcLic.CodigoTipoProcesso = 3 And lProcLic.CodigoTipoModalidade = 1

    End Function

    Private Function _ExisteProcesso(ByVal pAno As Short, ByVal pNumero As Integer) As Boolean

        _ExisteProcesso = clsAprovaTramiteRepository.ExisteProcesso(pAno, pNumero)

    End Function

    ''' <summary>
    ''' Opens the órgão grid. This lookup assigns neither glbConnect nor glbSQL; it calls
    ''' modOrgao.subMontaSqlOrgao with the year, -1 and two False flags before the search. On a pick
    ''' it writes the cdOrgaoReduzido value into the field and tabs on.
    ''' </summary>
    Public Sub ConsultaF2Orgao(ByVal pAno As Short,
                               ByVal pCampoOrgaoReduzido As SUControls.SUMask)

        'Carrega os valores no vetor para exibição
        glbTituloConsulta = "Órgão"
        glbNomeTabela = "Orgao"
        glbCampo = "cdOrgao NrNivel cdOrgaoReduzido naOrgao"
        glbNomeColunas = "[Código] [Nivel] [Reduzido] [Órgão]"
        glbTamanhoColunas = "12 4 8 30"
        glbRetorno = "cdOrgaoReduzido"

        Call modOrgao.subMontaSqlOrgao(pAno, -1, False, False)

        Call supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            pCampoOrgaoReduzido.Text = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' On success it also fills the field's Description with the órgão name for that year, so a
    ''' valid code shows its name beside it.
    ''' </summary>
    Public Function ValidaOrgao(ByVal pAno As Short,
                                ByVal pCampoOrgaoReduzido As SUControls.SUMask) As Boolean

        If Not _ExisteOrgao(pAno, pCampoOrgaoReduzido) Then
            supSMsgBox("Órgão não cadastrado.", MsgBoxStyle.Exclamation)
            ValidaOrgao = False
        Else
            pCampoOrgaoReduzido.Description = modOrgao.ProcuraNmOrgao(pCampoOrgaoReduzido.Text, pAno.ToString)
            ValidaOrgao = True
        End If

    End Function

    ''' <summary>
    ''' Treats the exact text "Não Cadastrado" from funProcuradsOrgao as not found; any other
    ''' returned text counts as found.
    ''' </summary>
    Private Function _ExisteOrgao(ByVal pAno As Short,
                                  ByVal pCampoOrgaoReduzido As SUControls.SUMask) As Boolean

        'Faço toda a teática abaixo, para verificar se independente do dpCod passado pelo usuário 
        'a existência do DP-Asinc é maior que 2015, assim pode ser retornado o DPCod Real, para que seja
        'feito a validação através do código. (20-04-2022)
        Dim pDpcod As String = modOrgao.funProcuradsOrgao(pAno.ToString, pCampoOrgaoReduzido.Text)

        If pDpcod = "Não Cadastrado" Then
            _ExisteOrgao = False
        Else
            _ExisteOrgao = True
        End If

    End Function

#End Region

#Region "RETORNOS COM DADOS DA TABELA APROVATRAMITE"
    Public Function RetornaDescricaoObjeto(ByVal parNrProcesso As Integer, ByVal parNrModalidade As Integer, ByVal pardtAno As Short, ByVal parNrOrdemTramite As Short) As String

        ' Passes the process, modality, year and step straight to the repository.
        Return clsAprovaTramiteRepository.RetornaDescricaoObjeto(parNrProcesso, parNrModalidade, pardtAno, parNrOrdemTramite)

    End Function

#End Region

#Region "ROTINAS RELATIVAS AS PERMISSÕES DO USUARIO LOGADO PARA APROVAR O TRAMITE"

    '29/06/2018
    Public Function UsuarioPossuiPermissao(ByVal pCdOrgaoReduzido As Short, ByVal pCdRoteiro As Short, ByVal pNrOrdemTramite As Short) As Boolean

        ' Checks the logged-in user in glbCdUsuario, not a parameter, against the approvers of
        ' this órgão step under its latest vigência. dtVigencia and nrSequencia from that row
        ' select both the approver list and the substitute list, so both come from the same
        ' vigência. Without a vigência row it returns False.
        Dim rsUltimaVigencia As DAORecordset
        Dim rsAprovadores As DAORecordset

        Call Global.[AS].Comum.clsSQL.Consulta(clsAprovaTramiteRepository.RetornaSQLUltimaVigenciaOrgaoTramiteUsuario(pCdOrgaoReduzido, pCdRoteiro, pNrOrdemTramite), rsUltimaVigencia, 0)

        If rsUltimaVigencia.EOF = False Then

            Call Global.[AS].Comum.clsSQL.Consulta(
                    clsAprovaTramiteRepository.RetornaSQLAprovadoresOrgaoTramiteUsuario(
                    pCdOrgaoReduzido, pCdRoteiro, pNrOrdemTramite,
                     rsUltimaVigencia("dtVigencia").Value, rsUltimaVigencia("nrSequencia").Value), rsAprovadores, 0)

            ' Linear scan; the first matching cdAutorizador returns True at once.
            Do While rsAprovadores.EOF = False
                If rsAprovadores("cdAutorizador").Value = glbCdUsuario Then
                    Return True
                Else
                    rsAprovadores.MoveNext()
                End If
            Loop

            rsAprovadores.Close()

            'Verifica Substitutos
            Call Global.[AS].Comum.clsSQL.Consulta(
                clsAprovaTramiteRepository.RetornaSQLSubstitutosOrgaoTramite(
                pCdOrgaoReduzido, pCdRoteiro, pNrOrdemTramite, rsUltimaVigencia("dtVigencia").Value, rsUltimaVigencia("nrSequencia").Value), rsAprovadores, 0)

            Do While rsAprovadores.EOF = False
                If rsAprovadores("cdSubstituto").Value = glbCdUsuario Then
                    Return True
                Else
                    rsAprovadores.MoveNext()
                End If
            Loop

        End If

        Return False

    End Function

    '27/06/2018
    Public Function RetornaVlTotalCotacao(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer) As Double

        ' Sums each item's quantity times quoted value, rounded to two decimals per item before
        ' adding. Example: two items of 3 × 0.331 give 0.99 + 0.99 = 1.98, whereas rounding only
        ' the total 1.986 would give 1.99. A cotação with no items returns 0.
        Dim rsCotacaoItem As DAORecordset

        Dim lReturn As Double = 0

        Call Global.[AS].Comum.clsSQL.Consulta(clsAprovaTramiteRepository.RetornaSQLVlTotalCotacao(pardtAnoProcesso, parNrProcesso), rsCotacaoItem, 0)

        Do While rsCotacaoItem.EOF = False
            lReturn = lReturn + Global.[AS].Comum.clsFormataNumero.Round(rsCotacaoItem("qtItemPesquisa").Value * rsCotacaoItem("vlCotacaoItem").Value, 2)

            rsCotacaoItem.MoveNext()
        Loop

        rsCotacaoItem.Close()

        RetornaVlTotalCotacao = lReturn

    End Function

    '28/07/2018
    'Essa rotina será utilizada somente para a inclusão de novos tramites
    'rotina foi criada na verção 102 (já há tramite adiciomado da versão 103)
    Public Function RetornaIdSequenciaTramite(ByVal pTramite As clsObj_AprovaTramite,
                                              ByVal pCdRoteiro As Short,
                                              ByVal pnrOrdemTramite As Short) As Short

        ' Returns the next sequence for a new step: the idSequencia read by the repository query
        ' plus 1, so 4 gives 5. It returns 1 when there is no row or the value is null. The
        ' Integer narrows to Short on return, so a value above 32767 raises an overflow.
        Dim rsTramite As DAORecordset
        Dim lidSequencia As Integer = 1	 ''1 é variável de retorno caso não tenha mais nada na tabela APROVATRAMITE

        Call Global.[AS].Comum.clsSQL.Consulta(clsAprovaTramiteRepository.RetornaSQLSequenciaTramite(pTramite, pCdRoteiro, pnrOrdemTramite), rsTramite, 0)

        If rsTramite.EOF = False And IsNull(rsTramite("idSequencia").Value) = False Then
            lidSequencia = rsTramite("idSequencia").Value + 1
        End If

        rsTramite.Close()

        RetornaIdSequenciaTramite = lidSequencia

    End Function

#End Region


End Class

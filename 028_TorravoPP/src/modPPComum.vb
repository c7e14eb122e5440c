' Shared helpers for asset items and Unidades Gestoras: they build SQL text, run it through
' supCreateRecordset and return an item attribute, a next sequence number or a yes/no answer. Most
' attribute readers take the newest non-reversed row dated on or before a reference date, ordered
' by DtMovimento then ChMovimento descending. They return 0 or False when nothing matches or the
' query fails. FunRetornaTipoItem picks the table family that several readers use. Lookup routines
' fill the glbTituloConsulta, glbCampo, glbNomeColunas, glbTamanhoColunas, glbRetorno and glbSQL
' globals before calling supConsultaTabela. UG codes of 9990 and above are handled as consolidated
' units.
Option Explicit On

Imports VBLibrary
Imports [AS].Comum
Imports SULibrary.modSUFORMS
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Module modPPComum

    ''' <summary>
    ''' First exercise year from which fugNBCaspAtivo answers True; the test is &gt;=, so this year
    ''' itself already counts.
    ''' </summary>
    Public glbAnoNBCASP As Int16
    ''' <summary>
    ''' When True, the code and plate search modes of funConsultaCodigoPlacaPorUnidadeGestoraNovo
    ''' add a Código do TCE/PR column, with a matching header and a sixth width entry.
    ''' </summary>
    Public glbInSIMAMPR As Boolean
    ''' <summary>
    ''' Master switch read by fugNBCaspAtivo; while it is False the year test never yields True.
    ''' </summary>
    Public glbNBCASPAtivo As Boolean
    Public Const verNBCASP As Integer = 5130000

    Public Const ACERTO_HEIGHT_BARRA As Int16 = 160
    Public glbDatabaseCP As DAODatabase
    Public glbDatabaseMvtoCP As DAODatabase
    Public glbDataBaseCPODBC As DAODatabase
    Public glbDatabaseMvtoCPODBC As DAODatabase
    Public glbDatabasePAODBC As DAODatabase

    ''' <summary>
    ''' Read only by funFormatNrPlaca. "N" makes platforms other than 1 cast the plate column to a
    ''' number and pad compared literals to twelve digits; any other value compares the raw column
    ''' with the literal as typed.
    ''' </summary>
    Public glbTpPlaca As String = ""

    ''' <summary>
    ''' Per-year table scanned by funRetornaCaminhoCPODBCPorAno and funRetornaLinhaMtzPPCPPorAno
    ''' from index 1 up to its upper bound, so whatever sits in slot 0 is never found by them.
    ''' </summary>
    Public glbMtzIntegracaoPPCP() As tpIntegracaoPPCP
    Public glbUGPesquisaPlaca As Int16

    ''' <summary>
    ''' Item-kind codes matching the parTpItem values of the UG lookup: 0, 1 and 2 select Item,
    ''' ItemComodato and ItemAlugado, while 4 and 5 produce a union over several of those tables; 3
    ''' is not assigned here.
    ''' </summary>
    Public Const TP_PATRIMONIAL As Short = 0
    Public Const TP_COMODATO As Short = 1
    Public Const TP_ALUGADO As Short = 2
    Public Const TP_TODOS As Short = 4
    Public Const TP_PATRIMONIAL_COMODATO As Short = 5

    ''' <summary>
    ''' Lookup identifiers passed as parTabela; the numbering has gaps, and of these only
    ''' HLP_CODIGOPLACAPORUG is handled by funConsultaCodigoPlacaPorUnidadeGestoraNovo.
    ''' </summary>
    Public Const HLP_FORNECEDOR As Short = 1
    Public Const HLP_ESTADO As Short = 2
    Public Const HLP_CONVENIO As Short = 3
    Public Const HLP_MOTIVO As Short = 4
    Public Const HLP_CLASSIFICACAO As Short = 5
    Public Const HLP_LOCALIZACAO As Short = 6
    Public Const HLP_NATUREZA As Short = 7
    Public Const HLP_CLASSEREDUZIDA As Short = 8
    Public Const HLP_ITEM As Short = 9
    Public Const HLP_PAR_RELATORIOS As Short = 11
    Public Const HLP_PLACA As Short = 12
    Public Const HLP_ETQ As Short = 13
    Public Const HLP_MOEDA As Short = 14
    Public Const HLP_SEGURADORA As Short = 15
    Public Const HLP_EMPENHOCODIGO As Short = 16
    Public Const HLP_EMPENHOPLACA As Short = 17
    Public Const HLP_ITEMBAIXACODIGO As Short = 18
    Public Const HLP_ITEMBAIXAPLACA As Short = 19
    Public Const HLP_ITEMSEGURO As Short = 20
    Public Const HLP_PLACALOCALIZACAO As Short = 21
    Public Const HLP_ITEMLOCALIZACAO As Short = 22
    Public Const HLP_LAYOUTEXPORT As Short = 23
    Public Const HLP_LAYOUTIMPORT As Short = 24
    Public Const HLP_ITEMCOMODATO As Short = 25
    Public Const HLP_SITUACAO As Short = 26
    Public Const HLP_TIPOSEGURO As Short = 27
    Public Const HLP_PLACACOMODATO As Short = 28
    Public Const HLP_PLACALOCALIZACAOCOMODATO As Short = 29
    Public Const HLP_ITEMLOCALIZACAOCOMODATO As Short = 30
    Public Const HLP_AGENDAABERTA As Short = 31
    Public Const HLP_INVENTARIO As Short = 32
    Public Const HLP_GARANTIA As Short = 33
    Public Const HLP_RESPONSAVEL As Short = 34
    Public Const HLP_PATRIMONIAL_COMODATO As Short = 35
    Public Const HLP_ITEMALUGADO As Short = 36
    Public Const HLP_PLACAALUGADO As Short = 37
    Public Const HLP_LOCALIZACAOITEM As Short = 38
    Public Const HLP_COMODATARIO As Short = 39
    Public Const HLP_MOVIMENTOCEDENCIA As Short = 40
    Public Const HLP_RESPONSAVELLOCAL As Short = 41
    Public Const HLP_LOCATARIO As Short = 42
    Public Const HLP_MOVIMENTOLOCACAO As Short = 43
    Public Const HLP_SITUACAOREDUZIDO As Short = 44
    Public Const HLP_PLANOMANUTENCAOAf As Short = 45
    Public Const HLP_TOMBAMENTO As Short = 46
    Public Const HLP_NOTA As Short = 47
    Public Const HLP_CLASSIFICABENS_CMCETIL As Short = 48
    Public Const HLP_BEM As Short = 49
    Public Const HLP_FUNDAMENTOLEGAL As Short = 50
    Public Const HLP_TIPOCONTABIL As Short = 51
    Public Const HLP_ITEMEMPENHO As Short = 52
    Public Const HLP_TIPOBEMTCE As Short = 55
    Public Const HLP_ORGAO As Short = 56
    Public Const HLP_USUARIO As Short = 57
    Public Const HLP_LOCALIZACAOUSUARIO As Short = 58
    Public Const HLP_ORGAOREDUZIDO As Short = 59
    Public Const HLP_EMPENHO_TCEPR As Short = 60
    Public Const HLP_CODBEM_TCEPR As Short = 61
    Public Const HLP_PLACA_TCEPR As Short = 62
    Public Const HLP_ITEM_TCEPR As Short = 63
    Public Const HLP_CODBEM_TCEPR_CDBEM As Short = 64
    Public Const HLP_UNIDADEMEDIDA As Short = 65
    Public Const HLP_TIPOINGRESSO As Short = 66
    Public Const HLP_TIPOBAIXA As Short = 67
    Public Const HLP_CONTACONTABIL As Short = 68
    Public Const HLP_COMISSAO As Short = 69
    Public Const HLP_AVALIACAO As Short = 70
    Public Const HLP_MEMBROSCOMAVA As Short = 71
    Public Const HLP_COMPOSICAOCOMISSAO As Short = 72
    Public Const HLP_CLASSIFICACAO_POR_DATA As Short = 73
    Public Const HLP_ITEMCOMODATO_TCEPR As Short = 74
    Public Const HLP_CODBEM_TCEPR_COMODATO As Short = 75
    Public Const HLP_PLACA_TCEPR_COMODATO As Short = 76
    Public Const HLP_CONTACONTABIL_CP As Short = 77
    Public Const HLP_CONTACONTABIL_RELACIONADA As Short = 78
    Public Const HLP_CONTACONTABIL_PLANOCONTAS As Short = 79
    Public Const HLP_ITEMTODOSCODIGO As Short = 80
    Public Const HLP_PLACATODOS As Short = 81
    Public Const HLP_COLETOR As Short = 82
    Public Const HLP_COMISSAOAVALIACAO As Short = 83
    Public Const HLP_COMISSAORECEBIMENTO As Short = 84
    Public Const HLP_COMISSAOLEVANTAMENTO As Short = 85
    Public Const HLP_INVENTARIO_DESC As Short = 86
    Public Const HLP_INVENTARIO_DESC_SEMDATAS As Short = 87
    Public Const HLP_LOCALIZACAO_POR_DATA As Short = 90
    Public Const HLP_UNIDADE_GESTORA As Short = 95
    Public Const HLP_LOCALIZACAO_VIGENCIA As Short = 100
    Public Const HLP_PLACAALUGADOUG As Short = 101
    Public Const HLP_PLACACOMODATOUG As Short = 102
    Public Const HLP_PLACAITEMUG As Short = 103
    Public Const HLP_LOCALREDUZIDOUG As Short = 104
    Public Const HLP_CODIGOPLACAPORUG As Short = 105
    Public Const HLP_CODIGOBEMITEMUG As Short = 106
    Public Const HLP_UNIDADE_GESTORA_AGRUPADO As Short = 107
    Public Const HLP_EMPENHOINTEGRADO As Short = 110
    Public Const HLP_CLASSEREDUZIDAUG As Short = 111
    Public Const HLP_ITEMLOCALIZACAOUG As Short = 112
    Public Const HLP_PLACALOCALIZACAOUG As Short = 113
    Public Const HLP_CONTACONTABIL_RELACIONADAUG As Short = 114
    Public Const HLP_CONTACONTABILUG As Short = 115

    ''' <summary>
    ''' Status filter for the lookup query builder: SomenteAtivo keeps stItem 'N', Somentebaixado
    ''' keeps 'B', and Ambos adds no condition.
    ''' </summary>
    Public Enum enumItemAtivoBaixado
        Ambos = 0
        SomenteAtivo = 1
        Somentebaixado = 2
    End Enum

    ''' <summary>
    ''' Sums the complementary value attached to the item's latest inclusion-type movement on or
    ''' before parDtReferencia. It first picks the newest non-reversed row of type 'I' (or 'R' for
    ''' kinds 0 and 1) from Movimento, or MovimentoComodato for kind 1. It then totals
    ''' MovimentoVlComplementar rows that point to that ChMovimento, are dated up to the same date,
    ''' are not reversed and carry the given InEmProcessoAquisicaoConstrucao flag. Returns 0 when no
    ''' reference movement exists, a query fails or an exception is caught.
    ''' </summary>
    Public Function FunRetornaVlComplementarAcumulado(parCdItem As String, parDtReferencia As String, _
                                                      parItemEmProcessoAquisicaoConstrucao As String, _
                                                      Optional parCdTipoItem As Int16 = -1) As Decimal
        Dim rstMovimento As DAORecordset = Nothing
        Dim rstValor As DAORecordset = Nothing

        Dim pSQL As String

        FunRetornaVlComplementarAcumulado = 0

        Try

            ' -1 is the default and 4 is the all-kinds code; both are resolved per item through
            ' FunRetornaTipoItem so the movement table matches the item. Example: an item found
            ' only in ItemComodato resolves to 1 and the query reads MovimentoComodato.
            If parCdTipoItem = -1 Or parCdTipoItem = 4 Then
                parCdTipoItem = FunRetornaTipoItem(parCdItem)
            End If

            pSQL = "Select Top 1 ChMovimento,InTipoMovimento,DtMovimento from "
            pSQL = pSQL & "Movimento"
            ' The table name is built by suffixing, so kind 1 reads MovimentoComodato while every
            ' other kind, including 2, reads Movimento.
            If parCdTipoItem = 1 Then pSQL = pSQL & "Comodato"

            'inclusão/transferencia no sistema anterior
            pSQL = pSQL & " Where "
            pSQL = pSQL & "CdItem = " & parCdItem & " and "
            pSQL = pSQL & "DtMovimento <= " & supRetornaDataSQL(parDtReferencia) & " and "
            pSQL = pSQL & "InTipoMovimento in ('I'"
            ' Kinds 0 and 1 also accept 'R' movements as the reference; any other kind counts only
            ' 'I'.
            If parCdTipoItem = 0 Or parCdTipoItem = 1 Then
                pSQL = pSQL & ",'R'"
            End If
            pSQL = pSQL & ") and "
            pSQL = pSQL & "InEstorno = " & False
            pSQL = pSQL & " Order by "
            ' Newest date first, and on the same date the higher ChMovimento wins, so Top 1 is the
            ' single latest reference movement.
            pSQL = pSQL & "DtMovimento Desc,ChMovimento Desc"

            If Not supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstMovimento) Then Exit Function

            If Not rstMovimento.EOF Then

                ' Coalesce turns an empty sum into 0, so the result row always exists and the
                ' function returns 0 rather than Null when no complement was recorded.
                pSQL = "Select Coalesce(Sum(VlComplementar),0) as VlComplementar"
                pSQL = pSQL & " from "
                pSQL = pSQL & "MovimentoVlComplementar"

                pSQL = pSQL & " Where "
                pSQL = pSQL & "CdItem = " & parCdItem & " and "
                ' Only complements tied to this one reference movement are summed; complements
                ' tied to earlier inclusions or transfers are left out.
                pSQL &= "ChMovimentoReferencia = " & rstMovimento("ChMovimento").Value & " and "
                pSQL = pSQL & "DtMovimento <= " & supRetornaDataSQL(parDtReferencia) & " and "
                pSQL = pSQL & "InEstorno = " & False & " and "
                ' The flag text is placed in the SQL unquoted, so callers pass it already in the
                ' literal form the database expects.
                pSQL = pSQL & "InEmProcessoAquisicaoConstrucao = " & parItemEmProcessoAquisicaoConstrucao

                If Not supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then Exit Function

                FunRetornaVlComplementarAcumulado = rstValor("VlComplementar").Value

            End If

        Catch ex As Exception
            ' The error is shown and swallowed; since the result is assigned only as the last
            ' step, the function then returns the initial 0.
            modTrataErrosCompat.ExibeException(Nothing)
        Finally
            ' Each recordset is checked for Nothing because the failure may happen before the
            ' second query is opened.
            If Not rstMovimento Is Nothing Then rstMovimento.Close()
            If Not rstValor Is Nothing Then rstValor.Close()
        End Try

    End Function

    ''' <summary>
    ''' Current conservation-state code at a reference date: the item kind from FunRetornaTipoItem
    ''' narrows MovimentoEstadoConservacao by TpItem, and the newest non-reversed row on or before
    ''' the date wins. Returns 0 when nothing matches or the query fails.
    ''' </summary>
    Public Function FunRetornaCdEstadoConservacao(parCdItem As String, ByVal parDtReferencia As String) As Int16

        Dim pSQL As String

        Dim rstValor As DAORecordset = Nothing

        Dim pCdTpItem As Int16

        pSQL = "Select Top 1 CdEstadoConser"

        ' The kind is needed before the query because MovimentoEstadoConservacao is filtered by
        ' TpItem as well as CdItem; an item found in neither Item nor ItemComodato is looked up as
        ' kind 2.
        pCdTpItem = FunRetornaTipoItem(parCdItem)

        FunRetornaCdEstadoConservacao = 0

        If Not supCreateRecordset(pSQL & " from " & "MovimentoEstadoConservacao" & " Where " & _
                        "TpItem = " & pCdTpItem & " and " & "CdItem = " & parCdItem & " and " & _
                        "DtMovimento <= " & supRetornaDataSQL(parDtReferencia) & " and " & _
                        "InEstorno = " & False & " Order by " & "DtMovimento Desc,ChMovimento Desc", _
                        0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then Exit Function

        If Not rstValor.EOF Then

            FunRetornaCdEstadoConservacao = rstValor("CdEstadoConser").Value

        End If

        rstValor.Close()

    End Function

    ''' <summary>
    ''' Returns VlAReavaliar from the newest non-reversed 'I' or 'R' movement on or before the date,
    ''' and hands that movement's ChMovimento back through the ByRef parameter. Both outputs are
    ''' reset to 0 before the query, so a failed query or an item with no such movement leaves the
    ''' caller with 0 and 0.
    ''' </summary>
    Public Function FunRetornaVlItemBruto(parCdItem As String, parDtReferencia As String, ByRef parChMovimentoReferencia As Integer) As Decimal

        Dim pSQL As String
        Dim pCdTpItem As Int16
        Dim rstMovimento As DAORecordset = Nothing

        pCdTpItem = FunRetornaTipoItem(parCdItem)

        pSQL = "Select Top 1 * from "
        FunRetornaVlItemBruto = 0
        parChMovimentoReferencia = 0

        pSQL = pSQL & "Movimento"
        ' Only kind 1 switches to MovimentoComodato; unlike FunRetornaVlComplementarAcumulado, 'R'
        ' is accepted here for every kind.
        If pCdTpItem = 1 Then pSQL = pSQL & "Comodato"

        'inclusão/transferencia no sistema anterior
        pSQL = pSQL & " Where "
        pSQL = pSQL & "CdItem = " & parCdItem & " and "
        pSQL = pSQL & "DtMovimento <= " & supRetornaDataSQL(parDtReferencia) & " and "
        pSQL = pSQL & "InTipoMovimento in ('I','R') and "
        pSQL = pSQL & "InEstorno = " & False
        pSQL = pSQL & " Order by "
        pSQL = pSQL & "DtMovimento Desc,ChMovimento Desc"

        If Not supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstMovimento) Then
            Exit Function
        End If

        If Not rstMovimento.EOF Then
            FunRetornaVlItemBruto = rstMovimento("VlAReavaliar").Value
            parChMovimentoReferencia = rstMovimento("ChMovimento").Value
        End If

        rstMovimento.Close()

    End Function

    ''' <summary>
    ''' Latest residual value from MovimentoVlResidual on or before the date, ignoring reversed
    ''' rows; on the same date the higher ChMovimento wins. Returns 0 if there is no row or the
    ''' query cannot be opened.
    ''' </summary>
    Public Function FunRetornaVlResidual(parCdItem As String, ByVal parDtReferencia As String) As Decimal

        Dim pSQL As String
        Dim rstValor As DAORecordset = Nothing

        pSQL = "Select Top 1 * from MovimentoVlResidual"

        FunRetornaVlResidual = 0

        If Not supCreateRecordset(pSQL & " Where " & _
                        "CdItem = " & parCdItem & " and " & _
                        "DtMovimento <= " & supRetornaDataSQL(parDtReferencia) & " and " & _
                        "InEstorno = " & False & " Order by " & _
                        "DtMovimento Desc,ChMovimento Desc", _
                        0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then Exit Function

        If Not rstValor.EOF Then
            FunRetornaVlResidual = rstValor("VlResidual").Value
        End If

        rstValor.Close()

    End Function

    ''' <summary>
    ''' Same newest-row rule as FunRetornaVlResidual, applied to MovimentoVidaUtil; unlike the
    ''' conservation-state reader, no item kind enters the filter.
    ''' </summary>
    Public Function FunRetornaVidaUtil(parCdItem As String, ByVal parDtReferencia As String) As Decimal

        Dim pSQL As String
        Dim rstValor As DAORecordset = Nothing

        pSQL = "Select Top 1 * from MovimentoVidaUtil"

        FunRetornaVidaUtil = 0

        If Not supCreateRecordset(pSQL & " Where " & _
                        "CdItem = " & parCdItem & " and " & _
                        "DtMovimento <= " & supRetornaDataSQL(parDtReferencia) & " and " & _
                        "InEstorno = " & False & " Order by " & _
                        "DtMovimento Desc,ChMovimento Desc", _
                        0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then Exit Function

        If Not rstValor.EOF Then
            FunRetornaVidaUtil = rstValor("VidaUtil").Value
        End If

        rstValor.Close()

    End Function

    ''' <summary>
    ''' Reads the depreciation-method code in force at the reference date from the newest
    ''' non-reversed MovimentoMetodoDepreciacao row; 0 means there was no such row on or before the
    ''' date, or the query failed.
    ''' </summary>
    Public Function FunRetornaCdMetodoDepreciacao(parCdItem As String, ByVal parDtReferencia As String) As Decimal

        Dim rstValor As DAORecordset = Nothing
        Dim pSQL As String

        pSQL = "Select Top 1 CdMetodoDepreciacao, ChMovimento"

        FunRetornaCdMetodoDepreciacao = 0

        If Not supCreateRecordset(pSQL & " from " & "MovimentoMetodoDepreciacao" & " Where " & _
                        "CdItem = " & parCdItem & " and " & _
                        "DtMovimento <= " & supRetornaDataSQL(parDtReferencia) & " and " & _
                        "InEstorno = " & False & " Order by " & _
                        "DtMovimento DESC, ChMovimento DESC", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then Exit Function


        If Not rstValor.EOF Then
            FunRetornaCdMetodoDepreciacao = rstValor("CdMetodoDepreciacao").Value
        End If

        rstValor.Close()

    End Function

    ''' <summary>
    ''' Whether the item counted as depreciable at the date, from the newest non-reversed
    ''' MovimentoInDepreciavel row. The result is False both when that row says so and when no row
    ''' exists, so the result alone does not tell these cases apart.
    ''' </summary>
    Public Function FunRetornaInDepreciavel(parCdItem As String, ByVal parDtReferencia As String) As Boolean

        Dim rstValor As DAORecordset = Nothing
        Dim pSQL As String

        pSQL = "Select Top 1 InDepreciavel,ChMovimento"

        FunRetornaInDepreciavel = False

        If Not supCreateRecordset(pSQL & " from " & "MovimentoInDepreciavel" & " Where " & _
                        "CdItem = " & parCdItem & " and " & _
                        "DtMovimento <= " & supRetornaDataSQL(parDtReferencia) & " and " & _
                        "InEstorno = " & False & " Order by " & _
                        "DtMovimento DESC, ChMovimento DESC", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then Exit Function

        If Not rstValor.EOF Then
            FunRetornaInDepreciavel = rstValor("InDepreciavel").Value
        End If

        rstValor.Close()

    End Function

    ''' <summary>
    ''' Current reduced class code: the newest non-reversed MovimentoClassificacao row on or before
    ''' the date, or 0 when there is none. funMontaConsultaCodigoPlacaPorUnidadeGestora applies a
    ''' similar rule in SQL for its class filter.
    ''' </summary>
    Public Function FunRetornaCdClasseReduzido(parCdItem As String, ByVal parDtReferencia As String) As Integer

        Dim rstClassificacao As DAORecordset = Nothing

        Dim pSQL As String

        pSQL = "Select Top 1 * from "
        FunRetornaCdClasseReduzido = 0

        pSQL = pSQL & "MovimentoClassificacao"

        pSQL = pSQL & " Where "
        pSQL = pSQL & "CdItem = " & parCdItem & " and "
        pSQL = pSQL & "DtMovimento <= " & supRetornaDataSQL(parDtReferencia) & " and "
        pSQL = pSQL & "InEstorno = " & False
        pSQL = pSQL & " Order by "
        pSQL = pSQL & "DtMovimento Desc,ChMovimento Desc"

        If Not supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstClassificacao) Then
            Exit Function
        End If

        If Not rstClassificacao.EOF Then
            FunRetornaCdClasseReduzido = rstClassificacao("CdClasseReduzido").Value
        End If

        rstClassificacao.Close()

    End Function

    ''' <summary>
    ''' Finds the DsCaminho registered for an exercise year by a linear scan of glbMtzIntegracaoPPCP
    ''' from index 1. When no entry matches, or when an error is raised while reading the array
    ''' bounds, control reaches Sair and the String result is Nothing, not an empty string.
    ''' </summary>
    Public Function funRetornaCaminhoCPODBCPorAno(parDtAno As Int16) As String

        Dim Item As Int16
        Dim Linha As Int16

        On Error GoTo Sair

        Linha = VB6ArrayMethods.UBound6(glbMtzIntegracaoPPCP, 1)

        ' Return inside the loop stops at the first match, so when a year appears twice the lower
        ' index wins.
        For Item = 1 To Linha
            If glbMtzIntegracaoPPCP(Item).AnoExercicio = parDtAno Then Return glbMtzIntegracaoPPCP(Item).DsCaminho
        Next

Sair:

    End Function

    ''' <summary>
    ''' Tells whether the item belongs to an inventory still open (dtFim Null). With a date later
    ''' than the default, it also matches when that date is before the latest dtFim among the
    ''' inventories that contain the item. The Boolean passes through CShort, so a match gives -1
    ''' and no match 0. After a failure the message is shown and the result is Nothing.
    ''' </summary>
    Public Function funBemEmInventario(ByVal parItem As Integer, Optional parDtMovimento As Date = #12/30/1899#) As Object

        Dim rstValor As DAORecordset = Nothing
        On Error GoTo Trata_Erro
        Dim pSQL As String
        pSQL = "SELECT Inventario.cdInventario FROM InventarioItem"
        pSQL = pSQL & " INNER JOIN Inventario"
        pSQL = pSQL & " ON Inventario.cdInventario = InventarioItem.cdInventario"
        pSQL = pSQL & " WHERE cdItem = " & parItem
        pSQL = pSQL & " AND dtFim is Null "

        ' SQL binds AND tighter than OR, so the appended text forms its own alternative (item
        ' match plus the date test), ORed with the open-inventory condition built above.
        If parDtMovimento > #12/30/1899# Then
            pSQL = pSQL & " OR InventarioItem.CdItem = " & parItem
            pSQL = pSQL & " AND " & supRetornaDataSQL(parDtMovimento) & "< (SELECT MAX (Inventario.dtFim)"
            pSQL = pSQL & "       FROM Inventario INNER JOIN InventarioItem "
            pSQL = pSQL & "       ON Inventario.cdInventario = InventarioItem.cdInventario"
            pSQL = pSQL & "       WHERE InventarioItem.cdItem = " & parItem & ")"
        End If

        If Not supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then GoTo Trata_Erro
        funBemEmInventario = CShort(Not rstValor.EOF)
        rstValor.Close()

        Exit Function
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    Public Enum enuTipoInicializacaoItem
        CdItem = 1
        ID_TIPOITEM = 2
    End Enum

    ''' <summary>
    ''' Opens the item lookup filtered by Unidade Gestora. For HLP_CODIGOPLACAPORUG it picks a title
    ''' from item kind and search mode, and sets columns, headers, widths and returned fields. It
    ''' builds glbSQL through funMontaConsultaCodigoPlacaPorUnidadeGestora and appends the ORDER BY;
    ''' any other parTabela leaves those globals as they were. The consultation is then opened
    ''' either way, with "SOMENTEPADRAO" for the combined kinds 4 and 5. The optional acquisition
    ''' dates default to #12/30/1899#, which the builder treats as no bound.
    ''' </summary>
    Public Sub funConsultaCodigoPlacaPorUnidadeGestoraNovo(ByVal parTabela As Int16, _
                                                      ByVal parTpItem As Int16, _
                                                      ByVal parTpPesquisa As Int16, _
                                                      ByVal parcdUG As Integer, _
                                                      Optional ByVal parItensCarregados As Boolean = True, _
                                                      Optional ByVal parDtReferencia As Date = #12/30/1899#, _
                                                      Optional ByVal parInBaixados As enumItemAtivoBaixado = enumItemAtivoBaixado.Ambos, _
                                                      Optional ByVal parCdClassificacao As Integer = 0, _
                                                      Optional ByVal parCdLocalizacao As Integer = 0, _
                                                      Optional ByVal parNrPlaca As String = "", _
                                                      Optional ByVal parInLocalizacoes As String = "", _
                                                           Optional pDtAquisicaoInicial As Date = #12/30/1899#, _
                                                           Optional pDtAquisicaoFinal As Date = #12/30/1899#, _
                                                           Optional ByVal parInClassificacoes As String = "", _
                                                           Optional ByVal parSomenteInContabil As Boolean = False)

        Try

            ' glbConnect is cleared for platform 1 and otherwise copied from the ODBC connection,
            ' before the lookup is opened.
            If glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = glbDataBaseODBC.Connect
            End If

            Select Case parTabela

                Case HLP_CODIGOPLACAPORUG

                    ' Titles exist for search modes 0 and 1 on every kind, but modes 2 (TCE/PR
                    ' code) and 3 (tombamento) have titles only for kind 0.
                    If parTpItem = 0 Then
                        If parTpPesquisa = 0 Then
                            glbTituloConsulta = "Item (Código)"
                        ElseIf parTpPesquisa = 1 Then
                            glbTituloConsulta = "Item (Placa)"
                        ElseIf parTpPesquisa = 2 Then
                            glbTituloConsulta = "Item (Código do TCE/PR)"
                        ElseIf parTpPesquisa = 3 Then
                            glbTituloConsulta = "Item (Tombamento)"
                        End If
                    ElseIf parTpItem = 1 Then
                        If parTpPesquisa = 0 Then
                            glbTituloConsulta = "Item Comodato (Código)"
                        ElseIf parTpPesquisa = 1 Then
                            glbTituloConsulta = "Item Comodato (Placa)"
                        End If
                    ElseIf parTpItem = 2 Then
                        If parTpPesquisa = 0 Then
                            glbTituloConsulta = "Item Alugado (Código)"
                        ElseIf parTpPesquisa = 1 Then
                            glbTituloConsulta = "Item Alugado (Placa)"
                        End If
                    ElseIf parTpItem = 5 Then
                        If parTpPesquisa = 0 Then
                            glbTituloConsulta = "Item Patrimonial / Comodato (Código)"
                        ElseIf parTpPesquisa = 1 Then
                            glbTituloConsulta = "Item Patrimonial / Comodato (Placa)"
                        End If
                    Else
                        If parTpPesquisa = 0 Then
                            glbTituloConsulta = "Todos (Código)"
                        ElseIf parTpPesquisa = 1 Then
                            glbTituloConsulta = "Todos (Placa)"
                        End If
                    End If

                    glbNomeTabela = ""

                    ' Entries in glbCampo are space separated and pair one-to-one with the
                    ' bracketed headers in glbNomeColunas. In modes 2 and 3 the widths string has
                    ' one entry fewer than the columns, leaving the status column without a width.
                    If parTpPesquisa = 2 Then
                        glbCampo = "cdUnidadeGestora" & _
                                   " cdItem" & _
                                   " cdBemTCEPR" & _
                                   " @dsReduzida" & _
                                   " stItem"
                        glbNomeColunas = "[UG] [Código] [Código do TCE/PR] [Descrição Reduzida] [Situação]"
                        glbTamanhoColunas = "10 10 17 35"
                    ElseIf parTpPesquisa = 3 Then
                        glbCampo = "cdUnidadeGestora" & _
                                   " cdItem" & _
                                   " nrTombamento" & _
                                   " @dsReduzida" & _
                                   " stItem"
                        glbNomeColunas = "[UG] [Código] [Tombamento] [Descrição Reduzida] [Situação]"
                        glbTamanhoColunas = "10 10 17 35"
                    Else
                        If glbInSIMAMPR Then
                            glbCampo = "cdUnidadeGestora" & _
                                       " cdItem" & _
                                       " nrPlaca" & _
                                       " cdBemTCEPR" & _
                                       " @dsReduzida" & _
                                       " stItem"
                            glbNomeColunas = "[UG] [Código] [Placa] [Código do TCE/PR] [Descrição Reduzida] [Situação]"
                            glbTamanhoColunas = "10 10 15 17 35 10"
                        Else
                            glbCampo = "cdUnidadeGestora" & _
                                       " cdItem" & _
                                       " nrPlaca" & _
                                       " @dsReduzida" & _
                                       " stItem"
                            glbNomeColunas = "[UG] [Código] [Placa] [Descrição Reduzida] [Situação]"
                            glbTamanhoColunas = "10 10 15 35 10"
                        End If
                    End If

                    ' For modes 0 to 3, glbRetorno names cdItem first and then the key of the
                    ' search mode; for example, mode 1 returns cdItem and nrPlaca.
                    If parTpPesquisa = 0 Then
                        glbRetorno = "cdItem cdItem"
                    ElseIf parTpPesquisa = 1 Then
                        glbRetorno = "cdItem nrPlaca"
                    ElseIf parTpPesquisa = 2 Then
                        glbRetorno = "cdItem cdBemTCEPR"
                    ElseIf parTpPesquisa = 3 Then
                        glbRetorno = "cdItem nrTombamento"
                    End If

                    ' Kinds 4 and 5 wrap per-table SELECTs in a derived table aliased I: kind 5
                    ' unions Item and ItemComodato, and kind 4 adds ItemAlugado. The shared alias
                    ' lets the later clauses use I.* names in both shapes.
                    If parTpItem = 4 Or parTpItem = 5 Then
                        glbSQL = "Select * from ("
                        glbSQL = glbSQL & funMontaConsultaCodigoPlacaPorUnidadeGestora("Item", parTpItem, parTpPesquisa, parcdUG, parItensCarregados, parDtReferencia, parInBaixados, parCdClassificacao, parCdLocalizacao, parNrPlaca, parInLocalizacoes, pDtAquisicaoInicial, pDtAquisicaoFinal, parInClassificacoes, parSomenteInContabil)
                        glbSQL = glbSQL & " UNION ALL "
                        glbSQL = glbSQL & funMontaConsultaCodigoPlacaPorUnidadeGestora("ItemComodato", parTpItem, parTpPesquisa, parcdUG, parItensCarregados, parDtReferencia, parInBaixados, parCdClassificacao, parCdLocalizacao, parNrPlaca, parInLocalizacoes, pDtAquisicaoInicial, pDtAquisicaoFinal, parInClassificacoes, parSomenteInContabil)
                        If parTpItem = 4 Then
                            glbSQL = glbSQL & " UNION ALL "
                            glbSQL = glbSQL & funMontaConsultaCodigoPlacaPorUnidadeGestora("ItemAlugado", parTpItem, parTpPesquisa, parcdUG, parItensCarregados, parDtReferencia, parInBaixados, parCdClassificacao, parCdLocalizacao, parNrPlaca, parInLocalizacoes, pDtAquisicaoInicial, pDtAquisicaoFinal, parInClassificacoes, parSomenteInContabil)
                        End If
                        glbSQL = glbSQL & ") as I "
                    Else
                        ' Single-kind path: 0 maps to Item, 1 to ItemComodato and any other value
                        ' to ItemAlugado; the builder aliases that table as I, which the later
                        ' clauses rely on.
                        glbSQL = funMontaConsultaCodigoPlacaPorUnidadeGestora(IIf(parTpItem = 0, "Item", IIf(parTpItem = 1, "ItemComodato", "ItemAlugado")), parTpItem, parTpPesquisa, parcdUG, _
                                                                          parItensCarregados, parDtReferencia, parInBaixados, parCdClassificacao, parCdLocalizacao, parNrPlaca, parInLocalizacoes, pDtAquisicaoInicial, pDtAquisicaoFinal, parInClassificacoes, parSomenteInContabil)
                    End If

                    ' The builder's text already ends inside a WHERE clause, so a single table
                    ' continues with ' and ', while the wrapped union has no WHERE of its own and
                    ' needs ' Where '. The '@' marker after I.dsReduzida is added only when items
                    ' are not preloaded.
                    If Not parItensCarregados Then
                        If parTpItem = 4 Or parTpItem = 5 Then
                            glbSQL = glbSQL & " Where "
                        Else
                            glbSQL = glbSQL & " and "
                        End If
                        glbSQL = glbSQL & "I.dsReduzida @"
                    End If

                    ' Rows are ordered by description, then by the key of the search mode. Plates
                    ' are ordered through funFormatNrPlaca, so they compare padded or numerically
                    ' depending on platform and glbTpPlaca. Tombamento sorts by its number, and
                    ' modes 0 and 2 sort by cdItem.
                    glbSQL = glbSQL & " ORDER BY I.dsReduzida, "

                    If parTpPesquisa = 1 Then
                        glbSQL = glbSQL & funFormatNrPlaca("I.nrPlaca", "", "")
                    ElseIf parTpPesquisa = 3 Then
                        glbSQL = glbSQL & " I.nrTombamento"
                    Else
                        glbSQL = glbSQL & " I.cdItem"
                    End If

                    frmConsultaTabela.Width = 10000

            End Select

            ' This call runs after the Select Case for every parTabela, so all lookup globals must
            ' be complete before it.
            If parTpItem = 4 Or parTpItem = 5 Then
                supConsultaTabela("SOMENTEPADRAO", Nothing)
            Else
                supConsultaTabela("", Nothing)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub


    ''' <summary>
    ''' Builds one SELECT over the given item table for the UG lookup. Each row is joined to its UG
    ''' through UNIDADEGESTORAxLOCALIZACAO and kept only if the current user (glbCdUsuario) has
    ''' permission -1 on that UG. The string ends inside the WHERE clause with no ORDER BY, so the
    ''' caller can append more conditions with 'and' or place it inside a union.
    ''' </summary>
    Private Function funMontaConsultaCodigoPlacaPorUnidadeGestora(ByVal parTabela As String, _
                                                 ByVal parTpItem As Int16, _
                                                 ByVal parTpPesquisa As Int16, _
                                                 ByVal parcdUG As Integer, _
                                                 ByVal parItensCarregados As Boolean, _
                                                 ByVal parDtReferencia As String, _
                                                 ByVal parInBaixados As enumItemAtivoBaixado, _
                                                 ByVal parCdClassificacao As Integer, _
                                                 ByVal parCdLocalizacao As Integer, _
                                                 Optional ByVal parNrPlaca As String = "", _
                                                 Optional ByVal parInLocalizacoes As String = "", _
                                                Optional parDtAquisicaoInicial As Date = #12/30/1899#, _
                                                Optional parDtAquisicaoFinal As Date = #12/30/1899#, _
                                                  Optional ByVal parInClassificacoes As String = "", _
                                                 Optional ByVal parSomenteInContabil As Boolean = False) As String

        ' The UG code is zero padded to four characters: code 7 becomes '0000' + '7' = '00007',
        ' and RIGHT(..., 4) keeps '0007'.
        Dim sSql As String = "SELECT RIGHT('0000' + CAST(UG.cdUnidadeGestora as VARCHAR(4)),4) AS cdUnidadeGestora, I.cdItem, I.nrPlaca, I.dsReduzida"
        sSql &= " , I.cdBemTCEPR"

        ' nrTombamento is selected only for kind 0; for kinds 4 and 5 the caller passes 4 or 5
        ' here, so every UNION ALL branch has the same column list.
        If parTpItem = 0 Then
            sSql &= " , I.nrTombamento"
        End If

        sSql &= " , (Case When I.StItem = 'N' then 'Ativo' Else 'Baixado' End) as StItem"
        sSql &= " FROM " & parTabela & " I"
        sSql &= " INNER JOIN UNIDADEGESTORAxLOCALIZACAO UG ON UG.cdLocalizacao = I.cdLocalizacao"
        sSql &= " INNER JOIN PERMISSAOUSUARIOxUG P ON UG.cdUnidadeGestora = P.cdUnidadeGestora"
        sSql &= " WHERE P.InPossuiPermissao = -1 AND P.cdUsuario = " & glbCdUsuario

        ' A code below 9990 restricts rows to that UG; a consolidated code adds no UG condition,
        ' so every UG the user may access appears.
        If parcdUG < 9990 Then
            sSql &= " AND UG.cdUnidadeGestora = " & parcdUG
        End If

        ' Plate, TCE/PR and tombamento searches drop rows whose searched key is an empty string.
        If parTpPesquisa = 1 Then
            sSql &= " AND I.NrPlaca <> ''"
        ElseIf parTpPesquisa = 2 Then
            sSql &= " AND I.cdBemTCEPR <> ''"
        ElseIf parTpPesquisa = 3 Then
            sSql &= " AND I.nrtombamento <> ''"
        End If

        ' Keeps the location-to-UG link whose DtVigencia equals the most recent Localizacao
        ' vigência on or before the reference date, so each item appears under the UG its location
        ' belonged to at that date.
        sSql &= " AND UG.DtVigencia = (Select Max(DtVigencia) from Localizacao Where "
        sSql &= "                             UG.CdLocalizacao = Localizacao.CdLocalReduzido and "
        sSql &= "                             Localizacao.DtVigencia <= " & supRetornaDataSQL(parDtReferencia) & ")"

        If parInBaixados = enumItemAtivoBaixado.SomenteAtivo Then
            sSql &= " AND I.stItem = 'N'"
        ElseIf parInBaixados = enumItemAtivoBaixado.Somentebaixado Then
            sSql &= " AND I.stItem = 'B'"
        End If

        If parCdClassificacao > 0 Then
            sSql &= " AND I.cdClassificacao = " & parCdClassificacao
        End If

        If parCdLocalizacao > 0 Then
            sSql &= " AND I.cdLocalizacao = " & parCdLocalizacao
        End If

        ' parInLocalizacoes follows IN directly, so it must arrive with its own parentheses, e.g.
        ' '(3,8)'; parInClassificacoes below is wrapped by the code and arrives without them.
        If parInLocalizacoes <> "" Then
            sSql &= " AND I.cdLocalizacao IN " & parInLocalizacoes
        End If

        ' The plate goes through fugAjustaCampoSQL as a string value; because of the Trim, a blank
        ' or whitespace-only plate adds no condition.
        If VB6Methods.Len6(Trim(parNrPlaca)) > 0 Then
            sSql &= " AND I.nrPlaca = " & modXLIB.fugAjustaCampoSQL(parNrPlaca, SULibrary.enuContainerDataType.gcdtTypeString, False)
        End If

        ' #12/30/1899# is the 'no date' value for both acquisition bounds; a given bound is
        ' inclusive.
        If parDtAquisicaoInicial <> #12/30/1899# Then
            sSql &= " AND I.dtAquisicao >= " & modXLIB.fugAjustaCampoSQL(parDtAquisicaoInicial, SULibrary.enuContainerDataType.gcdtTypeDateTime, False)
        End If

        If parDtAquisicaoFinal <> #12/30/1899# Then
            sSql &= " AND I.dtAquisicao <= " & modXLIB.fugAjustaCampoSQL(parDtAquisicaoFinal, SULibrary.enuContainerDataType.gcdtTypeDateTime, False)
        End If

        ' Keeps only items whose InContabil flag is -1 in the MOVIMENTOINCONTABIL row with the
        ' highest chMovimento dated on or before the reference date.
        If parSomenteInContabil Then
            sSql &= " AND (SELECT inContabil FROM MOVIMENTOINCONTABIL T1"
            sSql &= "       WHERE T1.cditem = I.cdItem "
            sSql &= "         and T1.chMovimento = (SELECT MAX(chMovimento) FROM MOVIMENTOINCONTABIL"
            sSql &= "                              WHERE cdItem = T1.cdItem"
            sSql &= "                                AND dtMovimento <= " & modXLIB.fugAjustaCampoSQL(parDtReferencia, SULibrary.enuContainerDataType.gcdtTypeDateTime, False) & ")) = -1"
        End If

        ' Tests the class the item had at the reference date. Among MovimentoClassificacao rows
        ' not yet reversed by then, it takes the latest DtMovimento on or before the date, then
        ' the highest ChMovimento on that date, and checks that row's CdClasseReduzido against the
        ' list.
        If parInClassificacoes <> "" Then
            sSql &= "   and (Select CdClasseReduzido from MovimentoClassificacao T1 Where "
            sSql &= "               T1.CdItem = I.CdItem and "
            sSql &= "               T1.ChMovimento = (Select Max(ChMovimento) from MovimentoClassificacao T2 Where "
            sSql &= "                                        T2.CdItem = T1.CdItem and "
            sSql &= "                                       (T2.DtEstorno is Null or T2.DtEstorno > " & supRetornaDataSQL(parDtReferencia) & ") and "
            sSql &= "                                        T2.DtMovimento = (Select Max(T3.DtMovimento) from MovimentoClassificacao T3 Where "
            sSql &= "                                                                     T3.CdItem = I.CdItem and  "
            sSql &= "                                                                    (T3.DtEstorno is Null or T2.DtEstorno > " & supRetornaDataSQL(parDtReferencia) & ") and "
            sSql &= "                                                                     T3.DtMovimento <= " & supRetornaDataSQL(parDtReferencia) & "))) in (" & parInClassificacoes & ")"
        End If

        Return sSql

    End Function

    ''' <summary>
    ''' Returns an SQL fragment for the plate column pCampoTabela, shaped by glbPlataforma and
    ''' glbTpPlaca. With an empty pComparacao it returns only the column expression, as used in
    ''' ORDER BY. BETWEEN splits pConteudo at ';' into two bounds, and any other operator compares
    ''' with pConteudo. Literals are wrapped in double quotes. After an exception the message is
    ''' shown and the result is an empty string.
    ''' </summary>
    Public Function funFormatNrPlaca(ByVal pCampoTabela As String, ByVal pComparacao As String, ByVal pConteudo As String) As String

        Dim pSql As String = ""

        Try
            funFormatNrPlaca = ""

            If Not pComparacao = "" Then
                ' For BETWEEN, pConteudo must contain ';'. Example: with '15;200', InStr finds ';'
                ' at 3, so Left gives '15' and Right(…, 6 - 3) gives '200'. In padded form these
                ' become '000000000015' and '000000000200'.
                If UCase(pComparacao) = "BETWEEN" Then
                    ' Platform 1 always formats the column to twelve digits with FORMAT$, whatever
                    ' glbTpPlaca holds, so plates of either type compare as zero-padded strings.
                    If glbPlataforma = 1 Then

                        pSql = " FORMAT$(" & pCampoTabela & ",""000000000000"")"
                        pSql = pSql & " BETWEEN """ & VB6Methods.Format6(Left(pConteudo, InStr(pConteudo, ";") - 1), "000000000000", 0, 0) & """"
                        pSql = pSql & " AND """ & VB6Methods.Format6(Right(pConteudo, VB6Methods.Len6(pConteudo) - InStr(pConteudo, ";")), "000000000000", 0, 0) & """"

                    ElseIf glbPlataforma = 2 Then

                        ' Numeric plates are cast and compared with padded literals; other plate
                        ' types compare the raw column with the bounds exactly as given.
                        If glbTpPlaca = "N" Then
                            pSql = " CAST(" & pCampoTabela & " AS FLOAT(12))"
                            pSql = pSql & " BETWEEN """ & VB6Methods.Format6(Left(pConteudo, InStr(pConteudo, ";") - 1), "000000000000", 0, 0) & """"
                            pSql = pSql & " AND """ & VB6Methods.Format6(Right(pConteudo, VB6Methods.Len6(pConteudo) - InStr(pConteudo, ";")), "000000000000", 0, 0) & """"
                        Else
                            pSql = " " & pCampoTabela
                            pSql = pSql & " BETWEEN """ & Left(pConteudo, InStr(pConteudo, ";") - 1) & """"
                            pSql = pSql & " AND """ & Right(pConteudo, VB6Methods.Len6(pConteudo) - InStr(pConteudo, ";")) & """"
                        End If

                    Else

                        If glbTpPlaca = "N" Then
                            ' The remaining platforms use TO_NUMBER for numeric plates, and the
                            ' bounds are still padded to twelve digits before being quoted.
                            pSql = " TO_NUMBER(" & pCampoTabela & " )"
                            pSql = pSql & " BETWEEN """ & VB6Methods.Format6(Left(pConteudo, InStr(pConteudo, ";") - 1), "000000000000", 0, 0) & """"
                            pSql = pSql & " AND """ & VB6Methods.Format6(Right(pConteudo, VB6Methods.Len6(pConteudo) - InStr(pConteudo, ";")), "000000000000", 0, 0) & """"
                        Else
                            pSql = " " & pCampoTabela
                            pSql = pSql & " BETWEEN """ & Left(pConteudo, InStr(pConteudo, ";") - 1) & """"
                            pSql = pSql & " AND """ & Right(pConteudo, VB6Methods.Len6(pConteudo) - InStr(pConteudo, ";")) & """"
                        End If

                    End If
                Else
                    ' Single-operator form: pComparacao sits between the column expression and the
                    ' literal, e.g. '=' or '>='.
                    If glbPlataforma = 1 Then
                        pSql = " FORMAT$(" & pCampoTabela & ",""000000000000"") " & pComparacao & " """ & VB6Methods.Format6(pConteudo, "000000000000", 0, 0) & """"
                    ElseIf glbPlataforma = 2 Then
                        If glbTpPlaca = "N" Then
                            pSql = " CAST(" & pCampoTabela & " AS FLOAT(12)) " & pComparacao & """" & VB6Methods.Format6(pConteudo, "000000000000", 0, 0) & """"
                        Else
                            pSql = " " & pCampoTabela & " " & pComparacao & " """ & pConteudo & """"
                        End If
                    Else
                        If glbTpPlaca = "N" Then
                            pSql = " TO_NUMBER(" & pCampoTabela & " ) " & pComparacao & " """ & VB6Methods.Format6(pConteudo, "000000000000", 0, 0) & """"
                        Else
                            pSql = " " & pCampoTabela & " " & pComparacao & " """ & pConteudo & """"
                        End If
                    End If
                End If
            Else
                ' No comparison given: only the normalized column expression is returned, as used
                ' by the lookup's ORDER BY.
                If glbPlataforma = 1 Then
                    pSql = " FORMAT$(" & pCampoTabela & ",""000000000000"")"
                ElseIf glbPlataforma = 2 Then
                    If glbTpPlaca = "N" Then
                        pSql = " CAST(" & pCampoTabela & " AS FLOAT(12))"
                    Else
                        pSql = " " & pCampoTabela
                    End If
                Else
                    If glbTpPlaca = "N" Then
                        pSql = " TO_NUMBER(" & pCampoTabela & " )"
                    Else
                        pSql = " " & pCampoTabela
                    End If
                End If
            End If

            funFormatNrPlaca = pSql

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Latest date recorded for the item across fourteen tables, including movements, plate
    ''' changes, situations (by DtSituacao), cessions, leases and the attribute movement tables.
    ''' Each inner SELECT yields one maximum, and the outer Max takes the largest. Returns Null6 if
    ''' the query fails. If no table has a row for the item, SQL Max yields Null and that is
    ''' returned.
    ''' </summary>
    Public Function FunRetornaDtUltimoMovimentoItem(parCdItem As String) As Object

        Dim rstMovimento As DAORecordset = Nothing

        Dim pSQL As String = ""

        FunRetornaDtUltimoMovimentoItem = VB6VariantMethods.Null6

        pSQL &= "Select Max(M.DtUltMovimento) as DtUltMovimento from ("
        ' Reversed rows are excluded only where InEstorno is filtered: Movimento and seven
        ' attribute tables. Plate, situation, cession, lease, TCE/PR type and InContabil dates
        ' count as they are.
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from Movimento Where Cditem = " & parCdItem & " and InEstorno = " & False
        pSQL &= " Union "
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from MovimentoPlaca Where CdItem = " & parCdItem
        pSQL &= " Union "
        pSQL &= "Select Max(DtSituacao) as DtUltMovimento from ItemSituacao Where CdItem = " & parCdItem
        pSQL &= " Union "
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from MovimentoCedencia Where CdItem = " & parCdItem
        pSQL &= " Union "
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from MovimentoClassificacao Where CdItem = " & parCdItem & " and InEstorno = " & False
        pSQL &= " Union "
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from MovimentoLocacao Where CdItem = " & parCdItem
        pSQL &= " Union "
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from AlteracaoTipoContabilTCEPR Where CdItem = " & parCdItem
        pSQL &= " Union "
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from MovimentoEstadoConservacao Where CdItem = " & parCdItem & " and InEstorno = " & False
        pSQL &= " Union "
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from MovimentoInContabil Where CdItem = " & parCdItem
        pSQL &= " Union "
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from MovimentoInDepreciavel Where CdItem = " & parCdItem & " and InEstorno = " & False
        pSQL &= " Union "
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from MovimentoMetodoDepreciacao Where CdItem = " & parCdItem & " and InEstorno = " & False
        pSQL &= " Union "
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from MovimentoVidaUtil Where CdItem = " & parCdItem & "  and InEstorno = " & False
        pSQL &= " Union "
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from MovimentoUnidadeMedida Where CdItem = " & parCdItem & " and InEstorno = " & False
        pSQL &= " Union "
        pSQL &= "Select Max(DtMovimento) as DtUltMovimento from MovimentoVlResidual Where CdItem = " & parCdItem & " and InEstorno = " & False
        pSQL &= ") as M"

        If Not supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstMovimento) Then
            Exit Function
        End If

        FunRetornaDtUltimoMovimentoItem = rstMovimento("DtUltMovimento").Value

        rstMovimento.Close()

    End Function

    ''' <summary>
    ''' True when the item has any non-reversed record dated after parDtMovimento in Movimento or
    ''' MovimentoComodato (type 'E' ignored), MovimentoDepreciacao, MovimentoVlComplementar or
    ''' MovimentoClassificacao. parDtMovimento is concatenated raw, so it must already be an SQL
    ''' date literal. False when there are no rows, the query fails or an exception is caught.
    ''' </summary>
    Public Function funVerificaUltimoMovimento(ByVal parCdItem As Integer, ByVal parDtMovimento As String) As Boolean

        Dim rstUltimoMovimento As DAORecordset = Nothing
        funVerificaUltimoMovimento = False

        Try

            If Not supCreateRecordset("SELECT DtMovimento FROM Movimento" & _
                                  " WHERE" & _
                                  " CdItem = " & parCdItem & _
                                  " AND DtMovimento > " & parDtMovimento & _
                                  " AND inTipoMovimento <> 'E'" & _
                                  " AND InEstorno = " & False & _
                                  " UNION" & _
                                  " SELECT DtMovimento FROM MOVIMENTOCOMODATO" & _
                                  " WHERE" & _
                                  " CdItem = " & parCdItem & _
                                  " AND DtMovimento > " & parDtMovimento & _
                                  " AND inTipoMovimento <> 'E'" & _
                                  " AND InEstorno = " & False & _
                                  " UNION" & _
                                  " SELECT DtMovimento FROM MovimentoDepreciacao" & _
                                  " WHERE" & _
                                  " CdItem = " & parCdItem & _
                                  " AND DtMovimento > " & parDtMovimento & _
                                  " AND InEstorno = " & False & _
                                  " UNION" & _
                                  " SELECT DtMovimento FROM MovimentoVlComplementar" & _
                                  " WHERE" & _
                                  " CdItem = " & parCdItem & _
                                  " AND DtMovimento > " & parDtMovimento & _
                                  " AND InEstorno = " & False & _
                                  " UNION" & _
                                  " SELECT DtMovimento FROM MovimentoClassificacao" & _
                                  " WHERE" & _
                                  " CdItem = " & parCdItem & _
                                  " AND DtMovimento > " & parDtMovimento & _
                                  " AND InEstorno = " & False, _
                                  0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, _
                                  rstUltimoMovimento) Then Exit Function
            ' Only existence matters: one row is enough, and the recordset is closed before
            ' returning True.
            If Not rstUltimoMovimento.EOF Then
                rstUltimoMovimento.Close()
                funVerificaUltimoMovimento = True
                Exit Function
            End If

            rstUltimoMovimento.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Looks up the contábil account mapped to a reduced class for an exercise year. Both string
    ''' arguments go into the SQL unquoted, so they must be numeric text. Returns the first row's
    ''' CdContaContabil, or 0.
    ''' </summary>
    Public Function FunRetornaCdContaContabilClassificacao(parAnoExercicioContabil As String, parCdClasseReduzido As String) As Integer

        Dim rstValor As DAORecordset = Nothing

        Dim pSQL As String

        pSQL = "Select CdContaContabil from ClassificacaoXContaContabil"

        FunRetornaCdContaContabilClassificacao = 0

        If Not supCreateRecordset(pSQL & " Where " & _
                        "AnoExercicioContabil = " & parAnoExercicioContabil & " and " & _
                        "CdClasseReduzido = " & parCdClasseReduzido, _
                        0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then Exit Function

        If Not rstValor.EOF Then
            FunRetornaCdContaContabilClassificacao = rstValor("CdContaContabil").Value
        End If

        rstValor.Close()

    End Function

    ''' <summary>
    ''' Next number for a column as MAX(pCampo) + 1: a highest value of 41 gives 42, and an empty
    ''' table (MAX is Null) gives 1. The initial 1 is also the result after a failed query or an
    ''' exception.
    ''' </summary>
    Public Function funProcuraProximoMvt(ByVal pTabela As String, ByVal pCampo As String, Optional ByVal pBloqueiaTabela As Object = False) As Integer

        Dim rstValor As DAORecordset = Nothing
        Dim pSQL As String

        funProcuraProximoMvt = 1

        Try
            pSQL = "SELECT MAX(" & pCampo & ") AS PROXIMO FROM " & pTabela

            ' When asked, the TABLOCKX table hint follows the table name so the maximum is read
            ' under an exclusive table lock; pBloqueiaTabela is an Object compared with True.
            If pBloqueiaTabela = True Then
                pSQL = pSQL & " (TABLOCKX)"
            End If

            If Not supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then
                Exit Function
            End If

            If IsNull(rstValor("Proximo").Value) Then
                funProcuraProximoMvt = 1
            Else
                funProcuraProximoMvt = rstValor("Proximo").Value + 1
            End If

            rstValor.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' True only when the exercise year is at least glbAnoNBCASP and glbNBCASPAtivo is True. In
    ''' VB.NET Not binds more loosely than =, so 'Not glbNBCASPAtivo = False' reads as Not
    ''' (glbNBCASPAtivo = False).
    ''' </summary>
    Public Function fugNBCaspAtivo(parAnoExercicio As Int16) As Boolean

        fugNBCaspAtivo = False

        If parAnoExercicio >= glbAnoNBCASP And Not glbNBCASPAtivo = False Then
            fugNBCaspAtivo = True
        End If

    End Function

    ''' <summary>
    ''' Opens the Unidade Gestora lookup. Without a date (at or before the #12/30/1899# default),
    ''' each UG appears once as its latest vigência row. With a date, the plain table is queried and
    ''' each UG is pinned to the vigência in force at that date. Only UGs the current user may
    ''' access are listed, with consolidated codes shown or hidden by parMostraConsolidadas.
    ''' </summary>
    Public Function funConsultaUnidadeGestora(parMostraDesativadas As Boolean, _
                                            parMostraConsolidadas As Boolean, _
                                            parDtVigencia As Date) As Object

        Try

            If glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = glbDataBaseODBC.Connect
            End If

            glbTituloConsulta = "Unidade Gestora"
            glbNomeTabela = "UnidadeGestora"
            glbCampo = "cdUnidadeGestora @dsUnidadegestora dtVigencia"
            glbNomeColunas = "[Código] [Descrição] [A partir De]"
            glbTamanhoColunas = "[9] [40] [12]"
            glbRetorno = "cdUnidadeGestora"

            glbSQL = "Select RIGHT('0000' + CAST(UnidadeGestora.cdUnidadeGestora as VARCHAR(4)),4) AS cdUnidadeGestora, "
            glbSQL &= " UnidadeGestora.dsUnidadegestora, UnidadeGestora.dtVigencia"
            glbSQL &= " FROM "
            ' The derived table UGAtual gives each UG code its maximum dtVigencia, and joining
            ' back on code and date keeps just that row. When deactivated UGs are hidden, the
            ' maximum is taken over active rows only.
            If parDtVigencia <= #12/30/1899# Then
                glbSQL &= "       (SELECT UG0.cdUnidadeGestora , MAX ( UG0.dtVigencia ) dtVigencia"
                glbSQL &= "       FROM UNIDADEGESTORA UG0"
                If parMostraDesativadas = False Then
                    glbSQL &= "       WHERE UG0.IdSituacao = 0"
                End If
                glbSQL &= "       GROUP BY UG0.cdUnidadeGestora"
                glbSQL &= "       ) UGAtual"
                glbSQL &= " INNER JOIN UNIDADEGESTORA UnidadeGestora"
                glbSQL &= " ON UnidadeGestora.cdUnidadeGestora = UGAtual.cdUnidadeGestora"
                glbSQL &= " AND UnidadeGestora.dtVigencia = UGAtual.dtVigencia"
            Else
                glbSQL &= " UNIDADEGESTORA"
            End If

            ' The permission test and the consolidated clause share one pair of parentheses. With
            ' consolidated UGs hidden it reads (permitted AND code < 9990); with them shown,
            ' (permitted OR code >= 9990), so consolidated UGs appear even without a permission
            ' row.
            glbSQL &= " WHERE (EXISTS (SELECT cdUnidadeGestora from PERMISSAOUSUARIOxUG "
            glbSQL &= "               WHERE PERMISSAOUSUARIOxUG.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora AND "
            glbSQL = glbSQL & "               PERMISSAOUSUARIOxUG.cdUsuario = " & glbCdUsuario & " AND PERMISSAOUSUARIOxUG.inPossuiPermissao = -1)"
            If parMostraConsolidadas = False Then
                glbSQL &= " AND UnidadeGestora.cdUnidadeGestora < 9990 )"
            Else
                glbSQL &= " OR UnidadeGestora.cdUnidadeGestora >= 9990 )"
            End If

            ' Picks the vigência in force at parDtVigencia: the most recent row dated on or before
            ' it, or the UG's earliest row when none is. Example: with rows at vigências A < B, a
            ' date between them selects A, and a date before A still selects A.
            If parDtVigencia > #12/30/1899# Then
                glbSQL &= " AND UNIDADEGESTORA.dtVigencia = (SELECT (CASE WHEN"
                glbSQL &= "                                             (SELECT COUNT(*) AS ExisteUG FROM UNIDADEGESTORA UG2"
                glbSQL &= "                                             WHERE UG2.cdUnidadeGestora = UNIDADEGESTORA.cdUnidadeGestora"
                glbSQL = glbSQL & "                                             AND UG2.dtVigencia <= " & supRetornaDataSQL(parDtVigencia) & ") > 0 THEN ("
                glbSQL &= "                                                 SELECT TOP 1 UG2.dtVigencia FROM UNIDADEGESTORA UG2"
                glbSQL &= "                                                 Where UG2.cdUnidadeGestora = UNIDADEGESTORA.cdUnidadeGestora"
                glbSQL = glbSQL & "                                                 AND UG2.dtVigencia <= " & supRetornaDataSQL(parDtVigencia)
                If parMostraDesativadas = False Then
                    glbSQL &= "                AND UG2.IdSituacao = 0 "
                End If
                glbSQL &= "                                                 ORDER BY UG2.dtVigencia DESC)"
                glbSQL &= "                                         ELSE"
                glbSQL &= "                                             (SELECT TOP 1 UG3.dtVigencia FROM UNIDADEGESTORA UG3"
                glbSQL &= "                                             WHERE UG3.cdUnidadeGestora = UNIDADEGESTORA.cdUnidadeGestora"
                If parMostraDesativadas = False Then
                    glbSQL &= "              AND UG3.IdSituacao = 0 "
                End If
                glbSQL &= "                                             ORDER BY UG3.dtVigencia ASC)"
                glbSQL &= "                                         END) AS DTVIGENCIA)"
            End If
            ' Applied to the outer row as well, so a deactivated row is excluded even where the
            ' derived table or subquery would have chosen it.
            If parMostraDesativadas = False Then
                glbSQL &= " AND UnidadeGestora.IdSituacao = 0 "
            End If
            glbSQL &= " ORDER BY UnidadeGestora.dsUnidadegestora"

            supConsultaTabela("", Nothing)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Validates the UG field on exit and fills in its description. An empty field takes the
    ''' funRetornaUGConsolidada code, checked for activity, when consolidated UGs are allowed;
    ''' otherwise it shows a mandatory-field message. A typed code must pass the permission check,
    ''' then the active check, then the &lt; 9990 rule when consolidated UGs are not allowed. On
    ''' success the description is loaded for parAno and the field is disabled; any failure returns
    ''' False without disabling it.
    ''' </summary>
    Public Function funTrataSaidaCampoUG(parUg As SUControls.ISUMask, parPermiteConsolidada As Boolean, Optional parAno As Date = #12/30/1899#) As Boolean

        Try

            funTrataSaidaCampoUG = False

            If parUg.Text = "" And parPermiteConsolidada = True Then

                Dim pCdUGConsolidada As Int16
                pCdUGConsolidada = funRetornaUGConsolidada()

                ' -1 is what funRetornaUGConsolidada returns when no consolidated UG exists or its
                ' query fails.
                If pCdUGConsolidada = -1 Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    Exit Function
                Else
                    parUg.Text = pCdUGConsolidada
                End If

                ' The filled-in consolidated code skips fugValidaPermissaoUG, which would only
                ' have checked that it exists, since codes of 9990 and up bypass the permission
                ' table there.
                If Not fugValidaUGAtiva(parUg.Text, True) Then
                    Exit Function
                End If

            ElseIf parUg.Text = "" And parPermiteConsolidada = False Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Exit Function
            ElseIf Not fugValidaPermissaoUG(glbCdUsuario, parUg.Text, True) Then
                Exit Function
            ElseIf Not fugValidaUGAtiva(parUg.Text, True) Then
                Exit Function
            ElseIf Val(parUg.Text) >= 9990 And parPermiteConsolidada = False Then
                supSMsgBox("Não é permitido informar uma Unidade Gestora consolidada para Movimentações.", vbExclamation)
                Exit Function

            End If

            parUg.Description = FunRetornaDsUnidadeGestora(parUg.Text, True, parAno)
            parUg.Enabled = False

            funTrataSaidaCampoUG = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            funTrataSaidaCampoUG = False
        End Try

    End Function

    ''' <summary>
    ''' Classifies an item by code, or by plate when Val of the code is 0 or less (an empty code
    ''' gives Val 0). It returns 0 if the item is in Item, 1 if in ItemComodato, and 2 otherwise.
    ''' Kind 2 is inferred without reading ItemAlugado, so an item found in neither table still
    ''' yields 2. -1 comes back only when one of the queries cannot be opened.
    ''' </summary>
    Public Function FunRetornaTipoItem(Optional parCdItem As String = "", Optional parNrPlaca As String = "") As Int32

        Dim rstValor As DAORecordset = Nothing

        Dim pSQL As String

        FunRetornaTipoItem = -1

        pSQL = "Select CdItem from Item Where "
        ' Se Item encontrou um registro retorna 0
        If Val(parCdItem) > 0 Then
            pSQL = pSQL & " CdItem = " & parCdItem
        Else
            ' The plate is compared as a double-quoted literal; supDuplicaAspas first doubles any
            ' quotes inside it.
            pSQL = pSQL & " NrPlaca = " & """" & supDuplicaAspas(parNrPlaca) & """"
        End If

        If Not supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then Exit Function

        If Not rstValor.EOF Then
            rstValor.Close()
            FunRetornaTipoItem = 0
            Exit Function
        End If

        rstValor.Close()

        pSQL = "Select CdItem from ItemComodato Where "

        If Val(parCdItem) > 0 Then

            pSQL = pSQL & " CdItem = " & parCdItem
        Else
            pSQL = pSQL & " NrPlaca = " & """" & supDuplicaAspas(parNrPlaca) & """"
        End If

        If Not supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then Exit Function

        If Not rstValor.EOF Then
            FunRetornaTipoItem = 1
        Else
            FunRetornaTipoItem = 2
        End If

        rstValor.Close()

    End Function

    ''' <summary>
    ''' Highest UG code at or above 9990, read from its newest vigência row. Returns -1 when there
    ''' is none, the query fails or an exception is caught.
    ''' </summary>
    Public Function funRetornaUGConsolidada() As Int16

        Dim rstValor As DAORecordset = Nothing

        funRetornaUGConsolidada = -1

        Try

            If Not supCreateRecordset("SELECT TOP 1 cdUnidadeGestora" & _
                                        " FROM UNIDADEGESTORA" & _
                                        " WHERE cdUnidadeGestora >= 9990" & _
                                        " ORDER BY cdUnidadeGestora DESC, dtvigencia DESC", _
                                        0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, _
                                        rstValor) Then Exit Function

            If Not rstValor.EOF Then
                funRetornaUGConsolidada = rstValor("CdUnidadeGestora").Value
            Else
                funRetornaUGConsolidada = -1
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns False, with an optional message, when the UG has no row with idSituacao 0 in any
    ''' vigência. The filter is applied before TOP 1, so one active row anywhere is enough.
    ''' </summary>
    Public Function fugValidaUGAtiva(ByVal parcdUnidadeGestora As Integer, ByVal parMostraMensagem As Boolean) As Boolean

        Dim rstVerificaUG As DAORecordset = Nothing
        On Error GoTo Trata_Erro
        Dim pSQL As String
        fugValidaUGAtiva = True
        pSQL = "SELECT TOP 1 dsUnidadeGestora ,cdUnidadeGestora,  idSituacao FROM UNIDADEGESTORA"
        pSQL = pSQL & " WHERE cdUnidadeGestora = " & parcdUnidadeGestora
        pSQL = pSQL & " AND idSituacao = 0"
        pSQL = pSQL & " ORDER BY dtVigencia DESC"


        If Not supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstVerificaUG) Then GoTo Trata_Erro
        If rstVerificaUG.EOF = True Then
            If parMostraMensagem Then supSMsgBox("A Unidade Gestora está desativada.", vbExclamation)
            fugValidaUGAtiva = False
        End If

Sair:
        rstVerificaUG.Close()

        Exit Function
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        GoTo Sair
        Resume

    End Function

    ''' <summary>
    ''' Checks that the UG exists and, for codes below 9990, that parcdUsuario has a
    ''' PERMISSAOUSUARIOxUG row with inPossuiPermissao -1 for it; consolidated codes only need to
    ''' exist. Declared without As, it returns an Object holding a Boolean, which is False for a
    ''' missing UG, a missing permission or an error.
    ''' </summary>
    Public Function fugValidaPermissaoUG(ByVal parcdUsuario As Integer, ByVal parcdUnidadeGestora As Integer, ByVal parMostraMensagem As Boolean)

        Dim rstVerificaPermissaoUG As DAORecordset = Nothing
        On Error GoTo Trata_Erro
        Dim pSQL As String

        pSQL = "SELECT cdUnidadeGestora, idSituacao FROM UNIDADEGESTORA "

        fugValidaPermissaoUG = False

        If Not supCreateRecordset(pSQL & " WHERE cdUnidadeGestora = " & parcdUnidadeGestora, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstVerificaPermissaoUG) Then GoTo Trata_Erro
        If rstVerificaPermissaoUG.EOF = True Then
            If parMostraMensagem Then supSMsgBox("Unidade Gestora não cadastrada.", vbExclamation)
            rstVerificaPermissaoUG.Close()
            Exit Function
        End If

        ' Codes of 9990 and up skip this block, so no per-user permission is checked for
        ' consolidated UGs.
        If parcdUnidadeGestora < 9990 Then

            If Not supCreateRecordset("SELECT PERMISSAOUSUARIOxUG.cdUnidadeGestora,inPossuiPermissao" & _
                                      " FROM PERMISSAOUSUARIOxUG" & _
                                      " WHERE CdUsuario = " & parcdUsuario & _
                                      "   AND PERMISSAOUSUARIOxUG.cdUnidadeGestora = " & parcdUnidadeGestora & _
                                      "   AND PERMISSAOUSUARIOxUG.inPossuiPermissao = -1 ", _
                                      0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstVerificaPermissaoUG) Then GoTo Trata_Erro

            If rstVerificaPermissaoUG.EOF = True Then
                If parMostraMensagem Then supSMsgBox("Este usuário não tem permissão de acesso à Unidade Gestora.", vbExclamation)
                rstVerificaPermissaoUG.Close()
                Exit Function
            End If

        End If

        rstVerificaPermissaoUG.Close()

        fugValidaPermissaoUG = True

        Exit Function
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Description of a UG. With a date after the default it uses the newest vigência on or before
    ''' that date, falling back to the earliest vigência when none exists; without a date it uses
    ''' the newest. Hiding deactivated UGs adds idSituacao = 0 to every variant. Returns an empty
    ''' string when nothing is found or the first query fails.
    ''' </summary>
    Public Function FunRetornaDsUnidadeGestora(parcdUG As Short, parMostraDesativadas As Boolean, parDtVigencia As Date) As String

        Dim rstUnidadeGestora As DAORecordset = Nothing
        Dim rstUG As DAORecordset = Nothing

        Dim pSQL As String

        pSQL = "Select TOP 1 DsUnidadeGestora FROM UnidadeGestora "

        FunRetornaDsUnidadeGestora = ""

        pSQL = pSQL & " WHERE CdUnidadeGestora = " & parcdUG

        If parMostraDesativadas = False Then pSQL = pSQL & " AND idSituacao = 0"

        If parDtVigencia > #12/30/1899# Then

            If supCreateRecordset(pSQL & " AND dtVigencia < = " & supRetornaDataSQL(parDtVigencia) & " ORDER BY dtVigencia desc", _
                        0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstUnidadeGestora) Then

                If Not rstUnidadeGestora.EOF Then
                    FunRetornaDsUnidadeGestora = rstUnidadeGestora("dsUnidadeGestora").Value
                    rstUnidadeGestora.Close()
                Else
                    If Not supCreateRecordset(pSQL & " ORDER BY dtVigencia asc", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstUG) Then Exit Function
                    If Not rstUG.EOF Then FunRetornaDsUnidadeGestora = rstUG("dsUnidadeGestora").Value
                    rstUG.Close()
                End If

            End If

        Else

            pSQL = pSQL & " ORDER BY dtVigencia desc"

            If supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstUG) Then
                If Not rstUG.EOF Then FunRetornaDsUnidadeGestora = rstUG("dsUnidadeGestora").Value
                rstUG.Close()
            End If

        End If

    End Function

    ''' <summary>
    ''' True while the item has a cession with no dtDevolucao. With a date other than the default,
    ''' it is also True when that date falls before the item's latest dtDevolucao. After an error
    ''' the message is shown and the result is False.
    ''' </summary>
    Public Function funBemCedido(parItem As Integer, Optional parDtMovimento As Date = #12/30/1899#) As Boolean

        Dim pSQL As String
        Dim rstMovimentos As DAORecordset = Nothing

        pSQL = ""

        On Error GoTo Trata_Erro

        pSQL = "SELECT chMovimento FROM MovimentoCedencia "
        pSQL = pSQL & " WHERE cdItem = " & parItem
        ' The parenthesis opened here closes after the optional date branch, keeping the OR inside
        ' the cdItem condition.
        pSQL = pSQL & " AND (dtDevolucao is Null "
        If parDtMovimento <> #12/30/1899# Then
            pSQL = pSQL & " OR (cdItem = " & parItem
            pSQL = pSQL & " AND " & supRetornaDataSQL(parDtMovimento) & " < (SELECT MAX(dtDevolucao) "
            pSQL = pSQL & " FROM MOVIMENTOCEDENCIA "
            pSQL = pSQL & " WHERE cdItem = " & parItem & "))"
        End If
        pSQL = pSQL & ")"

        If supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstMovimentos) = False Then
            GoTo Trata_Erro
        End If

        funBemCedido = rstMovimentos.EOF = False

        rstMovimentos.Close()

        Exit Function

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Same test as funBemCedido against MovimentoLocacao; the date branch applies only to dates
    ''' later than the default. The Boolean is returned boxed in an Object, which is Nothing after
    ''' an error.
    ''' </summary>
    Public Function funBemAlugado(parItem As Integer, Optional parDtMovimento As Date = #12/30/1899#) As Object

        Dim pSQL As String
        Dim rstMovimentos As DAORecordset = Nothing

        pSQL = ""

        On Error GoTo Trata_Erro

        pSQL = "SELECT chMovimento FROM MovimentoLocacao "
        pSQL = pSQL & " WHERE cdItem = " & parItem
        pSQL = pSQL & " AND (dtDevolucao is Null "
        If parDtMovimento > #12/30/1899# Then
            pSQL = pSQL & " OR " & supRetornaDataSQL(parDtMovimento) & " < (SELECT MAX(dtDevolucao) "
            pSQL = pSQL & " FROM MovimentoLocacao "
            pSQL = pSQL & " WHERE cdItem = " & parItem & ")"
        End If
        pSQL = pSQL & ")"

        If supCreateRecordset(pSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstMovimentos) = False Then
            GoTo Trata_Erro
        End If

        funBemAlugado = rstMovimentos.EOF = False

        rstMovimentos.Close()

        Exit Function

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    Public Enum enumTipoOperacaoForm
        Movimentacao = 1
        ConsultaRelatorio = 2
        Inclusao = 3
    End Enum

    ''' <summary>
    ''' Values match parTpPesquisa in the UG lookup: 0 code, 1 plate, 2 TCE/PR code, 3 tombamento.
    ''' </summary>
    Public Enum EnumTipoPesquisa
        PorCodigoItem = 0
        PorPlacaItem = 1
        PorCodigoBemTcePR = 2
        PorCodigoTombamento = 3
    End Enum

    ''' <summary>
    ''' Writes one operation-sequence record for an item through clsSequenciaOperacao, setting item,
    ''' operation type and movement key before Grava. Returns Grava's own result, or False if an
    ''' exception is raised.
    ''' </summary>
    Public Function funGravaSequeciaOperacao(parCdItem As Integer, _
                                             parcdTipoOperacao As Int16, _
                                             parChMovimento As Integer) As Boolean

        Dim rstSequenciaOperacao As clsSequenciaOperacao

        funGravaSequeciaOperacao = False

        rstSequenciaOperacao = New clsSequenciaOperacao

        Try

            rstSequenciaOperacao.CdItem = parCdItem
            rstSequenciaOperacao.CdTpOperacao = parcdTipoOperacao
            rstSequenciaOperacao.ChMovimento = parChMovimento
            funGravaSequeciaOperacao = rstSequenciaOperacao.Grava()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Public Enum Enum_TipoOperacao
        Ingresso = 1
        Baixa = 2
        Avaliacao = 3
        Depreciacao = 4
        Alteracao_Classificacao = 5
        Bens_Processo_Aquisicao = 6
        Valor_Complementar = 7
        Estorno_Baixa = 8
        Estorno_Avaliacao = 9
        Estorno_Depreciacao = 10
        Estorno_Alteracao_Classificacao = 11
        Estorno_Valor_Complementar = 12
        Ingresso_Contabil = 13
    End Enum

    ''' <summary>
    ''' Next sqSituacao for the given table as MAX + 1, or 1 for an empty table or a failure. The
    ''' query is built in the shared glbSQL, so any statement a caller left there is overwritten.
    ''' </summary>
    Public Function funProcuraProximoItemSituacao(ByVal parTabela As String) As Integer

        Dim rstValor As DAORecordset = Nothing

        funProcuraProximoItemSituacao = 1

        Try

            glbSQL = "SELECT MAX(sqSituacao) AS PROXIMO FROM " & parTabela

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then
                Exit Function
            End If

            If IsNull(rstValor("Proximo").Value) Then
                funProcuraProximoItemSituacao = 1
            Else
                funProcuraProximoItemSituacao = rstValor("Proximo").Value + 1
            End If

            rstValor.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' UG that owns the contábil account linked to a reduced class. The class row with the latest
    ''' vigência on or before the date is joined to its account mapping for Year(parDtVigencia), and
    ''' that account's cdUnidadeGestora is returned. Returns -1 when no link exists for that year.
    ''' </summary>
    Public Function funRetornaUGClassificacao(parCdClasseReduzido As Integer, _
                                               parDtVigencia As Date) As Integer

        Dim sSql As String = " SELECT TOP 1 CC.cdUnidadeGestora FROM Classificacao C"

        Dim rstValor As DAORecordset = Nothing

        funRetornaUGClassificacao = -1

        If Not supCreateRecordset(sSql & _
                                  " INNER JOIN ClassificacaoXContaContabil CxCC" & _
                                  "    ON C.cdClasseReduzido = CxCC.CdClasseReduzido" & _
                                  " INNER JOIN ContaContabil CC" & _
                                  "    ON CC.AnoExercicio = CxCC.AnoExercicioContabil" & _
                                  "    AND CC.CdContaContabil = CXCC.CdContaContabil" & _
                                  " WHERE C.DtVigencia <= " & supRetornaDataSQL(parDtVigencia) & _
                                  "    AND C.CdClasseReduzido = " & parCdClasseReduzido & _
                                  "    AND CxCC.AnoExercicioContabil = " & Year(parDtVigencia) & _
                                  "    ORDER BY DtVigencia DESC, CC.AnoExercicio DESC", _
                                  0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstValor) Then Exit Function

        If Not rstValor.EOF Then
            funRetornaUGClassificacao = rstValor("CdUnidadeGestora").Value
        End If

        rstValor.Close()

    End Function

    ''' <summary>
    ''' Index in glbMtzIntegracaoPPCP of the entry for the given year, scanning from 1. An Int16
    ''' function with no assigned result returns 0, so 0 means not found, including when an error
    ''' while reading the bounds ends at Sair.
    ''' </summary>
    Public Function funRetornaLinhaMtzPPCPPorAno(parDtAno As Int16) As Int16

        Dim Item As Int16
        Dim Linha As Int16

        On Error GoTo Sair

        Linha = VB6ArrayMethods.UBound6(glbMtzIntegracaoPPCP, 1)

        For Item = 1 To Linha
            If glbMtzIntegracaoPPCP(Item).AnoExercicio = parDtAno Then Return Item
        Next

Sair:

    End Function

    ''' <summary>
    ''' Whether the item has any record after parDtMovimento in the tables of its kind letter. 'P'
    ''' checks Movimento, depreciation, complementary value and classification; 'C' does the same
    ''' with MOVIMENTOCOMODATO in place of Movimento. 'A' checks MovimentoAlugado, without a
    ''' reversal filter, and classification. The date text is concatenated raw and must already be
    ''' an SQL literal, and the statement is built in the shared glbSQL.
    ''' </summary>
    Public Function funVerificaUltimoMovimentoTransferencia(ByVal parTpItem As String, ByVal parCdItem As String, ByVal parDtMovimento As String) As Boolean

        Dim rstUltimoMovimento As DAORecordset = Nothing
        funVerificaUltimoMovimentoTransferencia = False

        Try

            Select Case parTpItem
                Case "P"
                    glbSQL = "SELECT DtMovimento FROM Movimento"
                    glbSQL = glbSQL & " WHERE"
                    glbSQL = glbSQL & " CdItem = " & parCdItem
                    glbSQL = glbSQL & " AND DtMovimento > " & parDtMovimento
                    glbSQL = glbSQL & " AND inTipoMovimento <> 'E'"
                    glbSQL = glbSQL & " AND InEstorno = " & False
                    glbSQL = glbSQL & " UNION"
                    glbSQL = glbSQL & " SELECT DtMovimento FROM MovimentoDepreciacao"
                    glbSQL = glbSQL & " WHERE"
                    glbSQL = glbSQL & " CdItem = " & parCdItem
                    glbSQL = glbSQL & " AND DtMovimento > " & parDtMovimento
                    glbSQL = glbSQL & " AND InEstorno = " & False
                    glbSQL = glbSQL & " UNION"
                    glbSQL = glbSQL & " SELECT DtMovimento FROM MovimentoVlComplementar"
                    glbSQL = glbSQL & " WHERE"
                    glbSQL = glbSQL & " CdItem = " & parCdItem
                    glbSQL = glbSQL & " AND DtMovimento > " & parDtMovimento
                    glbSQL = glbSQL & " AND InEstorno = " & False
                    glbSQL = glbSQL & " UNION"
                    glbSQL = glbSQL & " SELECT DtMovimento FROM MovimentoClassificacao"
                    glbSQL = glbSQL & " WHERE"
                    glbSQL = glbSQL & " CdItem = " & parCdItem
                    glbSQL = glbSQL & " AND DtMovimento > " & parDtMovimento
                    glbSQL = glbSQL & " AND InEstorno = " & False
                Case "C"
                    glbSQL = "SELECT DtMovimento FROM MOVIMENTOCOMODATO"
                    glbSQL = glbSQL & " WHERE"
                    glbSQL = glbSQL & " CdItem = " & parCdItem
                    glbSQL = glbSQL & " AND DtMovimento > " & parDtMovimento
                    glbSQL = glbSQL & " AND inTipoMovimento <> 'E'"
                    glbSQL = glbSQL & " AND InEstorno = " & False
                    glbSQL = glbSQL & " UNION"
                    glbSQL = glbSQL & " SELECT DtMovimento FROM MovimentoDepreciacao"
                    glbSQL = glbSQL & " WHERE"
                    glbSQL = glbSQL & " CdItem = " & parCdItem
                    glbSQL = glbSQL & " AND DtMovimento > " & parDtMovimento
                    glbSQL = glbSQL & " AND InEstorno = " & False
                    glbSQL = glbSQL & " UNION"
                    glbSQL = glbSQL & " SELECT DtMovimento FROM MovimentoVlComplementar"
                    glbSQL = glbSQL & " WHERE"
                    glbSQL = glbSQL & " CdItem = " & parCdItem
                    glbSQL = glbSQL & " AND DtMovimento > " & parDtMovimento
                    glbSQL = glbSQL & " AND InEstorno = " & False
                    glbSQL = glbSQL & " UNION"
                    glbSQL = glbSQL & " SELECT DtMovimento FROM MovimentoClassificacao"
                    glbSQL = glbSQL & " WHERE"
                    glbSQL = glbSQL & " CdItem = " & parCdItem
                    glbSQL = glbSQL & " AND DtMovimento > " & parDtMovimento
                    glbSQL = glbSQL & " AND InEstorno = " & False
                Case "A"
                    glbSQL = "SELECT DtMovimento FROM MovimentoAlugado"
                    glbSQL = glbSQL & " WHERE"
                    glbSQL = glbSQL & " CdItem = " & parCdItem
                    glbSQL = glbSQL & " AND DtMovimento > " & parDtMovimento
                    glbSQL = glbSQL & " AND inTipoMovimento <> 'E'"
                    glbSQL = glbSQL & " UNION"
                    glbSQL = glbSQL & " SELECT DtMovimento FROM MovimentoClassificacao"
                    glbSQL = glbSQL & " WHERE"
                    glbSQL = glbSQL & " CdItem = " & parCdItem
                    glbSQL = glbSQL & " AND DtMovimento > " & parDtMovimento
                    glbSQL = glbSQL & " AND InEstorno = " & False
            End Select

            ' Fim lies inside the Try, so the failed-query path and the found path both jump past
            ' the final Close; the found path closes its recordset before jumping.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstUltimoMovimento) Then
                GoTo Fim
            End If
            If Not rstUltimoMovimento.EOF Then
                rstUltimoMovimento.Close()
                funVerificaUltimoMovimentoTransferencia = True
                GoTo Fim
            End If

            rstUltimoMovimento.Close()
Fim:

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

End Module

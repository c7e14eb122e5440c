' Answers which subject groups a ledger account belongs to, and which accounts belong to a given
' group, by building SQL over the PPA chart-of-accounts group tables and reading the rows through
' clsContainer. Inicializar must run first: it stores the vigência, account code, account type and
' reference date in fields that the group queries concatenate into their SQL, and it may replace
' the account with its parent. Group lookups keep only the newest version of each group by
' dtAlteracao, optionally capped at a reference date, with #12/30/1899# meaning no cap. Results
' come back as separator-joined strings, HashSets or Lists, and the Group* functions each hand one
' fixed group code to funBuscaGrupo. When UsaCacheTodosGruposporCC is on before Inicializar runs,
' every group of the account is preloaded into a HashSet.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsPlanoCtaSellenorAssunto

    ''' <summary>
    ''' Account code used by the group queries; Inicializar may replace it with the parent account's
    ''' code. It is concatenated unquoted into SQL, so it must hold a numeric code.
    ''' </summary>
    Dim glfcdContaContabil As String = ""
    Dim glfTipoPlanoConta As enuTipoPlanoConta = funPlanoContaParametro()
    ''' <summary>
    ''' Account type, compared as a literal inside SQL: "A" turns on groups flagged todasAnaliticas,
    ''' "S" turns on groups flagged todasSinteticas. When empty, the account queries skip the
    ''' idTipoConta filter.
    ''' </summary>
    Dim glfTipoConta As String = ""
    ''' <summary>
    ''' Reference-date cap for SQLBuscaGrupo; #12/30/1899# means no cap. funRetornaContas can
    ''' overwrite it through its ByRef date parameter.
    ''' </summary>
    Dim glfDataReferencia As Date
    Dim glfIdVigencia As Integer
    ''' <summary>
    ''' Group codes of the account, filled only by Inicializar when caching is on; otherwise it
    ''' stays Nothing.
    ''' </summary>
    Dim glfDictGruposPorContaContabil As HashSet(Of Short)

    ''' <summary>
    ''' Read only inside Inicializar, so it affects nothing unless it is set before that call.
    ''' </summary>
    Dim glfUsaCacheTodosGruposporCC As Boolean

    ''' <summary>
    ''' Must be called before any query because it sets the fields the SQL builders read. The mask
    ''' is stripped from parNivelBuscaPai and reapplied with parMascaraContabil, and the mask level
    ''' of the resulting code decides whether a parent account is looked up. Leaving
    ''' parDataReferenciaGrupo at #12/30/1899# leaves group versions uncapped by date.
    ''' </summary>
    Public Sub Inicializar(ByVal paridVigencia As Integer, ByVal parcdContaContabil As String, Optional ByVal parNivelBuscaPai As String = "", Optional ByVal parMascaraContabil As String = "", Optional ByVal parTipoConta As String = "", Optional ByVal parDataReferenciaGrupo As Date = #12/30/1899#)

        Dim mlParContaContabilEditada As String
        Dim xParNivelBuscaPai As String = parNivelBuscaPai ' O clsPlanoContagrupos não aceita/suporta os "parâmetros parâmetros opcionais por referência (ByRef) que serão alterado.
        Dim xNivelContaContabil As Integer
        ' The local copy, not the optional parameter, is handed to supTiraMascara, so whatever
        ' that call does to its arguments stays inside this method.
        Dim mlParContaContabilSemMascara As String = supTiraMascara(xParNivelBuscaPai, xNivelContaContabil)

        mlParContaContabilEditada = mlParContaContabilSemMascara
        mlParContaContabilEditada = supEditaMascara(mlParContaContabilEditada, parMascaraContabil)

        ' These fields are stored before the cache query below because SQLBuscaGrupo reads
        ' glfIdVigencia, glfDataReferencia, glfTipoConta and glfcdContaContabil.
        glfTipoConta = parTipoConta
        glfIdVigencia = paridVigencia
        glfDataReferencia = parDataReferenciaGrupo
        glfcdContaContabil = parcdContaContabil

        Dim mlcdContaContabilLocal As Integer

        ' Level of the edited code within the mask. At level 1 there is no parent to look up, so
        ' the condition below needs a level above 1.
        mlcdContaContabilLocal = fugRetornaNivelMascaraPlano(mlParContaContabilEditada, parMascaraContabil)

        ' Se o cdContaContabil está cadastrado como filha de outra conta, pega os grupos a qual
        ' pertence esta conta pai, visto que os grupos pertencem esta conta pai e não a esta conta filha
        If mlcdContaContabilLocal > 1 AndAlso Trim(parNivelBuscaPai) <> "" Then
            glfcdContaContabil = fugRetornaCodigoPaiPlano(mlcdContaContabilLocal, parMascaraContabil, paridVigencia, mlParContaContabilEditada)
        End If

        ' The cache is built after the parent swap above, so the cached groups belong to the
        ' account code actually stored in glfcdContaContabil.
        If glfUsaCacheTodosGruposporCC = True AndAlso glfcdContaContabil <> 0 Then
            glfDictGruposPorContaContabil = Me.funObterDictTodosGruposDaContaContabil
        End If

    End Sub

    ''' <summary>
    ''' Returns the cdGrupoAssunto codes, joined by parSeparador, of active groups of type
    ''' paridTipoGrupo in the stored vigência. A group qualifies if it lists the stored account, or
    ''' if it covers every account of the stored type. Returns Nothing, not an empty string, when no
    ''' row matches.
    ''' </summary>
    Public Function funRetornaGrupos(ByVal paridTipoGrupo As enuTipoGruposAssunto, ByVal parSeparador As String, Optional ByVal parDataReferencia As Date = #12/30/1899#) As String

        'Vincularemos o grupo à um código de conta contábil ou a um número de conta contábil
        'A vinculação de grupo x conta contábil e definida na tela de definição de grupo
        'A vinculação de um grupo como todas as contas analíticas identifica que tal grupo é pertencente
        'a todas as contas contábeis analíticas cadastrada no módulo PPA
        'O parametro cdContaContabil será o número de conta contábil e pode vir zerada
        'Neste caso iremos procurar para data de referencia delimitada uma determinada cdContaContabil
        'Posterioremente iremos retornar a cdContaContabil encontrada

        Dim mlSQL As String = " SELECT PPGA.cdGrupoAssunto" &
        " FROM PPAPlanoContaGrupos PPG, " &
        "      PPAGrupoAssunto PPGA, " &
        "      PPAPlanoContaGruposContas PPCGC " &
        " WHERE PPGA.idGrupoAssunto = PPG.idGrupoAssunto" &
        " And        PPG.idPlanoContaVigencia = " & glfIdVigencia &
        " And        PPGA.idTipoGrupoAssunto =  " & paridTipoGrupo &
        " And        PPG.idPlanoContaGrupos = PPCGC.idPlanoContaGrupos" &
        " And        PPG.idSituacao = 0" &
        " And        (PPCGC.cdContaContabil=  " & glfcdContaContabil & " or" &
        "        ((PPG.todasAnaliticas = 'S' and " & funSQLAjustaString(glfTipoConta) & " = 'A' ) or" &
        "         (PPG.todasSinteticas = 'S' and " & funSQLAjustaString(glfTipoConta) & " = 'S' )))"
        ' The type test compares two literals inside SQL. With glfTipoConta = "A" the clause reads
        ' 'A' = 'A', so any group flagged todasAnaliticas = 'S' matches even without a row for the
        ' account. With "S" the same applies to todasSinteticas.
        Dim mlContainer As New clsContainer

        ' se parDataReferencia foi passado, delimita o result set conforme a parDataReferencia
        mlSQL = mlSQL & " and dtAlteracao = (Select Max(dtAlteracao) "
        ' This correlated subquery keeps only the row with the newest dtAlteracao for each group
        ' and vigência, so older definitions of a group are ignored.
        mlSQL = mlSQL & "                     from PPAPlanoContaGrupos PCG "
        mlSQL = mlSQL & "                     where PCG.idPlanoContaVigencia = PPG.idPlanoContaVigencia "
        mlSQL = mlSQL & "                       AND  pcg.idGrupoAssunto = ppg.idGrupoAssunto"
        ' Any date after the default applies a cutoff. Example: with versions dated March and July
        ' and a June reference date, the March version is selected.
        If parDataReferencia > #12/30/1899# Then
            mlSQL = mlSQL & "                     and PCG.dtAlteracao <= " & funSQLAjustaData(parDataReferencia)
        End If
        ' Inside the subquery, PPGA and PPCGC still refer to the outer row, while the
        ' todasAnaliticas and todasSinteticas flags are read from each candidate version PCG.
        mlSQL = mlSQL & "                     and PPGA.idTipoGrupoAssunto =  " & paridTipoGrupo
        mlSQL = mlSQL & "                     and (PPCGC.cdContaContabil=  " & glfcdContaContabil & " or "
        mlSQL = mlSQL & "                     ((PCG.todasAnaliticas = 'S' and " & funSQLAjustaString(glfTipoConta) & " = 'A' ) or "
        mlSQL = mlSQL & "                      (PCG.todasSinteticas = 'S' and " & funSQLAjustaString(glfTipoConta) & " = 'S' ))))"
        CarregaSQL_PA(mlSQL, mlContainer, False)

        ' Callers must allow for a Nothing result here as well as an empty string.
        If mlContainer.EOF Then
            mlContainer = Nothing
            Exit Function
        Else
            funRetornaGrupos = mlContainer.FieldByName("cdGrupoAssunto").Join(parSeparador)
            mlContainer = Nothing
        End If

    End Function

    ''' <summary>
    ''' Each Group* function below passes one fixed enuCodigoGruposAssuntoPlano code to
    ''' funBuscaGrupo and returns its result unchanged. A new group check follows the same pattern.
    ''' </summary>
    Public Function GrupoBancoContasMovimento() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.ContasMovimento)

    End Function

    Public Function GrupoBancosContaAplicacaoFinanceira() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.ContaAplicacaoFinanceira)

    End Function

    Public Function GrupoBancosControlesEspecificos() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.ControlesEspecificosTC)

    End Function

    Public Function GrupoCaixa() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.GrupoCaixa)

    End Function

    Public Function GrupoRealizavel() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.GrupoRealizavel)

    End Function

    Public Function GrupoContaDepositoPR() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.ContaDepositoPR)

    End Function

    Public Function GrupoTransferenciasFinanceirasConcedidas() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.TransferenciasFinanceirasConcedidas)

    End Function


    Public Function GrupoTransferenciasFinanceirasRecebidas() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.TransferenciasFinanceirasRecebidas)

    End Function

    Public Function GrupoFonteDeRecursos() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.FonteRecurso)

    End Function

    Public Function GrupoTipoContaSicom() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.TipoContaSicom)

    End Function

    Public Function GrupoTipoContaSicomDepDiversasOrigens() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.TipoContaSicomDepositosDiversasOrigens)

    End Function

    Public Function GrupoTipoContaSicomTransfFinanceirasConcedidas() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.TipoContaSicomTransferenciasFinanceirasConcedidas)

    End Function

    Public Function GrupoTipoContaSICOMTransfFinanceirasRecebidas() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.TipoContaSicomTransferenciasFinanceirasRecebidas)

    End Function

    Public Function GrupoTipoContaSICOMTransfFinanceiras() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.GrupoTipoContaSICOMTransfFinanceiras)

    End Function

    Public Function GrupoTipoContaSICOMRealizavel() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.TipoContaSicomRealizavel)

    End Function

    Public Function GrupoElencoPadraoTCERJ() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.ElencoPadraoTCERJ)

    End Function

    Public Function GrupoContaFundoTCEMG() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.ContasFundoTCEMG)

    End Function

    Public Function GrupoControleRetencoes() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.ControleRetencoesTC)

    End Function

    Public Function GrupoClassePatrimonial() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.ClassePatrimonial)

    End Function

    Public Function GrupoClasseOrcamentaria() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.ClasseOrcamentaria)

    End Function

    Public Function GrupoClasseControle() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.ClasseControle)

    End Function


    Public Function GrupoTransferenciasFinanceirasConcedidasCronograma() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.TransferenciasFinanceirasConcedidasCronograma)

    End Function


    Public Function GrupoTransferenciasFinanceirasRecebidasCronograma() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.TransferenciasFinanceirasRecebidasCronograma)

    End Function

    Public Function GrupoProgramacaoFinanceiraPrevisaoInicialReceita() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.PrevisaoInicialReceita)

    End Function

    Public Function GrupoProgramacaoFinanceiraPrevisaoDeducaoReceita() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.PrevisaoDeducaoReceita)

    End Function

    Public Function GrupoProgramacaoFinanceiraAnulacaoPrevisaoReceita() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.AnulacaoPrevisaoReceita)

    End Function

    Public Function GrupoRestosAPagar() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.GrupoRestosAPagar)

    End Function

    Public Function GrupoCancelamentoPassivoFinanceiro() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.GrupoCancelamentoPassivoFinanceiro)

    End Function

    Public Function GrupoDividaFundada() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.GrupoDividaFundada)

    End Function


    Public Function GrupoProgramacaoFinanceiraPrevisaoAdicionalReceita() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.PrevisaoAdicionalReceita)

    End Function

    Public Function GrupoDocumentoExtra() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.DocumentoExtra)

    End Function

    Public Function GrupoDevolucaoTransferenciasFinanceirasRecebidas() As Boolean
        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.DevolucaoTransferenciasFinanceirasRecebidas)
    End Function

    Public Function GrupoDevolucaoTransferenciasFinanceirasConcedidas() As Boolean
        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.DevolucaoTransferenciasFinanceirasConcedidas)
    End Function


    ''' <summary>
    ''' Restos a Pagar processados não pagos com contas contábeis relacionadas aos subelementos da despesa que possuem data de vencimento
    ''' </summary>
    Public Function GrupoRPProcessadosAPagarVencimentos() As Boolean
        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.RPProcessadosAPagarVencimentos)
    End Function

    ''' <summary>
    ''' Restos a Pagar não processados liquidados não pagos com contas contábeis relacionadas aos subelementos da despesa que possuem data de vencimento
    ''' </summary>
    Public Function GrupoRPNaoProcessadosLiquidadosAPagarVencimentos() As Boolean
        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.RPNaoProcessadosLiquidadosAPagarVencimentos)
    End Function


    Public Function GrupoContaAutenticacao() As Boolean
        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.GrupoContaAutenticacao)
    End Function

    Public Function GrupoVariacaoPatrimonialAumentativa() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.VariacaoPatrimonialAumentativa)

    End Function

    Public Function GrupoVariacaoPatrimonialDiminutiva() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.VariacaoPatrimonialDiminutiva)

    End Function

    Public Function GrupoMSC_ContasDesconsideradas() As Boolean

        Return funBuscaGrupo(enuCodigoGruposAssuntoPlano.GrupoMSC_ContasDesconsideradas)

    End Function

    ''' <summary>
    ''' Reuses funRetornaContasVariosGrupos with no group filter and with PPGA.cdGrupoAssunto as the
    ''' selected column, so it returns the distinct quadro-geral group codes containing
    ''' parContaContabil. A unit of 9999 disables the unit filter, and an account of 0 or less
    ''' disables the account filter.
    ''' </summary>
    Public Function fugRetornaGrupoContaContabil(parDataReferencia As Date, parcdUnidadeGestora As Int16, parContaContabil As Int32, parSeparador As String) As String

        Return funRetornaContasVariosGrupos("", parSeparador, parDataReferencia, parcdUnidadeGestora, parContaContabil, , , , "PPGA", "cdGrupoAssunto")

    End Function

    ''' <summary>
    ''' Wraps a comma list in parentheses for use after IN unless it already contains "(" anywhere.
    ''' For example, "5,7" becomes "(5,7)", while "(5,7)" is returned unchanged.
    ''' </summary>
    Private Function ObterFiltroUnidadeGestoraSQL(parListaUnidadeGestora As String) As String

        If InStr(parListaUnidadeGestora, "(") = 0 Then
            parListaUnidadeGestora = ("(" & parListaUnidadeGestora & ")")
        End If

        Return parListaUnidadeGestora

    End Function


    ''' <summary>
    ''' Builds a SELECT DISTINCT of parPrefixoTabela.parNomeCampo over the group, group-account,
    ''' occurrence and plan tables, each qualified with glbPrefixoPPA. parGrupoAssunto must already
    ''' be a comma list of group codes; empty means all groups. With parExecutaConsulta = False
    ''' nothing runs and the result is Nothing, so the caller only gets the SQL through
    ''' parConsultaSQL.
    ''' </summary>
    Public Function funRetornaContasVariosGrupos(
        ByVal parGrupoAssunto As String, ByVal parSeparador As String, ByVal parDataReferencia As Date, ByVal parcdUnidadeGestora As String,
        ByVal parContaContabil As String, Optional ByRef parConsultaSQL As String = "", Optional ByVal parExecutaConsulta As Boolean = True,
        Optional parGrupoDisponibilidadeFinanceiraaClassificar As Boolean = False, Optional parPrefixoTabela As String = "PPAGC", Optional parNomeCampo As String = "cdContaContabil") As String


        Dim mlSQL As String
        mlSQL = " SELECT DISTINCT " & parPrefixoTabela & "." & parNomeCampo
        Dim mlContainer As New clsContainer
        mlSQL = mlSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaGrupos PPG, "
        mlSQL = mlSQL & "      " & glbPrefixoPPA & "PPA.dbo.PPAGrupoAssunto PPGA, "
        mlSQL = mlSQL & "      " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaGruposContas PPAGC, "
        'Many to many relation(segundo o extrator, uma conta contábil pode possuir 2 níveis e 2 ugs, o que gerava o problema do GI-473)
        mlSQL = mlSQL & "      " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PPACO, "
        mlSQL = mlSQL & "      " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PPAC"
        mlSQL = mlSQL & " WHERE PPGA.idGrupoAssunto = PPG.idGrupoAssunto "
        mlSQL = mlSQL & "   AND PPAGC.idPlanoContaGrupos = PPG.idPlanoContaGrupos "
        mlSQL = mlSQL & "   AND PPG.idPlanoContaVigencia = " & glfIdVigencia
        ' Unlike funRetornaGrupos, the group type here is always GrupoQuadroGeral.
        mlSQL = mlSQL & "   AND PPGA.idTipoGrupoAssunto = " & enuTipoGruposAssunto.GrupoQuadroGeral
        mlSQL = mlSQL & "   AND PPACO.cdContaContabil = PPAGC.cdContaContabil "
        mlSQL = mlSQL & "   AND PPG.idSituacao = 0 "

        If parGrupoAssunto <> "" Then
            mlSQL = mlSQL & "   AND PPGA.cdGrupoAssunto IN (" & parGrupoAssunto & ")"
        End If

        ' "9999" means every unit, so no filter is added. Otherwise occurrences linked to a listed
        ' unit or to 9999 pass. For example, "3" yields cdUGVinculada IN (3) OR cdUGVinculada =
        ' 9999.
        If parcdUnidadeGestora <> "9999" Then
            mlSQL = mlSQL & String.Format("  AND (PPACO.cdUGVinculada IN {0}", ObterFiltroUnidadeGestoraSQL(parcdUnidadeGestora)) & " OR PPACO.cdUGVinculada = 9999)"
        End If

        ' Only plan rows of the unit in glbCdUgCriacao are joined; Val turns a non-numeric value
        ' into 0.
        mlSQL = mlSQL & "   AND PPAC.cdUnidadeGestora = " & Val(glbCdUgCriacao)
        mlSQL = mlSQL & "   AND PPAC.cdContaContabil = PPACO.cdContaContabil"

        ' A positive code narrows the result to that one account; 0 keeps all accounts.
        If parContaContabil > 0 Then
            mlSQL = mlSQL & "   AND PPAGC.cdContaContabil = " & parContaContabil
        End If

        ' The subquery joins groups by cdGrupoAssunto, so the newest dtAlteracao is taken across
        ' every group row sharing that code in the vigência, not per idGrupoAssunto.
        mlSQL = mlSQL & "    AND PPG.dtAlteracao = ("
        mlSQL = mlSQL & "                             SELECT MAX(dtAlteracao)"
        mlSQL = mlSQL & "                             FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaGrupos PCG"
        mlSQL = mlSQL & "                                LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAGrupoAssunto Grupo ON Grupo.idGrupoAssunto = PCG.idGrupoAssunto"
        mlSQL = mlSQL & "                             WHERE PCG.idPlanoContaVigencia = PPG.idPlanoContaVigencia"
        mlSQL = mlSQL & "                               AND PCG.idGrupoAssunto = Grupo.idGrupoAssunto"
        mlSQL = mlSQL & "                               AND Grupo.cdGrupoAssunto = PPGA.cdGrupoAssunto"

        If parDataReferencia > #12/30/1899# Then
            mlSQL = mlSQL & "                     and PCG.dtAlteracao <= " & funSQLAjustaData(parDataReferencia)
        End If
        mlSQL = mlSQL & ")"

        ' Each account occurrence is also reduced to its newest version under the same date cap,
        ' so superseded unit links or account types do not match.
        mlSQL = mlSQL & " AND PPACO.dtAlteracao = (Select Max(dtAlteracao) "
        mlSQL = mlSQL & "                     from  " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PCO "
        mlSQL = mlSQL & "                     where PCO.cdContaContabil = PPACO.cdContaContabil "
        If parDataReferencia > #12/30/1899# Then
            mlSQL = mlSQL & "                     and PCO.dtAlteracao <= " & funSQLAjustaData(parDataReferencia)
        End If
        mlSQL = mlSQL & ")"

        If glfTipoConta <> "" Then
            mlSQL = mlSQL & " AND PPACO.idTipoConta = " & funSQLAjustaString(glfTipoConta)
        End If

        'Contas que não estão no grupo PD 08 - PREVISÃO INICIAL DA DISPONIBILIDADE FINANCEIRA,
        ' mas que estão na tabela ParametrosIntegracaoAR.cdContaReceitaClassificar foram importadas ao clicar no botão 
        ' Alterar de Relacionamento de contas  previsão da receita x crédito a classificar
        If parGrupoDisponibilidadeFinanceiraaClassificar Then
            ' UNION also removes duplicates between the two parts. The second part's column is
            ' aliased cdContaContabil, which is the name FieldByName reads when parNomeCampo keeps
            ' its default.
            mlSQL = mlSQL & " UNION "
            mlSQL = mlSQL & "SELECT cdContaReceitaClassificar cdContaContabil"
            mlSQL = mlSQL & "  FROM " & glbPrefixoSql & "CPC.dbo.ParametrosIntegracaoAR"
            ' This part is filtered by the exercise year glbExercicio, not by the vigência or the
            ' reference date.
            mlSQL = mlSQL & " WHERE dtExercicio = " & glbExercicio
            If parContaContabil > 0 Then
                mlSQL = mlSQL & " AND cdContaReceitaClassificar = " & parContaContabil
            End If
        End If


        If parExecutaConsulta Then
            CarregaSQL_PA(mlSQL, mlContainer, False)
            funRetornaContasVariosGrupos = mlContainer.FieldByName(parNomeCampo).Join(parSeparador)
            mlContainer = Nothing
        End If


        ' Unless IsMissing6 reports the argument as missing, the built SQL is written back through
        ' the ByRef parameter, whether or not it was executed.
        If Not VB6VariantMethods.IsMissing6(parConsultaSQL) Then parConsultaSQL = mlSQL

    End Function

    ''' <summary>
    ''' Returns the codes of the accounts in quadro-geral group parGrupoAssunto, joined by
    ''' parSeparador. It uses the newest group version and the newest account occurrence up to the
    ''' reference date, honouring glfTipoConta.
    ''' </summary>
    Public Function funRetornaContas(ByVal parGrupoAssunto As enuCodigoGruposAssuntoPlano, ByVal parSeparador As String, Optional ByRef parDataReferencia As Date = #12/30/1899#) As String
        Dim mlSQL As String = ""
        Dim mlContainer As New clsContainer
        ' A missing date becomes 31 December of glbExercicio (for example "31/12/2024"), so the
        ' cutoffs below always apply. Because the parameter is ByRef, the caller's variable
        ' receives that date.
        If parDataReferencia <= #12/30/1899# Then
            parDataReferencia = VB6Methods.CDate6("31/12/" & glbExercicio)
        End If
        mlSQL = ""
        mlSQL = mlSQL & " SELECT PPAGC.cdContaContabil"
        mlSQL = mlSQL & " FROM PPAPlanoContaGrupos PPG"
        ' The WHERE clause tests PPGA and PPACO columns, which drops rows without a match, so
        ' these LEFT JOINs behave like inner joins.
        mlSQL = mlSQL & "     LEFT JOIN PPAGrupoAssunto PPGA ON PPGA.idGrupoAssunto = PPG.idGrupoAssunto"
        mlSQL = mlSQL & "     LEFT JOIN PPAPlanoContaGruposContas PPAGC ON PPAGC.idPlanoContaGrupos = PPG.idPlanoContaGrupos"
        mlSQL = mlSQL & "     LEFT JOIN PPAPlanoContaOcorrencia PPACO ON PPACO.cdcontacontabil = PPAGC.cdcontacontabil"
        mlSQL = mlSQL & " WHERE PPG.idPlanoContaVigencia = " & Me.glfIdVigencia
        mlSQL = mlSQL & "    AND PPGA.idTipoGrupoAssunto = " & enuTipoGruposAssunto.GrupoQuadroGeral
        mlSQL = mlSQL & "    AND PPGA.cdGrupoAssunto = " & parGrupoAssunto
        mlSQL = mlSQL & "    AND PPG.idSituacao = 0"
        mlSQL = mlSQL & "    AND PPG.dtAlteracao = ("
        mlSQL = mlSQL & "                             SELECT MAX(dtAlteracao)"
        mlSQL = mlSQL & "                             FROM PPAPlanoContaGrupos PCG"
        mlSQL = mlSQL & "                                LEFT JOIN PPAGrupoAssunto Grupo ON Grupo.idGrupoAssunto = PCG.idGrupoAssunto"
        mlSQL = mlSQL & "                             WHERE PCG.idPlanoContaVigencia = PPG.idPlanoContaVigencia"
        mlSQL = mlSQL & "                               AND PCG.idGrupoAssunto = Grupo.idGrupoAssunto"
        mlSQL = mlSQL & "                               AND Grupo.cdGrupoAssunto = PPGA.cdGrupoAssunto"
        If parDataReferencia > #12/30/1899# Then
            mlSQL = mlSQL & "                            AND PCG.dtAlteracao <= " & funSQLAjustaData(parDataReferencia)
        End If
        mlSQL = mlSQL & "       )"
        mlSQL = mlSQL & "    AND PPACO.dtAlteracao = ("
        mlSQL = mlSQL & "                              SELECT MAX(dtAlteracao)"
        mlSQL = mlSQL & "                              FROM PPAPlanoContaOcorrencia PCO"
        mlSQL = mlSQL & "                              WHERE PCO.cdContaContabil = PPACO.cdContaContabil"
        If parDataReferencia > #12/30/1899# Then
            mlSQL = mlSQL & "                           AND PCO.dtAlteracao <= " & funSQLAjustaData(parDataReferencia)
        End If
        mlSQL = mlSQL & "       )"
        If glfTipoConta <> "" Then
            mlSQL = mlSQL & " AND PPACO.idTipoConta = " & funSQLAjustaString(glfTipoConta)
        End If
        ' There is no DISTINCT, so an account can repeat if several rows match;
        ' ObterCodigosContasGrupo collapses such repeats.
        CarregaSQL_PA(mlSQL, mlContainer, False)
        funRetornaContas = mlContainer.FieldByName("cdContaContabil").Join(parSeparador)
        mlContainer = Nothing
    End Function

    ''' <summary>
    ''' Reads the description of one group code within one group type, and returns Nothing when that
    ''' pair does not exist.
    ''' </summary>
    Public Function funRetornaDescricaoGrupoAssunto(ByVal parGrupoAssunto As enuCodigoGruposAssuntoPlano, parTipoGrupoAssunto As enuTipoGruposAssunto) As String

        Dim mlContainer As New clsContainer
        CarregaSQL_PA("SELECT dsGrupoAssunto " &
                      "FROM PPAGrupoAssunto " &
                      " WHERE cdGrupoAssunto = " & parGrupoAssunto &
                      "   AND idTipoGrupoAssunto = " & parTipoGrupoAssunto, mlContainer, False)

        If mlContainer.EOF Then
            mlContainer = Nothing
            Exit Function
        Else
            funRetornaDescricaoGrupoAssunto = mlContainer.FieldByName("dsGrupoAssunto").AsString
            mlContainer = Nothing
        End If

    End Function

    ''' <summary>
    ''' Turns the comma list from funRetornaContas into a set. Each token is converted implicitly to
    ''' Integer and repeats collapse, so "101,205,101" gives {101, 205}. An empty or Nothing list
    ''' gives an empty set.
    ''' </summary>
    Public Function ObterCodigosContasGrupo(parGrupoAssunto As enuCodigoGruposAssuntoPlano) As HashSet(Of Integer)
        Dim result As New HashSet(Of Integer)
        ' The field is passed ByRef. If it was unset, it now holds 31 December of glbExercicio,
        ' which caps later SQLBuscaGrupo queries.
        Dim contas As String = Me.funRetornaContas(parGrupoAssunto, ",", Me.glfDataReferencia)
        If Not String.IsNullOrEmpty(contas) Then
            Dim tokens As String() = contas.Split(","c)

            For Each t As String In tokens
                result.Add(t)
            Next
        End If

        Return result
    End Function


    ''' <summary>
    ''' Reads the view DATAVIEW_GRUPO_ASSUNTO through glbDatabaseMvtoODBC with no vigência, date or
    ''' type filter. The list keeps the rows in the order they are read, including any repeats.
    ''' </summary>
    Public Function ObterListaContaContabilPorGrupoAssunto(parGrupoAssunto As enuCodigoGruposAssuntoPlano) As List(Of Integer)
        Dim SQL As String = ""
        Dim mlContainer As New clsContainer
        Dim retorno As New List(Of Integer)

        SQL = "SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO WHERE cdGrupoAssunto = " & parGrupoAssunto

        mlContainer.LoadFromSQL(SQL, glbDatabaseMvtoODBC, 0, False)

        mlContainer.MoveFirst()
        Do While Not mlContainer.EOF
            retorno.Add(mlContainer.FieldByName("cdContaContabil").AsInteger)
            mlContainer.MoveNext()
        Loop

        Return retorno
    End Function


    ''' <summary>
    ''' Must be set before Inicializar, which is the only place the cache is filled. Changing it
    ''' later neither loads nor clears glfDictGruposPorContaContabil.
    ''' </summary>
    Public Property UsaCacheTodosGruposporCC As Boolean
        Get
            Return glfUsaCacheTodosGruposporCC
        End Get
        Set(value As Boolean)
            glfUsaCacheTodosGruposporCC = value
        End Set
    End Property

    ''' <summary>
    ''' Runs SQLBuscaGrupo(0), which has no group-code filter, against glbDataBasePAODBC and keeps
    ''' each cdGrupoAssunto as a Short. CShort raises an overflow for a code above 32767. Codes
    ''' repeated across rows collapse in the set.
    ''' </summary>
    Private Function funObterDictTodosGruposDaContaContabil() As HashSet(Of Short)

        Dim mlContainer As New clsContainer
        Dim grupos As New HashSet(Of Short)

        mlContainer.LoadFromSQL(SQLBuscaGrupo(0), glbDataBasePAODBC, 0, False)
        mlContainer.MoveFirst()
        Do While Not mlContainer.EOF
            grupos.Add(CShort(mlContainer.FieldByName("cdGrupoAssunto").AsInteger))
            mlContainer.MoveNext()
        Loop
        Return grupos

    End Function

    ''' <summary>
    ''' Builds the query used for the cache. A non-zero parTipoGrupo is compared with
    ''' cdGrupoAssunto, and no idTipoGrupoAssunto filter is added, so groups of every type come
    ''' back. The subquery keeps the newest version per idGrupoAssunto in glfIdVigencia.
    ''' </summary>
    Private Function SQLBuscaGrupo(ByVal parTipoGrupo As Short) As String

        Dim mlSQL As AutoStringBuilder

        mlSQL = " SELECT PPGA.cdGrupoAssunto"
        mlSQL &= " FROM PPAPlanoContaGrupos PPG, "
        mlSQL &= "      PPAGrupoAssunto PPGA, "
        mlSQL &= "      PPAPlanoContaGruposContas PPCGC "
        mlSQL &= " WHERE PPGA.idGrupoAssunto = PPG.idGrupoAssunto "

        If Not parTipoGrupo = 0 Then
            mlSQL &= " And PPGA.cdGrupoAssunto =  " & parTipoGrupo
        End If

        mlSQL &= "   And PPG.idSituacao = 0"
        mlSQL &= "   And PPG.idPlanoContaGrupos = PPCGC.idPlanoContaGrupos"
        mlSQL &= "   And PPG.dtAlteracao =  (Select Max(PCG.dtAlteracao) from "
        mlSQL &= "                            PPAPlanoContaGrupos PCG where "
        mlSQL &= "                            PCG.idGrupoAssunto = PPGA.idGrupoAssunto "
        mlSQL &= "                            And PCG.idPlanoContaVigencia = " & glfIdVigencia

        ' The cap uses glfDataReferencia, set by Inicializar or written back by funRetornaContas,
        ' and it is formatted with funSQLAjustaData_SQLSemConversao.
        If glfDataReferencia > #12/30/1899# Then
            mlSQL = mlSQL & " and PCG.dtAlteracao <= " & funSQLAjustaData_SQLSemConversao(glfDataReferencia)
        End If
        mlSQL = mlSQL & " ) And "
        mlSQL &= "       PPG.idPlanoContaVigencia = " & glfIdVigencia
        ' Uses the same membership rule as funRetornaGrupos: the stored account itself, or every
        ' analytic or synthetic account when glfTipoConta is "A" or "S".
        mlSQL &= " And        (PPCGC.cdContaContabil=  " & glfcdContaContabil
        mlSQL &= "  or        ((PPG.todasAnaliticas = 'S' and " & funSQLAjustaString(glfTipoConta) & " = 'A' ) "
        mlSQL &= "  Or         (PPG.todasSinteticas = 'S' and " & funSQLAjustaString(glfTipoConta) & " = 'S' )))"

        Return mlSQL

    End Function


End Class

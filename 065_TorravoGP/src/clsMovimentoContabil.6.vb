' Assigns accounting locations (cdLocalContabil, plus cdLocalContabil_Origem for the mapping found
' first) to rows of the work tables for the exercise year and month. The mappings come from
' ICLocalContabil, and the expense allocation then refines them. CarregaLocalContabil first moves
' rows whose work location is deactivated and unmapped to the employee's current location. It then
' applies reference-specific mappings before the generic cdReferencia = 0 mapping, and reports
' locations left unmapped. CarregaLocalContabilDespesa moves rows to their expense accounting
' location and then runs the Parte2, Parte5 and Parte6 routines in that order. Both methods build
' every statement in the shared glbSQL and stop at the first statement that supCreateRecordset
' reports as failed, skipping all later steps.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.ModuloERP_Gerador_SU_VB
Imports VBLibrary.ObjetoBM_SU_VB
Imports SULibrary
Imports GP.Global
Imports GP.Global.modConstantes
Imports GP.Utils
Imports SUCONTROLS
Imports GARMETIX.eSocial.eSocialFila
Imports eSocial
Imports GARMETIX.eSocial.Model
Imports GP.AcessoDados
Imports GP.Calculo
Imports GP.Dominio
Imports GP.DAO
Imports GP.Comum
Imports GP.Extensoes
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Utils
Imports GP.Toast
Imports System.Runtime.InteropServices

Partial Public Class clsMovimentoContabil

  ''' <summary>
  ''' Fills cdLocalContabil_Origem and cdLocalContabil on locTabelaWorkFicha by joining on
  ''' cdMatricula and sqContrato to locTabelaWorkFichaSqlFuncionarios, whose cdLocal selects the
  ''' ICLocalContabil row. Locations that are still unmapped set locinCriticaImpeditiva to -1 and
  ''' are listed in report 116.
  ''' </summary>
  Private Sub CarregaLocalContabil()
    Dim Recordset As DAORecordset
    Dim vlDataMovimento As String
    Dim dtAux As String = ""
    Dim MontaLinha As String = ""

    ' Adds the column that the origin passes below write to. The return value of this call is not
    ' checked, so the method goes on whatever the outcome of the ALTER.
    glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD cdLocalContabil_Origem smallint NULL"
    Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    ' Builds a first-of-month date string and reduces it to YYYYMM: month 3 becomes "01/03/<year>"
    ' and then "<year>03". Because the result has a fixed width, two such strings compare as text
    ' in the same order as the periods they hold.
    vlDataMovimento = VB6Methods.Format6("01/" & VB6Methods.Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio, "YYYYMM", 0, 0)

    ' Location replacement happens only when the period is earlier than the glbDtRef period. For
    ' the current or a later period, the work tables keep their cdLocal as loaded.
    If vlDataMovimento < VB6Methods.Format6(glbDtRef, "YYYYMM", 0, 0) Then
      ' Finds work locations that have no ICLocalContabil row for this period, are not yet mapped,
      ' and have both a destination location and a deactivation date. Selecting the reference
      ' column makes DISTINCT apply per location and reference, so one cdLocal can come back on
      ' several rows.
      glbSQL = "Select distinct Local.cdLocal, dsLocal  "
      If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
        glbSQL = glbSQL & "," & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
      ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
        glbSQL = glbSQL & "," & locTabelaWorkFicha & ".nrSequenciaIndicador"
      End If
      glbSQL = glbSQL & " from " & locTabelaWorkFicha & ", Local"
      glbSQL = glbSQL & " where Local.cdLocal = " & locTabelaWorkFicha & ".cdLocal"
      glbSQL = glbSQL & " and Local.cdLocal not in(Select cdLocal from ICLocalContabil"
      glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
      glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
      ' "V" matches cdReferencia against cdVinculoEmpregaticio and "I" against
      ' nrSequenciaIndicador. Any other value puts no reference condition in the subquery.
      If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
        glbSQL = glbSQL & "  and  ICLocalContabil.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
      ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
        glbSQL = glbSQL & "  and  ICLocalContabil.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
      End If
      glbSQL = glbSQL & ")"
      glbSQL = glbSQL & " AND " & locTabelaWorkFicha & ".cdLocalContabil IS NULL"
      glbSQL = glbSQL & " AND cdLocalDestino > 0 and not dtDesativacaoLocal is null "
      glbSQL = glbSQL & " ORDER BY Local.cdLocal "
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, Recordset) Then
        Exit Sub
      End If

      Do While Not Recordset.EOF
        ' Replaces the old location on both work tables with the employee's current cdLocal from
        ' FUNCIONARIO, matched by cdMatricula and sqContrato. The mapping passes read cdLocal from
        ' locTabelaWorkFichaSqlFuncionarios, while the unmapped report reads it from
        ' locTabelaWorkFicha.
        If Not supCreateRecordset("UPDATE " & locTabelaWorkFicha & " SET " & locTabelaWorkFicha & ".CDLOCAL = F.CDLOCAL " &
                                  " FROM " & locTabelaWorkFicha &
                                  " INNER JOIN FUNCIONARIO F ON (F.CDMATRICULA = " & locTabelaWorkFicha & ".CDMATRICULA " &
                                  "                             AND F.SQCONTRATO = " & locTabelaWorkFicha & ".SQCONTRATO ) " &
                                  " WHERE " & locTabelaWorkFicha & ".CDLOCAL = " & Recordset("cdlocal").Value,
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
          Exit Sub
        End If
        If Not supCreateRecordset("UPDATE " & locTabelaWorkFichaSqlFuncionarios & " SET " & locTabelaWorkFichaSqlFuncionarios & ".CDLOCAL = F.CDLOCAL " &
                                  " FROM " & locTabelaWorkFichaSqlFuncionarios &
                                  " INNER JOIN FUNCIONARIO F ON (F.CDMATRICULA = " & locTabelaWorkFichaSqlFuncionarios & ".CDMATRICULA " &
                                  "                             AND F.SQCONTRATO = " & locTabelaWorkFichaSqlFuncionarios & ".SQCONTRATO ) " &
                                  " WHERE " & locTabelaWorkFichaSqlFuncionarios & ".CDLOCAL = " & Recordset("cdlocal").Value,
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
          Exit Sub
        End If
        Recordset.MoveNext()
      Loop
    End If

    ' First origin pass, using the reference-specific mapping. For "V" the reference value is
    ' locnmCampo on locTabelaWorkFichaSqlFuncionarios, and for "I" it is the same column on
    ' locTabelaWorkFicha. With any other inReferencia no reference condition is added, so any
    ' ICLocalContabil row for the location and period can match.
    glbSQL = "update " & locTabelaWorkFicha &
    " set " & locTabelaWorkFicha & ".cdLocalContabil_Origem = ICLocalContabil.cdLocalContabil" &
    " from " & locTabelaWorkFichaSqlFuncionarios & ", ICLocalContabil" &
    " where " & locTabelaWorkFicha & ".cdMatricula =" & locTabelaWorkFichaSqlFuncionarios & ".cdMatricula" &
    " and " & locTabelaWorkFicha & ".sqContrato =" & locTabelaWorkFichaSqlFuncionarios & ".sqContrato" &
    " and ICLocalContabil.cdLocal =" & locTabelaWorkFichaSqlFuncionarios & ".cdLocal"
    If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
      glbSQL = glbSQL & " and ICLocalContabil.cdReferencia =" & locTabelaWorkFichaSqlFuncionarios & "." & locnmCampo
    ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
      glbSQL = glbSQL & " and ICLocalContabil.cdReferencia =" & locTabelaWorkFicha & "." & locnmCampo
    End If

    glbSQL = glbSQL & " and nrAnoExercicio =" & locAnoExercicio &
                      " and nrMesExercicio =" & locMesExercicio &
                      " AND " & locTabelaWorkFicha & ".cdLocalContabil_Origem  is null"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
      Exit Sub
    End If

    ' Second origin pass: rows still without an origin take the generic mapping stored with
    ' cdReferencia = 0. Running this after the specific pass, with the null guard, lets a specific
    ' mapping win over the generic one.
    glbSQL = "update " & locTabelaWorkFicha &
      " set " & locTabelaWorkFicha & ".cdLocalContabil_Origem = ICLocalContabil.cdLocalContabil" &
      " from " & locTabelaWorkFichaSqlFuncionarios & ", ICLocalContabil" &
      " where " & locTabelaWorkFicha & ".cdMatricula =" & locTabelaWorkFichaSqlFuncionarios & ".cdMatricula" &
      " and " & locTabelaWorkFicha & ".sqContrato =" & locTabelaWorkFichaSqlFuncionarios & ".sqContrato" &
      " and ICLocalContabil.cdLocal =" & locTabelaWorkFichaSqlFuncionarios & ".cdLocal" &
      " and ICLocalContabil.cdReferencia = 0" &
      " and nrAnoExercicio =" & locAnoExercicio &
      " and nrMesExercicio =" & locMesExercicio &
       " AND " & locTabelaWorkFicha & ".cdLocalContabil_Origem  is null"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
      Exit Sub
    End If

    ' Applies the same specific-then-generic order to cdLocalContabil itself. This specific pass
    ' has no null guard, so it overwrites any value already in cdLocalContabil whenever a mapping
    ' matches.
    glbSQL = "update " & locTabelaWorkFicha &
      " set " & locTabelaWorkFicha & ".cdLocalContabil = ICLocalContabil.cdLocalContabil" &
      " from " & locTabelaWorkFichaSqlFuncionarios & ", ICLocalContabil" &
      " where " & locTabelaWorkFicha & ".cdMatricula =" & locTabelaWorkFichaSqlFuncionarios & ".cdMatricula" &
      " and " & locTabelaWorkFicha & ".sqContrato =" & locTabelaWorkFichaSqlFuncionarios & ".sqContrato" &
      " and ICLocalContabil.cdLocal =" & locTabelaWorkFichaSqlFuncionarios & ".cdLocal"


    If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
      glbSQL = glbSQL & " and ICLocalContabil.cdReferencia =" & locTabelaWorkFichaSqlFuncionarios & "." & locnmCampo
    ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
      glbSQL = glbSQL & " and ICLocalContabil.cdReferencia =" & locTabelaWorkFicha & "." & locnmCampo
    End If

    glbSQL = glbSQL & " and nrAnoExercicio =" & locAnoExercicio &
                        " and nrMesExercicio =" & locMesExercicio
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
      Exit Sub
    End If

    ' Example: a location mapped for reference 7 and for reference 0 gives a row with reference 7
    ' the first accounting location. A row with reference 5 finds no specific match and gets the
    ' reference 0 location here.
    glbSQL = "update " & locTabelaWorkFicha &
      " set " & locTabelaWorkFicha & ".cdLocalContabil = ICLocalContabil.cdLocalContabil" &
      " from " & locTabelaWorkFichaSqlFuncionarios & ", ICLocalContabil" &
      " where " & locTabelaWorkFicha & ".cdMatricula =" & locTabelaWorkFichaSqlFuncionarios & ".cdMatricula" &
      " and " & locTabelaWorkFicha & ".sqContrato =" & locTabelaWorkFichaSqlFuncionarios & ".sqContrato" &
      " and ICLocalContabil.cdLocal =" & locTabelaWorkFichaSqlFuncionarios & ".cdLocal" &
      " and ICLocalContabil.cdReferencia = 0" &
      " and nrAnoExercicio =" & locAnoExercicio &
      " and nrMesExercicio =" & locMesExercicio
    ' chamado 103681 inclusão & Tabela & ".cdLocalContabil is null  caso passe pelo primerio e nao analiza o segundo - 08/01/2020
    glbSQL = glbSQL & " and " & locTabelaWorkFicha & ".cdLocalContabil is null"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
      Exit Sub
    End If

    ' When a reference type is configured, the reference-specific mapping is applied once more
    ' after the generic fallback, with the same conditions as the first cdLocalContabil pass.
    If Trim(locContainerICTipo.FieldByName("inReferencia").Value) <> "" Then
      glbSQL = "update " & locTabelaWorkFicha &
        " set " & locTabelaWorkFicha & ".cdLocalContabil = ICLocalContabil.cdLocalContabil" &
        " from " & locTabelaWorkFichaSqlFuncionarios & ", ICLocalContabil" &
        " where " & locTabelaWorkFicha & ".cdMatricula =" & locTabelaWorkFichaSqlFuncionarios & ".cdMatricula" &
        " and " & locTabelaWorkFicha & ".sqContrato =" & locTabelaWorkFichaSqlFuncionarios & ".sqContrato" &
        " and ICLocalContabil.cdLocal =" & locTabelaWorkFichaSqlFuncionarios & ".cdLocal"
      If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
        glbSQL = glbSQL & " and ICLocalContabil.cdReferencia = " & locTabelaWorkFichaSqlFuncionarios & "." & locnmCampo
      ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
        glbSQL = glbSQL & " and ICLocalContabil.cdReferencia = " & locTabelaWorkFicha & "." & locnmCampo
      End If
      glbSQL = glbSQL & " and nrAnoExercicio =" & locAnoExercicio &
                          " and nrMesExercicio =" & locMesExercicio
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        Exit Sub
      End If
    End If
    ' The completeness check reads cdLocalContabil_Origem. A location therefore counts as unmapped
    ' only if neither its specific nor its generic mapping matched in the origin passes.
    glbSQL = "Select distinct cdlocal "
    glbSQL = glbSQL & " from " & locTabelaWorkFicha & " where cdLocalContabil_Origem  is null"
    glbSQL = glbSQL & " order by cdlocal"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, Recordset) Then
      Exit Sub
    End If
    If Not Recordset.EOF Then
      ' The message is shown and locinCriticaImpeditiva is set to -1 even when the report below
      ' cannot be opened.
      supSMsgBox("Existem locais de trabalho sem a vinculação de locais contábeis. Verifique o relatório e reveja a parametrização dos Locais de Trabalho com Locais Contábeis.", 64)
      locinCriticaImpeditiva = -1
      ' The report header carries the company name, the YYYYMM period twice and the reference
      ' month. The lines are printed only when supInicializaRelatorio succeeds.
      If supInicializaRelatorio(
                                116,
                                "<@ " & glbNomeEmpresa & "@><@ Movimento: " & vlDataMovimento & " - " & vlDataMovimento & "@>" &
                                "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" _
                                & "<1/6><SR>",
                                Nothing
                               ) Then
        supMontaLinha(MontaLinha, "Locais de Trabalho sem a Vinculação de locais contábeis.", 80, "D", 1)
        supImprimeLinha(MontaLinha, "")
        dtAux = "Causa Provável: Local de trabalho utilizado em movimentos de contrato sem informação de locais contábeis."
        supImprimeLinha(dtAux, "")
        supImprimeLinha(MontaLinha, "")
        dtAux = "Local de Trabalho"
        supImprimeLinha(dtAux, "")
        supImprimeLinha(MontaLinha, "")

        ' Each line starts as a blank 132-character buffer. The location code goes in a 4-wide
        ' field at column 1, " - " at column 5, and up to 30 characters of the dsLocal description
        ' from BuscaDescricao at column 8.
        Do While Not Recordset.EOF
          MontaLinha = Space(132)
          supMontaLinha(MontaLinha, CStr(Recordset("cdlocal").Value), 4, "D", 1)
          supMontaLinha(MontaLinha, " - ", 3, "E", 5)
          supMontaLinha(MontaLinha, BuscaDescricao("Local", CStr(Recordset("cdlocal").Value), "cdLocal", "dsLocal", ""), 30, "E", 8)
          supImprimeLinha(MontaLinha, "")
          ' After a page break, signalled by glbSaltouPagina, the "Local de Trabalho" heading is
          ' printed again.
          If glbSaltouPagina Then
            dtAux = "Local de Trabalho"
            supImprimeLinha(dtAux, "")
            supImprimeLinha(MontaLinha, "")
          End If
          Recordset.MoveNext()

        Loop
        Recordset.Close()
        supFinalizaRelatorio(Nothing)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Reassigns cdLocalContabil from expense data. When parTemDespesaInformada is True, expense
  ''' locations already on the rows are propagated first. In every case cdLocalContabilDespesa is
  ''' then reloaded from ICLotacaoOrganograma, rows still missing one fall back to cdLocalContabil,
  ''' and the Parte routines run.
  ''' </summary>
  Private Sub CarregaLocalContabilDespesa(parTemDespesaInformada As Boolean, PMsg As Object)
    If parTemDespesaInformada Then
      ' Self-join: a row with CDTIPODESPESA = 4 takes cdLocalContabilDespesa from the row of the
      ' same contract whose CDVERBA and CDTIPODESPESA equal its CDVERBARETENCAO and
      ' CDTIPODESPESARETENCAO. For example, a type-4 row with retention verba 500 copies the
      ' expense location of the verba 500 row. Only source values that are non-null and differ
      ' from the target's cdLocalContabil are copied.
      glbSQL = "update W"
      glbSQL = glbSQL & " set cdLocalContabilDespesa =  W1.cdLocalContabilDespesa "
      glbSQL = glbSQL & " FROM " & locTabelaWorkFicha & " as W "
      glbSQL = glbSQL & " INNER JOIN " & locTabelaWorkFicha & " as W1 "
      glbSQL = glbSQL & " ON ( W.CDMATRICULA = W1.CDMATRICULA   AND W.SQCONTRATO = W1.SQCONTRATO AND W.CDVERBARETENCAO = W1.CDVERBA  "
      glbSQL = glbSQL & "      AND  W.CDTIPODESPESARETENCAO = W1.CDTIPODESPESA )"
      glbSQL = glbSQL & " WHERE W.cdLocalContabil <> W1.cdLocalContabilDespesa "
      glbSQL = glbSQL & " and  not (W1.cdLocalContabilDespesa is null)"
      glbSQL = glbSQL & " AND W.CDTIPODESPESA = 4"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        Exit Sub
      End If
      ' Moves rows whose expense location is set onto that location. Both null and 0 are treated
      ' as having no expense location.
      glbSQL = "update " & locTabelaWorkFicha
      glbSQL = glbSQL & " set cdLocalContabil = cdLocalContabilDespesa "
      glbSQL = glbSQL & " WHERE cdLocalContabil <> cdLocalContabilDespesa "
      glbSQL = glbSQL & " and  not(cdLocalContabilDespesa is null"
      glbSQL = glbSQL & " or cdLocalContabilDespesa = 0) "
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        Exit Sub
      End If
    End If
    ' A correlated subquery looks up the ICLotacaoOrganograma location for this period and for the
    ' organogram in cdOrganogramaContabil. The key is CampoNivel5 of a row of the same contract
    ' with expense type 1 or 2, and TOP 1 ordered by cdTipoDespesa prefers a type 1 row. Only rows
    ' that already have an expense location are updated, and where no row matches the subquery
    ' yields NULL and clears it.
    glbSQL = "update " & locTabelaWorkFicha
    glbSQL = glbSQL & " set cdLocalContabilDespesa = (Select top 1 ICLotacaoOrganograma.cdLocalContabil from ICLotacaoOrganograma, " & locTabelaWorkFicha & " as W"
    glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
    glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
    glbSQL = glbSQL & " and ICLotacaoOrganograma.cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
    glbSQL = glbSQL & " and ICLotacaoOrganograma.cdDespesa = W.CampoNivel5"
    glbSQL = glbSQL & " and W.cdMatricula = " & locTabelaWorkFicha & ".cdMatricula"
    glbSQL = glbSQL & " And W.sqContrato = " & locTabelaWorkFicha & ".sqContrato"
    glbSQL = glbSQL & " And mid(W.cdCategoriaEconomica,43,12) = W.cdCategoriaEconomica"
    glbSQL = glbSQL & " and W.cdTipoDespesa in(1,2) order by W.cdTipoDespesa) "
    glbSQL = glbSQL & " where not  cdLocalContabilDespesa is null"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
      Exit Sub
    End If
    ' This second propagation runs after the organogram lookup, so rows follow the reloaded
    ' expense location.
    If parTemDespesaInformada Then
      glbSQL = "update " & locTabelaWorkFicha
      glbSQL = glbSQL & " set cdLocalContabil = cdLocalContabilDespesa "
      glbSQL = glbSQL & " WHERE cdLocalContabil <> cdLocalContabilDespesa "
      glbSQL = glbSQL & " and  not(cdLocalContabilDespesa is null"
      glbSQL = glbSQL & " or cdLocalContabilDespesa = 0) "
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        Exit Sub
      End If
    End If
    ' Rows left without an expense location take their accounting location, so the Parte routines
    ' find cdLocalContabilDespesa filled wherever cdLocalContabil is.
    glbSQL = "update " & locTabelaWorkFicha
    glbSQL = glbSQL & " set cdLocalContabilDespesa = cdLocalContabil"
    glbSQL = glbSQL & " where cdLocalContabilDespesa is null"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
      Exit Sub
    End If
    ' Reached only if every update above succeeded. The routines run in this order, all receive
    ' PMsg, and Parte5 and Parte6 also receive parTemDespesaInformada.
    Call Parte2_AtualizaCampo5OrçamentoImportado(PMsg)
    Call Parte5_CargaDemaisCamposOrcamento12_16_20(PMsg, parTemDespesaInformada, True)
    Call Parte6_OutrosCamposPeloLocalContabil(PMsg, parTemDespesaInformada)
  End Sub

End Class

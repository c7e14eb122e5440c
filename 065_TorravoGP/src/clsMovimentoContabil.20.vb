' Prepares the retention-verba layout of the payroll work table (locTabelaWorkFicha) for the
' accounting movement, and reads two period settings. CarregaVerbasRetencaoDiferente9999 finds the
' period's events whose retention event is above zero and not 9999. It looks up each retention
' event's expense type and economic category, clears and rewrites the retention columns of
' matching work rows, then passes type-3 events to one of two follow-up routines.
' InicializaFlagTabelaWorkRetencao marks rows with cdVerbaRetencao = -1, and the procedure built
' by CriaStoreProcedureVerbasRetencao copies those flagged rows, stamps them with retention data
' and appends them back. Most queries are built in the shared glbSQL and single-row lookups are
' read from glbSnapShot, so each result must be read and closed before the next query replaces it.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clsMovimentoContabil

    ''' <summary>
    ''' Rebuilds locCdIndicadorContabil with slot 0 as an unused placeholder and real entries from
    ''' 1. A positive cdIndicador raises the upper bound to 1 and stores it there. Otherwise,
    ''' including a non-numeric value that Val reads as 0, the bound stays 0 and loops from 1 do
    ''' nothing.
    ''' </summary>
    Private Sub VerificaIndicadorFuncional()
        ReDim locCdIndicadorContabil(0)

        If Val(locContainerICTipo.FieldByName("cdIndicador").Value) > 0 Then
            ReDim Preserve locCdIndicadorContabil(VB6ArrayMethods.UBound6(locCdIndicadorContabil, 1) + 1)
            locCdIndicadorContabil(VB6ArrayMethods.UBound6(locCdIndicadorContabil, 1)) = locContainerICTipo.FieldByName("cdIndicador").Value
        End If
    End Sub

    ''' <summary>
    ''' Runs after the period (locAnoExercicio, locMesExercicio) and the work table are set. It
    ''' collects the retention layout per event first, then resets the work table and applies the
    ''' layout, and finally runs the type-3 passes.
    ''' </summary>
    Private Sub CarregaVerbasRetencaoDiferente9999()
        Dim lRsEvento As DAORecordset
        ' Rows 1 to 4 hold event, retention event, expense type and category. Entries grow along
        ' the second dimension because ReDim Preserve can only resize the last one. Column 0 is
        ' never filled, so the apply loop starts at 1.
        Dim locVetorRetencao(4, 0) As String

        glbSQL = "Select distinct cdEvento,cdEventoRetencao,cdTipoDespesa from ICEvento"
        ' Codes of zero or below mean no retention, and 9999 is left out, so only events tied to a
        ' concrete retention event are processed.
        glbSQL = glbSQL & " Where cdEventoRetencao > 0 And cdEventoRetencao <> 9999"
        glbSQL = glbSQL & " and nrAnoExercicio = " & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio

        If Not supCreateRecordset(glbSQL, 0,
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
         TipoRecordset.cDAORecordset2, glbPlataforma,
         lRsEvento) Then
            Exit Sub
        End If

        While Not lRsEvento.EOF
            'Finalidade: Devemos preencher os campos leiaute, categoria e tipo de despesa
            ' de pagamento, através do evento de Retenção encontrado
            glbSQL = "SELECT F.cdCategoriaEconomica, F.cdTipoDespesa "
            ' The join to W keeps only retention events that appear as a verba in the work table.
            ' The row found supplies the retention event's own category and expense type, not
            ' those of the paying event.
            glbSQL = glbSQL & "  FROM ICEvento F, " & locTabelaWorkFicha & " W"
            glbSQL = glbSQL & " WHERE F.cdEvento = " & lRsEvento("cdEventoRetencao").Value
            glbSQL = glbSQL & "   AND F.cdEvento = W.cdVerba"
            glbSQL = glbSQL & " and F.nrAnoExercicio = " & locAnoExercicio
            glbSQL = glbSQL & " and F.nrMesExercicio = " & locMesExercicio

            ' With inReferencia 'V' the event's reference must match the employment bond, and with
            ' 'I' the indicator sequence. Any other value adds no reference filter, and only the
            ' first row returned is read.
            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                glbSQL = glbSQL & "   AND F.cdReferencia = W.cdVinculoEmpregaticio"
            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                glbSQL = glbSQL & "   AND F.cdReferencia = W.nrSequenciaIndicador"
            End If

            If Not supCreateRecordset(glbSQL, 0,
             glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
             TipoRecordset.cDAORecordset2, glbPlataforma) Then
                Exit Sub
            End If

            ' Only events whose lookup found a row are appended; after two hits the upper bound is
            ' 2, with columns 1 and 2 filled.
            If Not glbSnapShot.EOF Then
                ReDim Preserve locVetorRetencao(4, VB6ArrayMethods.UBound6(locVetorRetencao, 2) + 1)
                locVetorRetencao(1, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = lRsEvento("cdEvento").Value
                locVetorRetencao(2, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = lRsEvento("cdEventoRetencao").Value
                locVetorRetencao(3, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = glbSnapShot("cdTipoDespesa").Value
                locVetorRetencao(4, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = glbSnapShot("cdCategoriaEconomica").Value
            End If
            ' Closing here frees glbSnapShot before the next iteration issues its own lookup.
            glbSnapShot.Close()

            lRsEvento.MoveNext()
        End While

        lRsEvento.Close()

        ' Resets retention verba and expense type on every work row, so rows no event matches end
        ' with 0; cdCategoriaRetencao is not reset. If this update fails, the method stops and
        ' neither the rewrite nor the type-3 passes run.
        glbSQL = "Update " & locTabelaWorkFicha
        glbSQL = glbSQL & " set cdVerbaRetencao = 0, cdTipoDespesaRetencao = 0"

        If Not supCreateRecordset(glbSQL, 0,
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
         TipoRecordset.cDAORecordset8, glbPlataforma) Then
            Exit Sub
        End If

        For intContador As Short = 1 To VB6ArrayMethods.UBound6(locVetorRetencao, 2)
            'Finalidade: Montar lay-out da verba de Retenção na Tabela de Fichas
            glbSQL = "update " & locTabelaWorkFicha
            ' The '0000' pattern pads the code, so 45 becomes 0045, which the database still reads
            ' as the number 45.
            glbSQL = glbSQL & " set cdVerbaRetencao = " & VB6Methods.Format6(locVetorRetencao(2, intContador), "0000", 0, 0)
            glbSQL = glbSQL & ", cdCategoriaRetencao = '" & locVetorRetencao(4, intContador) & "'"
            glbSQL = glbSQL & ", cdTipoDespesaRetencao = " & locVetorRetencao(3, intContador)
            ' Both the paying verba and the row's own cdeventoretencao must match. A verba with
            ' several retention events therefore receives only the layout of the one already
            ' recorded on that row.
            glbSQL = glbSQL & " where cdVerba = " & locVetorRetencao(1, intContador)
            glbSQL = glbSQL & " and cdeventoretencao = " & VB6Methods.Format6(locVetorRetencao(2, intContador), "0000", 0, 0)

            ' The result is not checked, so a failed update does not stop the remaining entries.
            supCreateRecordset(glbSQL, 0,
             glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
             TipoRecordset.cDAORecordset8, glbPlataforma)
        Next

        ' When the multi-retention type-3 pass updates nothing, the pass for contracts lacking the
        ' retention verba runs instead.
        If Not CarregaVerbasRetencaoDiferente9999Tipo3() Then
            CarregaVerbasRetencaoDiferente9999Tipo3_NaoExisteaVerbaRetencaoNaFicha()
        End If
    End Sub

    ''' <summary>
    ''' Handles expense-type-3 events that map to more than one retention event in the period, for
    ''' contracts that also carry the retention verba. Returns True once at least one update has
    ''' been issued, whatever its outcome. Returns False when no event qualified or a query failed.
    ''' </summary>
    Private Function CarregaVerbasRetencaoDiferente9999Tipo3() As Boolean
        Dim lRsEvento As DAORecordset
        Dim lretorno As Boolean = False
        Dim locVetorRetencao(5, 0) As String

        glbSQL = "Select distinct cdEvento,cdEventoRetencao,cdTipoDespesa,cdReferencia From ICEvento"
        glbSQL = glbSQL & " Where cdEventoRetencao > 0 And cdEventoRetencao <> 9999"
        glbSQL = glbSQL & " and nrAnoExercicio = " & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio
        glbSQL = glbSQL & " and cdTipoDespesa = 3"
        ' The EXISTS looks for another row of the same event in the period with a different
        ' retention event, so only events mapped to two or more retention codes remain.
        glbSQL = glbSQL & " and exists(Select E.cdEvento from ICEvento E"
        glbSQL = glbSQL & " Where E.nrAnoExercicio = " & locAnoExercicio
        glbSQL = glbSQL & " and E.nrMesExercicio =" & locMesExercicio
        glbSQL = glbSQL & " and E.cdEvento = ICEvento.cdEvento"
        glbSQL = glbSQL & " and E.cdEventoRetencao <> ICEvento.cdEventoRetencao)"
        ' This order fixes the order of the updates below. Rows that qualify for two entries of
        ' the same paying verba keep the values of the later entry.
        glbSQL = glbSQL & " order by cdReferencia"

        If Not supCreateRecordset(glbSQL, 0,
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
         TipoRecordset.cDAORecordset2, glbPlataforma,
         lRsEvento) Then
            Return lretorno
        End If

        While Not lRsEvento.EOF
            'Finalidade: Devemos preencher os campos leiaute, categoria e tipo de despesa
            ' de pagamento, através do evento de Retenção encontrado
            glbSQL = "SELECT F.cdCategoriaEconomica, F.cdTipoDespesa "
            glbSQL = glbSQL & "  FROM ICEvento F, " & locTabelaWorkFicha & " W"
            glbSQL = glbSQL & " WHERE F.cdEvento = " & lRsEvento("cdEventoRetencao").Value
            glbSQL = glbSQL & "   AND F.cdEvento = W.cdVerba"
            glbSQL = glbSQL & " and F.nrAnoExercicio = " & locAnoExercicio
            glbSQL = glbSQL & " and F.nrMesExercicio = " & locMesExercicio

            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                glbSQL = glbSQL & "   AND F.cdReferencia = W.cdVinculoEmpregaticio"
            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                glbSQL = glbSQL & "   AND F.cdReferencia = W.nrSequenciaIndicador"
            End If

            If Not supCreateRecordset(glbSQL, 0,
             glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
             TipoRecordset.cDAORecordset2, glbPlataforma) Then
                Return lretorno
            End If

            If Not glbSnapShot.EOF Then
                ReDim Preserve locVetorRetencao(5, VB6ArrayMethods.UBound6(locVetorRetencao, 2) + 1)
                locVetorRetencao(1, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = lRsEvento("cdEvento").Value
                locVetorRetencao(2, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = lRsEvento("cdEventoRetencao").Value
                locVetorRetencao(3, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = glbSnapShot("cdTipoDespesa").Value
                locVetorRetencao(4, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = glbSnapShot("cdCategoriaEconomica").Value
                locVetorRetencao(5, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = lRsEvento("cdReferencia").Value

            End If
            glbSnapShot.Close()

            lRsEvento.MoveNext()
        End While

        lRsEvento.Close()

        For intContador As Short = 1 To VB6ArrayMethods.UBound6(locVetorRetencao, 2)
            'Finalidade: Montar lay-out da verba de Retenção na Tabela de Fichas
            glbSQL = "update " & locTabelaWorkFicha
            glbSQL = glbSQL & "  set cdVerbaRetencao = " & VB6Methods.Format6(locVetorRetencao(2, intContador), "0000", 0, 0)
            ' Unlike the general pass, cdeventoretencao is overwritten as well, so the row records
            ' the retention event it was assigned here.
            glbSQL = glbSQL & ", cdeventoretencao =" & VB6Methods.Format6(locVetorRetencao(2, intContador), "0000", 0, 0)
            glbSQL = glbSQL & ", cdCategoriaRetencao = '" & locVetorRetencao(4, intContador) & "'"
            glbSQL = glbSQL & ", cdTipoDespesaRetencao = " & locVetorRetencao(3, intContador)
            glbSQL = glbSQL & "  where cdVerba = " & locVetorRetencao(1, intContador)
            ' Restricts the update to rows whose employee and contract (cdMatricula, sqContrato)
            ' also hold the retention verba in the work table.
            glbSQL = glbSQL & "  and exists (Select cdMatricula from " & locTabelaWorkFicha & " FFW"
            glbSQL = glbSQL & "  where FFW.cdMatricula = " & locTabelaWorkFicha & ".cdMatricula"
            glbSQL = glbSQL & "  and FFW.sqContrato = " & locTabelaWorkFicha & ".sqContrato"
            glbSQL = glbSQL & "  and FFW.cdVerba = " & VB6Methods.Format6(locVetorRetencao(2, intContador), "0000", 0, 0) & ")"

            supCreateRecordset(glbSQL, 0,
             glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
             TipoRecordset.cDAORecordset8, glbPlataforma)
            lretorno = True
        Next
        Return lretorno
    End Function

    ''' <summary>
    ''' Runs only when the multi-retention pass returned False. It takes every type-3 event with a
    ''' retention code and writes its layout onto rows of contracts that do not hold that retention
    ''' verba.
    ''' </summary>
    Private Sub CarregaVerbasRetencaoDiferente9999Tipo3_NaoExisteaVerbaRetencaoNaFicha()
        Dim lRsEvento As DAORecordset
        Dim locVetorRetencao(5, 0) As String

        glbSQL = "Select distinct cdEvento,cdEventoRetencao,cdTipoDespesa,cdReferencia From ICEvento"
        glbSQL = glbSQL & " Where cdEventoRetencao > 0 And cdEventoRetencao <> 9999"
        glbSQL = glbSQL & " and nrAnoExercicio = " & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio
        glbSQL = glbSQL & " and cdTipoDespesa = 3"
        glbSQL = glbSQL & " order by cdReferencia"

        If Not supCreateRecordset(glbSQL, 0,
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
         TipoRecordset.cDAORecordset2, glbPlataforma,
         lRsEvento) Then
            Exit Sub
        End If

        While Not lRsEvento.EOF
            'Finalidade: Devemos preencher os campos leiaute, categoria e tipo de despesa
            ' de pagamento, através do evento de Retenção encontrado
            glbSQL = "SELECT DISTINCT F.* "
            glbSQL = glbSQL & "  FROM ICEvento F, " & locTabelaWorkFicha & " W"
            glbSQL = glbSQL & " WHERE F.cdEvento = " & lRsEvento("cdEventoRetencao").Value
            glbSQL = glbSQL & " and F.nrAnoExercicio = " & locAnoExercicio
            glbSQL = glbSQL & " and F.nrMesExercicio = " & locMesExercicio

            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                glbSQL = glbSQL & "   AND F.cdReferencia = W.cdVinculoEmpregaticio"
            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                glbSQL = glbSQL & "   AND F.cdReferencia = W.nrSequenciaIndicador"
            End If

            If Not supCreateRecordset(glbSQL, 0,
             glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
             TipoRecordset.cDAORecordset2, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                ReDim Preserve locVetorRetencao(5, VB6ArrayMethods.UBound6(locVetorRetencao, 2) + 1)
                locVetorRetencao(1, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = lRsEvento("cdEvento").Value
                locVetorRetencao(2, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = lRsEvento("cdEventoRetencao").Value
                locVetorRetencao(3, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = glbSnapShot("cdTipoDespesa").Value
                locVetorRetencao(4, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = glbSnapShot("cdCategoriaEconomica").Value
                locVetorRetencao(5, VB6ArrayMethods.UBound6(locVetorRetencao, 2)) = lRsEvento("cdReferencia").Value
            End If
            glbSnapShot.Close()

            lRsEvento.MoveNext()
        End While

        lRsEvento.Close()

        For intContador As Short = 1 To VB6ArrayMethods.UBound6(locVetorRetencao, 2)
            'Finalidade: Montar lay-out da verba de Retenção na Tabela de Fichas
            glbSQL = "update " & locTabelaWorkFicha
            glbSQL = glbSQL & "  set cdVerbaRetencao = " & VB6Methods.Format6(locVetorRetencao(2, intContador), "0000", 0, 0)
            glbSQL = glbSQL & ", cdeventoretencao =" & VB6Methods.Format6(locVetorRetencao(2, intContador), "0000", 0, 0)
            glbSQL = glbSQL & ", cdCategoriaRetencao = '" & locVetorRetencao(4, intContador) & "'"
            glbSQL = glbSQL & ", cdTipoDespesaRetencao = " & locVetorRetencao(3, intContador)
            glbSQL = glbSQL & "  where cdVerba = " & locVetorRetencao(1, intContador)
            ' Counterpart of the EXISTS in the multi-retention pass: only contracts without the
            ' retention verba are updated. Entries later in cdReferencia order overwrite earlier
            ' ones for the same verba.
            glbSQL = glbSQL & "  and NOT exists (Select cdMatricula from " & locTabelaWorkFicha & " FFW"
            glbSQL = glbSQL & "  where FFW.cdMatricula = " & locTabelaWorkFicha & ".cdMatricula"
            glbSQL = glbSQL & "  and FFW.sqContrato = " & locTabelaWorkFicha & ".sqContrato"
            glbSQL = glbSQL & "  and FFW.cdVerba = " & VB6Methods.Format6(locVetorRetencao(2, intContador), "0000", 0, 0) & ")"

            supCreateRecordset(glbSQL, 0,
             glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
             TipoRecordset.cDAORecordset8, glbPlataforma)
        Next
    End Sub

    ''' <summary>
    ''' Creates a SQL Server procedure named SP_ plus PTabela. Per call it clears PTabela for one
    ''' employee and contract, copies that contract's work rows still flagged -1 for the given verba
    ''' and period keys, and stamps them with retention verba, category, expense type, monthly value
    ''' and retention employee/contract. It then appends them back to the work table. Both SELECT *
    ''' copies need PTabela and the work table to share one column layout.
    ''' </summary>
    Private Sub CriaStoreProcedureVerbasRetencao(ByVal PTabela As String)
        glbSQL = " CREATE PROCEDURE SP_" & PTabela
        glbSQL = glbSQL & " @cdMatricula int,"
        glbSQL = glbSQL & "@sqContrato int,"
        glbSQL = glbSQL & "@cdVerba int,"
        glbSQL = glbSQL & "@dtCompetencia datetime,"
        glbSQL = glbSQL & "@tpCalculo int,"
        glbSQL = glbSQL & "@sqHabilitacao int,"
        glbSQL = glbSQL & "@inRetificacao varchar(1),"
        glbSQL = glbSQL & "@cdVerbaRetencao int,"
        glbSQL = glbSQL & "@cdCategoriaRetencao varchar(100),"
        glbSQL = glbSQL & "@cdTipoDespesaRetencao int,"
        glbSQL = glbSQL & "@vlMensal Float, "
        glbSQL = glbSQL & "@cdMatriculaRetencao int,"
        glbSQL = glbSQL & "@sqContratoRetencao int"

        glbSQL = glbSQL & " As"
        ' Deleting first means the final INSERT appends only this call's copies, not rows left
        ' from an earlier call for the same contract.
        glbSQL = glbSQL & " DELETE FROM " & PTabela & " WHERE cdMatricula = @cdMatricula And sqContrato = @sqContrato;"

        glbSQL = glbSQL & " INSERT INTO " & PTabela
        glbSQL = glbSQL & " SELECT * FROM " & locTabelaWorkFicha
        glbSQL = glbSQL & " WHERE cdMatricula = @cdMatricula And sqContrato = @sqContrato"
        ' The -1 marker is the one set by InicializaFlagTabelaWorkRetencao. The flagged originals
        ' stay in the work table, and only copies are changed.
        glbSQL = glbSQL & " And cdVerba = @cdVerba  And cdVerbaRetencao = -1 And dtCompetencia = @dtCompetencia And tpCalculo = @tpCalculo And sqHabilitacao = @sqHabilitacao And inRetificacao = @inRetificacao;"

        glbSQL = glbSQL & " UPDATE " & PTabela
        glbSQL = glbSQL & " SET cdVerbaRetencao = @cdVerbaRetencao, "
        glbSQL = glbSQL & " cdCategoriaRetencao = @cdCategoriaRetencao, "
        glbSQL = glbSQL & " cdTipoDespesaRetencao = @cdTipoDespesaRetencao, vlMensal = @vlMensal"
        glbSQL = glbSQL & " ,cdMatriculaRetencao = @cdMatriculaRetencao,  sqContratoRetencao = @sqContratoRetencao "
        glbSQL = glbSQL & " WHERE cdMatricula = @cdMAtricula And sqContrato = @sqContrato And cdVerba = @cdVerba"
        glbSQL = glbSQL & " And dtCompetencia = @dtCompetencia And tpCalculo = @tpCalculo"
        glbSQL = glbSQL & " And sqHabilitacao = @sqHabilitacao And inRetificacao = @inRetificacao;"

        glbSQL = glbSQL & " INSERT INTO " & locTabelaWorkFicha & " SELECT * FROM " & PTabela & " WHERE cdMatricula =@cdMAtricula And sqContrato =@sqContrato"

        ' If the procedure cannot be created, the index step is skipped.
        If Not supCreateRecordset(glbSQL, 0,
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
         TipoRecordset.cDAORecordset8, glbPlataforma) Then
            Exit Sub
        End If

        ' Indexes the work table on the employee/contract pair used by the procedure and by the
        ' EXISTS subqueries above; its result is not checked.
        glbSQL = "CREATE NONCLUSTERED INDEX CHMATRIC On " & locTabelaWorkFicha
        glbSQL = glbSQL & " (cdMatricula, sqContrato)"

        supCreateRecordset(glbSQL, 0,
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
         TipoRecordset.cDAORecordset8, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Marks rows of the verbas listed in locAtualizarVerbasRetencao with cdVerbaRetencao = -1, the
    ''' marker the stored procedure copies. The list must end with one extra separator that Mid
    ''' drops, so '12,34,' becomes '12,34'. It must not be empty.
    ''' </summary>
    Private Sub InicializaFlagTabelaWorkRetencao()
        glbSQL = "Update " & locTabelaWorkFicha
        glbSQL = glbSQL & " set cdVerbaRetencao = -1"
        glbSQL = glbSQL & " where cdVerba in (" & Mid(locAtualizarVerbasRetencao, 1, VB6Methods.Len6(locAtualizarVerbasRetencao) - 1) & ")"

        supCreateRecordset(glbSQL, 0,
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
         TipoRecordset.cDAORecordset8, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Loads inSituacaoEncargosComp for the period's competence, calculation type and enablement
    ''' sequence into LocInSituacaoEncargosComp. With no matching row or a failed query, the
    ''' previous value is kept.
    ''' </summary>
    Private Sub subLeituraEncargoComplementar()
        If Not supCreateRecordset(" SELECT inSituacaoEncargosComp " &
                            " FROM HABILITACAOCALCULO " &
                            " WHERE dtCompetencia = #" &
                            VB6Methods.Format6("01/" & VB6Methods.Format6(LocDtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) &
                            "#" &
                            " AND tpCalculo = " & locTpCalculo &
                            " AND sqHabilitacao = " & LocSqHabilitacao,
          0, glbDataBaseEmpresa,
          glbDatabaseEmpresaODBC, TipoRecordset.cDAORecordset2,
          glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            LocInSituacaoEncargosComp = glbSnapShot("inSituacaoEncargosComp").Value
        End If
        glbSnapShot.Close()
    End Sub


End Class

' Rebuilds the ICMovimento rows for one exercise year and month and one calculation type and
' sequence from the work table named by locTabelaWorkFicha, then sets each row's debit or credit
' nature and applies the adjustments listed in glfContainerDesprezarSintetico. The single private
' method runs a fixed sequence: delete the period's old rows, replace nulls in some work-table
' columns, insert grouped and summed rows, update tpNatureza per verba, rewrite rows for
' disregarded amounts, and finally drop the work table. Every statement is built in the shared
' glbSQL string and run through supCreateRecordset, and query results are read back from
' glbSnapShot, so each step overwrites the previous SQL text. The class fields locAnoExercicio,
' locMesExercicio, locTpCalculo, locinCompetencia, locVerbasFGTS and locContainerICTipo must be
' set before the call.
Option Strict Off
Option Explicit On

Imports GP.Calculo
Imports System.Data.SqlClient
Imports GP.AcessoDados
Imports GP.Dominio
Imports GP.DAO
Imports GARMETIX.eSocial.model
Imports GARMETIX.GP.Utils
Imports GP.Global
Imports SULibrary
Imports VBLibrary

Partial Public Class clsMovimentoContabil
    ''' <summary>
    ''' PtpCalculo and PsqCalculo select which calculation's rows are deleted, rebuilt and adjusted.
    ''' The work table is dropped at the end of this method, so it has to be built again before any
    ''' later call.
    ''' </summary>
    Private Sub GravaICMovimento(PtpCalculo As Short, PsqCalculo As Short)
        'DELETA E GRAVA ICMovimento (Tabela temporária - Utilizada para validação dos dados pela Contabilidade

        glbSQL = "Delete * from ICMovimento"
        ' The delete is scoped to the exercise year and month and to PtpCalculo. The sqHabilitacao
        ' filter tests the class field locTpCalculo, not the parameter. For example, when
        ' locTpCalculo is 3, rows of every sequence for that calculation type are removed.
        glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
        glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
        If locTpCalculo <> 3 Then
            glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
        End If

        ' The Boolean result is not acted on, so the method moves on to the next statement whether
        ' or not this delete ran. The same pattern repeats for every non-query statement below.
        If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
        End If

        ' Nulls in cdCategoriaRetencao become a single blank, and nulls in CampoNivel4 to
        ' CampoNivel6 become 0. The rows grouped and inserted below therefore carry these values
        ' instead of NULL in the matching ICMovimento columns.
        glbSQL = "Update " & locTabelaWorkFicha & " set cdCategoriaRetencao = ' ' where cdCategoriaRetencao is null"
        If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
        End If
        glbSQL = "Update " & locTabelaWorkFicha & " set CampoNivel4 = 0 where CampoNivel4 is null"
        If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
        End If
        glbSQL = "Update " & locTabelaWorkFicha & " set CampoNivel5 = 0 where CampoNivel5 is null"
        If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
        End If
        glbSQL = "Update " & locTabelaWorkFicha & " set CampoNivel6 = 0 where CampoNivel6 is null"
        If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
        End If

        ' The insert has no column list, so the selected expressions must stay in ICMovimento's
        ' column order. Adding, removing or reordering any expression here shifts every later
        ' value into the wrong column.
        glbSQL = "Insert into ICMovimento"
        ' cdTipoIntegracao is always 1 for these rows. idLancamento and tpNatureza start as a
        ' single blank; tpNatureza is filled per verba by the update loop further down.
        glbSQL = glbSQL + " Select distinct 1 as cdTipoIntegracao,"
        glbSQL = glbSQL + " cdVerba,"
        glbSQL = glbSQL + "cdCategoriaEconomica,"
        glbSQL = glbSQL + "cdTipoDespesa,"
        ' In competency mode every row gets the first day of the exercise month, written as a
        ' month-first date literal between # signs. For month 3, the text is #3/01/ followed by
        ' the year and #. Otherwise each row keeps its own dtPagamento as the launch date.
        If locinCompetencia <> 0 Then
            glbSQL = glbSQL + "#" & locMesExercicio & "/01/" & locAnoExercicio & "# as dtLancamento,"
        Else
            glbSQL = glbSQL + "dtPagamento as dtLancamento,"
        End If
        glbSQL = glbSQL + " ' ' as idLancamento,"
        glbSQL = glbSQL + " ' ' as tpNatureza,"
        glbSQL = glbSQL + "inRetificacao,"
        ' vlLotacao is the total of vlMensal over all work rows that share the grouped columns,
        ' with NULL counted as 0. For example, two rows holding 100 and NULL give 100.
        glbSQL = glbSQL + " sum(coalesce(vlMensal,0))               AS vlLotacao,"
        glbSQL = glbSQL + "cdTipoDespesaRetencao,"
        glbSQL = glbSQL + "cdMatricula,"
        glbSQL = glbSQL + "sqContrato,"
        ' Year and month are written as literal constants from the class fields, so every inserted
        ' row belongs to the current exercise period whatever the work table holds.
        glbSQL = glbSQL & locAnoExercicio & " as nrAnoExercicio,"
        glbSQL = glbSQL & locMesExercicio & " as nrMesExercicio,"

        glbSQL = glbSQL + "tpCalculo,"
        glbSQL = glbSQL + "sqHabilitacao,"
        ' The CampoNivel columns are mapped by position onto the named ICMovimento accounting
        ' columns. The three that were defaulted above (4, 5 and 6) arrive here as 0 rather than
        ' NULL.
        glbSQL = glbSQL + "CampoNivel4 as cdContaContabil,"
        glbSQL = glbSQL + "CampoNivel5 as cdDespesa,"
        glbSQL = glbSQL + "CampoNivel6 as cdFornecedor,"
        glbSQL = glbSQL + "CampoNivel7 as cdUnidadeFinanceira,"
        glbSQL = glbSQL + "CampoNivel8 as cdObjetoDespesa,"
        glbSQL = glbSQL + "CampoNivel9 as cdContaExercicioAPagar,"
        glbSQL = glbSQL + "CampoNivel10 as cdBancoCaixa, "
        glbSQL = glbSQL + "CampoNivel12 as cdFonteRecurso,"
        glbSQL = glbSQL + "CampoNivel13 as cdContraFonteRecurso,"
        glbSQL = glbSQL + "CampoNivel14 as cdCentroCusto,"
        glbSQL = glbSQL + "CampoNivel15 as cdFornecedorRetencao,"
        glbSQL = glbSQL + "CampoNivel16 as cdUnidadeGestora,"
        glbSQL = glbSQL + "CampoNivel17 as cdConvenio,"
        glbSQL = glbSQL + "CampoNivel18 as idEducacao,"
        glbSQL = glbSQL + "CampoNivel19 as nrContrato,"
        glbSQL = glbSQL + "CampoNivel20 as cdAplicacao,"
        glbSQL = glbSQL + "CampoNivel21 as cdTCE,"
        glbSQL = glbSQL + "cdLocalContabilDespesa as cdLocalContabilVerba,"
        glbSQL = glbSQL + "cdLocalContabil,"
        ' The current ICTipo record's inReferencia decides what fills cdReferencia: "V" uses
        ' cdVinculoEmpregaticio, "I" uses nrSequenciaIndicador, and any other value writes 0. Any
        ' branch added here also needs the matching column in the grouping below.
        If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
            glbSQL = glbSQL & "cdVinculoEmpregaticio as cdReferencia,"
        ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
            glbSQL = glbSQL & "nrSequenciaIndicador as cdReferencia,"
        Else
            glbSQL = glbSQL & "0 as cdReferencia,"
        End If
        glbSQL = glbSQL + "cdVerbaRetencao,"
        glbSQL = glbSQL + "cdCategoriaRetencao"
        ' The four trailing zeros fill the last four ICMovimento columns. The explicit column
        ' lists further down show these to be cdMatriculaAjustada, sqContratoAjustado,
        ' cdVerbaAjustada and cdLocalContabilAjustado, so every freshly grouped row starts
        ' unadjusted.
        glbSQL = glbSQL + "  , 0,0,0,0"
        glbSQL = glbSQL & " from " & locTabelaWorkFicha

        ' The grouping lists the non-aggregated work-table columns of the select above. Literal
        ' columns such as the year, month and blanks need no entry here.
        glbSQL = glbSQL + " group by  cdVerba, cdCategoriaRetencao,  cdTipoDespesa, inRetificacao,"
        glbSQL = glbSQL + " cdMatricula, sqContrato,  tpCalculo, sqHabilitacao, cdVerbaRetencao , cdCategoriaEconomica , cdTipoDespesaRetencao,"
        glbSQL = glbSQL + " CampoNivel4, CampoNivel5, CampoNivel6, CampoNivel7, CampoNivel8 , CampoNivel9, CampoNivel10,CampoNivel12 ,"
        glbSQL = glbSQL + " CampoNivel13, CampoNivel14, CampoNivel15, CampoNivel16, CampoNivel17, CampoNivel18, CampoNivel19, CampoNivel20 ,"
        glbSQL = glbSQL + " CampoNivel21, cdLocalContabilDespesa,cdLocalContabil,cdVinculoEmpregaticio"

        ' The column picked for cdReferencia is appended so that it is part of the grouping as
        ' well.
        If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
            glbSQL = glbSQL & ", cdVinculoEmpregaticio"
        ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
            glbSQL = glbSQL & ", nrSequenciaIndicador"
        End If
        ' Adds dtPagamento to the grouping for the branch above that selects it as dtLancamento.
        If Not locinCompetencia Then glbSQL = glbSQL & ", dtPagamento "

        If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
        End If

        ' strNaturezaVerba holds the verba's base nature, and strNaturezaVerbaAjust holds the
        ' nature after retification and category rules. strNatureza is the value written to
        ' ICMovimento.
        Dim strNaturezaVerba As String = "", strNaturezaVerbaAjust As String = ""
        Dim shtLoop As Short, strNatureza As String = ""
        'Atualizar a natureza da verba (D/C) ICMovimento
        glbSQL = "Select distinct Verba.cdVerba, inRetificacao, tpCategoria,inNaturezaConta, sqHabilitacao from ICMovimento, Verba, ICEvento"
        glbSQL = glbSQL & " where ICMovimento.nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL & " and ICMovimento.nrMesExercicio =" & locMesExercicio
        glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
        ' The sequence filter here is applied only when PtpCalculo is 9. For any other type, rows
        ' from every sqHabilitacao of that calculation are read.
        If PtpCalculo = 9 Then glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo

        glbSQL = glbSQL & " and ICEvento.nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL & " and ICEvento.nrMesExercicio =" & locMesExercicio
        glbSQL = glbSQL & " and Verba.cdVerba = ICMovimento.cdVerba"
        glbSQL = glbSQL + " and ICEvento.cdEvento = ICMovimento.cdVerba"

        ' A static recordset is opened into the shared glbSnapShot. If the query cannot be opened,
        ' the loop is skipped and no natures are set.
        If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Aberto_Estatico, glbPlataforma) Then
            While Not (glbSnapShot.EOF)
                ' The base nature is "D" when inNaturezaConta is True and "C" in every other case.
                If glbSnapShot("inNaturezaConta").Value = True Then
                    strNaturezaVerba = "D"
                Else
                    strNaturezaVerba = "C"
                End If
                ' Category "F" follows its own rules. When inRetificacao is "B", the base nature
                ' is kept unchanged.
                If glbSnapShot("TpCategoria").Value = "F" Then 'Resíduo
                    If glbSnapShot("inRetificacao").Value = "B" Then
                        strNaturezaVerbaAjust = strNaturezaVerba
                    Else
                        '790 - ICMS - se entrar nesta comparação, deve usar a Natureza da natureza da Verba - se não Ponteirado
                        glbParametro = False
                        ' The scan runs from index 1 to the upper bound of locVerbasFGTS and sets
                        ' the shared glbParametro flag when the current cdverba is in the list.
                        ' Index 0 is not examined.
                        For shtLoop = 1 To VB6ArrayMethods.UBound6(locVerbasFGTS, 1)
                            If glbSnapShot("cdverba").Value = locVerbasFGTS(shtLoop) Then
                                glbParametro = True
                                Exit For
                            End If
                        Next shtLoop
                        'FIM - Tratamento Adicional Página 790 - TEAP 400/2017
                        strNaturezaVerbaAjust = "C"
                        ' For a listed verba with base nature "C", the nature becomes
                        ' inRetificacao. For example, inRetificacao "D" gives "D", and "C" gives
                        ' "C". In any other case, "C" turns into "D" and any other value gives the
                        ' "C" already set above. For example, an unlisted verba with inRetificacao
                        ' "D" ends as "C".
                        If glbParametro = True And strNaturezaVerba = "C" Then 'Crédito
                            'Adição no tratamento do Resíduo pois o sistema não estava considerando corretamente
                            If strNaturezaVerba = glbSnapShot("inRetificacao").Value Then
                                strNaturezaVerbaAjust = strNaturezaVerba
                            Else
                                strNaturezaVerbaAjust = glbSnapShot("inRetificacao").Value
                            End If
                        ElseIf glbSnapShot("inRetificacao").Value = "C" Then
                            strNaturezaVerbaAjust = "D"
                        Else
                            strNaturezaVerbaAjust = "C"
                        End If
                    End If
                Else
                    ' Outside category "F", inRetificacao "B" keeps the base nature. Any other
                    ' value inverts it: "C" becomes "D", and anything else becomes "C".
                    If glbSnapShot("inRetificacao").Value = "B" Then
                        strNaturezaVerbaAjust = strNaturezaVerba
                        If glbSnapShot("TpCategoria").Value = "D" Then
                            If strNaturezaVerba <> "C" Then
                            End If
                        Else
                            If strNaturezaVerba <> "D" Then
                            End If
                        End If
                    Else
                        If glbSnapShot("inRetificacao").Value = "C" Then
                            strNaturezaVerbaAjust = "D"
                        Else
                            strNaturezaVerbaAjust = "C"
                        End If
                    End If
                End If
                ' The chosen nature is the one written to tpNatureza.
                If strNaturezaVerba = strNaturezaVerbaAjust Then
                    strNatureza = strNaturezaVerba
                Else
                    strNatureza = strNaturezaVerbaAjust
                End If
                ' The update reaches every ICMovimento row of the period with this verba,
                ' inRetificacao, calculation type and sequence, across all matrículas. All rows of
                ' one verba and retification therefore share one nature.
                glbSQL = "Update ICMovimento"
                glbSQL = glbSQL & " set tpNatureza = '" & strNatureza & "'"
                glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
                glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
                glbSQL = glbSQL & " and cdVerba =" & glbSnapShot("cdverba").Value
                glbSQL = glbSQL & " and inRetificacao ='" & glbSnapShot("inRetificacao").Value & "'"
                glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
                glbSQL = glbSQL & " and sqHabilitacao =" & glbSnapShot("sqHabilitacao").Value
                If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
                End If
                ' The cursor is moved only after the update statement is run. The next row is then
                ' read from the same glbSnapShot.
                glbSnapShot.MoveNext()
            End While
        End If

        ' The snapshot is closed here, before the adjustment section below reuses glbSnapShot for
        ' its own probes.
        glbSnapShot.Close()

        'Atualizar verbas desprezadas
        If Not glfContainerDesprezarSintetico Is Nothing Then
            ' Each record of the container describes an amount to move between matrícula, contract
            ' and verba keys. There is no MoveNext, so the loop moves forward only through the
            ' Delete at the end of each pass.
            glfContainerDesprezarSintetico.MoveFirst()
            ' The loop ends when the container reports EOF. Its progress depends on the Delete
            ' call removing the current record.
            While glfContainerDesprezarSintetico.EOF = False
                'Se ja achou alguma verba para substituir não executa a MontarAutoSubstituicao
                If glfContainerDesprezarSintetico.FieldByName("vlVerba").AsDouble = glfContainerDesprezarSintetico.FieldByName("vlVerbaAjustada").AsDouble Then
                    'Sql que será retornado se existe ou não a matrícula que o valor será AMALGAMADO
                    glbSQL = " SELECT top 1 cdMatricula  "
                    ' This branch handles records where vlVerba equals vlVerbaAjustada. The probe
                    ' takes at most one ICMovimento row for the original matrícula, contract,
                    ' verba, retification, calculation type and sequence, and only its presence is
                    ' tested.
                    glbSQL = glbSQL + "   FROM ICMOVIMENTO "
                    glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
                    glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
                    glbSQL = glbSQL & " AND cdMatricula = " & glfContainerDesprezarSintetico.FieldByName("cdMatricula").AsInteger
                    glbSQL = glbSQL & " and sqContrato=" & glfContainerDesprezarSintetico.FieldByName("sqContrato").AsInteger
                    glbSQL = glbSQL & " and cdVerba =" & glfContainerDesprezarSintetico.FieldByName("cdverba").AsInteger
                    glbSQL = glbSQL & " and inRetificacao ='" & glfContainerDesprezarSintetico.FieldByName("inRetificacao").AsString & "'"
                    glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
                    glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
                    ' The insert and the subtraction below run only when the probe returns no row
                    ' (EOF). When a matching row already exists, this record causes no change.
                    If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Aberto_Estatico, glbPlataforma) Then
                        'Se não tem matricula para AMALGAMAR será feito um INSERT
                        If glbSnapShot.EOF Then
                            'Insert regularização de verba
                            glbSQL = "INSERT INTO ICMovimento "
                            ' This insert names its columns explicitly, so the adjusted-key
                            ' columns can be filled from the container instead of the zeros used
                            ' by the grouped insert.
                            glbSQL = glbSQL + " (cdTipoIntegracao,  cdVerba , cdCategoriaEconomica, cdTipoDespesa,  dtLancamento  , idLancamento  , tpNatureza , inRetificacao ,"
                            glbSQL = glbSQL + "   vlLotacao,   cdTipoDespesaRetencao ,  cdMatricula, sqContrato , nrAnoExercicio, nrMesExercicio ,tpCalculo  , sqHabilitacao ,"
                            glbSQL = glbSQL + "   cdContaContabil ,  cdDespesa ,  cdFornecedor  , cdUnidadeFinanceira , cdObjetoDespesa ,  cdContaExercicioAPagar , cdBancoCaixa  ,"
                            glbSQL = glbSQL + "   cdFonteRecurso, cdContraFonteRecurso, cdCentroCusto,  cdFornecedorRetencao , cdUnidadeGestora,  cdConvenio,  idEducacao  , "
                            glbSQL = glbSQL + "   nrContrato , cdAplicacao, cdTCE, cdLocalContabilVerba, cdLocalContabil,   cdReferencia ,  cdVerbaRetencao ,"
                            glbSQL = glbSQL + "   cdCategoriaRetencao,   cdMatriculaAjustada,  sqContratoAjustado ,  cdVerbaAjustada ,  cdLocalContabilAjustado )"
                            glbSQL = glbSQL + " SELECT "
                            glbSQL = glbSQL + " cdTipoIntegracao,  cdVerba , cdCategoriaEconomica, cdTipoDespesa,  dtLancamento  , idLancamento  , tpNatureza , inRetificacao , "
                            ' The copied row takes vlVerba as its vlLotacao. The value passes
                            ' through supConverteNumeroFormatoAmericano before being concatenated
                            ' into the SQL text.
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glfContainerDesprezarSintetico.FieldByName("vlVerba").AsDouble) & " as   vlLotacao,   cdTipoDespesaRetencao ,  cdMatricula, sqContrato , nrAnoExercicio, nrMesExercicio ,tpCalculo  , sqHabilitacao ,"
                            glbSQL = glbSQL + "   cdContaContabil ,  cdDespesa ,  cdFornecedor  , cdUnidadeFinanceira , cdObjetoDespesa ,  cdContaExercicioAPagar , cdBancoCaixa  ,"
                            glbSQL = glbSQL + "   cdFonteRecurso, cdContraFonteRecurso, cdCentroCusto,  cdFornecedorRetencao , cdUnidadeGestora,  cdConvenio,  idEducacao  , "
                            glbSQL = glbSQL + "   nrContrato , cdAplicacao, cdTCE, cdLocalContabilVerba, cdLocalContabil,   cdReferencia ,  cdVerbaRetencao ,"
                            ' The container's adjusted matrícula, contract, verba and accounting
                            ' location are written as constants. This tags the copied row with the
                            ' destination of the moved amount.
                            glbSQL = glbSQL & "   cdCategoriaRetencao,  " & glfContainerDesprezarSintetico.FieldByName("cdMatriculaAjustada").AsInteger & " as cdMatriculaAjustada,  "
                            glbSQL = glbSQL & glfContainerDesprezarSintetico.FieldByName("sqContratoAjustado").AsInteger & " as sqContratoAjustado , "
                            glbSQL = glbSQL & glfContainerDesprezarSintetico.FieldByName("cdVerbaAjustado").AsInteger & " as  cdVerbaAjustada , "
                            glbSQL = glbSQL & glfContainerDesprezarSintetico.FieldByName("cdLocalContabilAjustado").AsInteger & " as  cdLocalContabilAjustado "
                            glbSQL = glbSQL + "   FROM ICMOVIMENTO "
                            glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
                            glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
                            glbSQL = glbSQL & " AND cdMatricula = " & glfContainerDesprezarSintetico.FieldByName("cdMatricula").AsInteger
                            glbSQL = glbSQL & " and sqContrato=" & glfContainerDesprezarSintetico.FieldByName("sqContrato").AsInteger
                            glbSQL = glbSQL & " and cdVerba =" & glfContainerDesprezarSintetico.FieldByName("cdverba").AsInteger
                            glbSQL = glbSQL & " and inRetificacao ='" & glfContainerDesprezarSintetico.FieldByName("inRetificacao").AsString & "'"
                            glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
                            glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo

                            If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
                            End If
                            'Update na matricula original do valor que foi AMALGAMADO, subtraindo o valor que estava desprezado
                            glbSQL = "Update ICMovimento"
                            ' vlVerbaAjustada is subtracted only from rows whose
                            ' cdMatriculaAjustada is still 0. A copied row tagged with a nonzero
                            ' adjusted matrícula is left alone. For example, 500 minus 120 leaves
                            ' 380.
                            glbSQL = glbSQL + " set vlLotacao =  vlLotacao -" & supConverteNumeroFormatoAmericano(glfContainerDesprezarSintetico.FieldByName("vlVerbaAjustada").AsDouble)
                            glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
                            glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
                            glbSQL = glbSQL & " AND cdMatricula = " & glfContainerDesprezarSintetico.FieldByName("cdMatricula").AsInteger
                            glbSQL = glbSQL & " and sqContrato=" & glfContainerDesprezarSintetico.FieldByName("sqContrato").AsInteger
                            glbSQL = glbSQL & " and cdVerba =" & glfContainerDesprezarSintetico.FieldByName("cdverba").AsInteger
                            glbSQL = glbSQL & " and inRetificacao ='" & glfContainerDesprezarSintetico.FieldByName("inRetificacao").AsString & "'"
                            glbSQL = glbSQL + " and cdMatriculaAjustada = 0 "
                            glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
                            glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
                            If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
                            End If
                        End If 'FIM - Se não tem matricula para AMALGAMAR será feito um INSERT
                    End If
                Else
                    'HLDESENV-6602 - Tratativa para ajustar a rubrica quando tem múltiplas matrículas, foi verificado que era assumido o menor valor de cada matrícula e subtraído do rubrica. Foi gerado a solicitoção de melhoria HLDESENV-6880
                    'Sql que será retornado se existe ou não a matrícula que o valor será AMALGAMADO
                    glbSQL = " SELECT top 1 cdMatricula  "
                    ' This branch handles records where vlVerba differs from vlVerbaAjustada. The
                    ' probe runs on the same original keys as the branch above.
                    glbSQL = glbSQL + "   FROM ICMOVIMENTO "
                    glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
                    glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
                    glbSQL = glbSQL & " AND cdMatricula = " & glfContainerDesprezarSintetico.FieldByName("cdMatricula").AsInteger
                    glbSQL = glbSQL & " and sqContrato=" & glfContainerDesprezarSintetico.FieldByName("sqContrato").AsInteger
                    glbSQL = glbSQL & " and cdVerba =" & glfContainerDesprezarSintetico.FieldByName("cdverba").AsInteger
                    glbSQL = glbSQL & " and inRetificacao ='" & glfContainerDesprezarSintetico.FieldByName("inRetificacao").AsString & "'"
                    glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
                    glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
                    If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Aberto_Estatico, glbPlataforma) Then
                        'Se não tem matricula para AMALGAMAR será feito um INSERT
                        If glbSnapShot.EOF Then
                            'Insert regularização de verba
                            glbSQL = "INSERT INTO ICMovimento "
                            glbSQL = glbSQL + " (cdTipoIntegracao,  cdVerba , cdCategoriaEconomica, cdTipoDespesa,  dtLancamento  , idLancamento  , tpNatureza , inRetificacao ,"
                            glbSQL = glbSQL + "   vlLotacao,   cdTipoDespesaRetencao ,  cdMatricula, sqContrato , nrAnoExercicio, nrMesExercicio ,tpCalculo  , sqHabilitacao ,"
                            glbSQL = glbSQL + "   cdContaContabil ,  cdDespesa ,  cdFornecedor  , cdUnidadeFinanceira , cdObjetoDespesa ,  cdContaExercicioAPagar , cdBancoCaixa  ,"
                            glbSQL = glbSQL + "   cdFonteRecurso, cdContraFonteRecurso, cdCentroCusto,  cdFornecedorRetencao , cdUnidadeGestora,  cdConvenio,  idEducacao  , "
                            glbSQL = glbSQL + "   nrContrato , cdAplicacao, cdTCE, cdLocalContabilVerba, cdLocalContabil,   cdReferencia ,  cdVerbaRetencao ,"
                            glbSQL = glbSQL + "   cdCategoriaRetencao,   cdMatriculaAjustada,  sqContratoAjustado ,  cdVerbaAjustada ,  cdLocalContabilAjustado )"
                            glbSQL = glbSQL + " SELECT "
                            glbSQL = glbSQL + " cdTipoIntegracao,  cdVerba , cdCategoriaEconomica, cdTipoDespesa,  dtLancamento  , idLancamento  , tpNatureza , inRetificacao , "
                            ' The source rows here belong to the adjusted matrícula, contract and
                            ' verba, with no inRetificacao filter. Each copy carries
                            ' vlVerbaAjustada as its value and zeros in the four adjusted-key
                            ' columns.
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glfContainerDesprezarSintetico.FieldByName("vlVerbaAjustada").AsDouble) & " as   vlLotacao,   cdTipoDespesaRetencao ,  cdMatricula, sqContrato , nrAnoExercicio, nrMesExercicio ,tpCalculo  , sqHabilitacao ,"
                            glbSQL = glbSQL + "   cdContaContabil ,  cdDespesa ,  cdFornecedor  , cdUnidadeFinanceira , cdObjetoDespesa ,  cdContaExercicioAPagar , cdBancoCaixa  ,"
                            glbSQL = glbSQL + "   cdFonteRecurso, cdContraFonteRecurso, cdCentroCusto,  cdFornecedorRetencao , cdUnidadeGestora,  cdConvenio,  idEducacao  , "
                            glbSQL = glbSQL + "   nrContrato , cdAplicacao, cdTCE, cdLocalContabilVerba, cdLocalContabil,   cdReferencia ,  cdVerbaRetencao ,"

                            glbSQL = glbSQL & " cdCategoriaRetencao, 0 as cdMatriculaAjustada,  "
                            glbSQL = glbSQL & " 0 as sqContratoAjustado , "
                            glbSQL = glbSQL & " 0  as  cdVerbaAjustada , "
                            glbSQL = glbSQL & " 0 as  cdLocalContabilAjustado "
                            glbSQL = glbSQL + "   FROM ICMOVIMENTO "
                            glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
                            glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
                            glbSQL = glbSQL & " AND cdMatricula = " & glfContainerDesprezarSintetico.FieldByName("cdMatriculaAjustada").AsInteger
                            glbSQL = glbSQL & " and sqContrato=" & glfContainerDesprezarSintetico.FieldByName("sqContratoAjustado").AsInteger
                            glbSQL = glbSQL & " and cdVerba =" & glfContainerDesprezarSintetico.FieldByName("cdVerbaAjustado").AsInteger
                            glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
                            glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
                            If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
                            End If
                            'Update na matricula original do valor que foi AMALGAMADO, subtraindo o valor que estava desprezado
                            glbSQL = "Update ICMovimento"
                            ' The amount is subtracted from the adjusted matrícula's unadjusted
                            ' rows whose vlLotacao is strictly greater than it. For an amount of
                            ' 120, a row of 300 drops to 180. The copy just inserted holds exactly
                            ' 120, so it is not reduced.
                            glbSQL = glbSQL + " set vlLotacao =  vlLotacao -" & supConverteNumeroFormatoAmericano(glfContainerDesprezarSintetico.FieldByName("vlVerbaAjustada").AsDouble)
                            glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
                            glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
                            glbSQL = glbSQL & " AND cdMatricula = " & glfContainerDesprezarSintetico.FieldByName("cdMatriculaAjustada").AsInteger
                            glbSQL = glbSQL & " and sqContrato=" & glfContainerDesprezarSintetico.FieldByName("sqContratoAjustado").AsInteger
                            glbSQL = glbSQL & " and cdVerba =" & glfContainerDesprezarSintetico.FieldByName("cdverbaAjustado").AsInteger
                            glbSQL = glbSQL + " and cdMatriculaAjustada = 0 "
                            glbSQL = glbSQL & " and vlLotacao > " & supConverteNumeroFormatoAmericano(glfContainerDesprezarSintetico.FieldByName("vlVerbaAjustada").AsDouble)
                            glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
                            glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
                            If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
                            End If
                            'Update na matricula original do valor que foi AMALGAMADO, subtraindo o valor que estava desprezado
                            glbSQL = "Update ICMovimento"
                            ' The original matrícula's still-unadjusted rows are retagged with the
                            ' adjusted keys and their vlLotacao is overwritten with
                            ' vlVerbaAjustada. For example, an original 500 becomes 120.
                            glbSQL = glbSQL + " set cdMatriculaAjustada = " & glfContainerDesprezarSintetico.FieldByName("cdMatriculaAjustada").AsInteger
                            glbSQL = glbSQL + " , sqContratoAjustado =" & glfContainerDesprezarSintetico.FieldByName("sqContratoAjustado").AsInteger
                            ' The container field is read as cdVerbaAjustado, while the
                            ' ICMovimento column it feeds is cdverbaAjustada.
                            glbSQL = glbSQL + " , cdverbaAjustada =" & glfContainerDesprezarSintetico.FieldByName("cdVerbaAjustado").AsInteger
                            glbSQL = glbSQL + " , cdLocalContabilAjustado =" & glfContainerDesprezarSintetico.FieldByName("cdLocalContabilAjustado").AsInteger
                            glbSQL = glbSQL + " , vlLotacao =" & supConverteNumeroFormatoAmericano(glfContainerDesprezarSintetico.FieldByName("vlVerbaAjustada").AsDouble)
                            glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
                            glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
                            glbSQL = glbSQL & " AND cdMatricula = " & glfContainerDesprezarSintetico.FieldByName("cdMatricula").AsInteger
                            glbSQL = glbSQL & " and sqContrato=" & glfContainerDesprezarSintetico.FieldByName("sqContrato").AsInteger
                            glbSQL = glbSQL & " and cdVerba =" & glfContainerDesprezarSintetico.FieldByName("cdverba").AsInteger
                            glbSQL = glbSQL & " and inRetificacao ='" & glfContainerDesprezarSintetico.FieldByName("inRetificacao").AsString & "'"
                            glbSQL = glbSQL + " and cdMatriculaAjustada = 0 "
                            glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
                            glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
                            If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
                            End If
                        End If 'FIM - Se não tem matricula para AMALGAMAR será feito um INSERT
                    End If
                End If ' If glfContainerDesprezarSintetico.FieldByName("vlVerba").AsDouble = glfContainerDesprezarSintetico.FieldByName("vlVerbaAjustada").AsDouble Then
                ' Removing the processed record is what lets the While loop advance to the next
                ' adjustment.
                glfContainerDesprezarSintetico.Delete()
            End While
        End If 'If Not glfContainerDesprezarSintetico Is Nothing Then
        ' The work table is dropped last because every earlier statement reads from it. Any step
        ' added after this point can no longer use locTabelaWorkFicha.
        glbSQL = "Drop Table " & locTabelaWorkFicha
        If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_Fechado, glbPlataforma) Then
        End If

    End Sub
End Class

' Clears stored payroll calculation results for the employees listed in a work table before a
' calculation is run again. DeletaCalculoGeral builds one DELETE statement per table in the shared
' string GL.glbSQL, filters it by calculation type, competence date and habilitation sequence, and
' runs it through DB.supCreateRecordset. The tables are processed in a fixed order, and a failed
' delete stops the chain. Flags decide how far it goes: retroactive calculations stop after the
' financial record, simulations stop after the average history, and PDeletaGeral decides whether
' anything past the charges base is touched. A progress window is created at the start and
' destroyed at EndOfSub.
Imports DB = SULibrary.modSUSQL
Imports GL = SULibrary.modSULIB
Imports Microsoft.VisualBasic.Devices
Imports System.Data.SqlTypes
Imports GARMETIX.eSocial.Model
Imports VBLibrary


Partial Public Module modCALCULO



    ''' <summary>
    ''' Removes the earlier results for the employees in the table named by PTabela, matched on
    ''' cdMatricula and sqContrato. PData is the competence date, PTipoCalculo is the calculation
    ''' type and PsqHabilitacao is the habilitation sequence. The Object parameters are compared as
    ''' numbers and flags. PTabela and LocNomeTabelaValida are placed directly into the SQL text, so
    ''' both must name tables that exist in the database. PAcao, PForm and PDeletaWork are not read
    ''' here.
    ''' </summary>
    Public Sub DeletaCalculoGeral(PAcao As String,
                                  PForm As VBLibrary.VB6Form,
                                  PData As Object,
                                  PTipoCalculo As Object,
                                  PsqHabilitacao As Object,
                                  PSimulado As Object,
                                  PDeletaWork As Object,
                                  PDeletaGeral As Object,
                                  PTabela As Object,
                                  Optional ehCalculoRetroativo As Boolean = False)

        ' A calculation type of 0 means there is nothing to delete, so the method returns before
        ' the progress window is created.
        If PTipoCalculo = 0 Then
            Exit Sub
        End If

        ' Any nonzero value of this global parameter field turns the whole routine off and leaves
        ' every table untouched.
        If GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger <> 0 Then
            Exit Sub
        End If

        '====================================================================================================
        'Delecoes da Rotina de Rescisao
        modComum.InstanciaProgressoCria("Processando", 1, False, "Ficha Financeira Header Calculo")

        ' The progress window is created with one step, and each later section only changes its
        ' captions.
        modComum.InstanciaProgressoAtualiza("", "Eliminando", "Ficha Financeira")

        ' Retroactive calculations only clear the financial records through
        ' DeletarFichaFinanceiraCalculo. The method then closes the progress window itself and
        ' returns, so none of the header, net pay, average or charges tables below are touched.
        If ehCalculoRetroativo Then
            DeletarFichaFinanceiraCalculo(PData, PTipoCalculo, PsqHabilitacao, PTabela)
            modComum.InstanciaProgressoDestroi()
            Exit Sub
        End If
        ' Clears the general financial records first, through sp_DeletaFichaGeral, with the same
        ' date, type, habilitation and table arguments.
        sp_DeletaFichaGeral(PData, PTipoCalculo, PsqHabilitacao, PTabela)
        modComum.InstanciaProgressoAtualiza("", "Eliminando", "Ficha Financeira Header Calculo")

        ' Each DELETE is assembled piece by piece in the shared GL.glbSQL. The EXISTS subquery
        ' opened here stays open, and the calculation-type branches below close it together with
        ' their own parentheses. Any new branch must close the same number of parentheses.
        GL.glbSQL = "Delete From FichaFinanceiraHeaderCalculo"
        GL.glbSQL = GL.glbSQL & " Where exists (Select " & PTabela & ".cdMatricula from " & PTabela & ""
        GL.glbSQL = GL.glbSQL & "       Where (FichaFinanceiraHeaderCalculo.cdMatricula = " & PTabela & ".cdMatricula"
        GL.glbSQL = GL.glbSQL & "         and  FichaFinanceiraHeaderCalculo.sqContrato = " & PTabela & ".sqContrato)"
        ' Types below 9 delete every header from PData onward (>=), not just that month. The rows
        ' removed are those of types 9 and 11 with sqHabilitacao > 0, plus the rows of the current
        ' type picked by the inner branch.
        If PTipoCalculo < 9 Then
            GL.glbSQL = GL.glbSQL & " And ((dtCompetencia >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#)"
            GL.glbSQL = GL.glbSQL & " And (((tpCalculo = 9 Or tpCalculo = 11) And sqHabilitacao > 0)"
            If PTipoCalculo = 1 Then
                GL.glbSQL = GL.glbSQL & " Or (tpCalculo = 1 And sqHabilitacao > 0))))"
            ElseIf PTipoCalculo = 3 Then
                ' For type 3, a header is removed only if its matricula, contract and
                ' habilitation, joined by CONCAT, equal UltimaFeriasCalculada in the table named
                ' by LocNomeTabelaValida. Other type-3 rows are kept.
                GL.glbSQL = GL.glbSQL & " Or (tpCalculo = 3 And sqHabilitacao > 0"
                GL.glbSQL = GL.glbSQL & " And CONCAT(FichaFinanceiraHeaderCalculo.CdMatricula, FichaFinanceiraHeaderCalculo.sqContrato, FichaFinanceiraHeaderCalculo.SqHabilitacao) = "
                GL.glbSQL = GL.glbSQL & LocNomeTabelaValida & ".UltimaFeriasCalculada"

                GL.glbSQL = GL.glbSQL & "))))"
            ElseIf PTipoCalculo = 5 Then
                ' Type 5 also removes the rows of types 6 and 7, and type 6 also removes type 7. A
                ' lower type in this chain therefore clears the results that depend on it.
                GL.glbSQL = GL.glbSQL & " or ((tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao > 0))))"
            ElseIf PTipoCalculo = 6 Then
                GL.glbSQL = GL.glbSQL & " or ((tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao > 0))))"
            Else
                ' Every other type below 9 is matched exactly on its own type number and on the
                ' given PsqHabilitacao.
                GL.glbSQL = GL.glbSQL & " Or (tpCalculo = " & PTipoCalculo & " And sqHabilitacao = " & PsqHabilitacao & "))))"
            End If
        ElseIf PTipoCalculo = 10 Or (PTipoCalculo = 9 And VB6Methods.Format6(PData, "yyyy/mm") < VB6Methods.Format6(modComum.glbDtRef, "yyyy/mm")) Then
            ' Here the date must match exactly: type-10 rows for PData with the given
            ' habilitation.
            GL.glbSQL = GL.glbSQL & " And (((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#)"
            GL.glbSQL = GL.glbSQL & "   And (tpCalculo = 10 And sqHabilitacao = " & PsqHabilitacao & "))"
            ' When glcinTransitaFolhaComp is set, the type-9 and type-11 rows at the reference
            ' date glbDtRef are removed as well.
            If glcinTransitaFolhaComp Then
                GL.glbSQL = GL.glbSQL & "   Or ((dtCompetencia = #" & VB6Methods.Format6(modComum.glbDtRef, "mm/dd/yyyy") & "#)"
                GL.glbSQL = GL.glbSQL & "   and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao > 0))"
            End If
            GL.glbSQL = GL.glbSQL & "))"
        Else
            ' Any remaining type (9 in the current month, 11 and above) removes only the type-9
            ' and type-11 rows at exactly PData.
            GL.glbSQL = GL.glbSQL & " And ((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#)"
            GL.glbSQL = GL.glbSQL & "  and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao > 0)))"
        End If
        ' The text returned by funRetornaFiltroSQLPessoaRescComp is joined directly after the
        ' closed condition, which narrows the rows for this table and type even further.
        GL.glbSQL = GL.glbSQL & funRetornaFiltroSQLPessoaRescComp("FichaFinanceiraHeaderCalculo", PTipoCalculo)

        ' The delete is executed through the recordset helper. If it fails, control jumps to
        ' EndOfSub, which skips every later table but still closes the progress window.
        If Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma) Then GoTo EndOfSub

        '====================================================================================================
        'Delecoes da Rotina de Liquido
        modComum.InstanciaProgressoAtualiza("", "Eliminando", "Líquido")
        ' The net pay table is filtered with exactly the same date and type logic as the header
        ' table, so both keep the same set of calculations.
        GL.glbSQL = "Delete From Liquido"
        GL.glbSQL = GL.glbSQL & " Where exists (Select " & PTabela & ".cdMatricula from " & PTabela & ""
        GL.glbSQL = GL.glbSQL & "       Where (Liquido.cdMatricula = " & PTabela & ".cdMatricula"
        GL.glbSQL = GL.glbSQL & "         and  Liquido.sqContrato = " & PTabela & ".sqContrato)"
        If PTipoCalculo < 9 Then
            GL.glbSQL = GL.glbSQL & " And ((dtCompetencia >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#)"
            GL.glbSQL = GL.glbSQL & " And (((tpCalculo = 9 Or tpCalculo = 11) And sqHabilitacao > 0)"
            If PTipoCalculo = 1 Then
                GL.glbSQL = GL.glbSQL & " Or (tpCalculo = 1 And sqHabilitacao > 0))))"
            ElseIf PTipoCalculo = 3 Then
                GL.glbSQL = GL.glbSQL & " Or (tpCalculo = 3 And sqHabilitacao > 0"
                ' Same CONCAT key comparison as in the header delete, here applied to the Liquido
                ' columns.
                GL.glbSQL = GL.glbSQL & " And CONCAT(Liquido.CdMatricula, Liquido.sqContrato, Liquido.SqHabilitacao) = "

                GL.glbSQL = GL.glbSQL & LocNomeTabelaValida & ".UltimaFeriasCalculada"

                GL.glbSQL = GL.glbSQL & "))))"
            ElseIf PTipoCalculo = 5 Then
                GL.glbSQL = GL.glbSQL & " or ((tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao > 0))))"
            ElseIf PTipoCalculo = 6 Then
                GL.glbSQL = GL.glbSQL & " or ((tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao > 0))))"
            Else
                GL.glbSQL = GL.glbSQL & " or (tpCalculo = " & PTipoCalculo & " and sqHabilitacao = " & PsqHabilitacao & "))))"
            End If
        ElseIf PTipoCalculo = 10 Or (PTipoCalculo = 9 And VB6Methods.Format6(PData, "yyyy/mm") < VB6Methods.Format6(modComum.glbDtRef, "yyyy/mm")) Then
            GL.glbSQL = GL.glbSQL & " And (((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#)"
            GL.glbSQL = GL.glbSQL & "   And (tpCalculo = 10 And sqHabilitacao = " & PsqHabilitacao & "))"
            If glcinTransitaFolhaComp Then
                GL.glbSQL = GL.glbSQL & "   Or ((dtCompetencia = #" & VB6Methods.Format6(modComum.glbDtRef, "mm/dd/yyyy") & "#)"
                GL.glbSQL = GL.glbSQL & "   and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao > 0))"
            End If
            GL.glbSQL = GL.glbSQL & "))"
        Else
            GL.glbSQL = GL.glbSQL & " And ((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#)"
            GL.glbSQL = GL.glbSQL & "  and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao > 0)))"
        End If
        GL.glbSQL = GL.glbSQL & funRetornaFiltroSQLPessoaRescComp("Liquido", PTipoCalculo)
        ' If the net pay delete fails, the average history and everything after it are skipped.
        If Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma) Then GoTo EndOfSub
        '====================================================================================================
        '  Apagando HistoricoMedia dos funcionarios que tiveram o calculo de Folha Executado, Folha 2o para serem
        '  carregados no array novamente.
        '  Em casos de atraso os calculos de Base de Encargos e Fator FGTS carregam o historico da media. Caso o
        '  historico do mes fique na memória dara erro de duplicidade.
        modComum.InstanciaProgressoAtualiza("", "Eliminando", "Histórico Média")
        ' Type 10 never clears the average history. All other types remove the rows of the
        ' competence month so that the averages can be loaded again.
        If PTipoCalculo <> 10 Then
            GL.glbSQL = "Delete from HistoricoMedia"
            GL.glbSQL = GL.glbSQL & " Where exists (Select " & PTabela & ".cdMatricula from " & PTabela & ""
            GL.glbSQL = GL.glbSQL & "       Where (HistoricoMedia.cdMatricula = " & PTabela & ".cdMatricula"
            GL.glbSQL = GL.glbSQL & "         And HistoricoMedia.sqContrato = " & PTabela & ".sqContrato)"
            ' For type 9, the rows are kept for employees who have TemDemitidoNoMes set. Rows with
            ' cdTipoMedia 3 are kept when TemDecimo is nonzero. These tests sit inside the EXISTS
            ' subquery.
            If PTipoCalculo = 9 Then
                GL.glbSQL = GL.glbSQL & "     And TemDemitidoNoMes = 0"
                GL.glbSQL = GL.glbSQL & "     And ((cdTipoMedia <> 3)"
                GL.glbSQL = GL.glbSQL & "       Or (cdTipoMedia = 3 And TemDecimo = 0))"

            End If
            If PTipoCalculo = 3 Then
                ' For type 3, the average type listed in the work table's cdTipoMediaFerias column
                ' is protected, and so is type 3.
                GL.glbSQL = GL.glbSQL & "     And (cdTipoMedia Not In (" & PTabela & ".cdTipoMediaFerias"
                GL.glbSQL = GL.glbSQL & ",3))"
            End If
            ' Types 5, 6 and 7 keep the average rows of type 2.
            If PTipoCalculo = 5 Or PTipoCalculo = 6 Or PTipoCalculo = 7 Then
                GL.glbSQL = GL.glbSQL & "     And (cdTipoMedia <> 2)"
            End If
            ' Closes the EXISTS subquery, which was left open so that the type-specific conditions
            ' above could go inside it.
            GL.glbSQL = GL.glbSQL & ")"
            ' Covers the whole month that begins at PData: the end date is PData plus one month
            ' minus one day. When PData is the first of a month, this is the last day of that same
            ' month.
            GL.glbSQL = GL.glbSQL & " And (dtCompetencia Between #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#"
            GL.glbSQL = GL.glbSQL & "  And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy") & "#)"
            ' Rows with an informed average value are never deleted. Only computed rows are
            ' removed.
            GL.glbSQL = GL.glbSQL & "  And vlMediaInformado = 0"
            If PTipoCalculo = 9 Then
                ' For type 9, the deletion is cancelled whenever the subquery finds a concession
                ' period in the work table that starts or ends in PData's month and has type 1 or
                ' type 2 averages in its starting month. The rest of that subquery's conditions
                ' follow below.
                GL.glbSQL = GL.glbSQL & "  And Not exists(Select * from PeriodoConcessao,HistoricoMedia," & PTabela
                GL.glbSQL = GL.glbSQL & "  Where (PeriodoConcessao.cdMatricula = " & PTabela & ".cdMatricula"
                GL.glbSQL = GL.glbSQL & "    And PeriodoConcessao.sqContrato = " & PTabela & ".sqContrato)"
                GL.glbSQL = GL.glbSQL & "    And (HistoricoMedia.cdMatricula = " & PTabela & ".cdMatricula"
                GL.glbSQL = GL.glbSQL & "    And HistoricoMedia.sqContrato = " & PTabela & ".sqContrato)"
                GL.glbSQL = GL.glbSQL & "    And month(HistoricoMedia.dtCompetencia) = month(PeriodoConcessao.dtInicioConcessao)"
                GL.glbSQL = GL.glbSQL & "    And year(HistoricoMedia.dtCompetencia) = year(PeriodoConcessao.dtInicioConcessao)"
                GL.glbSQL = GL.glbSQL & "    And HistoricoMedia.cdTipoMedia In(1,2)"
                GL.glbSQL = GL.glbSQL & "    And ((month(DtInicioConcessao) = " & Month(PData)
                GL.glbSQL = GL.glbSQL & "    And year(DtInicioConcessao) = " & Year(PData) & ")"
                GL.glbSQL = GL.glbSQL & "    Or (month(DtFimConcessao) = " & Month(PData)
                GL.glbSQL = GL.glbSQL & "    And year(DtFimConcessao) = " & Year(PData) & "))"
                '
                '  InPagtoFolha - 30/01/2015 - Considerar apenas se a concesão for Integral ou Fração.
                '  São os unicos que podem ser pagos na Folha.
                '  Atendimento a OS 15773.
                '
                GL.glbSQL = GL.glbSQL & "    And "
                GL.glbSQL = GL.glbSQL & "   ( InPagtoFolha = 'S' and (InTipoConcessao = 'F' or InTipoConcessao = 'I')"
                GL.glbSQL = GL.glbSQL & "    and not(month(DtPgtoFolha) = " & Month(PData)
                GL.glbSQL = GL.glbSQL & "    and year(DtPgtoFolha) = " & Year(PData) & ") ) ) "
                '
                ' Retirar as verbas 1991 - se populada, e 1992 - se populada, se ja foram calculada no mes/ano de referência
                ' Atendimento a OS 17531
                '
                GL.glbSQL = GL.glbSQL & "    AND "
                ' Rows are also kept when the same employee and competence already have a
                ' financial record with verba 1991 or 1992 from a calculation type other than 9.
                GL.glbSQL = GL.glbSQL & "    NOT EXISTS ("
                GL.glbSQL = GL.glbSQL & "    Select * from fichafinanceira FF, " & PTabela
                GL.glbSQL = GL.glbSQL & "    Where ff.cdMatricula = " & PTabela & ".cdMatricula And ff.sqContrato = " & PTabela & ".sqContrato"
                GL.glbSQL = GL.glbSQL & "    and ff.dtcompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "# and ff.cdverba in (1991, 1992)"
                GL.glbSQL = GL.glbSQL & "    and ff.tpCalculo <> 9 "
                GL.glbSQL = GL.glbSQL & "    and HistoricoMedia.CdMatricula = ff.cdMatricula and HistoricoMedia.SqContrato = ff.sqContrato "
                GL.glbSQL = GL.glbSQL & "    and HistoricoMedia.dtCompetencia = ff.dtCompetencia "
                GL.glbSQL = GL.glbSQL & "    ) "


            End If
            ' The extra table filter is also appended here, so the average delete gets the same
            ' narrowing as the other tables.
            GL.glbSQL = GL.glbSQL & funRetornaFiltroSQLPessoaRescComp("HistoricoMedia", PTipoCalculo)

            ' If the average history delete fails, the charges and later tables are skipped.
            If Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma) Then GoTo EndOfSub
        End If

        ' Simulated calculations stop here. Charges, variable movements, health plan, GPS and the
        ' later tables are only cleared for real runs.
        If Not CBool(PSimulado) Then
            '====================================================================================================
            'Delecoes da Rotina de Base de Encargos
            modComum.InstanciaProgressoAtualiza("", "Eliminando", "Base Encargos")
            GL.glbSQL = "Delete from BaseEncargos"
            GL.glbSQL = GL.glbSQL & " Where exists (Select " & PTabela & ".cdMatricula from " & PTabela & ""
            GL.glbSQL = GL.glbSQL & "       Where (BaseEncargos.cdMatricula = " & PTabela & ".cdMatricula"
            GL.glbSQL = GL.glbSQL & "         and  BaseEncargos.sqContrato = " & PTabela & ".sqContrato)"
            If PTipoCalculo < 9 Then
                ' For types below 9, the charges rows are also removed when their dtEncargo is
                ' more than a month before glbDtRef, whatever their type or competence.
                GL.glbSQL = GL.glbSQL & " and ((dtEncargo < #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy") & "#)"
                GL.glbSQL = GL.glbSQL & "  or ((dtCompetencia >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#)"
                GL.glbSQL = GL.glbSQL & " and (((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao > 0)"
                If PTipoCalculo = 1 Then
                    GL.glbSQL = GL.glbSQL & " or (tpCalculo = 1 and sqHabilitacao > 0)))))"
                ElseIf PTipoCalculo = 3 Then
                    GL.glbSQL = GL.glbSQL & " or (tpCalculo = 3 and sqHabilitacao > 0"
                    ' Same CONCAT key comparison as in the other tables, here applied to the
                    ' BaseEncargos columns.
                    GL.glbSQL = GL.glbSQL & " And CONCAT(BaseEncargos.CdMatricula, BaseEncargos.sqContrato, BaseEncargos.SqHabilitacao) = "
                    GL.glbSQL = GL.glbSQL & LocNomeTabelaValida & ".UltimaFeriasCalculada"
                    GL.glbSQL = GL.glbSQL & ")))))"
                ElseIf PTipoCalculo = 5 Then
                    GL.glbSQL = GL.glbSQL & " or ((tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao > 0)))))"
                ElseIf PTipoCalculo = 6 Then
                    GL.glbSQL = GL.glbSQL & " or ((tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao > 0)))))"
                Else
                    GL.glbSQL = GL.glbSQL & " or (tpCalculo = " & PTipoCalculo & " and sqHabilitacao = " & PsqHabilitacao & ")))))"
                End If
            ElseIf PTipoCalculo = 10 Or (PTipoCalculo = 9 And VB6Methods.Format6(PData, "yyyy/mm") < VB6Methods.Format6(modComum.glbDtRef, "yyyy/mm")) Then
                GL.glbSQL = GL.glbSQL & " and (((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#)"
                ' In this branch the type number comes from PTipoCalculo itself, so type 9 with an
                ' older PData deletes type-9 rows here, not type-10 rows.
                GL.glbSQL = GL.glbSQL & "   and (tpCalculo = " & PTipoCalculo & " and sqHabilitacao = " & PsqHabilitacao & "))"
                If glcinTransitaFolhaComp Then
                    '
                    '-----------------------------------------------------------------------------------------------------------------------------------------------
                    '   Inclusão para alterar o filtro para a dtEncargo no momento da deleção. Necessário pois no caso de Paga Junto com a Folha (InPagtoJuntoFolha = 'S') Resc Comp
                    '   o registro gravado na dtCompetencia da base de encargos está como mês da folha, e não da rescisão.
                    '   Se o funcionário só tiver sido rescindido com pagamento na folha e não tiver calculo de 2aFolha Retroativa não deletará este registro devido ao flitro de dtCompetencia.
                    '-----------------------------------------------------------------------------------------------------------------------------------------------
                    If PTipoCalculo = 10 And
                      glcCalculoRetroativoSemFichaMes Then
                        ' In this case the deletion is filtered on dtEncargo at glbDtRef rather
                        ' than on dtCompetencia.
                        GL.glbSQL = GL.glbSQL & "   or ((dtEncargo = #" & VB6Methods.Format6(modComum.glbDtRef, "mm/dd/yyyy") & "#)"
                    Else
                        GL.glbSQL = GL.glbSQL & "   or ((dtCompetencia = #" & VB6Methods.Format6(modComum.glbDtRef, "mm/dd/yyyy") & "#)"
                    End If
                    GL.glbSQL = GL.glbSQL & "   and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao > 0))"
                End If
                GL.glbSQL = GL.glbSQL & "))"
            Else
                ' The default case combines the old-dtEncargo cleanup with the exact type 9/11
                ' match at PData.
                GL.glbSQL = GL.glbSQL & " and ((dtEncargo < #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy") & "#)"
                GL.glbSQL = GL.glbSQL & "   or ((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#)"
                GL.glbSQL = GL.glbSQL & "   and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao > 0))))"
            End If
            GL.glbSQL = GL.glbSQL & funRetornaFiltroSQLPessoaRescComp("BaseEncargos", PTipoCalculo)

            ' If the charges delete fails, the routine ends here.
            If Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma) Then GoTo EndOfSub
            ' A false PDeletaGeral stops the routine after the charges base, and the tables below
            ' are kept.
            If Not PDeletaGeral Then GoTo EndOfSub
            '====================================================================================================
            'Delecoes somente das mensais
            If PTipoCalculo = 9 Then
                ' For type 9, the work table's variable movements are removed: type-8 rows with
                ' sqHabilitacao 0, plus any row of a type below 10 dated before glbDtRef.
                modComum.InstanciaProgressoAtualiza("", "Eliminando", "Percentual", "Adiantamento Salário")
                GL.glbSQL = "Delete from MovimentoVariavel"
                GL.glbSQL = GL.glbSQL & " Where exists (Select " & PTabela & ".cdMatricula from " & PTabela & ""
                GL.glbSQL = GL.glbSQL & "       Where (MovimentoVariavel.cdMatricula = " & PTabela & ".cdMatricula"
                GL.glbSQL = GL.glbSQL & "         and MovimentoVariavel.sqContrato = " & PTabela & ".sqContrato))"
                GL.glbSQL = GL.glbSQL & " and ((tpCalculo = 8 and sqHabilitacao = 0)"
                GL.glbSQL = GL.glbSQL & "  or  (tpCalculo < 10 and dtCompetencia < #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#))"
                GL.glbSQL = GL.glbSQL & funRetornaFiltroSQLPessoaRescComp("MovimentoVariavel", PTipoCalculo)

                ' If this delete fails, the health plan, GPS and later tables are skipped.
                If Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma) Then GoTo EndOfSub
            End If
            ' The health plan records are only rebuilt for types 9 and 1.
            If PTipoCalculo = 9 Or PTipoCalculo = 1 Then

                '====================================================================================================
                'Delecoes do Plano de Saude
                GL.glbSQL = "Delete * from FichaFinanceiraPlanoSaude"
                ' This date goes through funSQLAjustaData instead of a # literal, unlike most
                ' statements in this method.
                GL.glbSQL = GL.glbSQL & " where dtMesAno = " & modComum.funSQLAjustaData(PData)
                GL.glbSQL = GL.glbSQL & " and exists (Select " & PTabela & ".cdMatricula from " & PTabela & ""
                GL.glbSQL = GL.glbSQL & "    Where (" & PTabela & ".cdMatricula = FichaFinanceiraPlanoSaude.cdMatricula "
                GL.glbSQL = GL.glbSQL & "      and " & PTabela & ".sqContrato = FichaFinanceiraPlanoSaude.sqContrato))"
                ' A health plan row is kept when a beneficiary row with the same matricula,
                ' contract, operator and month exists with inGerado = 'U'. That test sits inside
                ' the NOT EXISTS subquery.
                GL.glbSQL = GL.glbSQL & " and not exists(Select * from FichaFinanceiraPlanoSaudeBenef"
                GL.glbSQL = GL.glbSQL & " where (FichaFinanceiraPlanoSaudeBenef.cdMatricula = FichaFinanceiraPlanoSaude.cdMatricula"
                GL.glbSQL = GL.glbSQL & " and FichaFinanceiraPlanoSaudeBenef.sqContrato = FichaFinanceiraPlanoSaude.sqContrato"
                GL.glbSQL = GL.glbSQL & " and FichaFinanceiraPlanoSaudeBenef.cdOperadora = FichaFinanceiraPlanoSaude.cdOperadora"
                GL.glbSQL = GL.glbSQL & " and FichaFinanceiraPlanoSaudeBenef.dtMesAno = FichaFinanceiraPlanoSaude.dtMesAno)"
                GL.glbSQL = GL.glbSQL & " and inGerado = 'U')"
                GL.glbSQL = GL.glbSQL & funRetornaFiltroSQLPessoaRescComp("FichaFinanceiraPlanoSaude", PTipoCalculo)
                ' A second filter, from funRetornaFiltroSQLPessoaRescindidaPagonaFolha, is
                ' appended after the usual one.
                GL.glbSQL = GL.glbSQL & funRetornaFiltroSQLPessoaRescindidaPagonaFolha("FichaFinanceiraPlanoSaude", PTipoCalculo)

                ' If this delete fails, the method returns at once through Exit Sub instead of
                ' jumping to EndOfSub.
                If Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma) Then Exit Sub

                '====================================================================================================
                'Delecoes do Plano de Saude Benef
                GL.glbSQL = "Delete * from FichaFinanceiraPlanoSaudeBenef"
                ' Only beneficiary rows that are not marked 'U' are removed, which is the
                ' counterpart of the parent table's protection above.
                GL.glbSQL = GL.glbSQL & " where dtMesAno = #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#"
                GL.glbSQL = GL.glbSQL & " and exists (Select " & PTabela & ".cdMatricula from " & PTabela & ""
                GL.glbSQL = GL.glbSQL & "    Where (FichaFinanceiraPlanoSaudeBenef.cdMatricula = " & PTabela & ".cdMatricula"
                GL.glbSQL = GL.glbSQL & "      and FichaFinanceiraPlanoSaudeBenef.sqContrato = " & PTabela & ".sqContrato))"
                GL.glbSQL = GL.glbSQL & " and inGerado <>  'U'"
                GL.glbSQL = GL.glbSQL & funRetornaFiltroSQLPessoaRescComp("FichaFinanceiraPlanoSaudeBenef", PTipoCalculo)
                GL.glbSQL = GL.glbSQL & funRetornaFiltroSQLPessoaRescindidaPagonaFolha("FichaFinanceiraPlanoSaudeBenef", PTipoCalculo)

                If Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma) Then Exit Sub
            End If

            '====================================================================================================
            'Delecoes da GPS
            GL.glbSQL = " Delete From GPSRateio"
            ' The GPS rateio rows of the work table's employees are removed with no date filter.
            ' Only the incompetencia13 flag below narrows them.
            GL.glbSQL = GL.glbSQL & " Where exists (Select " & PTabela & ".cdMatricula from " & PTabela
            GL.glbSQL = GL.glbSQL & " Where (" & PTabela & ".cdMatricula = GPSRateio.cdMatricula"
            GL.glbSQL = GL.glbSQL & " and " & PTabela & ".sqContrato = GPSRateio.sqContrato))"
            ' Type 6 targets the rows flagged -1 in incompetencia13 (the value of True), and every
            ' other type targets the rows with 0.
            If PTipoCalculo = 6 Then
                GL.glbSQL = GL.glbSQL & " and incompetencia13 = -1"
            Else
                GL.glbSQL = GL.glbSQL & " and incompetencia13 = 0"
            End If
            GL.glbSQL = GL.glbSQL & funRetornaFiltroSQLPessoaRescComp("GPSRateio", PTipoCalculo)

            If Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma) Then GoTo EndOfSub

            GL.glbSQL = " Delete From GPSFuncionarios"
            GL.glbSQL = GL.glbSQL & " Where exists (Select " & PTabela & ".cdMatricula from " & PTabela
            GL.glbSQL = GL.glbSQL & " Where (" & PTabela & ".cdMatricula = GPSFuncionarios.cdMatricula"
            GL.glbSQL = GL.glbSQL & " and " & PTabela & ".sqContrato = GPSFuncionarios.sqContrato))"
            ' In GPSFuncionarios, only rows of types above 2 are removed, with the same
            ' incompetencia13 split as the rateio.
            GL.glbSQL = GL.glbSQL & " and tpCalculo > 2"
            If PTipoCalculo = 6 Then
                GL.glbSQL = GL.glbSQL & " and incompetencia13 = -1"
            Else
                GL.glbSQL = GL.glbSQL & " and incompetencia13 = 0"
            End If
            GL.glbSQL = GL.glbSQL & funRetornaFiltroSQLPessoaRescComp("GPSFuncionarios", PTipoCalculo)

            ' Not applied to the returned Boolean gives False, which equals 0, only when the
            ' delete succeeded. The next stage therefore runs only after a successful delete and
            ' for types 9 or 1, which are checked through the InLng list.
            If (Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma)) = 0 AndAlso InLng(PTipoCalculo, CStr(9) & "," & CStr(1)) Then

                '19.257 - Verificar o pagamento indevido para ser tratado caso o acerto não seja aplicado
                GL.glbSQL = "DELETE FROM PAGAMENTO_INDEVIDO_MOVIMENTO "
                GL.glbSQL &= "  FROM PAGAMENTO_INDEVIDO_MOVIMENTO PIM "
                GL.glbSQL &= " INNER JOIN PAGAMENTO_INDEVIDO_FUNCIONARIO PIF ON PIF.PKID = PIM.FK_PGTO_IND_FUNCIONARIO "
                GL.glbSQL &= " INNER JOIN " & PTabela & " TAB ON TAB.cdMatricula = PIF.CD_MATRICULA"
                GL.glbSQL &= "                               AND TAB.sqContrato = PIF.SQ_CONTRATO"
                ' dbo.FC_CONVERTE_MMAAAA_DATA turns the stored month and year into a date, so that
                ' it can be compared with PData.
                GL.glbSQL &= " WHERE dbo.FC_CONVERTE_MMAAAA_DATA(PIM.NR_MES_COMPETENCIA, PIM.NR_ANO_COMPETENCIA) = " & modComum.funSQLAjustaData(PData)
                ' Only generated movements with no earlier-balance adjustment, no informed flag
                ' and a zero value are removed.
                GL.glbSQL &= "   AND PIM.FL_AJUSTE_SALDO_ANTERIOR = 0 "
                GL.glbSQL &= "   AND PIM.FL_INFORMADO = 0"
                GL.glbSQL &= "   AND PIM.VL_PAGAMENTO_INDEVIDO = 0"

                ' For TipoCalculo.FolhaMensal, the movements of employees who have a termination
                ' history paid together with the payroll (InPagtoJuntoFolha = 'S') are kept.
                If PTipoCalculo = TipoCalculo.FolhaMensal Then
                    GL.glbSQL &= "    AND NOT EXISTS ("
                    GL.glbSQL &= "      SELECT TOP 1 InPagtoJuntoFolha FROM (SELECT * FROM HISTORICORESCISAO WHERE InPagtoJuntoFolha = 'S') AS HISTORICORESCISAO"
                    GL.glbSQL &= "      WHERE HISTORICORESCISAO.CDMATRICULA = PIF.CD_MATRICULA "
                    GL.glbSQL &= "        AND HISTORICORESCISAO.SQCONTRATO = PIF.SQ_CONTRATO"
                    GL.glbSQL &= "    )"
                End If

                ' After the movements are gone, any functionary header left with no movement is
                ' deleted. This delete has no work table filter, so it covers every employee.
                If (Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma)) = 0 Then
                    GL.glbSQL = "DELETE FROM PAGAMENTO_INDEVIDO_FUNCIONARIO "
                    GL.glbSQL &= " WHERE NOT EXISTS ("
                    GL.glbSQL &= "                    SELECT TOP 1 PAGAMENTO_INDEVIDO_MOVIMENTO.PKID FROM PAGAMENTO_INDEVIDO_MOVIMENTO "
                    GL.glbSQL &= "                    WHERE PAGAMENTO_INDEVIDO_MOVIMENTO.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID "
                    GL.glbSQL &= "                  )"
                    ' The margin child rows are deleted before their parents, so that the parent
                    ' delete below can detect which parents are now empty.
                    If (Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma)) = 0 Then
                        '25519 - deletando margens antes da folha encerrada
                        GL.glbSQL = "DELETE FROM MARGEM_REAL_VERBA_REJEIT_FUNC"
                        GL.glbSQL &= " WHERE ID IN ("
                        GL.glbSQL &= "SELECT VRF.ID "
                        GL.glbSQL &= "  FROM MARGEM_REAL_VERBA_REJEIT_FUNC VRF "
                        GL.glbSQL &= " INNER JOIN MARGEM_REAL_VERBA_REJEIT VR ON VR.ID = VRF.ID_MARGEM_REAL_VERBA_REJEIT"
                        ' Selects the rejected-verba function rows for PData's competence that
                        ' belong to employees in the work table.
                        GL.glbSQL &= " WHERE VR.COMPETENCIA = #" & VB6Methods.Format6(PData, "MM/DD/YYYY") & "#)"
                        GL.glbSQL &= " AND EXISTS (Select cdMatricula from " & PTabela
                        GL.glbSQL &= " WHERE " & PTabela & ".cdMatricula = MARGEM_REAL_VERBA_REJEIT_FUNC.cd_Matricula"
                        GL.glbSQL &= " and " & PTabela & ".sqContrato = MARGEM_REAL_VERBA_REJEIT_FUNC.sq_Contrato)"

                        If (Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma)) = 0 Then
                            ' Deletes the rejected-verba headers of the competence that have no
                            ' function rows left after the previous delete.
                            GL.glbSQL = "DELETE FROM MARGEM_REAL_VERBA_REJEIT"
                            GL.glbSQL &= " WHERE COMPETENCIA = #" & VB6Methods.Format6(PData, "MM/DD/YYYY") & "#"
                            GL.glbSQL &= "   AND NOT EXISTS (SELECT VRF.ID_MARGEM_REAL_VERBA_REJEIT "
                            GL.glbSQL &= "                     FROM MARGEM_REAL_VERBA_REJEIT_FUNC VRF "
                            GL.glbSQL &= "                    WHERE VRF.ID_MARGEM_REAL_VERBA_REJEIT = MARGEM_REAL_VERBA_REJEIT.ID)"

                            ' If this last delete fails, the routine still goes through EndOfSub.
                            If Not DB.supCreateRecordset(GL.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTE_LEITURA, DB.glbPlataforma) Then GoTo EndOfSub
                        End If
                    End If
                End If
            End If
        End If

' Every exit through GoTo reaches this label, both on success and on failure, so the progress
' window created at the start is closed here.
EndOfSub:
        ' Destroys the progress window created at the start.
        modComum.InstanciaProgressoDestroi()
    End Sub

End Module

' Two payroll data repairs, each returning True on success and False otherwise, and each treating
' a return of 0 from supCreateRecordset as meaning the SQL ran. VI_HS_221008 reads the employees
' that lack a salary-history entry for their admission month and creates one for each through
' modSALARIO.GeraHistoricoSalarial. VI_FFH_227622 runs a single UPDATE that fills placeholder
' fields of financial sheet headers from the same contract's previous competence. Both work
' against the company database globals and share no other state.
Imports VBLibrary
Imports SULibrary

Partial Public Module modGPES

    ''' <summary>
    ''' Adds an initial salary-history entry for employees whose inclusion date is later than their
    ''' admission date and who have none in their admission month.
    ''' </summary>
    Public Function VI_HS_221008()

        Dim rsTemp As DAORecordset
        ' Stays False if the query fails or any generation fails; it becomes True only when no
        ' rows are found or every row has been handled.
        VI_HS_221008 = False

        ' The NOT EXISTS test compares year and month only, so a history dated on any day of the
        ' admission month counts as present.
        If (Not supCreateRecordset("Select F.*, " & _
                           " (select top 1  dthistorico from HISTORICOSALARIAL hs where hs.CdMatricula = f.cdMatricula and hs.SqContrato = f.sqcontrato order by dthistorico  ) as dthistorico" & _
                          " from funcionario F" & _
                          " Where f.dtinclusao > f.dtadmissao" & _
                          " and not exists" & _
                          " (" & _
                          " select dthistorico from HISTORICOSALARIAL hs" & _
                          " Where hs.cdMatricula = f.cdMatricula And hs.sqContrato = f.sqContrato" & _
                          " and ( year(hs.DtHistorico) = year(f.DtAdmissao) " & _
                          " and  month(hs.DtHistorico) = month(f.DtAdmissao) ) " & _
                          " )", _
                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpTable, glbPlataforma, _
                          rsTemp)) = 0 Then


            'se nao tem nenhum, é por que não existe nenhum historico inicial de reajuste com a data de admissao
            If rsTemp.EOF Then

                ' No rows means every such employee already has an admission-month history, so
                ' there is nothing to generate.
                VI_HS_221008 = True
                rsTemp.Close()

            Else

                ' The history date is the first day of the admission month: an admission on
                ' 17/03/2020 formats to 03/2020, becomes 01/03/2020 and is reformatted as
                ' DD/MM/YYYY. The same value is passed in both date arguments.
                Do While Not rsTemp.EOF

                    'inclui um historico inicial.
                    If Not modSALARIO.GeraHistoricoSalarial(rsTemp("cdMatricula").Value, _
                                                        rsTemp("Sqcontrato").Value, _
                                                        VB6Methods.Format6("01/" & VB6Methods.Format6(rsTemp("dtAdmissao").Value, "MM/YYYY", 0, 0), "DD/MM/YYYY", 0, 0), _
                                                        rsTemp("CdCargo").Value, _
                                                        rsTemp("nrNivelCargo").Value, _
                                                        rsTemp("cdFuncaoCargo").Value, _
                                                        1, _
                                                        1, _
                                                        rsTemp("nrSequenciaFaixa").Value, _
                                                        rsTemp("cdGrupoFaixaSalarial").Value, _
                                                        rsTemp("cdEstruturaSalarial").Value, _
                                                        VB6Methods.Format6("01/" & VB6Methods.Format6(rsTemp("dtAdmissao").Value, "MM/YYYY", 0, 0), "DD/MM/YYYY", 0, 0), _
                                                        "", _
                                                        False, _
                                                        rsTemp("tpPagamento").Value, 0, 1, False, 0, False) Then

                        ' The first failed generation stops the loop and returns False; rows
                        ' already processed are not undone here.
                        rsTemp.Close()
                        Exit Function
                    End If


                    ' Without this step EOF never changes and the loop would repeat the same
                    ' employee forever.
                    rsTemp.MoveNext()


                Loop

                rsTemp.Close()
                VI_HS_221008 = True

            End If

        End If


    End Function

    ''' <summary>
    ''' Repairs headers with tpRegistro 0 that hold a placeholder: -1 in branch, work location or
    ''' payslip location; 0 in employment bond; or -1 in bank, agency and account together. For
    ''' these it copies branch, locations, bond, functional group and bank fields from the
    ''' contract's header at the latest earlier competence.
    ''' </summary>
    Public Function VI_FFH_227622()


        ' The subquery picks the single most recent competence strictly before the row's own. If
        ' the contract has no earlier competence, or that header is not tpRegistro 0, the row
        ' stays unchanged. Values are copied as they stand, so an earlier header that also holds
        ' -1 passes it on.
        VI_FFH_227622 = False

        ' atualiza todas as fichas. pois existem mais de uma ficha com o mesmo local de trabalho.
        'Atualiza local de trabalho vazio
        If (Not supCreateRecordset("UPDATE F set f.cdfilial = ffh.cdfilial ," & _
                                       " f.cdlocalTRABALHO = ffh.cdlocaltrabalho ," & _
                                       " f.cdlocalcontracheque = ffh.cdlocalcontracheque," & _
                                       " F.cdVinculoEmpregaticio = Ffh.cdVinculoEmpregaticio," & _
                                       " F.cdGrupoFuncional = FFH.cdGrupoFuncional," & _
                                       " f.nrBancoCC = FFH.nrBancoCC," & _
                                       " F.nrAgenciaCC = FFH.nrAgenciaCC," & _
                                       " F.nrContaCC = FFH.nrContaCC," & _
                                       " F.dgContaCC = FFH.dgContaCC," & _
                                       " F.tpContaCC = FFH.tpContaCC" & _
                              " From fICHAFINANCEIRAhEADER  F" & _
                              " inner JOIN  fichafinanceiraheader ffh ON ( ffh.cdmatricula = f.cdmatricula AND ffh.sqcontrato = f.sqcontrato )" & _
                              " WHERE ffh.dtcompetencia = ( SELECT TOP 1 fichafinanceiraheader.dtcompetencia FROM fichafinanceiraheader" & _
                              "                             Where fichafinanceiraheader.cdMatricula = F.cdMatricula And fichafinanceiraheader.sqContrato = F.sqContrato " & _
                              "                             And fichafinanceiraheader.dtcompetencia < F.dtCompetencia " & _
                              "                             ORDER BY fichafinanceiraheader.dtCompetencia DESC )" & _
                              " AND ( f.cdfilial = -1 OR f.cdlocalTRABALHO = -1 OR f.cdLocalContraCheque = -1 or F.cdvinculoEmpregaticio = 0 " & _
                              "      OR ( F.nrBancoCC = -1 AND  F.nrAgenciaCC = -1 and F.nrContaCC = '-1' )  )" & _
                              " AND F.TPREGISTRO = 0 AND FFH.TPREGISTRO = 0", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecute, glbPlataforma)) = 0 Then


            ' True only when supCreateRecordset reports 0 for the UPDATE, whatever number of rows
            ' it changed.
            VI_FFH_227622 = True

        End If
    End Function

End Module

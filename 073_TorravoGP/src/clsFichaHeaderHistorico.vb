' Rebuilds salary-band history from payroll records in two SQL steps that share one work table.
' The first statement collects each distinct competence/structure/group/sequence/monthly-value
' combination found in payroll headers and entries that is not already recorded in
' SALARIOFAIXA_HISTORICO. The second statement copies those combinations into
' SALARIOFAIXA_HISTORICO, filling descriptive columns from SALARIOFAIXA. The work table is created
' per run and dropped before the first step and again after a successful insert.
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUSQL

Public Class clsFichaHeaderHistorico

    ''' <summary>
    ''' Returns True only when both the SELECT INTO and the INSERT report success through
    ''' supExecutaSQL; any earlier failure leaves the result False.
    ''' </summary>
    Public Function SalarioFaixaHistoricoGera() As Boolean
        Dim strTabela As String
        Dim bolOK As Boolean

        ' The work table is fully qualified with the work database name and gets a six-digit
        ' suffix from Timer6(), so the Empresa connection can create it and the work connection
        ' can drop it.
        strTabela = NomeDatabaseGPWork & ".DBO.HistoricoSalarioFaixa" & Format6(Timer6(), "000000", 0, 0)
        ' Starts pessimistic so that every early exit returns False.
        bolOK = False

        ' Removes any leftover table with the same generated name before SELECT INTO, which would
        ' fail if the table already existed. The return value is not checked, so a missing table
        ' does not stop the run.
        supExecutaSQL("Drop table " & strTabela, 128, glbDataBaseWorkODBC)

        ' Header rows come from FichaFinanceiraHeader unless FichaFinanceiraHeaderSistema has the
        ' same contract, competence and record type, so Sistema rows take precedence. Entry rows
        ' for cdVerba 1279 and tpCalculo 9 are resolved the same way between FICHAFINANCEIRA and
        ' FichaFinanceiraSistema. The first NOT EXISTS skips keys already historised for that
        ' competence. The second NOT EXISTS skips keys whose header value already appears on or
        ' before that date. Rows with cdEstruturaSalarial of zero or less are ignored.
        If supExecutaSQL(
                    "Select distinct FFH.dtCompetencia, FFH.cdEstruturaSalarial, FFH.cdGrupoFaixaSalarial, FFH.nrSequenciaFaixa, FF.vlMensal" & _
                    " Into " & strTabela & _
                    " From FUNCIONARIO FUN" & _
                    " Inner Join" & _
                    "       (Select 1 header, * from FichaFinanceiraHeader FFH" & _
                    "       Where tpRegistro = 0" & _
                    "       AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema FFHS" & _
                    "                Where FFHS.cdMatricula = FFH.cdMatricula And FFHS.Sqcontrato = FFH.Sqcontrato" & _
                    "                 AND FFHS.dtCompetencia = FFH.dtCompetencia AND FFHS.tpRegistro = FFH.tpRegistro)" & _
                    "       Union" & _
                    "       Select 2 header, * from FichaFinanceiraHeaderSistema FFHS" & _
                    "       Where tpRegistro = 0" & _
                    "       ) FFH" & _
                    " ON (FFH.cdMatricula = FUN.cdMatricula and FFH.sqContrato = FUN.SqContrato)" & _
                    " Inner Join (" & _
                    "         Select cdMatricula, sqContrato, dtCompetencia, tpCalculo, cdVerba, vlMensal" & _
                    "         From FICHAFINANCEIRA FF" & _
                    "         Where FF.cdVerba = 1279" & _
                    "           And tpCalculo = 9" & _
                    "           AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema FFS" & _
                    "                    Where FFS.cdMatricula = FF.cdMatricula" & _
                    "                      AND FFS.sqContrato = FF.sqContrato" & _
                    "                      AND FFS.dtCompetencia = FF.dtCompetencia" & _
                    "                      AND FFS.cdVerba = FF.cdVerba" & _
                    "                      AND FFS.tpCalculo = FF.tpCalculo" & _
                    "                   )" & _
                    "         Union" & _
                    "         Select cdMatricula, sqContrato, dtCompetencia, tpCalculo, cdVerba, vlMensal" & _
                    "         From FichaFinanceiraSistema FF" & _
                    "             Where FF.cdVerba = 1279" & _
                    "               and tpCalculo = 9" & _
                    "         ) FF" & _
                    "          ON (FF.cdMatricula = FFH.cdMatricula" & _
                    "           And FF.sqContrato = FFH.sqContrato" & _
                    "           And FF.dtCompetencia = FFH.dtCompetencia" & _
                    "           And FF.cdVerba = 1279" & _
                    "           And tpCalculo = 9)" & _
                    " Where not exists (Select nrSequenciaFaixa" & _
                    "             from SALARIOFAIXA_HISTORICO SFH" & _
                    "              Where SFH.dtreferencia = FFH.DtCompetencia" & _
                    "                           and SFH.cdEstruturaSalarial = FFH.cdEstruturaSalarial" & _
                    "                           and SFH.cdGrupoFaixaSalarial = FFH.cdGrupoFaixaSalarial" & _
                    "                           and SFH.nrSequenciaFaixa = FFH.nrSequenciaFaixa)" & _
                    " And not exists (Select nrSequenciaFaixa" & _
                    "             from SALARIOFAIXA_HISTORICO SFH" & _
                    "              Where SFH.dtreferencia <= FFH.DtCompetencia" & _
                    "                           and SFH.cdEstruturaSalarial = FFH.cdEstruturaSalarial" & _
                    "                           and SFH.cdGrupoFaixaSalarial = FFH.cdGrupoFaixaSalarial" & _
                    "                           and SFH.nrSequenciaFaixa = FFH.nrSequenciaFaixa" & _
                    "                         and SFH.vlFaixaSalarial = FFH.vlSalarioFaixa)" & _
                    " And FFH.cdEstruturaSalarial > 0" & _
                    " Group by FFH.dtCompetencia, FFH.cdEstruturaSalarial, FFH.cdGrupoFaixaSalarial, FFH.nrSequenciaFaixa, vlMensal" & _
                    " Order by FFH.dtCompetencia, FFH.cdEstruturaSalarial, FFH.cdGrupoFaixaSalarial, FFH.nrSequenciaFaixa", 128, glbDatabaseEmpresaODBC) Then

            ' HAVING COUNT(*) = 1 keeps only keys with a single distinct vlMensal in the work
            ' table. For example, if structure 3, group 1, sequence 2 in one month shows both 1000
            ' and 1050, the key counts 2 and nothing is inserted for it. With one value, 1000, it
            ' is inserted with vlFaixaSalarial 1000 and the competence as all three dates.
            ' SALARIOFAIXA is left-joined, so a band missing there still produces a row with
            ' cdFaixaSalarial 0 and null descriptive fields, marked by the sgFaixaSalarial
            ' literal.
            If supExecutaSQL(
                    "Insert Into SALARIOFAIXA_HISTORICO" & _
                    "            (cdEstruturaSalarial" & _
                    "            ,cdFaixaSalarial" & _
                    "            ,cdGrupoFaixaSalarial" & _
                    "            ,nrSequenciaFaixa" & _
                    "            ,dsFaixaSalarial" & _
                    "            ,sgFaixaSalarial" & _
                    "            ,nrNivelSalarial" & _
                    "            ,vlFaixaSalarial" & _
                    "            ,dtInicioValidade" & _
                    "            ,vlSimulado" & _
                    "            ,dtInicioSimulado" & _
                    "            ,nrHorasReferencia" & _
                    "            ,nrMesesProgressao" & _
                    "            ,cdIndicadorEconomico" & _
                    "            ,cdMotivoReajuste" & _
                    "            ,cdSalario" & _
                    "            ,dtreferencia)" & _
                    " Select " & _
                    "         T.cdEstruturaSalarial" & _
                    "        ,COALESCE(SF.cdFaixaSalarial,0)" & _
                    "        ,T.cdGrupoFaixaSalarial" & _
                    "        ,T.nrSequenciaFaixa" & _
                    "        ,SF.dsFaixaSalarial" & _
                    "        ,'#SIS GP#'" & _
                    "        ,SF.nrNivelSalarial" & _
                    "        ,T.vlMensal" & _
                    "        ,T.dtCompetencia" & _
                    "        ,SF.vlSimulado" & _
                    "        ,T.dtCompetencia" & _
                    "        ,SF.nrHorasReferencia" & _
                    "        ,SF.nrMesesProgressao" & _
                    "        ,SF.cdIndicadorEconomico" & _
                    "        ,SF.cdMotivoReajuste" & _
                    "        ,SF.cdSalario" & _
                    "        ,T.dtCompetencia" & _
                    " FROM " & strTabela & " T" & _
                    " Inner Join" & _
                    "         (" & _
                    "          Select dtCompetencia, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa" & _
                    "          From " & strTabela & _
                    "          Group By  dtCompetencia, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa" & _
                    "          HAVING COUNT(*) = 1" & _
                    "         ) query" & _
                    " ON (query.dtCompetencia = T.dtCompetencia and query.cdEstruturaSalarial = T.cdEstruturaSalarial and query.cdGrupoFaixaSalarial = T.cdGrupoFaixaSalarial And query.nrSequenciaFaixa = T.nrSequenciaFaixa)" & _
                    " LEFT JOIN SALARIOFAIXA SF ON (SF.cdEstruturaSalarial = T.cdEstruturaSalarial" & _
                    "                   And SF.cdGrupoFaixaSalarial = T.cdGrupoFaixaSalarial" & _
                    "                   And SF.nrSequenciaFaixa = T.nrSequenciaFaixa)" & _
                    " And Not Exists (Select nrSequenciaFaixa From SALARIOFAIXA_HISTORICO SFH" & _
                    "                  Where SFH.dtreferencia = T.DtCompetencia" & _
                    "                    And SFH.cdEstruturaSalarial = T.cdEstruturaSalarial" & _
                    "                    And SFH.cdGrupoFaixaSalarial = T.cdGrupoFaixaSalarial" & _
                    "                    And SFH.nrSequenciaFaixa = T.nrSequenciaFaixa)", 128, glbDatabaseEmpresaODBC) Then

                ' The work table is dropped only on this success path, again ignoring the drop's
                ' own result.
                supExecutaSQL("Drop table " & strTabela, 128, glbDataBaseWorkODBC)
                ' Success is set after the drop, so it reflects the insert rather than the
                ' cleanup.
                bolOK = True
            End If
        End If
        ' Returns the outcome through the function-name assignment.
        SalarioFaixaHistoricoGera = bolOK

    End Function


End Class

' Stores the verba 1017 amounts in FichaFinanceira for one contract and competence month, as an
' insert-or-update inside one transaction. A lookup on the row's key columns picks the branch. The
' chosen statement, built in the shared glbSQL string, is run through supCreateRecordset, and the
' shared glbSnapShot is closed before the commit.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Module modCALCULO


    ''' <summary>
    ''' Parameters are untyped: pcdMatricula and pSqContrato must convert with CLng, and both dates
    ''' must be accepted by Format6.
    ''' </summary>
    Public Sub IncluiFichaVerba1017(pcdMatricula, pSqContrato, PdtCompetencia, PvlMensal, pVlIntegral, PdtPagamento)
        supBeginTrans()

        ' The key is matricula, contract, competence, tpCalculo 9, sqHabilitacao 1, verba 1017 and
        ' inRetificacao 'B'; the update's WHERE repeats it exactly so both branches address the
        ' same row.
        glbSQL = "Select * from FichaFinanceira "
        glbSQL = glbSQL & " where cdMatricula = " & CLng(pcdMatricula)
        glbSQL = glbSQL & " and sqContrato = " & CLng(pSqContrato)
        ' Dates go between # delimiters in month/day/year order, so 5 March 2024 becomes
        ' #03/05/2024#.
        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = 9 "
        glbSQL = glbSQL & " and sqHabilitacao = 1 "
        glbSQL = glbSQL & " and cdVerba = 1017 "
        glbSQL = glbSQL & " and inRetificacao = 'B' "

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)

        ' EOF means no matching row, so one is inserted; otherwise only vlIntegral and vlMensal
        ' are overwritten and the other columns keep their values.
        If glbSnapShot.EOF Then

            'inclui uma ficha com a verba 1017
            glbSQL = "INSERT INTO FichaFinanceira "
            glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) VALUES ("
            glbSQL = glbSQL & CLng(pcdMatricula) & ", "
            glbSQL = glbSQL & CLng(pSqContrato) & ", "
            glbSQL = glbSQL & "#" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#, "
            glbSQL = glbSQL & 9 & ", "
            glbSQL = glbSQL & 1 & ", "
            glbSQL = glbSQL & 1017 & ", "
            glbSQL = glbSQL & "'B', "
            glbSQL = glbSQL & "#" & VB6Methods.Format6(PdtPagamento, "mm/dd/yyyy", 0, 0) & "#, "
            ' Values are positional against the column list: '1' fills vlComplemento and 0 fills
            ' vlBaseCalculo.
            glbSQL = glbSQL & "'1', "
            glbSQL = glbSQL & 0 & ", "
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(pVlIntegral) & ", "
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(PvlMensal) & ", "
            glbSQL = glbSQL & 0 & ", "
            glbSQL = glbSQL & 0 & ", "
            ' 'S' fills inGerado; the following 0, 1, 1 and 'S' fill vlAuxiliar, both hour
            ' quantities and InHabilitadoMovto.
            glbSQL = glbSQL & "'S', "
            glbSQL = glbSQL & 0 & ", "
            glbSQL = glbSQL & 1 & ", "
            glbSQL = glbSQL & 1 & ", "
            glbSQL = glbSQL & "'S'"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "update FichaFinanceira "
            glbSQL = glbSQL & " set VlIntegral = " & supConverteNumeroFormatoAmericano(pVlIntegral)
            glbSQL = glbSQL & ",  vlMensal = " & supConverteNumeroFormatoAmericano(PvlMensal)
            glbSQL = glbSQL & " where cdMatricula = " & CLng(pcdMatricula)
            glbSQL = glbSQL & " and sqContrato = " & CLng(pSqContrato)
            glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = 9 "
            glbSQL = glbSQL & " and sqHabilitacao = 1 "
            glbSQL = glbSQL & " and cdVerba = 1017 "
            glbSQL = glbSQL & " and inRetificacao = 'B' "
        End If

        ' The same helper that ran the lookup now executes the built insert or update, with the
        ' DynaShot type.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaShot, glbPlataforma)

        glbSnapShot.Close()

        ' Ends the transaction opened at the start, so the lookup and the write form one unit.
        supCommitTrans()
    End Sub

End Module

' Holds payroll-calculation routines that share the module's globals. glbSQL carries each query,
' snpWork and snpWork1 are reused as forward-only recordsets, and arrayVerbaFicha entries are
' reached through the arrayVerbaApontador index. CriticasVerbasVinculo runs consistency checks on
' the pay-item setup, writes explanations to output file 1, and sets glcAbortaCalculo when a
' problem must stop the calculation. DecimoTerceiroFinalRescisao adds thirteenth-salary income-tax
' amounts into a rescission. DestroiTabelaTempCalculo drops the per-company temporary table, and
' the last function is a flag test used while evaluating formulas.
Imports VBLibrary.AppConstants
Imports VBLibrary.Compatibility
Imports VBLibrary.FileSystemUtils
Imports VBLibrary
Imports SULibrary
Imports System.Windows.Forms
Imports VBasicCorrToNet6
Imports GP
Imports GP.Calculo
Imports GP.Extensoes
Imports GP.Global
Imports GP.Toast.model
Imports GP.Toast.enums
Imports GP.Toast
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Model

Partial Public Module modCALCULO

    ' VARIÁVEL PARA ARMAZENAR O NOME DA TABELA TEMPORÁRIA

    Public Sub CriticasVerbasVinculo()


        ' Only the presence of a row with TemAfastMatDecimo > 0 matters here. The destination
        ' checks for origins 1404 and 1405 run only when such a row exists.
        glbSQL = "SELECT * FROM " + LocNomeTabelaValida + " WHERE TemAfastMatDecimo > 0"

        ' Each open follows the same pattern: on failure it logs the error number and text to file
        ' 1, sets the abort flag and leaves. Forward-only recordsets are enough because every
        ' result is read once, in order.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpFORWARD, glbPlataforma, snpWork) Then
            VB6FileMethods.FilePrintLine6(1, Err.Number & " - " & ErrorToString())
            glcAbortaCalculo = True
            Exit Sub
        End If

        If Not snpWork.EOF Then
            ' COALESCE turns a null destination into 0, so the zero test below also catches nulls.
            glbSQL = "SELECT COALESCE(cdVerbaDestino,0) AS cdVerbaDestino FROM VinculoEmpregaticioVerba WITH(NOLOCK) WHERE cdverbaOrigem = 1404"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpFORWARD, glbPlataforma, snpWork1) Then
                VB6FileMethods.FilePrintLine6(1, Err.Number & " - " & ErrorToString())
                glcAbortaCalculo = True
                ' The outer snpWork recordset is still open at this point, so it is closed before
                ' the early exit.
                snpWork.Close()
                Exit Sub
            End If

            ' There are two failure forms, no link row at all or a row whose destination is 0.
            ' Both print the same message, and only the first row is examined.
            If snpWork1.EOF Then
                VB6FileMethods.FilePrintLine6(1, " ")
                VB6FileMethods.FilePrintLine6(1, "Verba de Vínculo sem a verba de Destino da Verba de Origem 1404")
                VB6FileMethods.FilePrintLine6(1, "Solução: informar a Verba de Destino no Módulo de Parametrização -")
                VB6FileMethods.FilePrintLine6(1, "         Verbas e Fórmulas - Verbas-Fórmulas - Verbas Vínculo Empresa")
                glcAbortaCalculo = True
            Else
                If snpWork1("cdverbaDestino").Value = 0 Then
                    VB6FileMethods.FilePrintLine6(1, " ")
                    VB6FileMethods.FilePrintLine6(1, "Verba de Vínculo sem a verba de Destino da Verba de Origem 1404")
                    VB6FileMethods.FilePrintLine6(1, "Solução: informar a Verba de Destino no Módulo de Parametrização -")
                    VB6FileMethods.FilePrintLine6(1, "         Verbas e Fórmulas - Verbas-Fórmulas - Verbas Vínculo Empresa")
                    glcAbortaCalculo = True
                End If
            End If

            snpWork1.Close()

            ' This check runs even when the 1404 check has already failed, so one run reports both
            ' missing destinations.
            glbSQL = "SELECT COALESCE(cdVerbaDestino,0) AS cdVerbaDestino FROM VinculoEmpregaticioVerba WITH(NOLOCK) WHERE cdverbaOrigem = 1405"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpFORWARD, glbPlataforma, snpWork1) Then
                VB6FileMethods.FilePrintLine6(1, Err.Number & " - " & ErrorToString())
                glcAbortaCalculo = True
                snpWork.Close()
                Exit Sub
            End If

            If snpWork1.EOF Then
                VB6FileMethods.FilePrintLine6(1, " ")
                VB6FileMethods.FilePrintLine6(1, "Verba de Vínculo sem a verba de Destino da Verba de Origem 1405")
                VB6FileMethods.FilePrintLine6(1, "Solução: informar a Verba de Destino no Módulo de Parametrização -")
                VB6FileMethods.FilePrintLine6(1, "         Verbas e Fórmulas - Verbas-Fórmulas - Verbas Vínculo Empresa")
                glcAbortaCalculo = True
            Else
                If snpWork1("cdverbaDestino").Value = 0 Then
                    VB6FileMethods.FilePrintLine6(1, " ")
                    VB6FileMethods.FilePrintLine6(1, "Verba de Vínculo sem a verba de Destino da Verba de Origem 1405")
                    VB6FileMethods.FilePrintLine6(1, "Solução: informar a Verba de Destino no Módulo de Parametrização -")
                    VB6FileMethods.FilePrintLine6(1, "         Verbas e Fórmulas - Verbas-Fórmulas - Verbas Vínculo Empresa")
                    glcAbortaCalculo = True
                End If
            End If

            snpWork1.Close()

            ' The abort is deferred until both origins have been checked, and then the routine
            ' stops before the remaining checks.
            If glcAbortaCalculo = True Then
                snpWork.Close()
                Exit Sub
            End If
        End If

        snpWork.Close()

        ' Lists link rows, other than origin 2202, whose destination pay item has a formula with
        ' no VI or VM parcel pointing at the origin pay item.
        glbSQL = "SELECT VE.cdVinculoEmpregaticio, VE.cdVerbaOrigem, VE.cdVerbaDestino, VOrigem.cdVerba AS cdVerbaO, VOrigem.sqCalculo, VOrigem.dsVerba AS dsVerbaO, VDestino.cdVerba AS cdVerbaD, VDestino.sqCalculo, VDestino.dsVerba AS dsVerbaD"
        glbSQL = glbSQL & " FROM VinculoEmpregaticioVerba AS VE,Verba AS VDestino, Verba AS VOrigem"
        glbSQL = glbSQL & " WHERE VDestino.cdverba = VE.cdverbaDestino"
        glbSQL = glbSQL & " AND VOrigem.cdVerba = VE.cdVerbaOrigem"
        glbSQL = glbSQL & " AND VE.cdVerbaOrigem <> 2202"
        glbSQL = glbSQL & " AND NOT EXISTS (SELECT * FROM BaseFormula"
        glbSQL = glbSQL & " WHERE BaseFormula.cdFormula = VDestino.cdFormula"
        glbSQL = glbSQL & " AND BaseFormula.TpLancamento IN ('VI','VM')"
        glbSQL = glbSQL & " AND BaseFormula.CdConteudo = VE.cdVerbaOrigem)"
        glbSQL = glbSQL & " ORDER BY VE.cdVerbaOrigem"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpFORWARD, glbPlataforma, snpWork) Then
            VB6FileMethods.FilePrintLine6(1, Err.Number & " - " & ErrorToString())
            glcAbortaCalculo = True
            Exit Sub
        End If
        ' This check only reports. glcAbortaCalculo is not set here, so the calculation can still
        ' proceed.
        If Not snpWork.EOF Then
            VB6FileMethods.FilePrintLine6(1, " ")
            VB6FileMethods.FilePrintLine6(1, "Verbas de Vínculo com a Verba de Destino")
            VB6FileMethods.FilePrintLine6(1, "Devem ter em sua fórmula o código da Verba de Origem")
            VB6FileMethods.FilePrintLine6(1, " ")
            VB6FileMethods.FilePrintLine6(1, "Solução:  Executar os seguintes procedimentos")
            VB6FileMethods.FilePrintLine6(1, " ")
            VB6FileMethods.FilePrintLine6(1, "1 - No módulo Verbas e Fórmulas - Verbas-Fórmulas - Verbas Vínculo Empresa:  ")
            VB6FileMethods.FilePrintLine6(1, "verificar a verba origem indicada para a verba destino listada nesta mensagem.")
            VB6FileMethods.FilePrintLine6(1, " ")
            VB6FileMethods.FilePrintLine6(1, "2-No módulo Verbas e Fórmulas - Verbas-Fórmulas - Verbas:  verificar a fórmula ")
            VB6FileMethods.FilePrintLine6(1, "da verba listada nesta mensagem.")
            VB6FileMethods.FilePrintLine6(1, " ")
            VB6FileMethods.FilePrintLine6(1, "3-No módulo Verbas e Fórmulas - Verbas-Fórmulas - Fórmulas: procurar a fórmula ")
            VB6FileMethods.FilePrintLine6(1, "e verificar que o campo Parcelas da Fórmula tenha o código da verba de origem.")
            VB6FileMethods.FilePrintLine6(1, " ")
            VB6FileMethods.FilePrintLine6(1, "O procedimento deve ser executado para cada uma das verbas listadas ")
            VB6FileMethods.FilePrintLine6(1, " ")
            VB6FileMethods.FilePrintLine6(1, "  Vínculo   Verba de Destino")
            Do While Not snpWork.EOF
                ' Each code is formatted as a number and then padded to a fixed four-character
                ' field, so the link and destination columns line up under the header.
                VB6FileMethods.FilePrintLine6(1, "     " & VB6Methods.Format6(VB6Methods.Format6(snpWork("cdVinculoEmpregaticio").Value, "###0", 0, 0), "@@@@", 0, 0) & "    " & VB6Methods.Format6(VB6Methods.Format6(snpWork("cdVerbaD").Value, "###0", 0, 0), "@@@@", 0, 0) & " - " & snpWork("dsVerbaD").Value)
                snpWork.MoveNext()
            Loop
        End If
        snpWork.Close()

        ' Only the first InstalacaoGPS row is read, and a null verba counts as 0. A missing verba
        ' produces a warning but does not abort.
        glbSQL = "Select COALESCE(cdVerba,0) AS cdVerba From InstalacaoGPS"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpFORWARD, glbPlataforma, snpWork) Then
            VB6FileMethods.FilePrintLine6(1, Err.Number & " - " & ErrorToString())
            glcAbortaCalculo = True
            Exit Sub
        End If
        If Not snpWork.EOF Then
            If snpWork("cdVerba").Value = 0 Then
                VB6FileMethods.FilePrintLine6(1, " ")
                VB6FileMethods.FilePrintLine6(1, "Não está informada a Verba Sal.Maternidade para dedução")
                VB6FileMethods.FilePrintLine6(1, "Solução: No módulo Rotinas Mensais e Anuais")
                VB6FileMethods.FilePrintLine6(1, "         na funcionalidade /Rotinas Mensais/SEFIP/GPS")
                VB6FileMethods.FilePrintLine6(1, "         Informe o código da verba no campo Verba Sal.Maternidade para dedução")
            End If
        End If
        snpWork.Close()

        ' A null and a zero cdVerbaDespesa both count as an unassigned pay item.
        glbSQL = "  SELECT * FROM TipoDespesaPlanoSaude WHERE (cdVerbaDespesa is null or cdVerbaDespesa = 0)  "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpFORWARD, glbPlataforma, snpWork) Then
            VB6FileMethods.FilePrintLine6(1, Err.Number & " - " & ErrorToString())
            glcAbortaCalculo = True
            Exit Sub
        End If

        ' Any matching expense type aborts the calculation, and every offending type is listed as
        ' code => description.
        If Not snpWork.EOF Then
            glcAbortaCalculo = True
            VB6FileMethods.FilePrintLine6(1, " ")
            VB6FileMethods.FilePrintLine6(1, "Existem verbas de Tipo de Despesa de Plano de saúde sem verbas associadas.")
            VB6FileMethods.FilePrintLine6(1, "Solução: No módulo Plano de Saúde")
            VB6FileMethods.FilePrintLine6(1, "         na funcionalidade Parametrização / Tipo de Despesa de Plano de Saúde")
            VB6FileMethods.FilePrintLine6(1, "         Informe o código da Verba para os seguintes tipos de despesa: ")
            VB6FileMethods.FilePrintLine6(1, " ")
            Do While Not snpWork.EOF
                VB6FileMethods.FilePrintLine6(1, CStr(snpWork("cdTipoDespesa").Value) & " => " & snpWork("dsTipoDespesa").Value)
                snpWork.MoveNext()
            Loop
            VB6FileMethods.FilePrintLine6(1, " ")
        End If
        snpWork.Close()

        ' The first SELECT returns incidences whose owning pay item's formula has a VI/VM/QI/QM
        ' parcel that is not among that incidence's VERBAINCIDENCIA items. The UNION part returns
        ' incidences with a VERBAINCIDENCIA item that is missing from the formula's parcels. UNION
        ' collapses duplicate code/description pairs.
        glbSQL = "SELECT INCIDENCIACALCULO.CdIncidencia, INCIDENCIACALCULO.DsIncidencia FROM BASEFORMULA"
        glbSQL = glbSQL & " INNER JOIN VERBA ON (VERBA.CdFormula = BASEFORMULA.CdFormula)"
        glbSQL = glbSQL & " INNER JOIN INCIDENCIACALCULO ON (INCIDENCIACALCULO.CdVerba = VERBA.CdVerba)"
        glbSQL = glbSQL & " WHERE BASEFORMULA.CdFormula IN"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT VE.CdFormula FROM INCIDENCIACALCULO IC"
        glbSQL = glbSQL & " INNER JOIN VERBAINCIDENCIA VI ON (VI.cdIncidencia = IC.CdIncidencia)"
        glbSQL = glbSQL & " INNER JOIN VERBA VE ON (VE.CdVerba = IC.CdVerba)"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " AND BASEFORMULA.TpLancamento IN ('VI','VM','QI','QM')"
        glbSQL = glbSQL & " AND BASEFORMULA.CdConteudo NOT IN"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT VI.cdVerba FROM INCIDENCIACALCULO IC"
        glbSQL = glbSQL & " INNER JOIN VERBAINCIDENCIA VI ON (VI.cdIncidencia = IC.CdIncidencia)"
        glbSQL = glbSQL & " INNER JOIN VERBA VE ON (VE.CdVerba = IC.CdVerba)"
        glbSQL = glbSQL & " WHERE VI.cdVerba IN"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT cdConteudo FROM BASEFORMULA BF"
        glbSQL = glbSQL & " WHERE BF.TpLancamento IN ('VI','VM','QI','QM')"
        glbSQL = glbSQL & " AND BF.CdFormula = VE.CdFormula"
        glbSQL = glbSQL & " AND BF.CdConteudo = VI.cdVerba"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " AND VE.CdFormula = BASEFORMULA.CdFormula"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " SELECT IC.CdIncidencia, IC.DsIncidencia FROM INCIDENCIACALCULO IC"
        glbSQL = glbSQL & " INNER JOIN VERBAINCIDENCIA VI ON (VI.cdIncidencia = IC.CdIncidencia)"
        glbSQL = glbSQL & " INNER JOIN VERBA VE ON (VE.CdVerba = IC.CdVerba)"
        glbSQL = glbSQL & " WHERE VI.cdVerba NOT IN"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT cdConteudo FROM BASEFORMULA BF"
        glbSQL = glbSQL & " WHERE BF.TpLancamento IN ('VI','VM','QI','QM')"
        glbSQL = glbSQL & " AND BF.CdFormula = VE.CdFormula"
        glbSQL = glbSQL & " AND BF.CdConteudo = VI.cdVerba"
        glbSQL = glbSQL & " )"

        ' Unlike the earlier opens, a failure here sets the abort flag without writing the error
        ' line to file 1.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpFORWARD, glbPlataforma, snpWork) Then
            glcAbortaCalculo = True
            Exit Sub
        End If

        If Not snpWork.EOF Then
            VB6FileMethods.FilePrintLine6(1, " ")
            VB6FileMethods.FilePrintLine6(1, "ATENÇÃO: Existe Incidência de Cálculo inconsistente:")
            VB6FileMethods.FilePrintLine6(1, " Módulo Parametrizações/Verbas e Fórmulas/Verbas-Fórmulas/Incidência de Cálculo")
            VB6FileMethods.FilePrintLine6(1, " Regravar as incidências:")
            ' Any inconsistent incidence aborts the calculation, and every returned incidence is
            ' printed so the user knows which ones to save again.
            glcAbortaCalculo = True
            Do While Not snpWork.EOF
                VB6FileMethods.FilePrintLine6(1, snpWork("CdIncidencia").Value & " - " & snpWork("DsIncidencia").Value)
                snpWork.MoveNext()
            Loop
            snpWork.Close()
            Exit Sub
        End If
        snpWork.Close()

    End Sub


    ''' <summary>
    ''' Runs only for a rescission. It adds the thirteenth-salary-final amounts of pay items 1143
    ''' and 1142 into the entries reached through IRFeriasDaniela and IR13oSalarioDaniela.
    ''' </summary>
    Public Sub DecimoTerceiroFinalRescisao()
        If GlcTipoCalculo = TipoCalculo.Rescisao Then
            ' The code reads the result of this lookup from the arrayVerbaFicha entry that
            ' arrayVerbaApontador(0) points to, using dtParcela from the current snpWorkDecimo
            ' row.
            ValorFicha("G", TipoCalculo.DecimoTerceiroSalarioFinal, 0,
                        "T", snpWorkDecimo("dtParcela").Value, 1143, 0, 0)   ' 1143= IR FERIAS
            ' The amount is accumulated, not replaced. For example, 100 already on the target plus
            ' 40 returned gives 140.
            arrayVerbaFicha(arrayVerbaApontador(VerbasCalculo.IRFeriasDaniela).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlIntegral
            ' The base is copied only when the returned amount is positive. A zero or negative
            ' result leaves the target's existing base unchanged.
            If arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlIntegral > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(VerbasCalculo.IRFeriasDaniela).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlBaseCalculo
            End If

            ' The second lookup reuses the same index-0 entry, so the 1143 result must be consumed
            ' above before this call overwrites it.
            ValorFicha("G", TipoCalculo.DecimoTerceiroSalarioFinal, 0,
                        "T", snpWorkDecimo("dtParcela").Value, 1142, 0, 0)   '1142= IR 13o SALARIO
            arrayVerbaFicha(arrayVerbaApontador(VerbasCalculo.IR13oSalarioDaniela).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlIntegral
            If arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlIntegral > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(VerbasCalculo.IR13oSalarioDaniela).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlBaseCalculo
            End If
        End If

    End Sub
    ''' <summary>
    ''' Drops the global temporary table named ##Calc followed by the company code. The ## prefix
    ''' makes it a SQL Server global temporary table, visible across connections.
    ''' </summary>
    Public Sub DestroiTabelaTempCalculo()
        Dim cdEmpresa As String

        ' The company code is translated and then cleaned before it is concatenated into the table
        ' name, so the name comes out the same way on every call.
        cdEmpresa = TraduzBancoDadosINI(glbCdEmpresa, "")
        cdEmpresa = LimpaDados(cdEmpresa, 0)

        glbSQL = "Drop table ##Calc" & cdEmpresa
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
    End Sub


    ''' <summary>
    ''' Mixes two entries: the PVerba argument supplies the accounting-process and incidence flags,
    ''' and the glcForm_cdConteudoAtual entry supplies the prior monthly value, category and
    ''' movement type.
    ''' </summary>
    Public Function EhVerbaparaConsiderarValorMensalnaComplementar(PVerba As Short) As Short


        ' In VB, And binds tighter than Or, so the parenthesised part means (PVerba "N" and "S"
        ' and current category "P") or current category "V". For example, a prior monthly value of
        ' 50, category "V" and inMovtoVarNormal "V" return -1 whatever PVerba's flags are. The
        ' And/Or operands are all evaluated, with no short-circuit.
        If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMensalAnterior > 0 AndAlso ' se tiver valor mensal anterior 
              (arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inTpProcessoContabil.Value = "N" And ' processa na folha
              arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inIncidenciaCalculo.Value = "S" And ' tem incidência
              arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "P" Or ' pagamento 
              arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "V") AndAlso ' ou critica
                   arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inMovtoVarNormal.Value = "V" Then

            ' -1 is the integer form of VB True. When the condition fails, the function ends
            ' without a Return and yields the Short default of 0.
            Return -1

        End If

    End Function


End Module

' Fills numbered slots of the shared ArraySnapshot array with lookup recordsets for a report
' layout, keyed by the current row of ArraySnapshot(0). That row must already be positioned on the
' employee before any CarregaSnapshotN runs. Each routine works the same way. It returns at once
' when its ArrayHabilitaSnapshot flag is 0, builds a SQL string from fields of that row, and
' appends MontaFiltroGerador output only when parGerador is nonzero. It then opens the result as a
' snapshot recordset into its own slot, and on failure sets the shared glbRelatorioCancelado flag
' instead of raising. Slot 10, the monthly ledger, adds extra entry gates and three query shapes,
' and slot 2, dependents, also updates the glbMaiorOcorrencia counter.
Imports GP.Dominio.Interfaces.Servicos
Imports GP.DAO
Imports GP.DAO.Interfaces
Imports GARMETIX.Framework
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Public Module modFILTRO

    'BLOCO {EDA2}
    '//Global Snapshot do Layout

    Public Sub CarregaSnapshot10(ByVal PseCalculo As Short, ByVal parGerador As Short, ByVal ParTpCalculo As Short, ByVal parsqCalculo As Short, ByVal dadosSelecaoFuncionario As Seleciona)
        '////Definição de Variáveis
        Dim Query As String

        Query = ""

        ' Slot 10 is loaded only when the layout enabled it; otherwise ArraySnapshot(10) keeps
        ' whatever it held before.
        If ArrayHabilitaSnapshot(10) = 0 Then
            Exit Sub
        End If

        ' The comparison yields True (-1) or False (0), so the bitwise And returns PseCalculo when
        ' glbDtRef differs from glcDataCalculo and 0 otherwise. For example, PseCalculo = 1 with
        ' different dates gives 1 And -1 = 1 and processing continues, while equal dates give 1
        ' And 0 = 0 and the routine exits. A PseCalculo of 0 always exits.
        If (PseCalculo And (glbDtRef <> glcDataCalculo)) = 0 Then 'faz sentido somente para processamento retroativo.
            Exit Sub
        End If

        ' Exits when the first dimension of glbArrayFiltro has an upper bound of 0 or less, so at
        ' least one filter entry beyond index 0 is required.
        If VB6ArrayMethods.UBound6(glbArrayFiltro, 1) <= 0 Then ' n?o tem sentido fazer filtro de ficha para a fase de an?lise.
            Exit Sub
        End If


        '///////////////////////////////////////////////////
        '//  Ficha para impress?o - Percentual            //
        '//  Monta Layout de Ficha Financeira             //
        '///////////////////////////////////////////////////

        If parGerador <> 0 Then
            ' The generator branch reads every column of the ledger but keeps only base rows
            ' (inRetificacao B), and it is the only branch of this routine that appends
            ' MontaFiltroGerador.
            Query = "Select * FROM FichaFinanceira "
            ' The registration and contract values are concatenated unquoted, so they must be
            ' numeric in the employee row for the SQL to parse.
            Query = Query + " Where cdMatricula = " & ArraySnapshot(0).Fields("cdMatricula").Value
            Query = Query + " And sqContrato =  " & ArraySnapshot(0).Fields("sqContrato").Value

            ' The competence is the first of the month taken from glbDtRef, or from dtDe when the
            ' selection supplies one. A day-first string "01/MM/YYYY" is built and re-rendered as
            ' month-first inside # delimiters, the date literal form this SQL uses throughout.
            If dadosSelecaoFuncionario.dtDe = "" Then
                Query = Query + " And dtCompetencia = #" & VB6Methods.Format6("01/" + VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            Else
                Query = Query + " And dtCompetencia = #" & VB6Methods.Format6("01/" + VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            End If

            ' Some codes expand to a set of calculation types: 31 adds types 9, 5, 6 and 7; 100
            ' adds 9 and 1; 131 adds 9, 1, 5, 6 and 7. Only code 10 pins sqHabilitacao to
            ' parsqCalculo; every other code accepts any positive sequence.
            Select Case ParTpCalculo
                Case 31     'Advert?ncia
                    Query = Query + " And tpCalculo In (9,5,6,7) "
                    Query = Query + " And sqHabilitacao > 0"
                Case 100    'Adiantamento
                    Query = Query + " And tpCalculo In (9,1)"
                    Query = Query + " And sqHabilitacao > 0"
                Case 131    'Repouso+Advert?ncia
                    Query = Query + " And tpCalculo In (9,1,5,6,7)"
                    Query = Query + " And sqHabilitacao > 0"
                Case 10
                    Query = Query + " And tpCalculo = " & ParTpCalculo
                    Query = Query + " And sqHabilitacao = " & parsqCalculo
                Case Else
                    Query = Query + " And tpCalculo = " & ParTpCalculo
                    Query = Query + " And sqHabilitacao > 0"
            End Select

            ' Verba code 0 is excluded, and the B flag is delimited with double quotes through
            ' Chr(34), unlike the single quotes used inside the netting query below.
            Query = Query + " And cdVerba > 0 "
            Query = Query + " And inRetificacao = " & Chr(34) & "B" & Chr(34)
            ' The generator filter is appended before ORDER BY so that it lands inside the WHERE
            ' clause.
            Query = Query + MontaFiltroGerador("FichaFinanceira")
            Query = Query + " order by cdVerba"
        Else
            ' When retifications are considered, each verba's base, C and D entries for the month
            ' are netted into one value per column instead of reading B rows only.
            If dadosSelecaoFuncionario.inConsideraRetificacao Then
                Query = "Select "
                Query = Query + " FICHA.cdVerba,"
                Query = Query + " FICHA.vlBaseCalculo,"
                Query = Query + " FICHA.qtIntegral,"
                Query = Query + " FICHA.qtMensal,"
                Query = Query + " FICHA.dtCompetencia,"
                Query = Query + " FICHA.vlComplemento,"
                Query = Query + " FICHA.dtPagamento,"
                ' TpCategoria of the joined verba picks the netting direction. For category D with
                ' vlMensalMes 100, RetificadoD 20 and RetificadoC 50, the sum 100 + 20 exceeds 50,
                ' so the result is 100 - 50 + 20 = 70. For another category with Mes 100, C 30 and
                ' D 200, the sum 130 is not above 200, so the code yields 200 - 100 + 30 = 130.
                Query = Query + "       Case V1.TpCategoria"
                Query = Query + "          When 'D' THEN"
                Query = Query + "                   Case WHEN(vlMensalMes + vlMensalRetificadoD) > vlMensalRetificadoC"
                Query = Query + "                   THEN"
                Query = Query + "                        vlMensalMes - vlMensalRetificadoC + vlMensalRetificadoD"
                Query = Query + "                   Else"
                Query = Query + "                        vlMensalRetificadoC - vlMensalMes - vlMensalRetificadoD"
                Query = Query + "                   End"
                Query = Query + "          Else"
                Query = Query + "                   Case WHEN(vlMensalMes + vlMensalRetificadoC) > vlMensalRetificadoD"
                Query = Query + "                   THEN"
                Query = Query + "                         vlMensalMes + vlMensalRetificadoC - vlMensalRetificadoD"
                Query = Query + "                   Else"
                Query = Query + "                         vlMensalRetificadoD - vlMensalMes + vlMensalRetificadoC"
                Query = Query + "                   End"
                Query = Query + "       END as vlMensal,"
                Query = Query + "       CASE V1.TpCategoria"

                ' The same netting rule is applied to the integral amounts, using the vlIntegral
                ' sums from the derived table.
                Query = Query + "          WHEN 'D' THEN"
                Query = Query + "                         CASE WHEN(vlIntegralMes + vlIntegralRetificadoD) > vlIntegralRetificadoC"
                Query = Query + "                         THEN"
                Query = Query + "                              vlIntegralMes - vlIntegralRetificadoC + vlIntegralRetificadoD"
                Query = Query + "                         ELSE"
                Query = Query + "                              vlIntegralRetificadoC - vlIntegralMes - vlIntegralRetificadoD"
                Query = Query + "                         END"
                Query = Query + "          ELSE"
                Query = Query + "                   CASE WHEN(vlIntegralMes + vlIntegralRetificadoC) > vlIntegralRetificadoD"
                Query = Query + "                   THEN"
                Query = Query + "                         vlIntegralMes + vlIntegralRetificadoC - vlIntegralRetificadoD"
                Query = Query + "                   ELSE"
                Query = Query + "                         vlIntegralRetificadoD - vlIntegralMes + vlIntegralRetificadoC"
                Query = Query + "                   END"
                Query = Query + "       END As vlIntegral"
                ' The derived table, aliased Query, sums vlMensal and vlIntegral separately for
                ' each inRetificacao flag B, C and D. The outer CASE expressions read only these
                ' per-flag totals.
                Query = Query + " FROM "
                Query = Query + " ("

                ' The grouping key is employee, contract, competence, calculation type, sequence
                ' and verba. The outer join depends on this exact key set to match rows back.
                Query = Query + " SELECT   F.cdMatricula, F.sqContrato, F.dtCompetencia, F.cdVerba, F.tpCalculo, F.sqHabilitacao,"
                Query = Query + " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMensalMes,"
                Query = Query + " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlMensalRetificadoC,"
                Query = Query + " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlMensalRetificadoD,"
                Query = Query + " SUM(case inRetificacao when 'B' then vlIntegral else 0 end) vlIntegralMes,"
                Query = Query + " SUM(case inRetificacao when 'C' then vlIntegral else 0 end) vlIntegralRetificadoC,"
                Query = Query + " SUM(case inRetificacao when 'D' then vlIntegral else 0 end) vlIntegralRetificadoD"
                ' Verba V is joined only through the condition added further down. It restricts
                ' the sums to ledger rows whose verba exists in Verba; none of its columns are
                ' read.
                Query = Query + " FROM  FichaFinanceira F,Verba V"
                Query = Query + " WHERE F.cdMatricula = " & ArraySnapshot(0).Fields("cdMatricula").Value
                Query = Query + " And F.sqContrato = " & ArraySnapshot(0).Fields("sqContrato").Value
                If dadosSelecaoFuncionario.dtDe = "" Then
                    Query = Query + " AND F.dtCompetencia = #" & VB6Methods.Format6("01/" + VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                Else
                    Query = Query + " AND F.dtCompetencia = #" & VB6Methods.Format6("01/" + VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                End If
                Query = Query + " AND F.tpCalculo = " & ParTpCalculo
                ' Here calculation types 8 and 10 pin the sequence to parsqCalculo. The generator
                ' branch pins it only for type 10.
                If ParTpCalculo = 8 Or ParTpCalculo = 10 Then
                    Query = Query + " AND F.sqHabilitacao = " & parsqCalculo
                Else
                    Query = Query + " AND F.sqHabilitacao > 0"
                End If
                Query = Query + " AND (V.cdVerba = F.cdVerba)"
                Query = Query + " GROUP BY F.cdMatricula, F.sqContrato, F.dtCompetencia, F.tpCalculo, F.sqHabilitacao, F.cdVerba"
                ' The alias Query must match the qualifier used by every outer reference to the
                ' derived table's columns.
                Query = Query & " ) AS Query"
                ' V1 supplies TpCategoria for the CASE expressions. An inner join means a verba
                ' missing from Verba drops out of the result.
                Query = Query + " INNER JOIN VERBA V1 ON (V1.CdVerba = Query.CdVerba)"
                ' Joining back to FichaFinanceira brings in the row-level columns listed at the
                ' top. FICHA is not filtered by inRetificacao, so each B, C or D row of a key
                ' produces its own output row carrying the same netted totals.
                Query = Query & " INNER JOIN FICHAFINANCEIRA FICHA ON (FICHA.cdMatricula = Query.cdMatricula AND FICHA.sqContrato = Query.sqContrato"
                Query = Query + " AND FICHA.dtCompetencia = Query.dtCompetencia AND FICHA.tpCalculo = Query.tpCalculo"
                Query = Query + " AND FICHA.sqHabilitacao = Query.sqHabilitacao AND FICHA.cdVerba = Query.cdVerba)"
                ' The outer WHERE repeats the employee, month, type and sequence filters for the
                ' FICHA alias. Keep it in step with the inner WHERE when either one changes.
                Query = Query + " WHERE FICHA.cdMatricula = " & ArraySnapshot(0).Fields("cdMatricula").Value
                Query = Query + " And FICHA.sqContrato = " & ArraySnapshot(0).Fields("sqContrato").Value
                If dadosSelecaoFuncionario.dtDe = "" Then
                    Query = Query + " AND FICHA.dtCompetencia = #" & VB6Methods.Format6("01/" + VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                Else
                    Query = Query + " AND FICHA.dtCompetencia = #" & VB6Methods.Format6("01/" + VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                End If
                Query = Query + " AND FICHA.tpCalculo = " & ParTpCalculo
                If ParTpCalculo = 8 Or ParTpCalculo = 10 Then
                    Query = Query + " AND FICHA.sqHabilitacao = " & parsqCalculo
                Else
                    Query = Query + " AND FICHA.sqHabilitacao > 0"
                End If
                Query = Query + " AND (V1.cdVerba = FICHA.cdVerba)"
            Else
                ' The plain branch reads base rows only, adds no generator filter, and pins the
                ' sequence only for calculation type 10.
                Query = "Select * FROM FichaFinanceira "
                Query = Query + " Where cdMatricula = " & ArraySnapshot(0).Fields("cdMatricula").Value
                Query = Query + " AND sqContrato =  " & ArraySnapshot(0).Fields("sqContrato").Value

                If dadosSelecaoFuncionario.dtDe = "" Then
                    Query = Query + " AND dtCompetencia = #" & VB6Methods.Format6("01/" + VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                Else
                    Query = Query + " AND dtCompetencia = #" & VB6Methods.Format6("01/" + VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                End If

                Select Case ParTpCalculo
                    Case 10
                        Query = Query + " AND tpCalculo = " & ParTpCalculo
                        Query = Query + " AND sqHabilitacao = " & parsqCalculo
                    Case Else
                        Query = Query + " AND tpCalculo = " & ParTpCalculo
                        Query = Query + " AND sqHabilitacao > 0"
                End Select

                Query = Query + " AND cdVerba > 0 "
                Query = Query + " AND inRetificacao = " & Chr(34) & "B" & Chr(34)
                Query = Query + " order by cdVerba"
            End If
        End If

        '----------------Ficha Financeira----------------
        If Not SULibrary.modSUSQL.supCreateRecordset(Query, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSnapshot, SULibrary.modSUSQL.glbPlataforma, ArraySnapshot(10)) Then
            ' Every branch assigns Query before this point. A failed open only raises the cancel
            ' flag, so callers must check glbRelatorioCancelado rather than expect an error.
            SULibrary.modSUPRINT.glbRelatorioCancelado = True
        End If

    End Sub

    ''' <summary>
    ''' Loads the salary range of the employee's salary structure, range group and range sequence,
    ''' together with the structure's description and mask.
    ''' </summary>
    Public Sub CarregaSnapshot11(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim Query As String
        Query = ""

        ' PseCalculo is not consulted here; the enable flag alone decides whether slot 11 is
        ' loaded.
        If ArrayHabilitaSnapshot(11) = 0 Then
            Exit Sub
        End If

        Query = "Select"
        Query = Query + " SalarioFaixa.*,"
        Query = Query + " SalarioEstrutura.dsEstruturaSalarial,"
        Query = Query + " SalarioEstrutura.dsMascara"
        Query = Query + " from SalarioEstrutura, SalarioFaixa"
        ' The three keys come from the current employee row and are concatenated unquoted, so all
        ' of them must be numeric.
        Query = Query + " where SalarioEstrutura.cdEstruturaSalarial = " & ArraySnapshot(0).Fields("cdEstruturaSalarial").Value
        Query = Query + " and SalarioEstrutura.cdEstruturaSalarial = SalarioFaixa.cdEstruturaSalarial"
        Query = Query + " and SalarioFaixa.cdGrupoFaixaSalarial = " & ArraySnapshot(0).Fields("cdGrupoFaixaSalarial").Value
        Query = Query + " and SalarioFaixa.nrSequenciaFaixa = " & ArraySnapshot(0).Fields("nrSequenciaFaixa").Value
        If parGerador <> 0 Then
            ' The generator filter receives only SalarioFaixa as its table, although
            ' SalarioEstrutura is also in the FROM clause.
            Query = Query + MontaFiltroGerador("SalarioFaixa")
        End If

        If Not SULibrary.modSUSQL.supCreateRecordset(Query, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSnapshot, SULibrary.modSUSQL.glbPlataforma, ArraySnapshot(11)) Then
            SULibrary.modSUPRINT.glbRelatorioCancelado = True
        Else
            ' On success the final SQL text is kept in the shared glbParametro. Among the routines
            ' here, only this one writes it, so a later call overwrites it.
            glbParametro = Query
        End If

    End Sub

    ''' <summary>
    ''' Loads the employment-bond row matching the employee's cdVinculoEmpregaticio into slot 12.
    ''' </summary>
    Public Sub CarregaSnapshot12(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim Query As String

        Query = ""

        If ArrayHabilitaSnapshot(12) = 0 Then
            Exit Sub
        End If

        Query = "SELECT VinculoEmpregaticio.* From VinculoEmpregaticio"
        ' A null key in the employee row would leave nothing after the equals sign, so the open
        ' would fail and cancel the report.
        Query = Query + " WHERE VinculoEmpregaticio.cdVinculoEmpregaticio = " & ArraySnapshot(0).Fields("cdVinculoEmpregaticio").Value
        If parGerador <> 0 Then
            Query = Query + MontaFiltroGerador("VinculoEmpregaticio")
        End If

        'Monta Snapshot para agrupamento no Layout
        If Not SULibrary.modSUSQL.supCreateRecordset(Query, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSnapshot, SULibrary.modSUSQL.glbPlataforma, ArraySnapshot(12)) Then
            SULibrary.modSUPRINT.glbRelatorioCancelado = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Loads the RAIS bond code reached through the employee's employment bond, using a two-table
    ''' join.
    ''' </summary>
    Public Sub CarregaSnapshot13(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim Query As String

        Query = ""

        If ArrayHabilitaSnapshot(13) = 0 Then
            Exit Sub
        End If

        Query = "SELECT VinculoRais.* From VinculoEmpregaticio, VinculoRais"
        Query = Query + " WHERE VinculoEmpregaticio.cdVinculoEmpregaticio = " & ArraySnapshot(0).Fields("cdVinculoEmpregaticio").Value
        Query = Query + " and VinculoEmpregaticio.CdVinculoRais = VinculoRais.CdVinculoRais"
        If parGerador <> 0 Then
            ' Both table names are passed as one comma-separated string so the generator filter
            ' can cover the joined tables.
            Query = Query + MontaFiltroGerador("VinculoEmpregaticio,VinculoRais")
        End If

        'Monta Snapshot para agrupamento no Layout
        If Not SULibrary.modSUSQL.supCreateRecordset(Query, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSnapshot, SULibrary.modSUSQL.glbPlataforma, ArraySnapshot(13)) Then
            SULibrary.modSUPRINT.glbRelatorioCancelado = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Loads the admission-type row for the employee's cdAdmissao into slot 14.
    ''' </summary>
    Public Sub CarregaSnapshot14(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim Query As String

        Query = ""

        'VinculoEmpregaticio com o Tipo de Admissao para impress?o
        If ArrayHabilitaSnapshot(14) = 0 Then
            Exit Sub
        End If

        Query = "SELECT TipoAdmissao.* From TipoAdmissao"
        Query = Query + " WHERE TipoAdmissao.cdAdmissao = " & ArraySnapshot(0).Fields("cdAdmissao").Value
        If parGerador <> 0 Then
            ' Each lookup routine passes its own table name so MontaFiltroGerador can build
            ' conditions for that table.
            Query = Query + MontaFiltroGerador("TipoAdmissao")
        End If

        'Monta Snapshot para agrupamento no Layout
        If Not SULibrary.modSUSQL.supCreateRecordset(Query, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSnapshot, SULibrary.modSUSQL.glbPlataforma, ArraySnapshot(14)) Then
            SULibrary.modSUPRINT.glbRelatorioCancelado = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Loads the termination-type row for the employee's cdDesligamento into slot 15.
    ''' </summary>
    Public Sub CarregaSnapshot15(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim Query As String

        Query = ""

        'VinculoEmpregaticio com o Tipo de Desligamento para impress?o
        If ArrayHabilitaSnapshot(15) = 0 Then
            Exit Sub
        End If

        Query = "SELECT TipoDesligamento.* From TipoDesligamento"
        Query = Query + " WHERE TipoDesligamento.cdDesligamento = " & ArraySnapshot(0).Fields("cdDesligamento").Value
        If parGerador <> 0 Then
            Query = Query + MontaFiltroGerador("TipoDesligamento")
        End If

        'Monta Snapshot para agrupamento no Layout
        If Not SULibrary.modSUSQL.supCreateRecordset(Query, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSnapshot, SULibrary.modSUSQL.glbPlataforma, ArraySnapshot(15)) Then
            SULibrary.modSUPRINT.glbRelatorioCancelado = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Loads the collective-vacation configuration row matching the employee's cdTipoFerias into
    ''' slot 16.
    ''' </summary>
    Public Sub CarregaSnapshot16(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim Query As String

        Query = ""

        'VinculoEmpregaticio com a Tipo de F?rias Coletivas para impress?o
        If ArrayHabilitaSnapshot(16) = 0 Then
            Exit Sub
        End If

        Query = "SELECT InstalacaoFerias.* From InstalacaoFerias"
        Query = Query + " WHERE InstalacaoFerias.cdTipoFerias = " & ArraySnapshot(0).Fields("cdTipoFerias").Value
        If parGerador <> 0 Then
            Query = Query + MontaFiltroGerador("InstalacaoFerias")
        End If

        'Monta Snapshot para agrupamento no Layout
        If Not SULibrary.modSUSQL.supCreateRecordset(Query, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSnapshot, SULibrary.modSUSQL.glbPlataforma, ArraySnapshot(16)) Then
            SULibrary.modSUPRINT.glbRelatorioCancelado = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Loads the current-account type row for the employee's cdTipoContaCorrente into slot 17.
    ''' </summary>
    Public Sub CarregaSnapshot17(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim Query As String

        Query = ""

        'VinculoEmpregaticio com o Tipo de Conta Corrente para impress?o
        If ArrayHabilitaSnapshot(17) = 0 Then
            Exit Sub
        End If

        Query = "SELECT TipoContaCorrente.* From TipoContaCorrente"
        Query = Query + " WHERE TipoContaCorrente.cdTipoContaCorrente = " & ArraySnapshot(0).Fields("cdTipoContaCorrente").Value
        If parGerador <> 0 Then
            Query = Query + MontaFiltroGerador("TipoContaCorrente")
        End If

        'Monta Snapshot para agrupamento no Layout
        If Not SULibrary.modSUSQL.supCreateRecordset(Query, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSnapshot, SULibrary.modSUSQL.glbPlataforma, ArraySnapshot(17)) Then
            SULibrary.modSUPRINT.glbRelatorioCancelado = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Loads the federation-unit row of the state and country that issued the employee's identity
    ''' document.
    ''' </summary>
    Public Sub CarregaSnapshot18(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim Query As String

        Query = ""

        'VinculoEmpregaticio com a Unidade Federacao para impress?o
        If ArrayHabilitaSnapshot(18) = 0 Then
            Exit Sub
        End If

        Query = "SELECT UnidadeFederacao.* From UnidadeFederacao"
        ' The state code is text and is wrapped in single quotes, while the country code is
        ' numeric and unquoted. Both keys must match.
        Query = Query + " WHERE UnidadeFederacao.sgUF = '" & ArraySnapshot(0).Fields("sgEstadoIdentidade").Value & "'"
        Query = Query + " and UnidadeFederacao.cdPais = " & ArraySnapshot(0).Fields("cdPaisIdentidade").Value

        If parGerador <> 0 Then
            Query = Query + MontaFiltroGerador("UnidadeFederacao")
        End If

        'Monta Snapshot para agrupamento no Layout
        If Not SULibrary.modSUSQL.supCreateRecordset(Query, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSnapshot, SULibrary.modSUSQL.glbPlataforma, ArraySnapshot(18)) Then
            SULibrary.modSUPRINT.glbRelatorioCancelado = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Reads the same UnidadeFederacao table as slot 18 but keys it on the work-card state and
    ''' country. The two slots can therefore hold different rows.
    ''' </summary>
    Public Sub CarregaSnapshot19(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim Query As String

        Query = ""

        'VinculoEmpregaticio com o Pais na Carteira de Trabalho para impress?o
        If ArrayHabilitaSnapshot(19) = 0 Then
            Exit Sub
        End If

        Query = "SELECT UnidadeFederacao.* From UnidadeFederacao"
        Query = Query + " WHERE UnidadeFederacao.sgUF = '" & ArraySnapshot(0).Fields("sgEstadoCarteira").Value & "'"
        Query = Query + " and UnidadeFederacao.cdPais = " & ArraySnapshot(0).Fields("cdPaisCarteira").Value

        If parGerador <> 0 Then
            Query = Query + MontaFiltroGerador("UnidadeFederacao")
        End If

        'Monta Snapshot para agrupamento no Layout
        If Not SULibrary.modSUSQL.supCreateRecordset(Query, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSnapshot, SULibrary.modSUSQL.glbPlataforma, ArraySnapshot(19)) Then
            SULibrary.modSUPRINT.glbRelatorioCancelado = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Loads all dependents of the employee with kinship description and personal data, ordered by
    ''' birth date, and tracks the largest dependent count seen.
    ''' </summary>
    Public Sub CarregaSnapshot2(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim Query As String
        Query = ""

        If ArrayHabilitaSnapshot(2) = 0 Then
            Exit Sub
        End If
        ' DISTINCT collapses identical joined rows. Columns are renamed, for example NmPessoa to
        ' Nmdependente, so the layout can tell dependent fields apart from employee fields.
        Query = "SELECT distinct Dependente.*, GrauDependencia.DsGrauDependencia, NmPessoa as Nmdependente, DtNascimento, TpSexo as TpSexoDependente, Pessoa.cdTipoDeficiencia, cdDeficiente, dtRegistro, nmCartorio, nrFolha, nrLivro, nrRegistro, nrCpf, nrIdentidade, nmOrgaoIdentidade, sgEstadoIdentidade, dtExpedicaoIdentidade"
        Query = Query + " From Dependente, Pessoa, GrauDependencia "
        ' Dependents are found by the employee's person code, read from the field named Pessoa in
        ' the employee row.
        Query = Query + " WHERE Dependente.cdPessoa = " & ArraySnapshot(0).Fields("Pessoa").Value
        Query = Query + " AND Dependente.cdGrauDependencia = GrauDependencia.cdGrauDependencia "
        Query = Query + " AND Dependente.cdpessoadependente = Pessoa.cdPessoa"
        If parGerador <> 0 Then
            ' The table list is handed to MontaFiltroGerador exactly as written, trailing comma
            ' and space included.
            Query = Query + MontaFiltroGerador("Dependente, Pessoa, GrauDependencia, ")
        End If
        ' ORDER BY is appended after the optional filter so the filter stays inside the WHERE
        ' clause.
        Query = Query + " Order by DtNascimento"

        'Monta Snapshot para agrupamento no Layout
        If Not SULibrary.modSUSQL.supCreateRecordset(Query, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSnapshot, SULibrary.modSUSQL.glbPlataforma, ArraySnapshot(2)) Then
            SULibrary.modSUPRINT.glbRelatorioCancelado = True
            Exit Sub
        End If

        ' An empty result leaves glbMaiorOcorrencia untouched. Otherwise the counter only ever
        ' rises, keeping the largest dependent count across every employee processed. For example,
        ' counts of 2 then 4 then 1 leave it at 4.
        If Not ArraySnapshot(2).EOF Then

            If glbMaiorOcorrencia < ArraySnapshot(2).RecordCount Then
                glbMaiorOcorrencia = ArraySnapshot(2).RecordCount
            End If

        End If

    End Sub

End Module

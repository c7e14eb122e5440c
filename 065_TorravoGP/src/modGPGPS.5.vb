' Spreads the cent-level differences between payroll-tax amounts computed over a whole group and
' the sum of the per-employee amounts, and writes those differences as per-employee, per-contract
' rows in GPSRateio. GPSCalculaRateio first decides whether branch filtering applies and clears
' the GPSRateio rows it is about to rebuild. It then aggregates GPSFuncionarios into a work table
' by branch, tomador, autonomous flag and pcSAT, and aggregates that table again without pcSAT.
' For each resulting group it recomputes the employer and RAT amounts from PTabelaINSS, subtracts
' what the employees already carry, and deals the remainder out one cent at a time across the
' group's employees; a second pass does the same for the other-entities amount. Every query and
' statement goes through supCreateRecordset, and any False return ends the routine at once.
Imports GP.Dao
Imports Torravo.GP.modGPS
Imports Torravo.GP.SULibrary
Imports Torravo.GP.SULibrary.modSUSQL
Imports Torravo.GP.SULibrary.SUFuncoes
Imports Torravo.GP.VBLibrary

Partial Public Module modGPGPS

    ''' <summary>
    ''' PTipoCalculo 6 selects 13th-salary mode. PGeral True processes every employee of the
    ''' competence. False limits the work to tomadores (and branches, when filtering applies) of the
    ''' employees joined from PTabelaSelecaoCalculo, a table name pasted into the SQL that must have
    ''' cdMatricula and sqContrato columns. PTabelaINSS is indexed by cdTomador for rates, and
    ''' element 0 supplies the agreement percentages used for other entities.
    ''' </summary>
    Public Sub GPSCalculaRateio(ByVal PTipoCalculo As Short, ByVal PGeral As Boolean, ByVal PTabelaSelecaoCalculo As String, ByRef PTabelaINSS() As typTabelaInstalacaoFPAS)

        ' dsINSS carries the aggregated groups for the main loop; DsRateio is reused for several
        ' short queries and closed after each one.
        Dim dsINSS As VBLibrary.DAORecordset
        Dim DsRateio As VBLibrary.DAORecordset
        Dim SQL As String = ""

        Dim CdFilialStr As String = ""

        Dim CdTomadorStr As String = ""
        Dim GuiaGPSRateio As guiaGPS
        ' Sums the bases of non-autonomous groups until the branch-change block turns the sum into
        ' an other-entities total and resets it.
        Dim vlTotalVerba As Decimal

        Dim j As Short
        ' CdFilialAnterior and CdFilial are compared as strings to decide whether the current row
        ' is the last of its branch.
        Dim CdFilialAnterior As String = ""
        Dim CdFilial As Short
        Dim NomeTabelaTemp As String = ""
        Dim Competencia13 As Boolean
        Dim InPagGerenciador As Boolean

        Dim CdVerba As Short
        ' Element 0 is never used; entries start at index 1 and are matched by cdMatricula plus
        ' sqContrato.
        Dim PConRateio() As TypFuncionarioscomRateioGPS

        ' The 13th flag is written to inCompetencia13 through the If(..., -1, 0) idiom used in
        ' every query below.
        If PTipoCalculo = 6 Then
            Competencia13 = True
        Else
            Competencia13 = False
        End If

        'OS #29387
        'Verificar se tem contrato marcado com Inpagamento=F GERENCIADOR (Não terá verba 1075 -calculada no funcionário)
        'Caso sim, desconsiderar no filtro da tabela GPSRateio os contratos com tomadores Gerenciadores de pagamento.
        'Verificação se a empresa tem Gerenciador de Pagamento
        InPagGerenciador = False

        ' Only the first matching installation row is read; with no row, InPagGerenciador stays
        ' False and no branch filter is built.
        SQL = "SELECT TOP 1 inPagamento FROM instalacaofpas WITH(NOLOCK),Empresa WITH(NOLOCK) "
        SQL = SQL & " WHERE Empresa.nrInscricao = InstalacaoFPAS.nrInscricao"
        SQL = SQL & " AND Empresa.tpInscricao = InstalacaoFPAS.tpInscricao"
        SQL = SQL & " AND tpAtividade = 'N'"
        If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, DsRateio) Then Exit Sub

        If Not DsRateio.EOF Then
            If DsRateio("inPagamento").Value = "F" Then
                InPagGerenciador = True
            End If
        End If
        DsRateio.Close()

        If Not PGeral Then

            ' Collects the tomadores of the selected employees. For regular runs, calculation
            ' types 1, 2 and 9 count together; in 13th mode only the exact type counts.
            SQL = "SELECT DISTINCT cdfilial,cdTomador,inAutonomo FROM GPSFuncionarios WITH(NOLOCK) , " & PTabelaSelecaoCalculo
            SQL = SQL & " WHERE " & PTabelaSelecaoCalculo & ".cdMatricula = " & "GPSFuncionarios." & "cdMatricula"
            SQL = SQL & " AND " & PTabelaSelecaoCalculo & ".sqContrato = " & "GPSFuncionarios." & "sqContrato"

            If Competencia13 = True Then
                SQL = SQL & " AND " & "GPSFuncionarios." & "tpcalculo = " & CStr(PTipoCalculo)
            Else
                SQL = SQL & " AND " & "GPSFuncionarios.tpcalculo IN(1,2,9)"
            End If
            If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, DsRateio) Then Exit Sub

            ' Each list starts with 0 so the IN clause is never empty: with no rows, "IN(0,"
            ' becomes "IN(0)". Repeated values can appear because DISTINCT works on the whole
            ' triple, which IN tolerates.
            CdFilialStr = " AND cdFilial IN(0,"
            CdTomadorStr = " AND cdTomador IN(0,"

            While Not DsRateio.EOF

                If InPagGerenciador Then
                    CdFilialStr = CdFilialStr & DsRateio("cdFilial").Value & ","
                End If

                CdTomadorStr = CdTomadorStr & DsRateio("cdTomador").Value & ","
                DsRateio.MoveNext()
            End While
            DsRateio.Close()
            ' Removing the last character drops the trailing comma, e.g. " AND cdTomador
            ' IN(0,3,7," becomes " AND cdTomador IN(0,3,7)".
            CdFilialStr = Mid(CdFilialStr, 1, VB6Methods.Len6(CdFilialStr) - 1) & ")"
            CdTomadorStr = Mid(CdTomadorStr, 1, VB6Methods.Len6(CdTomadorStr) - 1) & ")"
        End If

        ' Only the branch list narrows the delete, and only with a payment manager. Without one, a
        ' non-general run deletes the same rows as a general run. The tomador list is not applied
        ' here.
        If PGeral Then
            SQL = "DELETE * FROM GPSRateio"
            SQL = SQL & " WHERE inCompetencia13 = " & If(Competencia13 = True, -1, 0)
            If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_Alterar, glbPlataforma) Then Exit Sub
        Else
            SQL = "DELETE * FROM GPSRateio"
            SQL = SQL & " WHERE inCompetencia13 = " & If(Competencia13 = True, -1, 0)
            If InPagGerenciador Then
                SQL = SQL & CdFilialStr
            End If
            If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_Alterar, glbPlataforma) Then Exit Sub
        End If

        CdFilialAnterior = " "
        CdFilial = 0
        ' The work table name is "Work" plus the timer value formatted to six digits; the table is
        ' dropped at the end of the routine.
        NomeTabelaTemp = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        SQL = "CREATE TABLE " & NomeTabelaTemp & "("
        ' The cdFilial column exists only when InPagGerenciador is True, so every later INSERT,
        ' SELECT and GROUP BY on this table adds the column under the same flag, and they must
        ' stay in step.
        If InPagGerenciador Then
            SQL = SQL & "cdFilial SMALLINT,"
        End If
        SQL = SQL & "inAutonomo SMALLINT,"
        SQL = SQL & "pcSAT SMALLINT,"
        SQL = SQL & "cdTomador SMALLINT,"
        SQL = SQL & "BaseINSS FLOAT,"
        SQL = SQL & "vlEmpresaGP FLOAT,"
        SQL = SQL & "vlRATGP FLOAT,"
        SQL = SQL & "vlRATGPAGNocivo FLOAT,"
        SQL = SQL & "vlOutrasEntidadesGP FLOAT)"
        If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_Alterar, glbPlataforma) Then Exit Sub
        ' pcSAT stays in the GROUP BY so the harmful-agent RAT (base times pcSAT / 100) is
        ' computed separately for each rate. In general mode both filter strings are empty, so
        ' every employee of the competence is included.
        SQL = "SELECT inAutonomo, cdTomador,"
        If InPagGerenciador Then
            SQL = SQL & " cdFilial,"
        End If
        SQL = SQL & " pcSAT,"
        SQL = SQL & " SUM(vlBase)AS vlrBaseINSS, "
        SQL = SQL & " SUM(vlempresa) AS vlrEmpresaGP,"
        SQL = SQL & " SUM(vlRAT) AS vlrRATGP,"
        SQL = SQL & " SUM(vlBAse)*PCSAT/100 AS vlrRATGPAGNocivo,"
        SQL = SQL & " SUM(vlOutrasEntidades) AS vlrOutrasEntidadesGP"
        SQL = SQL & " FROM GPSFuncionarios WITH(NOLOCK)"

        ' Branch and tomador lists, when present, already begin with " AND", so they are appended
        ' directly.
        SQL = SQL & " WHERE inCompetencia13 = " & If(Competencia13 = True, -1, 0)

        If InPagGerenciador Then
            SQL = SQL & CdFilialStr
        End If

        SQL = SQL & CdTomadorStr

        SQL = SQL & " group by "
        If InPagGerenciador Then
            SQL = SQL & " cdFilial, "
        End If
        SQL = SQL & " cdTomador,inAutonomo,pcSAT"
        If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, dsINSS) Then Exit Sub

        While Not dsINSS.EOF
            SQL = "INSERT INTO " & NomeTabelaTemp & "("
            SQL = SQL & "inAutonomo,"
            SQL = SQL & "cdTomador,"
            If InPagGerenciador Then
                SQL = SQL & "cdFilial,"
            End If
            SQL = SQL & "pcSAT,"
            SQL = SQL & "BaseINSS,"
            SQL = SQL & "vlEmpresaGP,"
            SQL = SQL & "vlRATGP,"
            SQL = SQL & "vlRATGPAGNocivo,"
            SQL = SQL & "vlOutrasEntidadesGP) VALUES ("
            SQL = SQL & dsINSS("inAutonomo").Value & ","
            SQL = SQL & dsINSS("cdTomador").Value & ","
            If InPagGerenciador Then
                SQL = SQL & dsINSS("cdFilial").Value & ","
            End If
            ' supConverteNumeroFormatoAmericano turns each value into SQL numeric text before it
            ' is spliced into the INSERT.
            SQL = SQL & supConverteNumeroFormatoAmericano(dsINSS("pcSAT").Value) & ","
            SQL = SQL & supConverteNumeroFormatoAmericano(dsINSS("vlrBaseINSS").Value) & ","
            SQL = SQL & supConverteNumeroFormatoAmericano(dsINSS("vlrEmpresaGP").Value) & ","
            SQL = SQL & supConverteNumeroFormatoAmericano(dsINSS("vlrRATGP").Value) & ","
            ' The harmful-agent value is truncated to cents per pcSAT group before storage, so the
            ' later sum adds truncated cents, e.g. base 1234.56 at pcSAT 6 gives 74.0736, stored
            ' as 74.07.
            SQL = SQL & supConverteNumeroFormatoAmericano(modComum.TruncaDecimal(dsINSS("vlrRATGPAGNocivo").Value, 2)) & ","
            SQL = SQL & supConverteNumeroFormatoAmericano(dsINSS("vlrOutrasEntidadesGP").Value) & ")"
            If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_Alterar, glbPlataforma) Then Exit Sub
            dsINSS.MoveNext()
        End While
        dsINSS.Close()

        ' The second aggregation merges the pcSAT groups into one row per branch (when present),
        ' tomador and autonomous flag. The branch-change test below compares each row with the
        ' next, so it expects rows of one branch to arrive together.
        SQL = "SELECT inAutonomo, cdTomador,"
        If InPagGerenciador Then
            SQL = SQL & " cdFilial,"
        End If
        SQL = SQL & " SUM(BaseINSS)AS vlrBaseINSS, "
        SQL = SQL & " SUM(vlEmpresaGP) AS vlrEmpresaGP,"
        SQL = SQL & " SUM(vlRATGP) AS vlrRATGP,"
        SQL = SQL & " SUM(vlRATGPAGNocivo) AS vlrRATGPAGNocivo,"
        SQL = SQL & " SUM(vlOutrasEntidadesGP) AS vlrOutrasEntidadesGP"
        SQL = SQL & " FROM " & NomeTabelaTemp

        SQL = SQL & " group by "
        If InPagGerenciador Then
            SQL = SQL & " cdFilial, "
        End If
        SQL = SQL & " cdTomador,inAutonomo"
        If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, dsINSS) Then Exit Sub

        ' Each group is handled in two steps: first the employer and RAT residues for the group,
        ' then, when the branch ends, the other-entities residue.
        While Not dsINSS.EOF

            ' vlEmpresa and vlRAT start from zero for each group, while vlEntidade is not reset
            ' here; it accumulates across rows until the branch-change block uses and clears it.
            GuiaGPSRateio.vlEmpresa = 0
            GuiaGPSRateio.vlRAT = 0

            ' Rates come from the PTabelaINSS element whose index is the group's cdTomador, e.g.
            ' base 1000.55 at pcInssEmpresa 20 gives 200.11.
            GuiaGPSRateio.vlEmpresa = dsINSS("vlrBaseINSS").Value * PTabelaINSS(dsINSS("cdTomador").Value).pcInssEmpresa / 100
            ' Autonomous groups get no RAT amount and add nothing to the other-entities totals,
            ' but still get an employer residue.
            If Not dsINSS("inAutonomo").Value Then
                GuiaGPSRateio.vlRAT = dsINSS("vlrBaseINSS").Value * PTabelaINSS(dsINSS("cdTomador").Value).pcSatEmpresa / 100
                vlTotalVerba = vlTotalVerba + dsINSS("vlrBaseINSS").Value
                GuiaGPSRateio.vlEntidade = GuiaGPSRateio.vlEntidade + dsINSS("vlrOutrasEntidadesGP").Value
            End If

            ' Both group amounts are truncated, not rounded, to cents before the employees' sums
            ' are subtracted.
            GuiaGPSRateio.vlEmpresa = modComum.TruncaDecimal(GuiaGPSRateio.vlEmpresa, 2)
            GuiaGPSRateio.vlRAT = modComum.TruncaDecimal(GuiaGPSRateio.vlRAT, 2)
            ' The residue is the group amount minus what the employees already carry, e.g. 200.11
            ' - 200.08 leaves 0.03 to spread; it may be negative.
            GuiaGPSRateio.vlEmpresa = GuiaGPSRateio.vlEmpresa - dsINSS("vlrEmpresaGP").Value
            GuiaGPSRateio.vlEmpresa = modComum.TruncaDecimal(GuiaGPSRateio.vlEmpresa, 2)
            ' The truncated harmful-agent share is taken out of the employees' RAT sum before
            ' comparing, e.g. computed 30.01 against 40.00 - 10.00 leaves 0.01.
            GuiaGPSRateio.vlRAT = GuiaGPSRateio.vlRAT - (dsINSS("vlrRATGP").Value - modComum.TruncaDecimal(dsINSS("vlrRATGPAGNocivo").Value, 2))
            GuiaGPSRateio.vlRAT = modComum.TruncaDecimal(GuiaGPSRateio.vlRAT, 2)

            '*
            '* NAO DEVEM SER GERADOS REGISTROS DE ROTEIO COM VALOR ZERADO
            '*
            If VB6Methods.Abs6(GuiaGPSRateio.vlEmpresa) + VB6Methods.Abs6(GuiaGPSRateio.vlRAT) <> 0 Then

                '* SE NAO HA FUNCIONARIOS DO 13 CALCULADOS, ENTAO NAO GERA RATEIO DO 13
                ReDim PConRateio(0)
                ' Existing GPSRateio rows of this group for either verba of the pair (1354/1355
                ' for the 13th, 1075/1347 otherwise) are loaded as zero-value entries, so the
                ' distribution reuses their slots.
                SQL = "SELECT  * FROM GPSRateio WITH(NOLOCK) "
                SQL = SQL & " WHERE GPSRateio.inCompetencia13 = " & If(Competencia13 = True, -1, 0)
                If InPagGerenciador Then
                    SQL = SQL & " AND GPSRateio.cdFilial = " & dsINSS("cdFilial").Value
                End If
                SQL = SQL & " AND GPSRateio.cdTomador = " & dsINSS("cdTomador").Value
                SQL = SQL & " AND GPSRateio.inAutonomo = " & dsINSS("inAutonomo").Value

                If Competencia13 Then
                    SQL = SQL & " AND GPSRateio.cdVerba in(1354,1355) "
                Else
                    SQL = SQL & " AND GPSRateio.cdVerba in(1075,1347) "
                End If

                If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, DsRateio) Then Exit Sub

                While Not DsRateio.EOF
                    ReDim Preserve PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1) + 1)
                    PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).cdFilial = DsRateio("cdFilial").Value
                    PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).cdTomador = DsRateio("cdTomador").Value
                    PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).inAutonomo = DsRateio("inAutonomo").Value
                    PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).cdMatricula = DsRateio("cdMatricula").Value
                    PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).Sqcontrato = DsRateio("Sqcontrato").Value
                    PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).vlEmpresa = 0
                    PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).vlRAT = 0

                    DsRateio.MoveNext()
                End While
                DsRateio.Close()


                ' Employees of the same group and the exact calculation type are the candidates
                ' that receive cents.
                SQL = "SELECT  cdFilial,cdTomador,inAutonomo,GPSFuncionarios.cdMatricula,GPSFuncionarios.sqContrato "
                SQL = SQL & " FROM GPSFuncionarios WITH(NOLOCK) "

                SQL = SQL & " WHERE GPSFuncionarios.inCompetencia13 = " & If(Competencia13 = True, -1, 0)
                If InPagGerenciador Then
                    SQL = SQL & " AND GPSFuncionarios.cdFilial = " & dsINSS("cdFilial").Value
                End If
                SQL = SQL & " AND GPSFuncionarios.cdTomador = " & dsINSS("cdTomador").Value
                SQL = SQL & " AND GPSFuncionarios.inAutonomo = " & dsINSS("inAutonomo").Value
                SQL = SQL & " AND GPSFuncionarios.tpcalculo = " & PTipoCalculo
                If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, DsRateio) Then Exit Sub

                ' For type 9 with no candidates, the same group is searched again with calculation
                ' type 1.
                If DsRateio.EOF And PTipoCalculo = 9 Then
                    DsRateio.Close()

                    SQL = "SELECT  cdFilial,cdTomador,inAutonomo,GPSFuncionarios.cdMatricula,GPSFuncionarios.sqContrato "
                    SQL = SQL & " FROM GPSFuncionarios WITH(NOLOCK) "
                    SQL = SQL & " WHERE GPSFuncionarios.inCompetencia13 = " & If(Competencia13 = True, -1, 0)
                    ' Retirado a busca do sqContrato, para conferir com o manual Calculo da guia
                    If InPagGerenciador Then
                        SQL = SQL & " AND GPSFuncionarios.cdFilial = " & dsINSS("cdFilial").Value
                    End If
                    SQL = SQL & " AND GPSFuncionarios.cdTomador = " & dsINSS("cdTomador").Value
                    SQL = SQL & " AND GPSFuncionarios.inAutonomo = " & dsINSS("inAutonomo").Value
                    SQL = SQL & " AND GPSFuncionarios.tpcalculo = 1"
                    If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, DsRateio) Then Exit Sub

                End If

                '* ENQUANTO NAO ZERAR O TOTAL OU NAO USAR TODOS OS FUNCIONARIOS

                While VB6Methods.Abs6(GuiaGPSRateio.vlEmpresa) + VB6Methods.Abs6(GuiaGPSRateio.vlRAT) <> 0
                    ' Each pass restarts at the first employee and moves at most one cent of each
                    ' residue to each employee; passes repeat until both reach zero. E.g. employer
                    ' 0.03 over employees A and B gives A 0.02 and B 0.01.
                    DsRateio.MoveFirst()
                    While Not (DsRateio.EOF)
                        If VB6Methods.Abs6(GuiaGPSRateio.vlEmpresa) + VB6Methods.Abs6(GuiaGPSRateio.vlRAT) = 0 Then Exit While
                        ' Linear search; when nothing matches, j ends one past the upper bound,
                        ' which the next test uses to append a new entry.
                        For j = 1 To VB6ArrayMethods.UBound6(PConRateio, 1)
                            If (PConRateio(j).cdMatricula = DsRateio("cdMatricula").Value) And (PConRateio(j).Sqcontrato = DsRateio("Sqcontrato").Value) Then Exit For
                        Next

                        If j > VB6ArrayMethods.UBound6(PConRateio, 1) Then
                            ReDim Preserve PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1) + 1)
                            j = VB6ArrayMethods.UBound6(PConRateio, 1)
                            PConRateio(j).cdFilial = DsRateio("cdFilial").Value
                            PConRateio(j).cdTomador = DsRateio("cdTomador").Value
                            PConRateio(j).inAutonomo = DsRateio("inAutonomo").Value
                            PConRateio(j).cdMatricula = DsRateio("cdMatricula").Value
                            PConRateio(j).Sqcontrato = DsRateio("Sqcontrato").Value
                            PConRateio(j).vlEmpresa = 0
                            PConRateio(j).vlRAT = 0
                        End If

                        ' The sign of each residue sets the direction of the cent. Employer and
                        ' RAT move independently, so one employee can get an employer cent without
                        ' a RAT cent.
                        If GuiaGPSRateio.vlEmpresa > 0 Then
                            PConRateio(j).vlEmpresa = PConRateio(j).vlEmpresa + 0.01
                            GuiaGPSRateio.vlEmpresa = GuiaGPSRateio.vlEmpresa - 0.01
                        ElseIf GuiaGPSRateio.vlEmpresa < 0 Then
                            PConRateio(j).vlEmpresa = PConRateio(j).vlEmpresa - 0.01
                            GuiaGPSRateio.vlEmpresa = GuiaGPSRateio.vlEmpresa + 0.01
                        End If

                        If GuiaGPSRateio.vlRAT > 0 Then
                            PConRateio(j).vlRAT = PConRateio(j).vlRAT + 0.01
                            GuiaGPSRateio.vlRAT = GuiaGPSRateio.vlRAT - 0.01
                        ElseIf GuiaGPSRateio.vlRAT < 0 Then
                            PConRateio(j).vlRAT = PConRateio(j).vlRAT - 0.01
                            GuiaGPSRateio.vlRAT = GuiaGPSRateio.vlRAT + 0.01
                        End If
                        DsRateio.MoveNext()
                    End While
                End While

                DsRateio.Close()
                ' Entries that end with zero amounts, including loaded slots that got nothing,
                ' produce no write.
                For j = 1 To VB6ArrayMethods.UBound6(PConRateio, 1)

                    ' Delete-then-insert leaves a single row per employee, contract and verba,
                    ' even when the routine runs again. The employer share goes to verba 1354 in
                    ' 13th mode and 1075 otherwise.
                    If PConRateio(j).vlEmpresa <> 0 Then
                        SQL = "DELETE * FROM GPSRateio"
                        SQL = SQL & " WHERE inCompetencia13 = " & If(Competencia13 = True, -1, 0)
                        SQL = SQL & " AND cdMatricula = " & PConRateio(j).cdMatricula
                        SQL = SQL & " AND sqContrato = " & PConRateio(j).Sqcontrato
                        SQL = SQL & " AND inAutonomo = " & PConRateio(j).inAutonomo
                        SQL = SQL & " AND cdTomador = " & PConRateio(j).cdTomador
                        SQL = SQL & " AND cdFilial = " & PConRateio(j).cdFilial
                        If Competencia13 Then
                            SQL = SQL & " AND cdVerba = 1354"
                        Else
                            SQL = SQL & " AND cdVerba = 1075"
                        End If

                        If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_Alterar, glbPlataforma) Then Exit Sub

                        SQL = "INSERT INTO GPSRateio ("
                        SQL = SQL & " cdFilial,"
                        SQL = SQL & " cdTomador,"
                        SQL = SQL & " inAutonomo,"
                        SQL = SQL & " cdMatricula,"
                        SQL = SQL & " sqContrato,"
                        SQL = SQL & " cdVerba,"
                        SQL = SQL & " inCompetencia13,"
                        SQL = SQL & " vlRateio"
                        SQL = SQL & ") VALUES ("
                        SQL = SQL & PConRateio(j).cdFilial
                        SQL = SQL & " ," & PConRateio(j).cdTomador
                        SQL = SQL & " ," & PConRateio(j).inAutonomo
                        SQL = SQL & " ," & PConRateio(j).cdMatricula
                        SQL = SQL & " ," & PConRateio(j).Sqcontrato
                        If Competencia13 Then
                            SQL = SQL & " ,1354"
                        Else
                            SQL = SQL & " ,1075"
                        End If
                        SQL = SQL & " ," & If(Competencia13 = True, -1, 0)
                        SQL = SQL & " ," & supConverteNumeroFormatoAmericano(PConRateio(j).vlEmpresa)
                        SQL = SQL & ")"
                        If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_Alterar, glbPlataforma) Then Exit Sub
                    End If

                    ' The RAT share follows the same replace pattern under verba 1355 in 13th mode
                    ' and 1347 otherwise.
                    If PConRateio(j).vlRAT <> 0 Then
                        SQL = "DELETE * FROM GPSRateio"
                        SQL = SQL & " WHERE inCompetencia13 = " & If(Competencia13 = True, -1, 0)
                        SQL = SQL & " AND cdMatricula = " & PConRateio(j).cdMatricula
                        SQL = SQL & " AND sqContrato = " & PConRateio(j).Sqcontrato
                        SQL = SQL & " AND inAutonomo = " & PConRateio(j).inAutonomo
                        SQL = SQL & " AND cdTomador = " & PConRateio(j).cdTomador
                        SQL = SQL & " AND cdFilial = " & PConRateio(j).cdFilial
                        If Competencia13 Then
                            SQL = SQL & " AND cdVerba = 1355"
                        Else
                            SQL = SQL & " AND cdVerba = 1347"
                        End If
                        If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_Alterar, glbPlataforma) Then Exit Sub

                        SQL = "INSERT INTO GPSRateio ("
                        SQL = SQL & " cdFilial,"
                        SQL = SQL & " cdTomador,"
                        SQL = SQL & " inAutonomo,"
                        SQL = SQL & " cdMatricula,"
                        SQL = SQL & " sqContrato,"
                        SQL = SQL & " cdVerba,"
                        SQL = SQL & " inCompetencia13,"
                        SQL = SQL & " vlRateio"
                        SQL = SQL & ") VALUES ("
                        SQL = SQL & PConRateio(j).cdFilial
                        SQL = SQL & " ," & PConRateio(j).cdTomador
                        SQL = SQL & " ," & PConRateio(j).inAutonomo
                        SQL = SQL & " ," & PConRateio(j).cdMatricula
                        SQL = SQL & " ," & PConRateio(j).Sqcontrato
                        If Competencia13 Then
                            SQL = SQL & " ,1355"
                        Else
                            SQL = SQL & " ,1347"
                        End If
                        SQL = SQL & " ," & If(Competencia13 = True, -1, 0)
                        SQL = SQL & " ," & supConverteNumeroFormatoAmericano(PConRateio(j).vlRAT)
                        SQL = SQL & ")"
                        If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_Alterar, glbPlataforma) Then Exit Sub
                    End If

                Next
            End If

            ' The next row's branch is read by moving forward and then back with MovePrevious, so
            ' the MoveNext at the end of the loop still advances from the current row.
            If InPagGerenciador Then
                'Alterar a CdFilial anterior
                CdFilialAnterior = dsINSS("cdFilial").Value
            End If
            dsINSS.MoveNext()
            If Not dsINSS.EOF Then
                If InPagGerenciador Then
                    CdFilial = dsINSS("cdFilial").Value
                End If
            Else
                ' Without a payment manager, CdFilialAnterior stays " " and CdFilial stays 0.
                ' Since " " never equals "0", the other-entities block runs after every row.
                CdFilial = Val(CdFilialAnterior)
            End If

            dsINSS.MovePrevious()

            If CdFilialAnterior <> CStr(CdFilial) Then
                ' The other-entities total uses the agreement percentages of element 0, e.g. bases
                ' 10000.00 with 2.5 and 3.3 give 580.00.
                vlTotalVerba = vlTotalVerba * (PTabelaINSS(0).pcInssEmpCConvenio + PTabelaINSS(0).pcInssEmpSConvenio) / 100
                vlTotalVerba = modComum.TruncaDecimal(vlTotalVerba, 2)

                ' The residue is the truncated total minus the employees' summed other-entities
                ' values, e.g. 580.00 - 579.96 leaves 0.04.
                GuiaGPSRateio.vlEntidade = vlTotalVerba - GuiaGPSRateio.vlEntidade
                GuiaGPSRateio.vlEntidade = modComum.TruncaDecimal(GuiaGPSRateio.vlEntidade, 2)

                '* ACERTAR O VALOR DAS OUTRAS ENTIDADES CALCULANDO SOBRE A TOTALIDADE DA FILIAL
                If GuiaGPSRateio.vlEntidade <> 0 Then
                    ' Only existing rows for verba 1356 (13th) or 1258 are loaded as slots here.
                    ReDim PConRateio(0)
                    SQL = "SELECT  * FROM GPSRateio WITH(NOLOCK) "
                    SQL = SQL & " WHERE GPSRateio.inCompetencia13 = " & If(Competencia13 = True, -1, 0)
                    If InPagGerenciador Then
                        SQL = SQL & " AND GPSRateio.cdFilial = " & dsINSS("cdFilial").Value
                    End If
                    SQL = SQL & " AND GPSRateio.cdTomador = " & dsINSS("cdTomador").Value
                    SQL = SQL & " AND GPSRateio.inAutonomo = " & dsINSS("inAutonomo").Value

                    If Competencia13 Then
                        SQL = SQL & " AND GPSRateio.cdVerba = 1356 "
                    Else
                        SQL = SQL & " AND GPSRateio.cdVerba = 1258 "
                    End If

                    If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, DsRateio) Then Exit Sub

                    While Not DsRateio.EOF
                        ReDim Preserve PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1) + 1)
                        PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).cdFilial = DsRateio("cdFilial").Value
                        PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).cdTomador = DsRateio("cdTomador").Value
                        PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).inAutonomo = DsRateio("inAutonomo").Value
                        PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).cdMatricula = DsRateio("cdMatricula").Value
                        PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).Sqcontrato = DsRateio("Sqcontrato").Value
                        PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1)).vlOutrasEntidades = 0
                        DsRateio.MoveNext()
                    End While
                    DsRateio.Close()

                    ' Candidates are non-autonomous employees of the branch just finished and the
                    ' current row's tomador, with the exact calculation type.
                    SQL = "SELECT  cdFilial,cdTomador,inAutonomo,GPSFuncionarios.cdMatricula,GPSFuncionarios.sqContrato "
                    SQL = SQL & " FROM GPSFuncionarios WITH(NOLOCK) "
                    SQL = SQL & " WHERE GPSFuncionarios.inCompetencia13 = " & If(Competencia13 = True, -1, 0)
                    If InPagGerenciador Then
                        SQL = SQL & " AND GPSFuncionarios.cdFilial = " & CdFilialAnterior
                    End If

                    SQL = SQL & " AND GPSFuncionarios.inAutonomo = 0"
                    SQL = SQL & " AND GPSFuncionarios.cdTomador = " & dsINSS("cdTomador").Value
                    SQL = SQL & " AND GPSFuncionarios.tpcalculo = " & PTipoCalculo
                    If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, DsRateio) Then Exit Sub

                    ' The type-9 fallback switches to calculation type 1 and also drops the
                    ' tomador filter, so any non-autonomous employee of the branch may receive
                    ' cents.
                    If DsRateio.EOF And PTipoCalculo = 9 Then
                        DsRateio.Close()
                        SQL = "SELECT  cdFilial,cdTomador,inAutonomo,GPSFuncionarios.cdMatricula,GPSFuncionarios.sqContrato "
                        SQL = SQL & " FROM GPSFuncionarios WITH(NOLOCK) "
                        SQL = SQL & " WHERE GPSFuncionarios.inCompetencia13 = " & If(Competencia13 = True, -1, 0)

                        If InPagGerenciador Then
                            SQL = SQL & " AND GPSFuncionarios.cdFilial = " & CdFilialAnterior
                        End If

                        SQL = SQL & " AND GPSFuncionarios.inAutonomo = 0"
                        SQL = SQL & " AND GPSFuncionarios.tpcalculo = 1"
                        If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, DsRateio) Then Exit Sub

                    End If

                    '* ENQUANTO NAO ZERAR O TOTAL OU NAO USAR TODOS OS FUNCIONARIOS
                    While GuiaGPSRateio.vlEntidade <> 0
                        ' Same round-robin as above: each pass gives at most one cent to each
                        ' candidate until vlEntidade reaches zero.
                        DsRateio.MoveFirst()
                        While Not (DsRateio.EOF)
                            If GuiaGPSRateio.vlEntidade = 0 Then Exit While
                            For j = 1 To VB6ArrayMethods.UBound6(PConRateio, 1)
                                If (PConRateio(j).cdMatricula = DsRateio("cdMatricula").Value) And (PConRateio(j).Sqcontrato = DsRateio("Sqcontrato").Value) Then Exit For
                            Next
                            If j > VB6ArrayMethods.UBound6(PConRateio, 1) Then
                                ReDim Preserve PConRateio(VB6ArrayMethods.UBound6(PConRateio, 1) + 1)
                                j = VB6ArrayMethods.UBound6(PConRateio, 1)
                                PConRateio(j).cdFilial = DsRateio("cdFilial").Value
                                PConRateio(j).cdTomador = DsRateio("cdTomador").Value
                                PConRateio(j).inAutonomo = DsRateio("inAutonomo").Value
                                PConRateio(j).cdMatricula = DsRateio("cdMatricula").Value
                                PConRateio(j).Sqcontrato = DsRateio("Sqcontrato").Value
                                PConRateio(j).vlOutrasEntidades = 0
                            End If

                            If GuiaGPSRateio.vlEntidade > 0 Then
                                PConRateio(j).vlOutrasEntidades = PConRateio(j).vlOutrasEntidades + 0.01
                                GuiaGPSRateio.vlEntidade = GuiaGPSRateio.vlEntidade - 0.01
                            ElseIf GuiaGPSRateio.vlEntidade < 0 Then
                                PConRateio(j).vlOutrasEntidades = PConRateio(j).vlOutrasEntidades - 0.01
                                GuiaGPSRateio.vlEntidade = GuiaGPSRateio.vlEntidade + 0.01
                            End If

                            DsRateio.MoveNext()
                        End While
                    End While

                    DsRateio.Close()
                    For j = 1 To VB6ArrayMethods.UBound6(PConRateio, 1)
                        If PConRateio(j).vlOutrasEntidades <> 0 Then
                            ' The verba for each employee's share is taken from their calculated
                            ' payroll at the competence date. The date is formatted month-first
                            ' inside # delimiters.
                            SQL = "Select cdVerba from FichaFinanceira WITH(NOLOCK) "
                            SQL = SQL & " where cdMatricula = " & PConRateio(j).cdMatricula
                            SQL = SQL & " AND sqContrato = " & PConRateio(j).Sqcontrato
                            SQL = SQL & " AND dtCompetencia =#" & VB6Methods.Format6(modComum.glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"

                            If Competencia13 Then
                                SQL = SQL & " AND tpCalculo = 6"
                                SQL = SQL & " AND sqHabilitacao = 1"
                                SQL = SQL & " and cdVerba in(1356,1357)"
                            Else
                                SQL = SQL & " AND tpCalculo = 9"
                                SQL = SQL & " AND sqHabilitacao = 1"
                                SQL = SQL & " and cdVerba in(1258,1259)"
                            End If

                            ' Called without a recordset argument, the query's result is read from
                            ' glbSnapShot just below.
                            If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then Exit Sub


                            ' If the employee has no matching payroll verba, the default is 1356
                            ' or 1258; if several match, the first row returned wins.
                            If Competencia13 Then
                                CdVerba = 1356
                            Else
                                CdVerba = 1258
                            End If
                            If Not glbSnapShot.EOF Then
                                CdVerba = glbSnapShot("cdVerba").Value
                            End If
                            glbSnapShot.Close()

                            ' The same delete-then-insert replacement, keyed by the verba chosen
                            ' above.
                            SQL = "DELETE * FROM GPSRateio"
                            SQL = SQL & " WHERE inCompetencia13 = " & If(Competencia13 = True, -1, 0)
                            SQL = SQL & " AND cdMatricula = " & PConRateio(j).cdMatricula
                            SQL = SQL & " AND sqContrato = " & PConRateio(j).Sqcontrato
                            SQL = SQL & " AND inAutonomo = " & PConRateio(j).inAutonomo
                            SQL = SQL & " AND cdTomador = " & PConRateio(j).cdTomador
                            SQL = SQL & " AND cdFilial = " & PConRateio(j).cdFilial
                            SQL = SQL & " AND cdVerba = " & CdVerba
                            If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_Alterar, glbPlataforma) Then Exit Sub
                            SQL = "INSERT INTO GPSRateio ("
                            SQL = SQL & " cdFilial,"
                            SQL = SQL & " cdTomador,"
                            SQL = SQL & " inAutonomo,"
                            SQL = SQL & " cdMatricula,"
                            SQL = SQL & " sqContrato,"
                            SQL = SQL & " cdVerba,"
                            SQL = SQL & " inCompetencia13,"
                            SQL = SQL & " vlRateio"
                            SQL = SQL & ") VALUES ("
                            SQL = SQL & PConRateio(j).cdFilial
                            SQL = SQL & " ," & PConRateio(j).cdTomador
                            SQL = SQL & " ," & PConRateio(j).inAutonomo
                            SQL = SQL & " ," & PConRateio(j).cdMatricula
                            SQL = SQL & " ," & PConRateio(j).Sqcontrato

                            SQL = SQL & " ," & CdVerba

                            SQL = SQL & " ," & If(Competencia13 = True, -1, 0)
                            SQL = SQL & " ," & supConverteNumeroFormatoAmericano(PConRateio(j).vlOutrasEntidades)
                            SQL = SQL & ")"
                            If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_Alterar, glbPlataforma) Then Exit Sub

                        End If
                    Next
                End If
                ' Clearing both accumulators makes the next branch, or the next row without a
                ' payment manager, start its totals from zero.
                GuiaGPSRateio.vlEntidade = 0
                vlTotalVerba = 0

            End If

            ' Advances from the current row, since the earlier MovePrevious put the cursor back on
            ' it.
            dsINSS.MoveNext()
        End While
        dsINSS.Close()
        ' The work table is dropped only here, after all groups are processed.
        SQL = "DROP TABLE " & NomeTabelaTemp
        If Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_Alterar, glbPlataforma) Then Exit Sub

        Exit Sub

    End Sub

End Module

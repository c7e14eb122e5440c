' Prints parts of a per-employee average report and manages the work tables it relies on.
' CriaTabelaTemp creates an employee work table and an empty copy of FichaFinanceira.
' Gerar_Arquivo_Temporario fills the employee table from snpFuncionario, and DestroiTabelaTemp
' drops both tables. GeraLinhaSemFicha prints one line per month for an incidence item and adds to
' the running totals valorMensal, locVlMesReaj and locQtReg. The other routines print page breaks
' and the headers for position, lotação levels and average type. glbSQL holds both SQL text and
' printed text, so every routine overwrites it.
Imports VBLibrary
Imports SULibrary

Partial Module modImprimeMedia

    ''' <summary>
    ''' Compares the lines still free on the page with the lines a block needs. If the block does
    ''' not fit, it emits code 12 as a line and flags a page jump.
    ''' </summary>
    Private Sub Verificar_Linhas_Restantes(locQtdLinhas As Short, dadosSelecaoFuncionario As Seleciona)

        If glbLinhasRestantes < locQtdLinhas Then
            supImprimeLinha(CStr(Chr6(12)), "")
            glbSaltouPagina = True
            locSaltarDePagina = 0
            locImprimeCabecalho = True

            ' The break flags are set before this call, so the organogram heading is reprinted at
            ' the top of the new page.
            Imprimir_Quebra_Organograma(dadosSelecaoFuncionario)
        End If
    End Sub

    ''' <summary>
    ''' Builds the employee work table named by locNomeTabela and a table named by locFichaWork in
    ''' the company database. A failed supCreateRecordset does not change the result; only a thrown
    ''' exception makes the function return False.
    ''' </summary>
    Private Function CriaTabelaTemp() As Short
        Try
            ' Assigning True to a Short stores -1, so callers test for nonzero rather than for 1.
            CriaTabelaTemp = True
            'Tabela de Lotações
            If glbPlataforma = 1 Then
                ' Platform 1 uses TEXT/LONG/CURRENCY types and has no cdVinculoEmpregaticio
                ' column, while the other branch declares every column NULL and adds
                ' cdVinculoEmpregaticio.
                glbSQL = "CREATE TABLE " & locNomeTabela & " ("
                glbSQL = glbSQL & "cdLotacao TEXT(50),"
                glbSQL = glbSQL & "cdLotacaoFunc TEXT(50),"
                glbSQL = glbSQL & "cdCargo INTEGER,"
                glbSQL = glbSQL & "cdFilial INTEGER,"
                glbSQL = glbSQL & "cdMatricula LONG,"
                glbSQL = glbSQL & "sqContrato INTEGER,"
                glbSQL = glbSQL & "nmFuncionario TEXT(50),"
                glbSQL = glbSQL & "cdOrganograma INTEGER,"
                glbSQL = glbSQL & "nrNivel INTEGER,"
                glbSQL = glbSQL & "nrHorasDia CURRENCY,"
                glbSQL = glbSQL & "vlSalarioHora CURRENCY,"
                glbSQL = glbSQL & "dtAdmissao DATETIME,"
                glbSQL = glbSQL & "dtRescisao DATETIME)"
            Else
                glbSQL = "CREATE TABLE " & locNomeTabela & " ("
                glbSQL = glbSQL & "cdLotacao VARCHAR(50) NULL ,"
                glbSQL = glbSQL & "cdLotacaoFunc VARCHAR(50) NULL ,"
                glbSQL = glbSQL & "cdCargo SMALLINT NULL ,"
                glbSQL = glbSQL & "cdFilial SMALLINT NULL ,"
                glbSQL = glbSQL & "cdMatricula INT NULL ,"
                glbSQL = glbSQL & "sqContrato SMALLINT NULL ,"
                glbSQL = glbSQL & "nmFuncionario VARCHAR(50) NULL ,"
                glbSQL = glbSQL & "cdOrganograma SMALLINT NULL ,"
                glbSQL = glbSQL & "nrNivel SMALLINT NULL ,"
                glbSQL = glbSQL & "nrHorasDia MONEY NULL ,"
                glbSQL = glbSQL & "vlSalarioHora MONEY NULL ,"
                glbSQL = glbSQL & "dtAdmissao DATETIME NULL,"
                glbSQL = glbSQL & "dtRescisao DATETIME NULL,"
                glbSQL = glbSQL & "cdVinculoEmpregaticio SMALLINT NULL) "
            End If
            If Not SULibrary.supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.CPSRecordsetExecucao, glbPlataforma) Then
            Else
                ' On platform 1 the TableDefs collection is refreshed so the newly created table
                ' becomes visible through glbDatabaseWork.
                If glbPlataforma = 1 Then
                    glbDatabaseWork.TableDefs.Refresh()
                End If
            End If

            ' The name is "TMP" followed by the Timer6 value formatted as six digits.
            locFichaWork = "TMP" & Format6(Timer6(), "000000", 0, 0)

            'Criação da tabela de apoio para Ficha Financeira
            glbSQL = "Select * into " & locFichaWork & " from FichaFinanceira WITH(NOLOCK)"
            ' The -1 filter makes SELECT INTO copy the FichaFinanceira columns while inserting no
            ' rows, unless a record has registration -1.
            glbSQL = glbSQL & " where cdMatricula = -1"
            If Not SULibrary.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CPSRecordsetExecucao, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        Catch ex As Exception
            CriaTabelaTemp = False
        End Try
    End Function

    ''' <summary>
    ''' The locFichaWork table is dropped only if dropping locNomeTabela succeeded; otherwise it is
    ''' left in the company database.
    ''' </summary>
    Private Sub DestroiTabelaTemp()
        glbSQL = "Drop table " & locNomeTabela
        'Destroi Tabelas temporarias
        If Not SULibrary.supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.CPSRecordsetExecucao, glbPlataforma) Then
        Else
            glbSQL = "Drop table " & locFichaWork
            If Not SULibrary.supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CPSRecordsetExecucao, glbPlataforma) Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the months of the current average period for the incidence item, one line per month.
    ''' Months without a base record show only PvlIntegralAtual in column 49. Base ("B") records
    ''' also show vlIntegral in column 19 and add it to valorMensal.
    ''' </summary>
    Private Sub GeraLinhaSemFicha(PvlIntegralAtual As Double)
        Dim snpFichaFinanceira As DAORecordset
        Dim dtCompetencia

        'MONTA SELECT DA FICHA FINANCEIRA DE ACORDO COM A SELEÇÃO
        glbSQL = "SELECT dtCompetencia, Verba.cdVerba, SqContrato, CdMatricula, vlMensal, vlComplemento,"
        glbSQL = glbSQL & " vlIntegral, qtHorasIntegral, qtHorasMensal, inRetificacao, TpReferencia, vlAuxiliar "
        glbSQL = glbSQL & " FROM FichaFinanceira,Verba"

        ' The employee and contract come from the current SnpRelatorio row, so the caller must
        ' position that recordset first.
        glbSQL = glbSQL & " WHERE (cdMatricula =" & SnpRelatorio("cdMatricula").Value

        glbSQL = glbSQL & " AND   sqContrato =" & SnpRelatorio("Sqcontrato").Value & ")"


        glbSQL = glbSQL & " AND   (dtCompetencia BETWEEN #"
        ' The start date is moved to the first of its month. For example, a start of 15/03/2023
        ' becomes "01/03/2023", so a record dated at the start of March still matches.
        glbSQL = glbSQL & Format6("01/" & Format6(snpHistoricoMedia("dtInicioPeriodo").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# AND #"
        glbSQL = glbSQL & Format6(snpHistoricoMedia("dtFimPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " AND   (tpCalculo = 9"
        glbSQL = glbSQL & " OR   tpCalculo = " & locTpCalculo & ")"
        glbSQL = glbSQL & " AND   sqHabilitacao = " & LocSqCalculo
        glbSQL = glbSQL & " AND   FichaFinanceira.cdverba = " & snpHistoricoMedia("cdVerbaIncidencia").Value

        glbSQL = glbSQL & " AND   Verba.cdverba = " & snpHistoricoMedia("cdVerbaIncidencia").Value
        glbSQL = glbSQL & " ORDER BY Verba.cdVerba, dtCompetencia"

        ' On success, Not turns the result into False, which equals 0, so this branch runs only
        ' when the recordset was opened.
        If (Not SULibrary.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CPSRecordsetAbsoluteLeitura, glbPlataforma, snpFichaFinanceira)) = 0 Then

            'INICIA ROTINA DE IMPRESSÃO
            dtCompetencia = snpHistoricoMedia("dtInicioPeriodo").Value
            ' Walks one month at a time while still before dtFimPeriodo. With a start of 01/01 and
            ' an end of 01/06, it prints January to May, and June is reached only by the U/V block
            ' below.
            While dtCompetencia < snpHistoricoMedia("dtFimPeriodo").Value
                If Not snpFichaFinanceira.EOF Then
                    ' The next record is for a later month, so this month has no record: it prints
                    ' PvlIntegralAtual alone and advances.
                    If snpFichaFinanceira("DtCompetencia").Value > dtCompetencia Then
                        'NÃO EXISTE FICHA NO MES - IMPRIME MES E CONTINUA
                        supMontaLinha(locLinha, Format6(dtCompetencia, "mm/yyyy", 0, 0), 7, "D", 1)
                        locVlMesReaj = locVlMesReaj + PvlIntegralAtual
                        dtCompetencia = DateAdd6("m", 1, dtCompetencia)
                        supMontaLinha(locLinha, funFormataValor(PvlIntegralAtual, 2), 12, "D", 49)
                        supImprimeLinha(locLinha, "")
                        locQtReg = locQtReg + 1
                    ElseIf snpFichaFinanceira("DtCompetencia").Value = dtCompetencia Then
                        'EXISTE FICHA
                        If snpFichaFinanceira("inRetificacao").Value = "B" Then
                            'BASE
                            'IMPRIME DADOS DO MES E ACUMULA VLMENSAL
                            supMontaLinha(locLinha, Format6(snpFichaFinanceira("DtCompetencia").Value, "mm/yyyy", 0, 0), 7, "D", 1)

                            supMontaLinha(locLinha, funFormataValor(snpFichaFinanceira("vlIntegral").Value, 2), 12, "D", 19)
                            valorMensal = valorMensal + snpFichaFinanceira("vlIntegral").Value
                            locVlMesReaj = locVlMesReaj + PvlIntegralAtual

                            supMontaLinha(locLinha, funFormataValor(PvlIntegralAtual, 2), 12, "D", 49)
                            supImprimeLinha(locLinha, "")
                            locQtReg = locQtReg + 1

                            ' The month advances only when no further record exists or the next
                            ' one is later. A second record in the same month is therefore handled
                            ' on the next pass without skipping a month.
                            snpFichaFinanceira.MoveNext()
                            If snpFichaFinanceira.EOF Then
                                dtCompetencia = DateAdd6("m", 1, dtCompetencia)
                            Else
                                If snpFichaFinanceira("DtCompetencia").Value > dtCompetencia Then
                                    dtCompetencia = DateAdd6("m", 1, dtCompetencia)
                                End If
                            End If

                        Else

                            ' Records whose inRetificacao is not "B" are passed over without
                            ' printing or advancing the month.
                            snpFichaFinanceira.MoveNext()
                        End If
                    End If
                Else
                    'EOF - NÃO EXISTE FICHA NO MES - IMPRIME MES E CONTINUA
                    supMontaLinha(locLinha, Format6(dtCompetencia, "mm/yyyy", 0, 0), 7, "D", 1)
                    locVlMesReaj = locVlMesReaj + PvlIntegralAtual
                    dtCompetencia = DateAdd6("m", 1, dtCompetencia)
                    supMontaLinha(locLinha, funFormataValor(PvlIntegralAtual, 2), 12, "D", 49)
                    supImprimeLinha(locLinha, "")
                    locQtReg = locQtReg + 1
                End If
            End While

            ' Correction types U and V add a line for the end month, with PvlIntegralAtual in both
            ' columns and added to both totals.
            If locinCorrecao = "U" Or locinCorrecao = "V" Then
                supMontaLinha(locLinha, Format6(snpHistoricoMedia("dtFimPeriodo").Value, "mm/yyyy", 0, 0), 7, "D", 1)
                locVlMesReaj = locVlMesReaj + PvlIntegralAtual

                valorMensal = valorMensal + PvlIntegralAtual

                supMontaLinha(locLinha, funFormataValor(PvlIntegralAtual, 2), 12, "D", 19)
                supMontaLinha(locLinha, funFormataValor(PvlIntegralAtual, 2), 12, "D", 49)

                supImprimeLinha(locLinha, "")
                locQtReg = locQtReg + 1

            End If

            snpFichaFinanceira.Close()

        End If
    End Sub

    ''' <summary>
    ''' Replaces the contents of locNomeTabela with one row per employee, reading snpFuncionario
    ''' from its current position to EOF. The recordset is left at EOF afterwards.
    ''' </summary>
    Private Sub Gerar_Arquivo_Temporario()
        Dim locSQL As String
        'Inclusão
        locSQL = "Delete from " & locNomeTabela
        ' If clearing the old rows fails, nothing is inserted.
        If Not SULibrary.supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.CPSRecordsetExecucao, glbPlataforma) Then Exit Sub
        'EXECUTA NA PRIMEIRA VEZ ou com a quebra do organograma
        While Not snpFuncionario.EOF
            locSQL = "INSERT INTO " & locNomeTabela & " ("
            locSQL = locSQL & "cdMatricula,"
            locSQL = locSQL & "sqContrato,"
            locSQL = locSQL & "nmFuncionario,"
            locSQL = locSQL & "cdOrganograma,"
            locSQL = locSQL & "cdLotacao,"
            locSQL = locSQL & "cdLotacaoFunc,"
            locSQL = locSQL & "cdCargo,"
            locSQL = locSQL & "cdFilial,"
            locSQL = locSQL & "nrNivel,"
            locSQL = locSQL & "dtAdmissao,"
            locSQL = locSQL & "dtRescisao,"
            locSQL = locSQL & "nrHorasDia,"
            locSQL = locSQL & "vlSalarioHora,"
            locSQL = locSQL & "CdVinculoEmpregaticio) "
            locSQL = locSQL & " values ("
            locSQL = locSQL & snpFuncionario("cdMatricula").Value
            locSQL = locSQL & ", " & snpFuncionario("Sqcontrato").Value
            ' Text values are enclosed in double quotes after passing through supDuplicaAspas.
            locSQL = locSQL & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & Chr(34)
            locSQL = locSQL & ", " & snpFuncionario("cdOrganograma").Value
            locSQL = locSQL & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("cdLotacao").Value) & Chr(34)
            ' When a mask length is set, only the leading characters are kept. For example,
            ' "01.02.03" with length 5 is stored as "01.02".
            If LocTamanhoMascara > 0 Then
                locSQL = locSQL & ", " & Chr(34) & supDuplicaAspas(Left$(snpFuncionario("cdLotacao").Value, LocTamanhoMascara)) & Chr(34)
            Else
                locSQL = locSQL & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("cdLotacao").Value) & Chr(34)
            End If
            locSQL = locSQL & ", " & snpFuncionario("cdCargo").Value
            locSQL = locSQL & ", " & snpFuncionario("cdFilial").Value
            locSQL = locSQL & ", " & snpFuncionario("nrNivel").Value
            locSQL = locSQL & ", #" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
            ' A rescission value that is not a date is stored as null, so employees who are still
            ' active keep an empty column.
            If Not IsDate6(snpFuncionario("dtRescisao").Value) Then
                locSQL = locSQL & ",null"
            Else
                locSQL = locSQL & ", #" & Format6(snpFuncionario("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
            End If
            ' The daily hours come from BuscaEscala for the employee's work schedule and are
            ' passed through supConverteNumeroFormatoAmericano before being joined into the SQL
            ' text.
            locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(BuscaEscala(snpFuncionario("cdEscalaTrabalho").Value))
            ' vlSalarioHora is always inserted as 0.
            locSQL = locSQL & ", 0"
            locSQL = locSQL & ", " & snpFuncionario("cdVinculoEmpregaticio").Value & ")"
            If Not SULibrary.supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.CPSRecordsetExecucao, glbPlataforma) Then
                snpLotacao.Close()
                Exit Sub
            End If
            snpFuncionario.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Prints "code - description" with the "&lt;N&gt;" tag, then a blank line, and clears
    ''' locQuebrouCargo so the position heading counts as printed.
    ''' </summary>
    Private Sub ImprimeNomeCargo(parcdCargo As Short, parDsCargo As String)
        glbSQL = CStr(parcdCargo) & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = 0
    End Sub

    ''' <summary>
    ''' Prints lotação levels 1 to parNivel from locTabNiveis, each indented by its own Nivel count
    ''' of spaces.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(parNivel As Short)
        For loop1 As Short = 1 To parNivel
            glbSQL = String6(locTabNiveis(loop1).Nivel, " ") & locTabNiveis(loop1).nome
            supImprimeLinha(glbSQL, "<N>")
        Next
        ' A blank separator line is printed only if at least one level was printed; parNivel 0
        ' prints nothing.
        If parNivel > 0 Then
            supImprimeLinha("", "")
        End If
    End Sub

    ''' <summary>
    ''' Looks up the average type of the current snpHistoricoMedia row and reads the result through
    ''' glbSnapShot. If the lookup fails, nothing is printed and the stored codes stay unchanged.
    ''' </summary>
    Private Sub Imprimir_Cabec_Tipo_Media()

        glbSQL = "SELECT * FROM TipoMedia WHERE cdTipoMedia = " & snpHistoricoMedia("CdTipoMedia").Value

        If (Not SULibrary.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CPSRecordsetAbsoluteLeitura, glbPlataforma)) = 0 Then
            locLinha = Space(132)
            supImprimeLinha(locLinha, "")
            locLinha = Space(132)
            ' A blank 132-column line comes first, then the code and description, placed by
            ' supMontaLinha in a 50-wide field starting at column 1.
            supMontaLinha(locLinha, "Tipo de Media: " & snpHistoricoMedia("CdTipoMedia").Value & " - " & glbSnapShot("dsTipoMedia").Value, 50, "E", 1)
            supImprimeLinha(locLinha, "")

            ' Records the printed type so a later change can be detected. It also keeps the
            ' average and DSR item codes in module fields before the snapshot is closed.
            locTipoMediaAnt = snpHistoricoMedia("CdTipoMedia").Value

            LocCdVerbaMedia = glbSnapShot("cdVerbaMedia").Value
            LocCdVerbaMediaDSR = glbSnapShot("cdVerbaMediaDSR").Value
            glbSnapShot.Close()
        End If

    End Sub

End Module

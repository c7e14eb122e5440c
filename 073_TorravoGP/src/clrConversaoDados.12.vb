' Converts employee records from the fixed-width cadfp2.fpg export in the selected directory into
' the company database's Pessoa and Funcionario tables. ConversaoFuncionario stops first if any
' salary structure has faixas with sequence 0 at its top level. It then reads level and vacation
' settings from param2.fpg and requires that Filial, Lotacao and Cargo already hold rows. Next it
' can make a pass over the export to collect distinct municipalities and can wipe existing
' employee data. A second pass validates each line, held in the shared locLinha, finds or creates
' the person, and inserts the employee through the Altera and Inclui routines. Rejections are
' written to ErrFunci.Rel, and afterwards the salary band, financial header, lotação history and,
' after a wipe, organograma routines run.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Takes its inputs from the form (the selected dirArquivo entry and chkPessoa) and from
    ''' class-level fields, and shows progress by writing a running line count to txtSequencia. A
    ''' rejected line is logged and skipped. The main loop stops early only at end of file, on a
    ''' failed person or admission lookup, on a failed IncluiEventoPessoa, or when LocCancela is
    ''' set.
    ''' </summary>
    Private Sub ConversaoFuncionario()
        Dim snpParamFun As DAORecordset
        Dim snpWorkPessoa As DAORecordset
        Dim snpWorkLotacao As DAORecordset
        Dim LocContadorLinha As Double
        ' Highest person code known so far; each new person advances it, and it supplies the code
        ' when the line carries none.
        Dim cdPessoa As Double
        Dim locVinculoMat As Boolean
        Dim locPessoa As Object
        ' True until the first line that passes the date checks fixes the reference person code in
        ' locCodPessoa.
        Dim locCPFAntes As Boolean
        ' Person code of the last accepted line, used to require that either all lines carry a
        ' code or none do.
        Dim locCodPessoa As String = ""

        ' Becomes True only after the user confirms the wipe of employee data, and then decides
        ' whether GeraOrganograma01 runs at the end.
        LocExcluiFuncionarios = False

        ' Any runtime error jumps to ErroExcel, which treats error 53 and error 14 separately and
        ' passes all others to supVerificaErro.
        On Error GoTo ErroExcel

        ' Counts rejected records; if it is positive at the end, a warning is shown and the total
        ' is appended to ErrFunci.Rel.
        LocnrFuncionariosNaoInc = 0

        locCPFAntes = True

        DoEvents6()

        ' Pre-check: for each salary structure, faixas with nrSequenciaFaixa 0 at its highest
        ' level are written to ErrFaixas.Rel, and any such entry stops the conversion.
        glbSQL = "Select * from SalarioEstrutura"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        FileOpen6(1, LocPathDataBase & "ErrFaixas.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        Do While Not snpWork.EOF

            glbSQL = "Select * from SalarioEstruturaNivel"
            glbSQL = glbSQL & " where cdEstruturaSalarial =" & snpWork("cdEstruturaSalarial").Value
            glbSQL = glbSQL & " order by cdNivelSalarial Desc"

            ' Called without a target recordset, so the result is read through glbSnapShot, as the
            ' next lines show; because of the descending order, the first row is the highest
            ' cdNivelSalarial.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "Select * from SalarioFaixa"
            glbSQL = glbSQL & " where cdEstruturaSalarial =" & snpWork("cdEstruturaSalarial").Value
            glbSQL = glbSQL & " and   nrNivelSalarial =" & glbSnapShot("cdNivelSalarial").Value
            glbSQL = glbSQL & " and   nrSequenciaFaixa = 0"

            ' The level number is already copied into glbSQL, so the snapshot can be closed before
            ' glbSnapShot is reused for the faixa query.
            glbSnapShot.Close()

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            Do While Not glbSnapShot.EOF
                FilePrintLine6(1, "Faixa Salarial sem Sequência =>  Estrut.= " & glbSnapShot("cdEstruturaSalarial").Value _
                      & " Faixa = " & glbSnapShot("cdFaixaSalarial").Value)
                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()

            snpWork.MoveNext()
        Loop

        snpWork.Close()

        FileClose6(1)

        ' A non-empty report means at least one faixa was found; the pointer is reset, the report
        ' is shown and nothing is converted.
        If FileLen(LocPathDataBase & "ErrFaixas.Rel") > 0 Then

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrFaixas.Rel.", vbCritical)

            supVisualizacaoRelatorio(True, "ErrFaixas.Rel")

            Exit Sub

        End If

        ' The first line of param2.fpg is a fixed-width parameter record from which single fields
        ' are taken by column position.
        locPessoa = dirArquivo.List(dirArquivo.ListIndex) & "\param2.fpg"

        FileOpen6(2, locPessoa, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If FileLen(locPessoa) > 0 Then

            locLinha = FileLineInput6(2)

            ' Columns used: 413 for the GRPS level, 237 to 239 for the three level flags, 1139 for
            ' the vacation flag, 176 for the fourth level, and 1753 (three characters) for the
            ' version; an empty file leaves all of them unchanged.
            LocNivelGRPS = Format6(Mid$(locLinha, 413, 1), "0", 0, 0)
            LocNivel1.Value = Mid$(locLinha, 237, 1)
            LocNivel2.Value = Mid$(locLinha, 238, 1)
            LocNivel3.Value = Mid$(locLinha, 239, 1)
            LocUtilizaFerias.Value = Mid(locLinha, 1139, 1)
            Locin4Nivel.Value = Trim(Mid(locLinha, 176, 1))
            locVersaoPar = Mid(locLinha, 1753, 3)
        End If
        FileClose6(2)

        ' The vacation flag from the file can only be switched off here: answering No stores "N",
        ' and answering Yes keeps "S".
        If LocUtilizaFerias.Value = "S" Then
            If supFMsgBox("Utiliza períodos de férias?", vbYesNo + vbQuestion, 0) = vbNo Then
                LocUtilizaFerias.Value = "N"
            End If
        End If

        ' Prerequisite checks: passing only a table name opens the whole table, and an empty
        ' Filial, Lotacao or Cargo stops the conversion. snpCargo stays open until the end of the
        ' run.
        glbSQL = "Filial"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFilial) Then
            Exit Sub
        End If

        If snpFilial.EOF Then
            supSMsgBox("Tabela Filial está vazia.", vbCritical)
            Exit Sub
        End If

        snpFilial.Close()

        glbSQL = "Lotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWorkLotacao) Then
            Exit Sub
        End If

        If snpWorkLotacao.EOF Then
            supSMsgBox("A conversão da lotação deverá ser executada primeiro.", vbCritical)
            Exit Sub
        End If

        snpWorkLotacao.Close()

        glbSQL = "Cargo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot, glbPlataforma, snpCargo) Then
            Exit Sub
        End If

        If snpCargo.EOF Then
            supSMsgBox("A conversão da Tabela Cargo deverá ser executada primeiro.", vbCritical)
            Exit Sub
        End If


        ' From here locPessoa holds the cadfp2.fpg path, so a file-not-found error reported by the
        ' handler names this file.
        locPessoa = dirArquivo.List(dirArquivo.ListIndex) & "\cadfp2.fpg"

        ' arquivos gerados com o check de múltiplo emprego da Torravo
        FileOpen6(1, locPessoa, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' Handle 2 (ErrFunci.Rel) is the main rejection report and is also written by the error
        ' handler; the size of handle 3's report is checked after VerificaTabSal returns.
        FileOpen6(2, LocPathDataBase & "ErrFunci.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        FileOpen6(3, LocPathDataBase & "ErrFaixa.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' ErrFaixa.Rel is inspected only when VerificaTabSal returns True; if it is non-empty the
        ' user may stop, and only handle 2 is closed before exiting.
        locVinculoMat = VerificaTabSal()

        If locVinculoMat Then

            If FileLen(LocPathDataBase & "ErrFaixa.Rel") > 0 Then

                supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrFaixa.Rel.", vbCritical)

                If supFMsgBox("Continua conversão de funcionários?", vbYesNo + vbQuestion, 0) = vbNo Then
                    FileClose6(2)
                    Exit Sub
                End If
            End If
        End If

        ' Leaves only index 0; entries are stored from index 1, so a UBound6 of 0 means the list
        ' is empty and the search loops run zero times.
        Redim6(ArrayMunicipio, 0, 0)

        ' Organograma 99 is used when LocExcluiFuncionarios is set, otherwise 1; a null maximum
        ' (no matching rows) becomes "0".
        glbSQL = "select max(nrNivel) as MaiorNivel from Lotacao"

        If LocExcluiFuncionarios Then
            glbSQL = glbSQL & " where cdOrganograma = 99"
        Else
            glbSQL = glbSQL & " where cdOrganograma = 1"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF = False Then
            LocMaiorNivelLot = If(Not (IsNull(glbSnapShot("MaiorNivel").Value)), glbSnapShot("MaiorNivel").Value, "0")
        End If

        glbSnapShot.Close()

        ' The highest cdLocal goes into LocLocalNumera, or "0" when Lotacao has none.
        glbSQL = "select max(cdLocal) as MaiorLocal from Lotacao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF = False Then
            LocLocalNumera = If(Not (IsNull(glbSnapShot("MaiorLocal").Value)), glbSnapShot("MaiorLocal").Value, "0")
        End If

        glbSnapShot.Close()

        ' Validation table 1 stays open across both passes and is closed only after the main loop.
        glbSQL = "Select * from TabelaValidaCampos where nrTabela = 1"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot, glbPlataforma, snpTabelaValida) Then
            Exit Sub
        End If

        ' Everything up to FechaTabelas runs only when cadfp2.fpg has content; with an empty file
        ' the run goes straight on to the lotação history.
        If FileLen(locPessoa) > 0 Then

            ' These lookup tables are opened once and stay open for the whole main loop; they are
            ' closed at FechaTabelas, which a cancel also reaches.
            glbSQL = "Select * from Sindicato"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot, glbPlataforma, snpSindicato) Then
                Exit Sub
            End If

            glbSQL = "Select * from VinculoEmpregaticio"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpVinculo) Then
                Exit Sub
            End If

            glbSQL = "Select * from Filial"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFilial) Then
                Exit Sub
            End If

            glbSQL = "Select * from Horario"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpHorario) Then
                Exit Sub
            End If

            glbSQL = "Select * from TipoAdmissao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpAdmissao) Then
                Exit Sub
            End If

            glbSQL = "Select * from TipoDesligamento"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpDesligamento) Then
                Exit Sub
            End If

            ' AgenteNocivo is opened with glbDataBaseFilter where the other lookups use
            ' glbDatabaseEmpresaODBC.
            glbSQL = "Select * from AgenteNocivo"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseFilter,
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpAgenteNocivo) Then
                Exit Sub
            End If

            ' montando os arrays para munincipio
            ' início 20.07.2000
            Dim locArray(0) As Object

            ' The first pass runs only with chkPessoa checked; it reads the whole export to
            ' collect distinct city/UF pairs before any record is converted.
            If chkPessoa.Value = 1 Then

                Do While Not EOF6(1)

                    locLinha = ""
                    locLinha = FileLineInput6(1)

                    LocContadorLinha = LocContadorLinha + 1

                    DoEvents6()

                    txtSequencia.Text = Format6(LocContadorLinha, "######", 0, 0)

                    ' Lines whose first six characters are 999999 or 000000 are skipped in both
                    ' passes and never converted.
                    If Mid$(locLinha, 1, 6) = "999999" Or _
                        Mid$(locLinha, 1, 6) = "000000" Then
                        GoTo Proximo_03
                    End If

                    locMunicipio = False

Proximo_Mun:
                    ' Linear search over the collected pairs, trimmed and case-insensitive:
                    ' "Curitiba"/"PR" and "CURITIBA "/"pr" count as the same entry. The city comes
                    ' from column 93 (15 characters), or from column 2613 (50 characters) when
                    ' that is blank, and the UF from column 108.
                    For locContador = 1 To UBound6(ArrayMunicipio, 1)
                        If Not Trim(Mid$(locLinha, 93, 15)) = "" Then
                            If LCase(Trim(ArrayMunicipio(locContador).campo1.Value)) = _
                                LCase(Trim(Mid$(locLinha, 93, 15))) And _
                               LCase(Trim(ArrayMunicipio(locContador).campo2.Value)) = _
                                LCase(Trim(Mid$(locLinha, 108, 2))) Then
                                locMunicipio = True
                                Exit For
                            End If
                        Else
                            If LCase(Trim(ArrayMunicipio(locContador).campo1.Value)) = _
                                LCase(Trim(Mid$(locLinha, 2613, 50))) And _
                               LCase(Trim(ArrayMunicipio(locContador).campo2.Value)) = _
                                LCase(Trim(Mid$(locLinha, 108, 2))) Then
                                locMunicipio = True
                                Exit For
                            End If
                        End If
                    Next

                    If locMunicipio = False Then

                        ' A new pair is appended at UBound6+1; campo3 to campo5 start at 0 until
                        ' matched below, and campo6 takes the country text from column 2269 (30
                        ' characters), or "brasil" when that is blank.
                        RedimPreserve6(ArrayMunicipio, 0, UBound6(ArrayMunicipio, 1) + 1)

                        ArrayMunicipio(UBound6(ArrayMunicipio, 1)).campo1.Value = If(Trim(Mid$(locLinha, 93, 15)) = "", Mid$(locLinha, 2613, 50), Mid$(locLinha, 93, 15))

                        ArrayMunicipio(UBound6(ArrayMunicipio, 1)).campo2.Value = Mid$(locLinha, 108, 2)
                        ArrayMunicipio(UBound6(ArrayMunicipio, 1)).campo3 = 0
                        ArrayMunicipio(UBound6(ArrayMunicipio, 1)).campo4 = 0
                        ArrayMunicipio(UBound6(ArrayMunicipio, 1)).campo5 = 0
                        glbParametro = Mid(locLinha, 2269, 30)

                        If Trim(glbParametro) = "" Then
                            glbParametro = "brasil"
                        End If

                        ArrayMunicipio(UBound6(ArrayMunicipio, 1)).campo6 = glbParametro

                    End If

Proximo_03:
                Loop

                FileClose6(1)

                ' For each collected pair, campo3 to campo5 are copied from the ArrayMunicipioWork
                ' entry with the same city and UF; pairs with no match keep their zeros.
                For locContador = 1 To UBound6(ArrayMunicipio, 1)

                    For LocContador1 = 1 To UBound6(ArrayMunicipioWork, 1)

                        If LCase(Trim(ArrayMunicipioWork(LocContador1).campo1.Value)) = _
                                LCase(Trim(ArrayMunicipio(locContador).campo1.Value)) And _
                               LCase(Trim(ArrayMunicipioWork(LocContador1).campo2.Value)) = _
                                LCase(Trim(ArrayMunicipio(locContador).campo2.Value)) Then
                            ArrayMunicipio(locContador).campo3 = ArrayMunicipioWork(LocContador1).campo3
                            ArrayMunicipio(locContador).campo4 = ArrayMunicipioWork(LocContador1).campo4
                            ArrayMunicipio(locContador).campo5 = ArrayMunicipioWork(LocContador1).campo5
                            locMunicipio = True
                            Exit For
                        End If
                    Next

                Next

                ' Reopened so that the main pass starts again from the first line.
                FileOpen6(1, locPessoa, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            End If

            If chkPessoa.Value = 1 Then

                ' Confirming deletes the employee, person, address, photo, history, dependent and
                ' financial header tables and sets LocExcluiFuncionarios. A delete that fails
                ' exits at that point, and tables already deleted stay empty.
                If supFMsgBox("Exclui todos os Funcionários/Dependentes?", vbYesNo + vbQuestion, 0) = vbYes Then

                    glbSQL = "Delete * from Funcionario"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "Delete * from Pessoa"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "Delete * from EnderecoPessoa"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "Delete * from Foto"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "Delete * from EventoFuncional"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "Delete * from HistoricoTempoServico"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "Delete * from HistoricoTempoServicoContr"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "Delete * from HistoricoFundoPrevidencia"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "DELETE FROM DependenteVerba "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "DELETE FROM Dependente "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "DELETE FROM Pessoa where inDependente = -1 "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "DELETE FROM FICHAFINANCEIRAHEADER "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "DELETE FROM HISTORICOCARGO "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "DELETE FROM HISTORICOVINCULO "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "DELETE FROM HistoricoAgenteNocivo "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "DELETE FROM HistoricoBancario "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "DELETE FROM HistoricoLocalContraCheque "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    LocExcluiFuncionarios = True

                End If
            End If

            ' The highest existing cdPessoa seeds the counter; after a wipe or with an empty table
            ' the null becomes 0, so the first generated code is 1.
            glbSQL = "Select max(cdPessoa) as CodigoPessoa from Pessoa"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            cdPessoa = If(Not (IsNull(glbSnapShot("CodigoPessoa").Value)), glbSnapShot("CodigoPessoa").Value, 0)

            glbSnapShot.Close()

            ' LocX counts every line read in this pass, skipped ones included; it is shown in
            ' txtSequencia and logged as "seq." in rejection lines.
            LocX = 0
            LocCancela = False
            Do While Not EOF6(1)

                ' LocCancela is tested only at the top of the loop, so lines sent back to
                ' Proximo_01 bypass the test. Cancelling jumps to FechaTabelas, so
                ' GeraCargoSalarioFaixa and the financial header generation do not run.
                If LocCancela Then
                    GoTo FechaTabelas
                End If

' Rejected and skipped lines re-enter here, bypassing the Do While test, so end of file must be
' checked again.
Proximo_01:
                If EOF6(1) Then
                    GoTo Termino
                End If

                LocX = LocX + 1
                DoEvents6()
                txtSequencia.Text = Format6(LocX, "######", 0, 0)

                locLinha = FileLineInput6(1)

                If Mid$(locLinha, 1, 6) = "999999" Or _
                   Mid$(locLinha, 1, 6) = "000000" Then
                    GoTo Proximo_01
                End If

                ' funVerificaCriticas returns an empty string when the line passes; otherwise its
                ' message is logged after the matrícula (first 7 characters) and characters 23 to
                ' 24, and the record is counted as not converted.
                glbParametro = funVerificaCriticas(locLinha, 1)

                If glbParametro <> "" Then
                    FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & glbParametro)
                    LocnrFuncionariosNaoInc += 1
                    GoTo Proximo_01

                End If

                ' The 8-character admission date at column 111 gets slashes from the mask, so
                ' 15031998 becomes 15/03/1998. An invalid date is logged and skipped but is not
                ' added to LocnrFuncionariosNaoInc.
                If Not IsDate6(Format6(Mid$(locLinha, 111, 8), "00/00/0000", 0, 0)) Then
                    FilePrintLine6(2, "Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & "Data Admissão Inválida")
                    GoTo Proximo_01
                End If

                ' modificação para o dígito., pois não estava calculando
                ' início 04.09.2000
                If LocCalcDig = 10 Then
                    ' The check digit of the first six characters uses modulo 10 when LocCalcDig
                    ' is 10 and modulo 11 otherwise, and is compared with the 7th character; for
                    ' "0012345", 1234 yields a digit that must be 5. A mismatch is only logged,
                    ' and the record is still converted.
                    locDigito = CalculaDigitoModulo10(Val(Mid$(locLinha, 1, 6)), locPesos, locInDVResto, 0)
                Else
                    locDigito = CalculaDigitoModulo11(Val(Mid$(locLinha, 1, 6)), locPesos, locInDVResto, 0)
                End If

                If locDigito <> Val(Right(Mid$(locLinha, 7, 1), 1)) Then
                    FilePrintLine6(2, "Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Dig. Inválido (" & Mid$(locLinha, 1, 6) & locDigito & ") Mod. = " & LocCalcDig)
                End If
                ' fim 04.09.2000

                If Not IsDate6(Format6(Mid$(locLinha, 119, 8), "00/00/0000", 0, 0)) Then
                    FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Data Nascimento Inválida")
                    GoTo Proximo_01
                End If

                ' modificação para o código da pessoa ( forçado )
                ' início 04.04.01

                glbParametro = Converte_TextoC(Mid$(locLinha, 2932, 70))
                ' Person key built from the birth date at column 119 and the name at column 2932
                ' (70 characters, via Converte_TextoC); glbSQL briefly carries the date. The key
                ' is used for lookup only when the line has no person code.
                glbSQL = DateValue(Format6(Mid$(locLinha, 119, 8), "00/00/0000", 0, 0))
                locClone = MontaChavePessoa(glbSQL, glbParametro, " ")

                ' Only the first line to get this far sets the reference: its column 1596 (14
                ' characters) is copied when numeric; otherwise the reference stays empty.
                If locCPFAntes Then
                    If IsNumeric6(Mid$(locLinha, 1596, 14)) Then
                        locCodPessoa = Trim(Mid$(locLinha, 1596, 14))

                    End If
                    locCPFAntes = False
                End If

                ' não é numérico e não é false
                If (IsNumeric6(Trim(Mid$(locLinha, 1596, 14))) = False And IsNumeric6(locCodPessoa) = False) Or _
                     (IsNumeric6(Trim(Mid$(locLinha, 1596, 14))) And IsNumeric6(locCodPessoa)) Then
                    ' When the current and reference codes are both numeric or both not, a line is
                    ' rejected only if it has no code (Val 0) while the reference has one; for
                    ' example, reference "1200" with current "1300" passes.
                    If Val(Trim(Mid$(locLinha, 1596, 14))) = 0 And Val(locCodPessoa) > 0 Then
                        FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Arquivo está com o Código da Pessoa, mas nem Todos contém")
                        GoTo Proximo_01
                    End If
                Else
                    ' In the mixed case a line passes only if both values give a positive Val; for
                    ' reference "1200" and a blank current code, Val is 0, so the line is rejected
                    ' with the same message.
                    If Val(Trim(Mid$(locLinha, 1596, 14))) > 0 And Val(locCodPessoa) > 0 Then
                    Else
                        FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Arquivo está com o Código da Pessoa, mas nem Todos contém")
                        GoTo Proximo_01
                    End If
                End If

                ' Updated only for lines that pass the check, so each line is compared with the
                ' last accepted one.
                locCodPessoa = Trim(Mid$(locLinha, 1596, 14))

                glbSQL = "Select cdClone, cdPessoa  from Pessoa"

                ' A positive code looks the person up by cdPessoa and presets Loccdpessoa;
                ' otherwise the clone key is used, with single quotes doubled so the SQL literal
                ' stays intact.
                If Val(locCodPessoa) > 0 Then
                    glbSQL = glbSQL & " where cdPessoa =" & Val(locCodPessoa)
                    Loccdpessoa = Val(locCodPessoa)
                Else
                    glbSQL = glbSQL & " where cdClone ='" & Replace(locClone, "'", "''") & "'"
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                       TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWorkPessoa) Then
                    GoTo Termino
                End If

                If snpWorkPessoa.EOF = False Then

                    ' não passou no teste se é um funcionário ou não, pois fica
                    ' somente dependente
                    Loccdpessoa = snpWorkPessoa("cdPessoa").Value

                    ' Descending admission order puts the person's latest admission in the first
                    ' row.
                    glbSQL = "Select cdMatricula, dtAdmissao from Funcionario"
                    glbSQL = glbSQL & " where CdPessoa =" & snpWorkPessoa("cdPessoa").Value
                    glbSQL = glbSQL & " order by dtAdmissao Desc"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                           TipoRecordset.dbOpenSnapshot, glbPlataforma, snpParamFun) Then
                        GoTo Termino
                    End If

                    If Not snpParamFun.EOF Then
                        ' Both dates are compared as yyyy/mm/dd text, so text order matches date
                        ' order: 2001/02/10 <= 2003/05/01. When the file's admission is not later
                        ' than the latest one, the person and address are not updated, and only
                        ' the employee insertion at Part02 runs.
                        If Format6(CDate6(Format6(Mid$(locLinha, 111, 8), "00/00/0000", 0, 0)), "yyyy/mm/dd", 0, 0) <= _
                           Format6(snpParamFun("dtAdmissao").Value, "yyyy/mm/dd", 0, 0) Then
                            GoTo Part02
                        End If
                    End If

                    snpParamFun.Close()

                    Loccdpessoa = snpWorkPessoa("cdPessoa").Value

                    ' With chkPessoa unchecked, existing persons are never altered, and only the
                    ' employee record is inserted.
                    If chkPessoa.Value = 0 Then
                        GoTo Part02
                    End If

                    If AlteraPessoa() = False Then
                        FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Funcionário não incluído seq. = " & LocX)
                        GoTo Proximo_01
                    End If

                    If AlteraEnderecoPessoa = False Then
                        FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Funcionário não incluído seq. = " & LocX)
                        GoTo Proximo_01
                    End If

                    ' After the person and address are updated, Part01 closes the person lookup
                    ' and continues to the employee insertion.
                    GoTo Part01

                End If

                ' The counter advances for every new person, even one with an explicit code. If
                ' the maximum is 250 and a line carries code 900, it uses 900, the counter becomes
                ' 251, and the next person without a code gets 252.
                cdPessoa = cdPessoa + 1

                If Val(locCodPessoa) > 0 Then
                    Loccdpessoa = Val(locCodPessoa)
                Else
                    Loccdpessoa = cdPessoa
                End If

                ' Without chkPessoa no person can be created, so the line is rejected, though it
                ' is not counted as not converted.
                If chkPessoa.Value = 0 Then
                    FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Pessoa não Cadastrada")
                    GoTo Proximo_01
                End If

                ' A new person is created in this order: person, photo, address, event. Failures
                ' at the person or address step are counted and a photo failure is not, while an
                ' event failure ends the whole loop through Termino.
                If IncluiPessoa() = False Then
                    LocnrFuncionariosNaoInc = LocnrFuncionariosNaoInc + 1
                    FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Funcionário não incluído seq. = " & LocX)
                    GoTo Proximo_01
                End If

                If Not IncluiFoto() Then
                    FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Funcionário não incluído seq. = " & LocX)
                    GoTo Proximo_01
                End If

                If IncluiEnderecoPessoa = False Then
                    LocnrFuncionariosNaoInc = LocnrFuncionariosNaoInc + 1
                    FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Funcionário não incluído seq. = " & LocX)
                    GoTo Proximo_01
                End If

                If IncluiEventoPessoa() = False Then
                    FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Funcionário não incluído seq. = " & LocX)
                    GoTo Termino
                End If

Part01:

                snpWorkPessoa.Close()

Part02:

                ' Every path that accepts a line ends here: new persons, updated persons, and
                ' existing persons skipped by the date or chkPessoa checks. A failed insert is
                ' counted and logged.
                If IncluiFuncionario() = False Then
                    LocnrFuncionariosNaoInc = LocnrFuncionariosNaoInc + 1
                    FilePrintLine6(2, "Erro - Matr. = " & Mid$(locLinha, 1, 7) & "/" & Mid$(locLinha, 23, 2) & " Funcionário não incluído seq. = " & LocX)
                    GoTo Proximo_01
                End If

            Loop

' Reached at end of file, after a failed lookup or after a failed event insert; salary band and
' financial header generation then run on whatever was converted.
Termino:
            GeraCargoSalarioFaixa()
            FichaFinanceiraHeader_143169_179734_Gera()

' Also reached on cancel, so the lookup recordsets are closed in every case.
FechaTabelas:
            snpSindicato.Close()
            snpVinculo.Close()
            snpFilial.Close()
            snpHorario.Close()
            snpAdmissao.Close()
            snpDesligamento.Close()
            snpAgenteNocivo.Close()

        End If

        snpTabelaValida.Close()

        ' Closes the export, whether only the first pass or both passes used it.
        FileClose6(1)

        ' Runs whether or not the employee pass ran, including when cadfp2.fpg was empty.
        ConverteHistoricoLotacao()

        If LocExcluiFuncionarios Then
            GeraOrganograma01()
        End If

        ' The total goes to ErrFunci.Rel before handle 2 is closed, so the report ends with the
        ' count of rejected records.
        If LocnrFuncionariosNaoInc > 0 Then
            supSMsgBox("Atenção: Funcionários não convertidos.", vbExclamation)
            FilePrintLine6(2, "******* Funcionários(Registros com Erro) não Convertidos = " & LocnrFuncionariosNaoInc)
        End If


        FileClose6(2)

        snpCargo.Close()

        MostraMensagemTempoExecucao()

        ' The report is shown whenever it holds anything, even digit mismatches for records that
        ' were still converted.
        If FileLen(LocPathDataBase & "ErrFunci.Rel") > 0 Then

            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrFunci.Rel.", vbCritical)

            supVisualizacaoRelatorio(True, "ErrFunci.Rel")
        End If

        Exit Sub

ErroExcel:

        ' Restores the pointer and re-enables Executa and Limpa so the user can start again after
        ' any error.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar.Buttons("Executa").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True
        DoEvents6()

        lblMsg.Caption = ""

        ' Error 53 is the runtime file-not-found error; the message names locPessoa, which holds
        ' the param2 or cadfp2 path depending on how far the run got.
        If Err.Number = 53 Then
            supSMsgBox("Arquivo não encontrado " & locPessoa & ".", vbCritical)
            zzzLimpaForm()
        ElseIf Err.Number = 14 Then
            ' For error 14, each collected municipality and its UF is written to ErrFunci.Rel so
            ' they can be corrected before converting again.
            FilePrintLine6(2, "Erro (14-Estouro de Memória-364KB). Acerte os município(s) conforme tabela e coverta novamente.")
            For locContador = 1 To UBound6(ArrayMunicipio, 1)
                FilePrintLine6(2, ArrayMunicipio(locContador).campo1.Value & " UF = ", SPC(0), ArrayMunicipio(locContador).campo2.Value)
            Next
            FileClose6(2)
            If FileLen(LocPathDataBase & "ErrFunci.Rel") > 0 Then

                supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrFunci.Rel.", vbCritical)

                supVisualizacaoRelatorio(True, "ErrFunci.Rel")
            End If
        Else

            ' supVerificaErro chooses the outcome: 1 retries the failing statement through Resume,
            ' 2 clears the form, and any other value just falls through to the file closing.
            Select Case supVerificaErro(Err)

                Case 1
                    Resume
                Case 2
                    zzzLimpaForm()

            End Select

        End If

        ' All four handles are closed with errors ignored, so whichever of them are still open
        ' after the error get released.
        On Error Resume Next
        FileClose6(1)
        FileClose6(2)
        FileClose6(3)
        FileClose6(4)


    End Sub
End Class

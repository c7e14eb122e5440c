' Partial form code that validates a competence month (MM/YYYY), loads that month's
' calculation-enabling records into a grid and sets which toolbar actions are allowed. Leaving the
' month field runs the validation, then ReabreArquivo, which fills locArrayHabilitacaoCalculo from
' HabilitacaoCalculo and passes the grid row count to LeituraDataPagamento. Limpa_form returns the
' form to its entry state. The sequence helpers give the next sqHabilitacao for advance and
' complementary runs. MesesSuspensaoLei_173_20 shifts a progression date by the months of a
' suspension window. The shared glbSQL, snpTrabalho and module arrays are overwritten by each
' call.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Public Class frmDataFolha
    Inherits frmBase

    ''' <summary>
    ''' Returns the form to entry state: editing buttons off, month field editable, both grids and
    ''' the payment-date array emptied to a single slot. The month field ends up holding the
    ''' glbDtRef month, because the blank assignment is replaced a few steps later.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            pnlAviso.Visible = False
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Cálculo OK") = False
            mskDataCompetencia.Enabled = True
            mskDataCompetencia.Text = ""
            ReDim locArrayDataPagamento(0)
            trgHabilitacaoCalculo.Rows = 0
            trgDataPagamento.Rows = 0
            trgHabilitacaoCalculo.Refresh(0)
            trgDataPagamento.Refresh(0)
            cmdDataCompetenciaAnterior.Enabled = True
            cmdPrimeiroDataCompetencia.Enabled = True
            cmdProximoDataCompetencia.Enabled = True
            cmdUltimoDataCompetencia.Enabled = True
            mskDataCompetencia.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
            cmdLibera.Visible = False

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When focus moves to one of the four navigation buttons, the handler returns without
    ''' validating or reloading.
    ''' </summary>
    Private Sub mskDataCompetencia_Leave() Handles mskDataCompetencia.Leave

        Try

            If Me.ActiveControl6 Is cmdDataCompetenciaAnterior Then

                Exit Sub

            End If

            If Me.ActiveControl6 Is cmdPrimeiroDataCompetencia Then

                Exit Sub

            End If

            If Me.ActiveControl6 Is cmdProximoDataCompetencia Then

                Exit Sub

            End If

            If Me.ActiveControl6 Is cmdUltimoDataCompetencia Then

                Exit Sub

            End If

            If Not supValidaCampo(mskDataCompetencia) Then

                Exit Sub

            End If

            If mskDataCompetencia.Text <> "" Then

                ' FormattedText is "mm/yyyy", so characters 4 to 7 are the year. Years below 1753
                ' are rejected.
                If Mid$(mskDataCompetencia.FormattedText, 4, 4) < 1753 Then

                    supSMsgBox("Data de competência inválida " & mskDataCompetencia.FormattedText & ".", vbExclamation)
                    supVoltaCampo(mskDataCompetencia)

                    Exit Sub

                End If

                ' Both sides are built as "yyyy/mm/dd" strings, so string comparison follows date
                ' order. For example, 05/2024 becomes "2024/05/01" and must not be later than
                ' glbDtRef.
                If Format6(Format6("01/" & mskDataCompetencia.FormattedText, "dd/mm/yyyy", 0, 0), "yyyy/mm/dd", 0, 0) > Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then

                    supSMsgBox("Data de competência não pode ser maior do que a Data da Folha (" & Format6(glbDtRef, "mm/yyyy", 0, 0) & ").", vbExclamation)
                    supVoltaCampo(mskDataCompetencia)

                    Exit Sub

                End If

                ' The records are loaded only after both checks pass. ReabreArquivo then disables
                ' the month field.
                Call ReabreArquivo()

                trgHabilitacaoCalculo.ColumnIndex = 1
            Else

                supSMsgBox("Informe a data de competência.", vbExclamation)
                supVoltaCampo(mskDataCompetencia)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reads tpRegimeIR from the first Empresa row into locRegimeIr. The value stays "C" if the
    ''' query fails or returns no rows. A Null field becomes an empty string.
    ''' </summary>
    Private Sub PesquisaRegimeIr()
        Dim RdoTrabalho As VBLibrary.DAORecordset

        locRegimeIr = "C"

        glbSQL = "SELECT tpRegimeIR FROM Empresa"

        ' The block runs when supCreateRecordset returns True (-1), because Not of that value is
        ' 0.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaComSchema, glbPlataforma, RdoTrabalho)) = 0 Then

            If Not RdoTrabalho.EOF Then

                locRegimeIr = If(IsNull(RdoTrabalho.RDField("tpRegimeIR").Value), "", RdoTrabalho.RDField("tpRegimeIR").Value)

            End If

            RdoTrabalho.Close()
            RdoTrabalho = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Loads every HabilitacaoCalculo row for the chosen month into locArrayHabilitacaoCalculo, one
    ''' grid row per record, with slot 0 left unused. It then enables "Cálculo OK" based on the last
    ''' record read and loads payment dates for the resulting row count.
    ''' </summary>
    Private Sub ReabreArquivo()

        Dim locColuna As Short
        Dim locOpcaoCalculo As String = ""
        Dim locSituacaoFinal As String = ""

        If trgHabilitacaoCalculo.ColumnStyle(1) = 8208 Then

            trgHabilitacaoCalculo.ColumnStyle(1) = 8226
        End If

        ' The "(Consulta)" caption makes the form read-only. Otherwise, Grava and Exclui follow
        ' the user's permissions.
        If Me.Caption = "Habilitação do Cálculo (Consulta)" Then

            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Cálculo OK") = False
        Else

            sbbButtonBar.ButtonEnabled("Grava") = modSULIB.supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Exclui") = modSULIB.supPermiteExclusao(Me, False, False)
        End If

        mskDataCompetencia.Enabled = False

        ' The Access-style #...# date literal is written as mm/dd/yyyy for the first day of the
        ' month. The ORDER BY decides which record is read last, and the checks after the loop
        ' rely on that record.
        glbSQL = "SELECT * FROM HabilitacaoCalculo " & "WHERE dtCompetencia = #" & Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# " & "ORDER BY dtCompetencia,tpCalculo,sqHabilitacao"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaComSchema, glbPlataforma, snpHabilitacaoCalculo)) = 0 Then

            ReDim locArrayHabilitacaoCalculo(0)

            trgHabilitacaoCalculo.Clear()

            If Not snpHabilitacaoCalculo.EOF Then

                If Me.Caption = "Habilitação do Cálculo (Consulta)" Then

                    sbbButtonBar.ButtonEnabled("Grava") = False
                    sbbButtonBar.ButtonEnabled("Exclui") = False
                    sbbButtonBar.ButtonEnabled("Cálculo OK") = False
                Else

                    sbbButtonBar.ButtonEnabled("Grava") = modSULIB.supPermiteGravacao(Me, False, False)
                    sbbButtonBar.ButtonEnabled("Exclui") = modSULIB.supPermiteExclusao(Me, False, False)
                End If

                mskDataCompetencia.Enabled = False

                While Not snpHabilitacaoCalculo.EOF

                    Dim i As Byte

                    ' The array grows by one per record, so after n records UBound is n and slots
                    ' 1 to n hold data.
                    ReDim Preserve locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1) + 1)

                    i = UBound6(locArrayHabilitacaoCalculo, 1)

                    ' tpCalculo codes 8, 9 and 10 map to Adiantamento, Mensal and Complementar.
                    ' Any other code leaves campo1 unset.
                    Select Case snpHabilitacaoCalculo.RDField("tpCalculo").Value

                        Case 8
                            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo1 = "Adiantamento"

                        Case 9
                            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo1 = "Mensal"

                        Case 10
                            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo1 = "Complementar"

                    End Select

                    locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo2 = snpHabilitacaoCalculo.RDField("sqHabilitacao").Value
                    locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo3 = Format6(snpHabilitacaoCalculo.RDField("dtCalculo").Value, "dd/mm/yyyy hh:mm", 0, 0)

                    Select Case snpHabilitacaoCalculo.RDField("INSITUACAO").Value

                        Case "H"
                            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 = "Habilitado"

                        Case "C"
                            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 = "Calculado"

                        Case "R"
                            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 = "Recalculado"

                        Case "E"
                            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 = "Encerrado"

                        Case "P"
                            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 = "Pendente"

                        Case "I"
                            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 = "Interrompido"

                    End Select

                    ' locColuna, locOpcaoCalculo and locSituacaoFinal are overwritten on each
                    ' pass, so after the loop they hold the last record's values.
                    locColuna = snpHabilitacaoCalculo.RDField("tpCalculo").Value
                    locOpcaoCalculo = snpHabilitacaoCalculo.RDField("inOpcaoFiltragem").Value

                    locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo5 = snpHabilitacaoCalculo.RDField("inOpcaoFiltragem").Value
                    locSituacaoFinal = snpHabilitacaoCalculo.RDField("INSITUACAO").Value

                    ' A blank filter option marks the status "(Total)" only when it is Encerrado.
                    ' "T" always adds "(Total)", and any other value adds "(Parcial)".
                    Select Case snpHabilitacaoCalculo.RDField("inOpcaoFiltragem").Value

                        Case " "

                            If locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 = "Encerrado" Then

                                locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 &= "(Total)"
                            End If

                        Case "T"

                            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 &= "(Total)"

                        Case Else

                            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 &= "(Parcial)"

                    End Select

                    locArrayHabilitacaoCalculo(i).campo6 = snpHabilitacaoCalculo.RDField("cdParametrosFolhaComp").Value
                    locArrayHabilitacaoCalculo(i).campo7 = snpHabilitacaoCalculo.RDField("cdIndEconomico").Value
                    locArrayHabilitacaoCalculo(i).campo8 = snpHabilitacaoCalculo.RDField("inSituacaoEncargosComp").Value
                    locArrayHabilitacaoCalculo(i).campo9 = snpHabilitacaoCalculo.RDField("inTransitaFolhaComp").Value
                    locArrayHabilitacaoCalculo(i).campo10 = snpHabilitacaoCalculo.RDField("inPagaCompJuntoFolha").Value
                    locArrayHabilitacaoCalculo(i).campo11 = snpHabilitacaoCalculo.RDField("inPagaDifCompAcumulada").Value
                    locArrayHabilitacaoCalculo(i).campo12 = "0"

                    snpHabilitacaoCalculo.MoveNext()
                End While
                ' With 3 records UBound is 3, so the grid shows 3 rows mapped to slots 1 to 3.
                trgHabilitacaoCalculo.Rows = UBound6(locArrayHabilitacaoCalculo, 1)
            Else

                ' When the month has no records, a new blank line is added and selected. The
                ' locals stay at their defaults, so "Cálculo OK" stays disabled.
                Call subIncluiNovaLinha()

                supTGPosicionaUltimaLinha(trgHabilitacaoCalculo)
            End If
            cmdLibera.Visible = False
            sbbButtonBar.ButtonEnabled("Cálculo OK") = False
            ' "Cálculo OK" and the release button are shown only when the last record is a Mensal
            ' (9), calculated ("C"), total ("T") run. A calculated Adiantamento (8) or
            ' Complementar (10) enables "Cálculo OK" only.
            If locSituacaoFinal = "C" And locOpcaoCalculo = "T" And locColuna = 9 Then
                sbbButtonBar.ButtonEnabled("Cálculo OK") = True
                cmdLibera.Visible = True
            ElseIf (locColuna = 10 Or locColuna = 8) And locSituacaoFinal = "C" Then
                sbbButtonBar.ButtonEnabled("Cálculo OK") = True
            End If

            trgHabilitacaoCalculo.Refresh(0)
            trgHabilitacaoCalculo.RowIndex = UBound6(locArrayHabilitacaoCalculo, 1)

            ' The grid's row count, not the array bound, is passed on. In the empty case this
            ' count includes the newly added line.
            LeituraDataPagamento(trgHabilitacaoCalculo.Rows)
        End If

    End Sub

    ''' <summary>
    ''' If "back-gp.txt" is not found, the backup dialog opens modally with the two .MDB files and a
    ''' "GP" + four-digit company + ".ARJ" target. If the dialog leaves glbErro at 0, the user is
    ''' told to back up and the method returns with glbErro still 0. In every other case glbErro
    ''' ends as -1.
    ''' </summary>
    Private Sub SalvaBaseDados()

        If Dir6("back-gp.txt", FileAttribute.Normal) = "" Then
            frmCopiaSeguranca.lstArquivos.Clear()
            frmCopiaSeguranca.lstArquivos.AddItem(glbPathDatabase & If(Strings.Right(glbPathDatabase, 1) = "\", "", "\") & "GPGCETIL.MDB", -1)
            frmCopiaSeguranca.lstArquivos.AddItem(glbPathDatabase & If(Strings.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0) & "\GPCETIL.MDB", -1)
            frmCopiaSeguranca.txtNomeArquivo.Text = "GP" & Format6(glbCdEmpresa, "0000", 0, 0) & ".ARJ"
            frmCopiaSeguranca.Tag = "#DIRETO#"
            frmCopiaSeguranca.txtServico.Text = "SALVA"
            frmCopiaSeguranca.Show(1, Nothing)
            If glbErro = 0 Then
                MsgBox6("Favor Efetuar o Backup", MsgBoxStyle.Critical, Nothing)
                Exit Sub
            End If
        End If

        glbErro = -1
    End Sub


    ''' <summary>
    ''' Because the rows are sorted by sqHabilitacao descending, the first row holds the highest
    ''' sequence for advance runs (tpCalculo 8) whose inSituacao is not blank. The result is that
    ''' value + 1, or "1" if there is none. For example, a highest value of 2 gives "3".
    ''' </summary>
    Private Function SequenciaAdiantamento() As String

        SequenciaAdiantamento = "1"

        glbSQL = "SELECT * FROM HabilitacaoCalculo " & "WHERE dtCompetencia = #" & Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND tpCalculo = 8 AND inSituacao <> ' ' ORDER BY sqHabilitacao Desc"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaComSchema, glbPlataforma, snpTrabalho)) = 0 Then

            If Not snpTrabalho.EOF Then

                SequenciaAdiantamento = snpTrabalho.RDField("sqHabilitacao").Value + 1
            End If

            snpTrabalho.Close()
            snpTrabalho = Nothing

        End If

    End Function

    ''' <summary>
    ''' Works the same way for complementary runs (tpCalculo 10), but excludes rows with a Null
    ''' inSituacao rather than a blank one. The result is the highest sequence + 1, or "1".
    ''' </summary>
    Private Function SequenciaComplementar() As String

        SequenciaComplementar = "1"

        glbSQL = "SELECT * FROM HabilitacaoCalculo " & "WHERE dtCompetencia = #" & Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND tpCalculo = 10 AND not(inSituacao is Null) ORDER BY sqHabilitacao Desc"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaComSchema, glbPlataforma, snpTrabalho)) = 0 Then

            If Not snpTrabalho.EOF Then

                SequenciaComplementar = snpTrabalho.RDField("sqHabilitacao").Value + 1
            End If

            snpTrabalho.Close()
            snpTrabalho = Nothing

        End If

    End Function

    ''' <summary>
    ''' Months are compared as "yyyy/mm" strings. A reference month inside the suspension window
    ''' returns "". A progression date before the window start returns pDataRef unchanged.
    ''' Otherwise, the progression date moves forward by the months from the base date to the window
    ''' end.
    ''' </summary>
    Private Function MesesSuspensaoLei_173_20(ByVal pDataInicioFaixa As String, ByVal pDataProgressaoFaixa As String, ByVal pDataRef As String, ByVal pDataInicioSuspensao As String, ByVal pDataFimSuspensao As String) As String

        If Format6(pDataRef, "yyyy/mm", 0, 0) >= Format6(pDataInicioSuspensao, "yyyy/mm", 0, 0) And Format6(pDataRef, "yyyy/mm", 0, 0) <= Format6(pDataFimSuspensao, "yyyy/mm", 0, 0) Then
            MesesSuspensaoLei_173_20 = ""
        ElseIf Format6(pDataProgressaoFaixa, "yyyy/mm", 0, 0) < Format6(pDataInicioSuspensao, "yyyy/mm", 0, 0) Then
            MesesSuspensaoLei_173_20 = pDataRef
        Else
            Dim DataBaseCalculo As String = pDataInicioSuspensao

            ' The base date is the later of the suspension start and the range start. For example,
            ' with the window 05/2020–12/2021, range start 01/2019 and progression 03/2021, the
            ' base is 05/2020. That gives 19 months, so the result is 03/2021 + 19 months =
            ' 10/2022.
            If Format6(pDataInicioFaixa, "yyyy/mm", 0, 0) >= Format6(pDataInicioSuspensao, "yyyy/mm", 0, 0) Then

                DataBaseCalculo = pDataInicioFaixa

            End If

            MesesSuspensaoLei_173_20 = DateAdd("m", DateDiff("m", DataBaseCalculo, pDataFimSuspensao), pDataProgressaoFaixa)

        End If

    End Function

End Class

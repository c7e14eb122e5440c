' Adds three routines to the controller: one loads a table into a data-bound grid, and two handle
' cell entry and button clicks on the editable movement grid `trgMovimento`. The grid's data lives
' in `LocMovimento`, indexed as (field, row). Field numbers do not always match column numbers;
' for example, column 9 shows field 11 and column 13 shows field 13. `trgMovimento_Click` keeps
' the order of data entry: it sends the cursor back to the key column until earlier cells are
' valid. It also fills empty cells by copying from the row above or from the form's fields.
' `trgMovimento_ButtonClick` configures lookup dialogs through shared globals (`glbSQL`,
' `glbCampo`, `glbRetorno`, `glbItemSelect`), then copies the chosen values into the row;
' `locUtilizaAtoLegal` switches the legal-document columns on or off.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrTORSATECCadastramentoDiaria
    Inherits SUControlador

#Region "Propriedades"

#End Region

#Region "rotinas"

    ''' <summary>
    ''' Returns -1 on success and 0 when the recordset cannot be created or has no rows. Because of
    ''' On Error Resume Next, runtime errors in the later steps are skipped rather than raised, so
    ''' they do not change the result.
    ''' </summary>
    Public Function MontaGridDatacontrol() As Short

        MontaGridDatacontrol = -1

        On Error Resume Next

        ' The previous recordset is closed and the grid cleared before the query runs again, so
        ' the grid never keeps showing old rows; closing a recordset that is not open is ignored
        ' under Resume Next.
        Call snpDataControl.Close()
        trgDataControl.Clear()
        ' Monta o SQL

        glbSQL = "Select * from " & locNomeTabela

        ' Rows are grouped by registration and contract, with the newest payment date first and
        ' then by sequence inside each date.
        glbSQL = glbSQL & " ORDER BY cdMatricula,sqContrato,dtPagamento DESC, sequencia"

        ' A creation failure only sets the result to 0, and execution still reaches the EOF test
        ' below.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpDataControl) Then
            MontaGridDatacontrol = 0
        End If

        ' With an empty result the user is warned, the recordset is closed and 0 is returned, so
        ' the grid stays cleared.
        If snpDataControl.EOF Then
            supSMsgBox("Não há dados a serem consultados!", vbExclamation)
            Call snpDataControl.Close()
            MontaGridDatacontrol = 0
            Exit Function
        End If

        ' Adiciona o Recordset ao Grid e atualiza o Grid
        trgDataControl.Recordset = snpDataControl
        ' After the new recordset is bound the grid is refreshed, and DoEvents6 lets the form
        ' repaint before control returns.
        trgDataControl.Refresh(0)
        DoEvents6()

    End Function

#End Region
#Region "grid"

    ''' <summary>
    ''' Runs when the user enters a cell. Each rule either fills the empty cell and exits, or moves
    ''' ColumnIndex back to a column that must be completed first. Rules are checked top to bottom,
    ''' so an earlier rule takes priority over a later one.
    ''' </summary>
    Public Sub trgMovimento_Click()

        Try

            ' In registration mode (`optMatricula`) a row is usable only when field 17 is nonzero
            ' and field 4 holds a valid date; otherwise field 1 must be nonzero. A failing row
            ' sends the cursor to column 4 or column 1 respectively.
            If optMatricula.Value Then
                If LocMovimento(17, trgMovimento.RowIndex) = "" Or Val(LocMovimento(17, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 4
                    Exit Sub
                ElseIf Not IsDate6(LocMovimento(4, trgMovimento.RowIndex)) Then
                    trgMovimento.ColumnIndex = 4
                    Exit Sub
                End If
            Else
                If LocMovimento(1, trgMovimento.RowIndex) = "" Or Val(LocMovimento(1, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 1
                    Exit Sub
                End If
            End If

            ' Column 12 belongs to the legal act, so it is skipped and the cursor returns to the
            ' key column when acts are not used.
            If trgMovimento.ColumnIndex = 12 And Not locUtilizaAtoLegal Then
                If optMatricula.Value Then
                    trgMovimento.ColumnIndex = 4
                Else
                    trgMovimento.ColumnIndex = 1
                End If
                Exit Sub
            End If

            ' Columns 10 and 11 depend on the start date in field 11; while that is empty the
            ' cursor goes to column 9, which fills it.
            If trgMovimento.ColumnIndex = 10 Or trgMovimento.ColumnIndex = 11 Then
                If LocMovimento(11, trgMovimento.RowIndex) = "" Then
                    trgMovimento.ColumnIndex = 9
                    Exit Sub
                End If
            End If

            ' When column 5 is empty, registration mode stores "0". The other mode takes
            ' `txtValor` if it is positive and otherwise stores "0". For example, `txtValor` "150"
            ' gives field 17 the value "150".
            If trgMovimento.ColumnIndex = 5 Then
                If trgMovimento.ColumnText(5) = "" Then
                    If optMatricula.Value Then
                        LocMovimento(17, trgMovimento.RowIndex) = "0"
                    Else
                        If txtValor.Text <> "" And Val(txtValor.Text) > 0 Then
                            LocMovimento(17, trgMovimento.RowIndex) = txtValor.Text
                        Else
                            LocMovimento(17, trgMovimento.RowIndex) = "0"
                        End If
                    End If
                    trgMovimento.Text = LocMovimento(17, trgMovimento.RowIndex)
                    trgMovimento.Refresh(0)
                    Exit Sub
                End If
            End If

            ' An empty column 6 repeats field 6 from the row above. Row 1 has no row above, so it
            ' is left empty.
            If trgMovimento.ColumnIndex = 6 Then
                If Trim(trgMovimento.ColumnText(6)) = "" Then
                    If trgMovimento.RowIndex > 1 Then
                        LocMovimento(6, trgMovimento.RowIndex) = LocMovimento(6, trgMovimento.RowIndex - 1)
                        trgMovimento.Text = LocMovimento(6, trgMovimento.RowIndex)
                        trgMovimento.Refresh(0)
                        Exit Sub
                    End If
                End If
            End If

            ' An empty or zero column 7 copies the whole location group (fields 7 to 10) from the
            ' row above. The cell then shows field 9, whereas the lookup button shows field 7.
            If trgMovimento.ColumnIndex = 7 Then
                If Val(trgMovimento.ColumnText(7)) = 0 Or Trim(trgMovimento.ColumnText(7)) = "" Then
                    If trgMovimento.RowIndex > 1 Then
                        LocMovimento(9, trgMovimento.RowIndex) = LocMovimento(9, trgMovimento.RowIndex - 1)
                        LocMovimento(7, trgMovimento.RowIndex) = LocMovimento(7, trgMovimento.RowIndex - 1)
                        LocMovimento(8, trgMovimento.RowIndex) = LocMovimento(8, trgMovimento.RowIndex - 1)
                        LocMovimento(10, trgMovimento.RowIndex) = LocMovimento(10, trgMovimento.RowIndex - 1)
                        trgMovimento.Text = LocMovimento(9, trgMovimento.RowIndex)
                        trgMovimento.Refresh(0)
                        Exit Sub
                    End If
                End If
            End If

            ' An empty column 9 derives the period. If `mskDtInicio` is a date, fields 11 and 12
            ' come from the two masked fields, and field 16 counts both end days: 1st to 3rd gives
            ' DateDiff 2 + 1 = 3. Otherwise, if the row's field 4 equals the previous row's start
            ' date, the whole period is copied from that row. In any other case the start becomes
            ' field 4 plus one day, so a payment on the 31st of a month starts on the 1st of the
            ' next.
            If trgMovimento.ColumnIndex = 9 Then
                'data inicial deve ser preenchido com a data de pagamento
                'se a data de pagamento for o mesmo dia dentro do select
                ' não contema 'data do documento legal então deve ser preenchido com a data inicial '
                If trgMovimento.ColumnText(9) = "" Or Val(trgMovimento.ColumnText(9)) = 0 Then
                    If IsDate6(mskDtInicio.Text) Then
                        LocMovimento(11, trgMovimento.RowIndex) = mskDtInicio.Text
                        LocMovimento(12, trgMovimento.RowIndex) = mskDtFim.Text
                        LocMovimento(16, trgMovimento.RowIndex) = DateDiff6("d", LocMovimento(11, trgMovimento.RowIndex), LocMovimento(12, trgMovimento.RowIndex), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    Else
                        If trgMovimento.RowIndex > 1 Then
                            If LocMovimento(4, trgMovimento.RowIndex) = LocMovimento(11, trgMovimento.RowIndex - 1) Then
                                LocMovimento(11, trgMovimento.RowIndex) = LocMovimento(11, trgMovimento.RowIndex - 1)
                                LocMovimento(12, trgMovimento.RowIndex) = LocMovimento(12, trgMovimento.RowIndex - 1)
                                LocMovimento(16, trgMovimento.RowIndex) = LocMovimento(16, trgMovimento.RowIndex - 1)
                            Else
                                LocMovimento(11, trgMovimento.RowIndex) = Format6(DateAdd6("d", 1, LocMovimento(4, trgMovimento.RowIndex)), "dd/mm/yyyy", 0, 0)
                            End If
                        Else
                            LocMovimento(11, trgMovimento.RowIndex) = Format6(DateAdd6("d", 1, LocMovimento(4, trgMovimento.RowIndex)), "dd/mm/yyyy", 0, 0)
                        End If
                    End If 'inserir data inicio no colum inicio
                    trgMovimento.Text = LocMovimento(11, trgMovimento.RowIndex)
                    trgMovimento.Refresh(0)
                    Exit Sub
                End If
            End If

            ' Without legal acts, an empty column 14 copies fields 18 and 19 from the row above
            ' and shows field 19. With acts, an empty column 12 copies fields 13, 14 and 18 and
            ' shows field 13.
            If Not locUtilizaAtoLegal Then
                If trgMovimento.ColumnIndex = 14 Then
                    If Trim(trgMovimento.ColumnText(14)) = "" Then
                        If trgMovimento.RowIndex > 1 Then
                            LocMovimento(18, trgMovimento.RowIndex) = LocMovimento(18, trgMovimento.RowIndex - 1)
                            LocMovimento(19, trgMovimento.RowIndex) = LocMovimento(19, trgMovimento.RowIndex - 1)
                            trgMovimento.Text = LocMovimento(19, trgMovimento.RowIndex)
                            trgMovimento.Refresh(0)
                            Exit Sub
                        End If
                    End If
                End If
            ElseIf trgMovimento.ColumnIndex = 12 Then
                If Trim(trgMovimento.ColumnText(12)) = "" Then
                    If trgMovimento.RowIndex > 1 Then
                        LocMovimento(13, trgMovimento.RowIndex) = LocMovimento(13, trgMovimento.RowIndex - 1)
                        LocMovimento(14, trgMovimento.RowIndex) = LocMovimento(14, trgMovimento.RowIndex - 1)
                        LocMovimento(18, trgMovimento.RowIndex) = LocMovimento(18, trgMovimento.RowIndex - 1)
                        trgMovimento.Text = LocMovimento(13, trgMovimento.RowIndex)
                        trgMovimento.Refresh(0)
                        Exit Sub
                    End If
                End If
            End If

            ' An empty or zero column 16 copies the work location fields 20 and 21 from the row
            ' above. Only a refresh follows, with no assignment to the cell text.
            If trgMovimento.ColumnIndex = 16 Then
                ' Lancamento
                If Val(trgMovimento.ColumnText(16)) = 0 Or Trim(trgMovimento.ColumnText(16)) = "" Then
                    If trgMovimento.RowIndex > 1 Then
                        LocMovimento(20, trgMovimento.RowIndex) = LocMovimento(20, trgMovimento.RowIndex - 1)
                        LocMovimento(21, trgMovimento.RowIndex) = LocMovimento(21, trgMovimento.RowIndex - 1)
                        trgMovimento.Refresh(0)
                        Exit Sub
                    End If
                End If
            End If

            ' Final navigation rules. Column 8 redirects to 7 and column 17 to 16, because those
            ' cells are filled by the lookups on 7 and 16. Columns 9 to 11 need a valid field 4
            ' date, and columns 12 to 15 repeat the key check from the top.
            If trgMovimento.ColumnIndex = 8 Then
                trgMovimento.ColumnIndex = 7
            ElseIf trgMovimento.ColumnIndex = 9 Then
                If Not IsDate6(LocMovimento(4, trgMovimento.RowIndex)) Then

                    If optMatricula.Value Then
                        trgMovimento.ColumnIndex = 4
                    Else
                        trgMovimento.ColumnIndex = 1
                    End If
                    Exit Sub
                End If
            ElseIf trgMovimento.ColumnIndex = 10 Or trgMovimento.ColumnIndex = 11 Then
                If Not IsDate6(LocMovimento(4, trgMovimento.RowIndex)) Then
                    If optMatricula.Value Then
                        trgMovimento.ColumnIndex = 4
                    Else
                        trgMovimento.ColumnIndex = 1
                    End If
                    Exit Sub
                End If
            ElseIf trgMovimento.ColumnIndex = 12 Or trgMovimento.ColumnIndex = 13 Or trgMovimento.ColumnIndex = 14 Or trgMovimento.ColumnIndex = 15 Then
                If optMatricula.Value Then
                    If LocMovimento(17, trgMovimento.RowIndex) = "" Or Val(LocMovimento(17, trgMovimento.RowIndex)) = 0 Then
                        trgMovimento.ColumnIndex = 4
                        Exit Sub
                    ElseIf Not IsDate6(LocMovimento(4, trgMovimento.RowIndex)) Then
                        trgMovimento.ColumnIndex = 4
                        Exit Sub
                    End If
                Else
                    If LocMovimento(1, trgMovimento.RowIndex) = "" Or Val(LocMovimento(1, trgMovimento.RowIndex)) = 0 Then
                        trgMovimento.ColumnIndex = 1
                        Exit Sub
                    End If
                End If
            ElseIf trgMovimento.ColumnIndex = 17 Then
                trgMovimento.ColumnIndex = 16
            Else
                ' This branch does not exit between checks, so when both fail the later assignment
                ' wins: empty field 17 together with a missing date ends on column 4, not column
                ' 5.
                If optMatricula.Value Then

                    If LocMovimento(17, trgMovimento.RowIndex) = "" Or Val(LocMovimento(17, trgMovimento.RowIndex)) = 0 Then
                        trgMovimento.ColumnIndex = 5
                    End If

                    If Not IsDate6(LocMovimento(4, trgMovimento.RowIndex)) Then
                        trgMovimento.ColumnIndex = 4
                    End If
                Else
                    If LocMovimento(1, trgMovimento.RowIndex) = "" Or Val(LocMovimento(1, trgMovimento.RowIndex)) = 0 Then
                        trgMovimento.ColumnIndex = 1
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors are passed to `supTrataErro` as the VB Err object, not the caught exception.
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgMovimento_ButtonClick()

        Try

            ' Verifica se a base e SQLAnywhere
            If glbPlataforma = 1 Then
                ' Exactly one of the two connection globals is filled for the platform in use, and
                ' the other is blanked, so a value left over from the other platform is not kept.
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            With trgMovimento
                Select Case .ColumnIndex

                    ' The selection globals are reset before the lookup, so values left from an
                    ' earlier search cannot look like a new choice.
                    Case 1  ' CdMatricula=vazio,cdliquidacao
                        glbCdMatricula = ""
                        glbSqContrato = 0
                        GlbDarExitSub = ""
                        glbnmFuncionario = ""
                        Call Objeto_cmdBotaoConsultaMatricula(Me.Form, 0, "Grid")
                        glbItemSelect = glbCdMatricula

                        ' Caso contrario não faz nada
                        If glbItemSelect <> "" Then
                            'Buscar informações do funcionario no BANCO, onde conenctado na rotina da rotina
                            Dim locRescisao As String
                            ' A non-empty rescission date stops the entry with a warning, and
                            ' nothing is written to the row.
                            locRescisao = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "dtRescisao")
                            If locRescisao <> "" Then
                                supSMsgBox("Funcionário demitido!", vbExclamation)
                                trgMovimento.Refresh(0)
                                Exit Sub
                            End If
                        End If
                        ' `LoccdMatricula` is set even when nothing was chosen; in that case
                        ' Val("") makes it 0.
                        LoccdMatricula = Val(glbCdMatricula)
                        ' The registration is stored masked: "1234567" becomes "123456-7".
                        ' SendKeys then types the contract followed by TAB, which fills and leaves
                        ' the next cell.
                        If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                            trgMovimento.Text = Format6(glbCdMatricula, "######-#", 0, 0)
                            LocMovimento(1, trgMovimento.RowIndex) = Format6(glbCdMatricula, "######-#", 0, 0)
                            LocMovimento(2, trgMovimento.RowIndex) = glbSqContrato
                            LocMovimento(3, trgMovimento.RowIndex) = glbnmFuncionario
                            SendKeys(glbSqContrato & "{TAB}", False)
                            trgMovimento.Refresh(0)
                            glbItemSelect = Null6
                        End If

                    Case 2  ' Contrato
                        ' Removes the hyphen by joining everything before the last two characters
                        ' with the last one: "123456-7" (length 8) gives "123456" & "7". The
                        ' hyphen is assumed to be the second-to-last character.
                        If InStr(LocMovimento(1, trgMovimento.RowIndex), "-") <> 0 Then
                            glbCdMatricula = Mid(LocMovimento(1, trgMovimento.RowIndex), 1, Len6(LocMovimento(1, trgMovimento.RowIndex)) - 2) & Mid(LocMovimento(1, trgMovimento.RowIndex), Len6(LocMovimento(1, trgMovimento.RowIndex)), 1)
                        Else
                            glbCdMatricula = LocMovimento(1, trgMovimento.RowIndex)
                        End If
                        glbSqContrato = 0
                        GlbDarExitSub = ""
                        ' An empty `GlbDarExitSub` after this call is what counts as a completed
                        ' selection. Only then is the contract written into field 2 and the cell.
                        Call Objeto_Relacionar_Contratos_Da_Matrícula(Me.Form)
                        LoccdMatricula = Val(glbCdMatricula)
                        glbItemSelect = glbCdMatricula

                        ' Caso contrario não faz nada
                        If GlbDarExitSub = "" Then
                            LocMovimento(2, trgMovimento.RowIndex) = glbSqContrato
                            trgMovimento.Text = glbSqContrato
                            trgMovimento.Refresh(0)
                            glbItemSelect = ""
                        End If

                    Case 7  ' CdMunicipio=local de deslocamento
                        glbParametro = ""
                        glbParametro1 = ""
                        ' The order of the three `supRetiraRetorno` calls decides the targets:
                        ' fields 7, then 10, then 8, while field 9 takes `glbItemSelect`.
                        ' Reordering them would store values in the wrong fields.
                        Call ConsultaTabela("Municipio", "")

                        ' Caso contrario não faz nada
                        If glbItemSelect <> "" Then
                            LocMovimento(7, .RowIndex) = supRetiraRetorno()
                            LocMovimento(10, .RowIndex) = supRetiraRetorno()
                            LocMovimento(8, .RowIndex) = supRetiraRetorno()
                            LocMovimento(9, .RowIndex) = glbItemSelect
                            trgMovimento.Text = LocMovimento(7, trgMovimento.RowIndex)
                            trgMovimento.Refresh(0)
                            SendKeys("{TAB}", False)
                            glbItemSelect = ""
                        End If

                    ' Columns 12 and 14 open the legal-document list, optionally filtered by the
                    ' year in field 14. Val both ignores a zero or blank year and keeps the filter
                    ' numeric.
                    Case 12, 14  'documento legal    ' cddocumentolegal,nrDocumentoLegal
                        If Not locUtilizaAtoLegal Then
                            Exit Sub
                        End If


                        ' These four strings configure the dialog's columns, headers, returned
                        ' fields and widths; the headers and widths match the five displayed
                        ' fields one for one.
                        glbCampo = "[DtAnoDocumentoLegal]@[NrDocumentoLegal][DsDocumentoLegal][DtEmissao][DtPublicacao]"
                        glbNomeColunas = "[Ano][Número][Fundamentação][Dt.Emissao] [Dt.Publicacao]"  'DtAnoDocumentoLegal Numero    DsDocumentoLegal    DtEmissao    DtPublicacao'
                        glbRetorno = "DtAnoDocumentoLegal NrDocumentoLegal DtEmissao DtPublicacao"
                        glbTamanhoColunas = "6 15 50 10 10"

                        glbSQL = "SELECT DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal, CdTipoDocumentoLegal, DtEmissao, DtPublicacao"
                        glbSQL = glbSQL & " from DocumentoLegal "
                        If Val(LocMovimento(14, .RowIndex)) > 0 Then
                            glbSQL = glbSQL & " where dtAnoDocumentoLegal = " & Val(LocMovimento(14, .RowIndex))
                        End If
                        glbSQL = glbSQL & " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
                        Call supConsultaTabela("", Nothing)

                    ' Column 13 filters by document number with LIKE. Quotes inside the number are
                    ' doubled by `supDuplicaAspas`, and double quotes delimit the text. The filter
                    ' applies only when Val of field 13 is positive, so a number that does not
                    ' start with digits lists every document.
                    Case 13  'documento legal    ' cddocumentolegal,nrDocumentoLegal
                        If Not locUtilizaAtoLegal Then
                            Exit Sub
                        End If

                        glbCampo = "@[DtAnoDocumentoLegal]@[NrDocumentoLegal][DsDocumentoLegal][DtEmissao][DtPublicacao]"
                        glbNomeColunas = "[Ano][Número][Fundamentação][DtEmissao] [DtPublicacao]"  'DtAnoDocumentoLegal Numero    DsDocumentoLegal    DtEmissao    DtPublicacao'
                        glbRetorno = "DtAnoDocumentoLegal NrDocumentoLegal DtEmissao DtPublicacao"
                        glbTamanhoColunas = "6 15 50 10 10"

                        glbSQL = "Select DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal, CdTipoDocumentoLegal, DtEmissao, DtPublicacao"
                        glbSQL = glbSQL & " from DocumentoLegal "
                        If Val(LocMovimento(13, .RowIndex)) > 0 Then
                            glbSQL = glbSQL & " WHERE NrDocumentoLegal LIKE """ & supDuplicaAspas(LocMovimento(13, .RowIndex)) & """"
                        End If
                        glbSQL = glbSQL & " ORDER BY DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
                        Call supConsultaTabela("", Nothing)

                    ' Lists locations with their lotação codes, limited to the main organogram.
                    ' The join keeps the part of the lotação code before the first '.' of the
                    ' organogram mask: with the '.' at position 3, the first 2 characters are
                    ' compared.
                    Case 16
                        'Local de trabalho
                        glbCampo = "@[CDLOCAL]@[LOCAL][CDLOTACAO][DSLOTACAO]"
                        glbNomeColunas = "[Local][Descrição][Cód.Lotação][Descrição lotação]"
                        glbRetorno = "CDLOCAL LOCAL CDLOTACAO DSLOTACAO"
                        glbTamanhoColunas = "6 30 15 30"

                        glbSQL = "SELECT A.CDLOCAL CDLOCAL, A.DSLOCAL LOCAL, B.CDLOTACAO CDLOTACAO, B.NMLOTACAO DSLOTACAO"
                        glbSQL = glbSQL & " FROM LOCAL A"
                        glbSQL = glbSQL & " INNER JOIN LOTACAO B ON (B.CDLOCAL = A.CDLOCAL)"
                        glbSQL = glbSQL & " INNER JOIN ORGANOGRAMA D ON (D.CDORGANOGRAMA = B.CDORGANOGRAMA)"
                        glbSQL = glbSQL & " INNER JOIN TCPAUNIDADEORCAMENTARIA C ON (C.CDLOTACAO = substring(B.CDLOTACAO,1,charindex ('.',D.DSMASCARA)-1))"
                        glbSQL = glbSQL & " Where D.cdOrganograma = " & glbcdOrganogramaPrincipal
                        glbSQL = glbSQL & " ORDER BY CDLOCAL"
                        Call supConsultaTabela("", Nothing)

                End Select

            End With


            ' This second pass reads the results of the dialogs opened in the first pass. Columns
            ' 1, 2 and 7 already handled their results above, so they match no case here.
            With trgMovimento
                Select Case .ColumnIndex
                    Case 12, 13, 14
                        If Not locUtilizaAtoLegal Then
                            Exit Sub
                        End If

                        ' The values come back as year into field 14 and number into field 13. The
                        ' third value is held briefly in `glbSQL`, and field 18 takes it if it is
                        ' a date, otherwise `glbItemSelect`.
                        If glbItemSelect <> "" Then
                            LocMovimento(14, trgMovimento.RowIndex) = supRetiraRetorno()
                            LocMovimento(13, trgMovimento.RowIndex) = supRetiraRetorno()
                            glbSQL = supRetiraRetorno()
                            If IsDate6(glbSQL) Then
                                LocMovimento(18, trgMovimento.RowIndex) = glbSQL
                            Else
                                LocMovimento(18, trgMovimento.RowIndex) = glbItemSelect
                            End If
                            trgMovimento.Text = LocMovimento(13, trgMovimento.RowIndex)
                            trgMovimento.Refresh(0)
                            ' The act's date must not be later than the start of the period in
                            ' field 11. If it is, the user is warned and `supVoltaCampo` sends
                            ' focus back to the cell.
                            If IsDate6(LocMovimento(18, trgMovimento.RowIndex)) Then
                                'data ato legal deve ser menor ou igual a data inicio da diaria
                                If CDate6(LocMovimento(18, trgMovimento.RowIndex)) > CDate6(LocMovimento(11, trgMovimento.RowIndex)) Then
                                    supSMsgBox("Data do Ato deve ser menor ou igual a data de início da diária.", vbExclamation)
                                    supVoltaCampo(trgMovimento)
                                    Exit Sub
                                End If
                            End If
                        End If
                    ' The work location lookup returns the location code into field 20 and the
                    ' lotação into field 21, in that call order.
                    Case 16
                        If glbItemSelect <> "" Then
                            LocMovimento(20, trgMovimento.RowIndex) = supRetiraRetorno()
                            LocMovimento(21, trgMovimento.RowIndex) = supRetiraRetorno()
                            trgMovimento.Text = LocMovimento(20, trgMovimento.RowIndex)
                            trgMovimento.Refresh(0)
                        End If
                End Select
            End With

        Catch ex As Exception
            ' Errors, including date conversions on empty fields, end in `supTrataErro`.
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

End Class

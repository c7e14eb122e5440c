' Handles events for the trgMovimento grid, whose rows are the LocMovimento array. Fetch maps each
' grid column to a field of the row. ButtonClick opens a lookup for the current column: it clears
' or sets shared globals (glbCdMatricula, glbSQL, glbItemSelect and others), calls the lookup,
' then reads back what it left there. Edits, inserts and deletes go through the supTG helpers and
' IncluiNovaLinha/excluilinha. After that, AtualizaSaldo runs when optMatricula is set and
' AtualizaTotal runs when it is not.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrLiquidoParcelamento
    Inherits SULibrary.SUControlador

#Region "Declarações"
#End Region

#Region "Controles"
#End Region

#Region "Eventos"
    Public Sub trgMovimento_ButtonClick()

        Try

            ' When optValor is set with chkGera or chkSubstitui checked, every column's button is
            ' ignored. KeyPress applies the same condition but only blocks column 1.
            If optValor.Value And (chkGera.Value Or chkSubstitui.Value) Then
                Exit Sub
            End If

            ' Rows with campo11 "S" or campo14 "Mov" are locked against any lookup.
            If LocMovimento(trgMovimento.RowIndex).campo11 = "S" Or _
               LocMovimento(trgMovimento.RowIndex).campo14 = "Mov" Then
                Exit Sub
            End If

            Select Case trgMovimento.ColumnIndex
                Case 1
                    ' Globals are cleared first so that a cancelled lookup leaves glbCdMatricula
                    ' empty and the cell is left unchanged.
                    glbCdMatricula = ""
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    glbnmFuncionario = ""
                    Objeto_cmdBotaoConsultaMatricula(Form, 0, "Grid")
                    If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                        trgMovimento.Text = glbCdMatricula
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    End If

                Case 2
                    If InStr(LocMovimento(trgMovimento.RowIndex).campo1, "-") Then
                        ' Removes the character just before the last one, so "1234-5" becomes
                        ' "12345". The hyphen is expected to sit in that position; InStr only
                        ' checks that it appears somewhere.
                        glbCdMatricula = Mid(LocMovimento(trgMovimento.RowIndex).campo1, 1, VB6Methods.Len6(LocMovimento(trgMovimento.RowIndex).campo1) - 2) & Mid(LocMovimento(trgMovimento.RowIndex).campo1, VB6Methods.Len6(LocMovimento(trgMovimento.RowIndex).campo1), 1)
                    Else
                        glbCdMatricula = LocMovimento(trgMovimento.RowIndex).campo1
                    End If
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    ' The lookup reads glbCdMatricula and glbSqContrato. A non-empty GlbDarExitSub
                    ' afterwards means nothing should be written to the cell.
                    Objeto_Relacionar_Contratos_Da_Matrícula(Form)
                    If GlbDarExitSub = "" Then
                        supTGItemSelect(trgMovimento)
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

                Case 3
                    If InStr(LocMovimento(trgMovimento.RowIndex).campo1, "-") Then
                        ' Uses the same hyphen stripping as column 2. A non-numeric result makes
                        ' CInt throw, and the Catch below reports it.
                        LoccdMatricula = CInt(Mid(LocMovimento(trgMovimento.RowIndex).campo1, 1, VB6Methods.Len6(LocMovimento(trgMovimento.RowIndex).campo1) - 2) & Mid(LocMovimento(trgMovimento.RowIndex).campo1, VB6Methods.Len6(LocMovimento(trgMovimento.RowIndex).campo1), 1))
                    Else
                        LoccdMatricula = CInt(LocMovimento(trgMovimento.RowIndex).campo1)
                    End If

                    ' The filter combines this row's campo1 and campo2 (the contract sequence). If
                    ' dsLiquido holds no "1", glbParametro keeps whatever value it already had
                    ' when ConsultaTabela runs.
                    If InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then
                        glbParametro = " cdMatricula = " & LoccdMatricula & " AND  " & _
                            "SqContrato = " & CInt(LocMovimento(trgMovimento.RowIndex).campo2) & " and tpPensao = 1"
                    End If
                    ConsultaTabela("Beneficiario", "")
                    If glbItemSelect <> "" Then
                        supTGItemSelect(trgMovimento)
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

                Case 6
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Critério de Parcelamento do Líquido"
                    glbNomeTabela = "LiquidoCriterio"
                    glbCampo = "[cdCriterio] [tpCriterio]"
                    glbNomeColunas = "[Critério] [Tipo]"
                    glbRetorno = "cdCriterio"
                    glbSQL = "Select * from LiquidoCriterio "
                    ' Builds the first day of the reference period by prefixing "01/" to mskDtRef.
                    ' It is formatted as mm/dd/yyyy between # delimiters, the Access/Jet date
                    ' literal syntax.
                    glbSQL = glbSQL & " where LiquidoCriterio.dtCompetencia = #" & VB6Methods.Format6("01" & "/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    ' The parenthesis opened here is closed at the start of the ORDER BY text
                    ' below.
                    glbSQL = glbSQL & " and (LiquidoCriterio.tpCalculo = " & locTipoCalculo
                    glbSQL = glbSQL & " and LiquidoCriterio.sqHabilitacao = " & CInt(cboSqHabilitacao.Text)
                    glbSQL = glbSQL & ") order by LiquidoCriterio.DtCompetencia, LiquidoCriterio.tpCalculo, LiquidoCriterio.sqHabilitacao, LiquidoCriterio.cdCriterio"

                    ' One width for each of the two fields listed in glbCampo.
                    glbTamanhoColunas = "7 4"
                    supConsultaTabela("", Nothing)
                    If glbItemSelect <> "" Then
                        supTGItemSelect(trgMovimento)
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

                Case 10
                    ' With no start date on the row, the calendar opens on the first day of the
                    ' reference period, this time in dd/mm/yyyy.
                    If LocMovimento(trgMovimento.RowIndex).campo9 = "" Then
                        glbdtCalendario = VB6Methods.Format6("01" & "/" & mskDtRef.FormattedText, "dd/mm/yyyy", 0, 0)
                    Else
                        glbdtCalendario = LocMovimento(trgMovimento.RowIndex).campo9
                    End If

                    ' The calendar is placed near the clicked cell only in the desktop
                    ' environment.
                    If supAmbienteDesktop() Then
                        glbTopCalendario = CInt(CObj(Form).Top + CObj(trgMovimento).CellRectTop - 500)
                        glbLeftCalendario = CInt(CObj(Form).Left + CObj(trgMovimento).CellRectLeft - CObj(trgMovimento).CellRectWidth)
                    End If

                    GPForms.frmCalendario.Show(1, Nothing)

                    ' The value read back after the calendar form returns is stored only if it
                    ' parses as a date, so a cancelled or empty pick keeps campo9.
                    If VB6Methods.IsDate6(glbdtCalendario) Then
                        LocMovimento(trgMovimento.RowIndex).campo9 = glbdtCalendario
                    End If

                Case 4

                Case 5
            End Select

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgMovimento_ColumnChange()

        Try

            If trgMovimento.ColumnIndex = 2 Then
                ' Leaving column 2 empty defaults the contract sequence to "1". Column 3's lookup
                ' converts this value with CInt.
                If LocMovimento(trgMovimento.RowIndex).campo2 = "" Then
                    LocMovimento(trgMovimento.RowIndex).campo2 = "1"
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                End If
            End If

            Select Case trgMovimento.ColumnIndex
                Case 7 'Valor
                    ' A blank value cell gets a default. Matricula mode gets "0". Otherwise it
                    ' takes txtValor when that is positive, else "0". The default is written to
                    ' campo10, which Fetch shows in column 11, and is also put in the current
                    ' cell.
                    If trgMovimento.Text = "" Then
                        If optMatricula.Value Then
                            LocMovimento(trgMovimento.RowIndex).campo10 = "0"
                        Else
                            If txtValor.Text <> "" And Val(txtValor.Text) > 0 Then
                                LocMovimento(trgMovimento.RowIndex).campo10 = txtValor.Text
                            Else
                                LocMovimento(trgMovimento.RowIndex).campo10 = "0"
                            End If
                        End If

                        trgMovimento.Text = LocMovimento(trgMovimento.RowIndex).campo10

                        ' Rebinding the recordset before Refresh makes the grid fetch the row
                        ' again.
                        trgMovimento.Recordset = snpMovimento
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    End If
            End Select

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgMovimento_EnterEdit()

        Dim Flat As Boolean

        Try

            Flat = LocMovimento(trgMovimento.RowIndex).campo11 = "S" Or _
                   LocMovimento(trgMovimento.RowIndex).campo11 = "Mov"

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 3 shows campo12, and columns 4 to 12 show campo3 to campo11, one field behind the
    ''' column number. Any other column leaves Value unchanged.
    ''' </summary>
    Sub trgMovimento_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimento.Fetch

        Try

            Select Case col

                Case 1
                    Value = LocMovimento(Row).campo1

                Case 2
                    Value = LocMovimento(Row).campo2

                Case 3
                    Value = LocMovimento(Row).campo12

                Case 4
                    Value = LocMovimento(Row).campo3

                Case 5
                    Value = LocMovimento(Row).campo4

                Case 6
                    Value = Trim(LocMovimento(Row).campo5)

                Case 7
                    Value = LocMovimento(Row).campo6

                Case 8
                    Value = LocMovimento(Row).campo7

                Case 9
                    Value = LocMovimento(Row).campo8

                Case 10 'Data Inicial
                    Value = LocMovimento(Row).campo9

                Case 11
                    Value = LocMovimento(Row).campo10

                Case 12
                    Value = LocMovimento(Row).campo11
            End Select

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub trgMovimento_Enter()

        Try

            ' In matricula mode column 1 is skipped by moving entry straight to column 4.
            If trgMovimento.ColumnIndex = 1 And optMatricula.Value Then
                trgMovimento.ColumnIndex = 4
            End If

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub trgMovimento_RowInsert(ByVal Row As Integer)

        Try

            IncluiNovaLinha()

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub trgMovimento_RowDelete(ByVal Row As Integer)

        Try

            excluilinha()

            ' Each deletion recomputes the balance in matricula mode or the total in value mode,
            ' never both.
            If optMatricula.Value Then
                AtualizaSaldo()
            End If

            If optMatricula.Value = False Then
                AtualizaTotal()
            End If

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)

        Try

            If optValor.Value And (chkGera.Value Or chkSubstitui.Value) Then
                If trgMovimento.ColumnIndex = 1 Then
                    KeyAscii = 0
                    Exit Sub
                End If
            End If

            ' An upper bound of 0 means no data rows, so the key goes through with no lock check.
            If UBound(LocMovimento) = 0 Then
                Exit Sub
            End If

            ' Setting KeyAscii to 0 swallows the key, keeping rows with campo14 "S" or "Mov"
            ' read-only.
            If LocMovimento(trgMovimento.RowIndex).campo14 = "S" Or _
               LocMovimento(trgMovimento.RowIndex).campo14 = "Mov" Then
                KeyAscii = 0
            Else
                Call supTGKeyPress(trgMovimento, KeyAscii)
            End If

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgMovimento_Leave()

    End Sub

    Public Sub trgMovimento_rowChange() Handles trgMovimento.RowChange

        Try

            ' With no data rows there is nothing to commit.
            If VB6ArrayMethods.UBound6(LocMovimento, 1) = 0 Then
                Exit Sub
            End If

            ' Rows with campo11 "S" or "N" are not committed.
            If LocMovimento(trgMovimento.RowIndex).campo11 = "S" Or _
                LocMovimento(trgMovimento.RowIndex).campo11 = "N" Then
                Exit Sub
            End If

            ' In matricula mode a row without campo6 is not committed yet.
            If optMatricula.Value Then
                If LocMovimento(trgMovimento.RowIndex).campo6 = "" Then
                    Exit Sub
                End If
            End If

            supTGRowChange(trgMovimento)

            ' The total is recomputed only in value mode, after supTGRowChange has committed the
            ' row.
            If optMatricula.Value = False Then
                AtualizaTotal()
            End If

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

End Class

' Drives a data-entry screen that switches between an employee mode (optMatricula) and a
' payment-date mode (optDiaria), and each mode shows its own frame and its own set of trgMovimento
' columns. The option click handlers set up the columns and then call Limpa_form, which clears and
' unlocks every input and resets LocMovimento. ReabreArquivo then loads or seeds rows and locks
' the selection inputs until Limpa_form runs again. The grid row count is kept equal to the upper
' bound of LocMovimento's second dimension, and this code writes rows from index 1. Work tables
' named by locNomeTabela and LocNomeTabela2 are created and dropped here, and report helpers print
' lotação level names and per-level verba totals.
Imports SULibrary.SUEnumeradores
Imports SULibrary.SUFuncoes
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary
Imports SUControls

Partial Public Class clrTORSATECCadastramentoDiaria
    Inherits SUControlador
    ''' <summary>
    ''' First dimension (0 to 21) holds the fields of one entry and the second dimension holds one
    ''' entry per grid row, because ReDim Preserve can only grow the last dimension.
    ''' </summary>
    Private LocMovimento As Object(,)


    ''' <summary>
    ''' Declared WithEvents so this controller can react to events raised by these screen controls.
    ''' </summary>
    Public WithEvents optDiaria As ISUOptionButton
    Public WithEvents txtValor As ISUMask
    Public WithEvents txtIntervaloDe As ISUMask
    Public WithEvents txtIntervaloAte As ISUMask
    Public WithEvents txtValorDe As ISUMask
    Public WithEvents txtValorAte As ISUMask

    ''' <summary>
    ''' Prints levels 1 to parNivel, indenting each name by as many spaces as its stored Nivel (a
    ''' level-3 entry named X prints as three spaces then X), then a blank line; glbSQL is reused as
    ''' the line buffer, so any SQL held there is overwritten.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim Idx As Short
        For Idx = 1 To parNivel
            glbSQL = VB6Methods.String6(locTabNiveis(Idx).Nivel, " ") + locTabNiveis(Idx).nome
            supImprimeLinha(glbSQL, "<N>")
        Next
        supImprimeLinha("", "")
    End Sub
    ''' <summary>
    ''' Does nothing when Nivel is deeper than the configured totalization level; otherwise flags a
    ''' page break and a header, then prints one line per verba whose campo1 is positive, with the
    ''' lotação name only on the first printed line.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim Cont As Short
        Dim lacoLotacao As New VB6FixedString(43)
        Dim Linha As String
        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then
        Else
            ' Asks for a page break when the current break record's level is at or above the
            ' configured jump level, unless a page break has just happened.
            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If

            locImprimeCabecalho = True
            lacoLotacao.Value = locTabNiveis(Nivel).nome
            ' Verba codes run from 1 to the upper bound of ArrayValorVerbas' second dimension, so
            ' index 0 is never printed.
            For Cont = 1 To VB6ArrayMethods.UBound6(ArrayValorVerbas, 2)
                If ArrayValorVerbas(Nivel, Cont).campo1 > 0 Or ArrayValorVerbas(Nivel, Cont).campo2 > 0 Or ArrayValorVerbas(Nivel, Cont).campo3 > 0 Or ArrayValorVerbas(Nivel, Cont).campo4 > 0 Then
                    ' While the lotação name has not yet been printed (the field is not all
                    ' blanks), a blank separator line is emitted before the verba.
                    If lacoLotacao.Value <> Space(43) Then
                        Linha = ""
                        supImprimeLinha(Linha, "")
                    End If
                    If ArrayValorVerbas(Nivel, Cont).campo1 > 0 Then
                        If ArrayValorVerbas(Nivel, Cont).campo2 = 0 And ArrayValorVerbas(Nivel, Cont).campo3 = 0 And ArrayValorVerbas(Nivel, Cont).campo4 = 0 Then
                            ' Layout is the 43-character name field, a 4-digit code (Cont 7 gives
                            ' 0007), a dash, the description padded to 21 characters, then campo1
                            ' formatted with thousands separators and right-aligned to 16
                            ' characters, 30 blanks, and campo5 in the same format.
                            Linha = lacoLotacao.Value & VB6Methods.Format6(Cont, "0000", 0, 0) & "-" & ArrayDescricaoVerbas(Cont).Value & Space(21 - VB6Methods.Len6(ArrayDescricaoVerbas(Cont).Value)) & "    " & VB6Methods.Format6(VB6Methods.Format6(ArrayValorVerbas(Nivel, Cont).campo1, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "     " & Space(25) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorVerbas(Nivel, Cont).campo5, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0)
                            supImprimeLinha(Linha, "")
                        Else
                            ' When any of campo2 to campo4 is nonzero, only campo1 is printed on
                            ' this line and the campo5 column is left out.
                            Linha = lacoLotacao.Value & VB6Methods.Format6(Cont, "0000", 0, 0) & "-" & ArrayDescricaoVerbas(Cont).Value & Space(21 - VB6Methods.Len6(ArrayDescricaoVerbas(Cont).Value)) & "    " & VB6Methods.Format6(VB6Methods.Format6(ArrayValorVerbas(Nivel, Cont).campo1, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "     "
                            supImprimeLinha(Linha, "")
                        End If
                        ' Blanking the name makes later lines of the same level start with spaces,
                        ' so the lotação appears only once per level.
                        lacoLotacao.Value = Space(43)
                    End If
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Appends one entry to LocMovimento, syncs the grid row count to the new upper bound and seeds
    ''' the key fields of that entry from the current selection inputs.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve LocMovimento(21, VB6ArrayMethods.UBound6(LocMovimento, 2) + 1)
        trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 2)
        ' Employee mode stores the matricula without its hyphen in slot 1 and the contract in slot
        ' 2; date mode stores only the payment date, in slot 4.
        If optMatricula.Value Then
            LocMovimento(1, VB6ArrayMethods.UBound6(LocMovimento, 2)) = TxtMatriculaSemHifen(txtCdMatricula.Text)
            LocMovimento(2, VB6ArrayMethods.UBound6(LocMovimento, 2)) = mskSqContrato.Text
        Else
            LocMovimento(4, VB6ArrayMethods.UBound6(LocMovimento, 2)) = mskdtPagamento.Text
        End If
        ' Lets pending UI messages run so the grid's new row count takes effect before the
        ' refresh.
        VB6Methods.DoEvents6()
        trgMovimento.Refresh(0)
    End Sub
    ''' <summary>
    ''' Drops the character before the last one, for example 12345-6 becomes 12345 plus 6, giving
    ''' 123456; the hyphen test reads txtCdMatricula.Text rather than the argument, and the only
    ''' caller here passes that same text.
    ''' </summary>
    Private Function TxtMatriculaSemHifen(ByVal txtMatricula As String) As String
        If InStr(txtCdMatricula.Text, "-") Then
            TxtMatriculaSemHifen = Mid(txtMatricula, 1, VB6Methods.Len6(txtMatricula) - 2) & Mid(txtMatricula, VB6Methods.Len6(txtMatricula), 1)
        Else
            TxtMatriculaSemHifen = txtMatricula
        End If
    End Function
    ''' <summary>
    ''' A nonzero ZeraNivel blanks the level entry; zero fills it from the current snpControleQuebra
    ''' record, with the code formatted by LocMascara and joined to the name by a dash.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        'Variaveis utilizadas para zerar os valores de uma determinada lotacao ao sair fora da mesma
        If ZeraNivel Then
            Me.locTabNiveis(Nivel).Nivel = 0
            Me.locTabNiveis(Nivel).cdLotacao = ""
            Me.locTabNiveis(Nivel).nome = ""
        Else
            Me.locTabNiveis(Nivel).Nivel = Nivel
            Me.locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            Me.locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara.Value) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        ' Level 0 only has its name entry updated; its verba totals are left untouched.
        If Nivel = 0 Then Exit Sub
        Dim i As Short
        ' Resets verba slots 1 to 9999 of this level; the string "0" is converted to each field's
        ' type on assignment.
        For i = 1 To 9999
            ArrayValorVerbas(Nivel, i).campo1 = "0"
            ArrayValorVerbas(Nivel, i).campo2 = "0"
            ArrayValorVerbas(Nivel, i).campo3 = "0"
            ArrayValorVerbas(Nivel, i).campo4 = "0"
            ArrayValorVerbas(Nivel, i).campo5 = "0"
        Next
    End Sub
    ''' <summary>
    ''' Sets locMotivo from the first InstalacaoGeral row, and to 0 when the query cannot be opened,
    ''' returns no rows or the column is null.
    ''' </summary>
    Private Sub LerMotivoEvolucaoSalarial()
        glbSQL = "Select * from InstalacaoGeral"
        Dim snpMovimento As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpMovimento) Then
            locMotivo = 0
            Exit Sub
        End If
        If snpMovimento.EOF Then
            locMotivo = 0
        Else
            If IsNull(snpMovimento("cdMotivoEvolucaoFaixa").Value) Then
                locMotivo = 0
            Else
                locMotivo = snpMovimento("cdMotivoEvolucaoFaixa").Value
            End If
        End If
        snpMovimento.Close()
    End Sub
    ''' <summary>
    ''' Returns the screen to its selectable state: unlocks the inputs, shows the frame for the
    ''' active mode, clears every field, empties LocMovimento and the grid, and enables only
    ''' printing and selection.
    ''' </summary>
    Private Sub Limpa_form()
        txtValor.Enabled = True
        mskDtInicio.Enabled = True
        mskDtFim.Enabled = True
        LocMantemFormAberto = False
        locCancelaProcesso = 0

        If optMatricula.Value = True Then
            FraMatricula.Visible = True
            fraDados.Visible = False
            txtValor.Visible = False
            trgMovimento.Visible = True
            trgDataControl.Visible = False
        ElseIf optDiaria.Value Then
            FraMatricula.Visible = False
            fraDados.Visible = True
            txtValor.Visible = True
            trgMovimento.ColumnStyle(1) = 34
            trgMovimento.ColumnStyle(2) = 34
            trgMovimento.Visible = True
            trgDataControl.Visible = False
        End If

        Me.sbbButtonBar.Buttons("Grava").Enabled = False
        Me.sbbButtonBar.Buttons("Exclui").Enabled = False
        Me.sbbButtonBar.Buttons("Imprime").Enabled = True
        Me.sbbButtonBar.Buttons("Seleciona").Enabled = True

        optMatricula.Enabled = True
        optDiaria.Enabled = True
        mskdtPagamento.Enabled = True
        mskdtPagamento.Clear()
        mskDtInicio.Clear()
        mskDtFim.Clear()
        txtValor.Clear()
        mskDtpagamento2.Clear()
        mskDtInicioDe.Clear()
        mskDtFimAte.Clear()
        txtIntervaloDe.Clear()
        txtIntervaloAte.Clear()
        txtValorDe.Clear()
        txtValorAte.Clear()
        Me.txtValorDe.Enabled = True
        Me.txtValorAte.Enabled = True
        mskDtInicio.Clear()
        mskDtFim.Clear()
        mskDtInicio.Enabled = True
        mskDtFim.Enabled = True
        ' Leaves a single unused entry at index 0, so the upper bound, and with it the grid row
        ' count, is 0.
        ReDim LocMovimento(0 To 21, 0 To 0)
        trgMovimento.Rows = 0
        trgMovimento.Refresh(0)
        ' From here to the end of the method errors are ignored, so closing a snpMovimento that is
        ' not open does not abort the reset.
        On Error Resume Next
        snpMovimento.Close()

        If optMatricula.Value = True Then

            ' When both employee fields are still enabled, the previous selection is cleared and
            ' focus goes to the name; after ReabreArquivo has locked them, they are only
            ' re-enabled and keep their values, with focus on the matricula.
            If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                supVoltaCampo(txtCdMatricula)
            End If
        End If
        ' Focus moves to the payment date only in date mode and only while the print panel is
        ' hidden.
        If pnlImprime.Visible = True Then
        Else
            If optDiaria.Value Then
                supVoltaCampo(mskdtPagamento)
            End If
        End If
        glbCdAtivo = 0
    End Sub
    Public Sub mskdtPagamento_Leave()
        Try
            If Me.Form.ActiveControl6 Is optMatricula Then
            Else
                Select Case True

                    Case Me.Form.ActiveControl6 Is optDiaria


                End Select
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Switches to employee mode: the pointer shows the hourglass (11) while working, and on
    ''' desktop the matricula frame is moved onto the data frame's position so both modes use the
    ''' same spot.
    ''' </summary>
    Public Sub optMatricula_Click()
        Try
            VB6Methods.Screen6.MousePointer = 11
            Me.sbbButtonBar.Buttons("Seleciona").Enabled = True
            If supAmbienteDesktop() Then
                CObj(FraMatricula).Top = CObj(fraDados).Top
                CObj(FraMatricula).Left = CObj(fraDados).Left
            End If
            Me.FraMatricula.Visible = True
            Me.fraDados.Visible = False
            ' Columns 1 to 3 belong to date mode and are hidden; columns 4 to 11 are shown.
            trgMovimento.ColumnVisible(1) = False
            trgMovimento.ColumnVisible(2) = False
            trgMovimento.ColumnVisible(3) = False
            trgMovimento.ColumnVisible(4) = True
            trgMovimento.ColumnVisible(5) = True
            trgMovimento.ColumnVisible(6) = True
            trgMovimento.ColumnVisible(7) = True
            trgMovimento.ColumnVisible(8) = True
            trgMovimento.ColumnVisible(9) = True
            trgMovimento.ColumnVisible(10) = True
            trgMovimento.ColumnVisible(11) = True
            'exibe campos do ato legal
            If Not locUtilizaAtoLegal Then
                trgMovimento.ColumnVisible(12) = False
                trgMovimento.ColumnVisible(13) = False
                trgMovimento.ColumnVisible(14) = True
            Else
                trgMovimento.ColumnVisible(12) = True
                trgMovimento.ColumnVisible(13) = True
                trgMovimento.ColumnVisible(14) = False
            End If
            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(2) = 8226
            trgMovimento.ColumnStyle(4) = 34
            ' Limpa_form runs after the column setup, so the reset sees optMatricula already
            ' chosen and shows the matricula frame.
            Limpa_form()
            VB6Methods.Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optMatricula_Leave()
        Try
            supValidaCampo(optMatricula)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Switches to date mode: employee selection is disabled and cleared, columns 1 to 3 are shown,
    ''' and column 4 is hidden and made read-only.
    ''' </summary>
    Public Sub optDiaria_Click()
        Try
            VB6Methods.Screen6.MousePointer = 11
            Me.sbbButtonBar.Buttons("Seleciona").Enabled = False
            SelecaoFuncionario.LimparObjetos(False)
            Me.FraMatricula.Visible = False
            Me.fraDados.Visible = True
            txtValorDe.Visible = False
            txtValorAte.Visible = False
            trgMovimento.ColumnVisible(1) = True
            trgMovimento.ColumnVisible(2) = True
            trgMovimento.ColumnVisible(3) = True
            trgMovimento.ColumnVisible(4) = False
            trgMovimento.ColumnStyle(1) = 34
            trgMovimento.ColumnStyle(2) = 34
            trgMovimento.ColumnStyle(4) = 8226
            trgMovimento.Column(4).Editable = False
            'exibe campos do ato legal
            If Not locUtilizaAtoLegal Then
                trgMovimento.ColumnVisible(12) = False
                trgMovimento.ColumnVisible(13) = False
                trgMovimento.ColumnVisible(13) = True
            Else
                trgMovimento.ColumnVisible(12) = True
                trgMovimento.ColumnVisible(13) = True
            End If
            ' The form is reset after the columns are configured, then the grid cursor goes to
            ' column 1 and focus goes to the payment date.
            Limpa_form()
            trgMovimento.ColumnIndex = 1
            VB6Methods.Screen6.MousePointer = 0
            supVoltaCampo(mskdtPagamento)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Skips validation when focus is moving to optMatricula, so changing modes is not blocked by
    ''' the date-mode checks.
    ''' </summary>
    Public Sub optDiaria_Leave()
        Try
            If Me.Form.ActiveControl6 Is optMatricula Then
            Else
                supValidaCampo(optDiaria)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Empty value limits default to 0,00 and 999999999,99, written with a comma as the decimal
    ''' mark.
    ''' </summary>
    Private Sub ReabreArquivo()
        If txtValorDe.Text = "" Then txtValorDe.Text = "0,00"
        If txtValorAte.Text = "" Then txtValorAte.Text = "999999999,99"
        VB6Methods.Screen6.MousePointer = 11
        locExisteSalario = 0
        ' Employee mode hands loading to FuncionarioEspecifico; date mode starts from an empty
        ' LocMovimento and ArrayAnterior and adds one row seeded with the payment date.
        If optMatricula.Value Then
            FuncionarioEspecifico()
        Else

            ReDim LocMovimento(0 To 21, 0 To 0)
            ReDim ArrayAnterior(0 To 21, 0 To 0)
            IncluiNovaLinha()
            ' Saving is enabled only as far as supPermiteGravacao allows for this form.
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 2)
            If VB6ArrayMethods.UBound6(LocMovimento, 2) > 0 Then
                supTGPosicionaUltimaLinha(Me.trgMovimento)
            End If
        End If
        ' Locks the selection inputs so the loaded rows cannot drift from the criteria that
        ' produced them; Limpa_form unlocks them again.
        Me.sbbButtonBar.Buttons("Seleciona").Enabled = False
        optMatricula.Enabled = False
        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False

        optDiaria.Enabled = False
        txtValor.Enabled = False
        txtValorDe.Enabled = False
        txtValorAte.Enabled = False
        mskdtPagamento.Enabled = False
        mskDtInicio.Enabled = False
        mskDtFim.Enabled = False
        VB6Methods.DoEvents6()
        VB6Methods.Screen6.MousePointer = 0
    End Sub
    ''' <summary>
    ''' Returns -1 (True) at the start; an index creation that fails or any runtime error sets
    ''' False, and Resume Next continues with the statement after the failing one.
    ''' </summary>
    Private Function TabelaTempCria() As Short
        TabelaTempCria = -1
        On Error GoTo trata_erro
        glbSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
        glbSQL += "cdMatricula long NOT NULL ,"
        glbSQL += "sqContrato SMALLINT NOT NULL ,"
        glbSQL += "Sequencia SMALLINT NOT NULL ,"
        glbSQL += "nmFuncionario varchar(50) NOT NULL, "
        glbSQL += "DtPagamento DATETIME Not Null,"
        glbSQL += "SqMovimento SMALLINT NOT NULL ,"
        glbSQL += "VlMovimento FLOAT,"
        glbSQL += "NrDocumentoLegal VARCHAR(20),"
        glbSQL += "DtAnoDocumentoLegal SMALLINT,"
        glbSQL += "NrDocumentoAto varchar(20),"
        glbSQL += "DtAto  DATETIME,"
        glbSQL += "DsMotivo VARCHAR(200),"
        glbSQL += "CdPais  SMALLINT,"
        glbSQL += "CdUF  SMALLINT,"
        glbSQL += "CdMunicipio  long,"
        glbSQL += "nmMunicipio varchar(70), "
        glbSQL += "DtInicioDiaria  DATETIME,"
        glbSQL += "DtFimDiaria DATETIME, "
        glbSQL += "nrDias  SMALLINT, "
        glbSQL += "cdAtoPessoal SMALLINT, "
        glbSQL += "CdLocal  long, "
        glbSQL += "dsLocal varchar(70) "
        glbSQL += ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        Else
            ' Platform 1 refreshes the DAO table definitions so the new table is visible before it
            ' is indexed.
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            ' The primary key uses the same five columns on every platform: Jet-style CREATE INDEX
            ' WITH PRIMARY on platform 1, a clustered constraint on platform 2, and plain ALTER
            ' TABLE on any other.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON " & locNomeTabela & ""
                glbSQL += "(cdMatricula, sqContrato, Sequencia, DtPagamento, SqMovimento) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE " & locNomeTabela & " WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_" & locNomeTabela & " PRIMARY KEY CLUSTERED"
                glbSQL += "(cdMatricula, sqContrato, Sequencia, DtPagamento, SqMovimento)"
            Else
                glbSQL = "ALTER TABLE " & locNomeTabela & " ADD PRIMARY KEY (cdMatricula, sqContrato, Sequencia, DtPagamento, SqMovimento)"
            End If

            'Fim da criacao do Indice da tabela temporaria
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                TabelaTempCria = False
            End If

        End If
        Exit Function
trata_erro:
        TabelaTempCria = False
        Resume Next
    End Function
    ''' <summary>
    ''' Drops both work tables and ignores the results, so a table that does not exist does not stop
    ''' the other drop.
    ''' </summary>
    Private Sub TabelaTempDestroi()
        glbSQL = "Drop Table " & locNomeTabela
        If supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "Drop Table " & LocNomeTabela2
        If supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        End If

    End Sub
    ''' <summary>
    ''' Cell-change and focus handling for trgDataControl go through the shared grid helpers.
    ''' </summary>
    Public Sub trgDataControl_CellChange()
        Try
            supTGCellChange(trgDataControl)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgDataControl_Enter()
        Try
            supTGGotFocus(trgDataControl)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the work-table record that matches the current row's column values rather than the
    ''' Row argument, then rebuilds the grid from the table.
    ''' </summary>
    Public Sub trgDataControl_RowDelete(ByVal Row As Integer)
        Try
            glbSQL = "DELETE FROM " & locNomeTabela & " WHERE"
            ' The CLng and CShort conversions raise on empty or non-numeric cells; the error then
            ' goes to supTrataErro and nothing is deleted.
            glbSQL = glbSQL & " CdMatricula = " & CStr(CLng(trgDataControl.ColumnText(1)))
            glbSQL = glbSQL & " AND SqContrato = " & CStr(CShort(trgDataControl.ColumnText(2)))
            ' Dates are written as mm/dd/yyyy between # delimiters, the date-literal form this SQL
            ' expects, whatever the regional setting.
            glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(CDate(trgDataControl.ColumnText(4)), "mm/dd/yyyy", 0, 0) & "#"
            ' The value is converted to a dot decimal mark so the SQL literal parses, for example
            ' 1234,5 becomes 1234.5.
            glbSQL = glbSQL & " AND vlMovimento = " & supConverteNumeroFormatoAmericano(CStr(CDbl(trgDataControl.ColumnText(5))))
            glbSQL = glbSQL & " AND sequencia = " & CStr(CShort(trgDataControl.ColumnText(16)))
            glbSQL = glbSQL & " AND dtInicioDiaria = #" & VB6Methods.Format6(CDate(trgDataControl.ColumnText(9)), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND dtFimDiaria = #" & VB6Methods.Format6(CDate(trgDataControl.ColumnText(11)), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND sqMovimento = " & CStr(CShort(trgDataControl.ColumnText(17)))
            If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
            End If
            ' The rebuild runs even when the delete reports failure, so the grid always reflects
            ' the table's current content.
            If MontaGridDatacontrol() Then
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class

' Saves the user's last selection filter for this screen, prints repeating pay-item columns from
' the earnings, deductions and combined tables, shifts layout field columns by an indent, and
' loads the bank-credit settings row into the screen's controls. The four printing routines share
' one pattern: the current layout field `TabPosicaoCampoFrente(x)` sets how many lines may print,
' and a per-column counter walks the matching table until the repetitions or the table rows run
' out. Each printing routine starts at `locXlinha`, restores it on exit and leaves the next free
' line in `locLinhaNova`, so the caller can place several columns side by side from the same
' starting line. The indent routines always work from `TabPosicaoCampoFrenteAux`, so the original
' column positions survive any number of shifts.
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class clrImprimeContracheque

    Inherits SULibrary.SUControlador

    ' Grava o último filtro utilizado pelo usuário
    Private Sub GravaRecuperacao()

        With Me
            ' Recupera último filtro utilizado pelo usuário
            supBeginTrans()
            ' Report code 96 is the fixed key for this screen's saved filter; the SELECT, the
            ' INSERT value and the UPDATE WHERE clause all use it, so all three must change
            ' together.
            glbSQL = "SELECT * FROM SqlRecuperacao WHERE cdRelatorio = 96"

            Dim SnapShotSqlRecup As VBLibrary.DAORecordset
            ' supCreateRecordset returns False on success here; the dynaset is opened inside the
            ' transaction begun above and stays open until the write is done, then closes on both
            ' the failure and the success path.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, SnapShotSqlRecup) = False Then

                ' If no row exists yet, an INSERT is built; otherwise the existing row for report
                ' 96 is overwritten, so this routine keeps a single filter row for the report.
                If SnapShotSqlRecup.EOF Then
                    glbSQL = "INSERT INTO SqlRecuperacao ("
                    glbSQL = glbSQL & "cdRelatorio, "
                    glbSQL = glbSQL & "sqlRecuperacao, "
                    glbSQL = glbSQL & "idClassificacao, "
                    glbSQL = glbSQL & "cdTipoCalculo, "
                    glbSQL = glbSQL & "sqHabilitacao) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & CStr(96)
                    ' Text values pass through supDuplicaAspas and are then enclosed in double
                    ' quotes, which is the string-literal style this SQL uses.
                    glbSQL = glbSQL & ", " & """" & modSULIB.supDuplicaAspas(locSqlCadastro) & """"
                    glbSQL = glbSQL & ", " & """" & modSULIB.supDuplicaAspas(dadosSelecaoFuncionario.inOrdemClass.Value) & """"
                    glbSQL = glbSQL & ", " & CStr(locTpCalculo)
                    ' Val takes the leading number of the combo text, so "12 abc" stores 12 and an
                    ' empty combo stores 0.
                    glbSQL = glbSQL & ", " & CStr(Val(cboSqCalculo.Text))
                    glbSQL = glbSQL & ")"
                Else
                    glbSQL = "UPDATE SqlRecuperacao SET "
                    glbSQL = glbSQL & "sqlRecuperacao = " & """" & modSULIB.supDuplicaAspas(locSqlCadastro) & """"
                    glbSQL = glbSQL & ", idClassificacao = " & """" & modSULIB.supDuplicaAspas(dadosSelecaoFuncionario.inOrdemClass.Value) & """"
                    glbSQL = glbSQL & ", cdTipoCalculo = " & CStr(locTpCalculo)
                    glbSQL = glbSQL & ", sqHabilitacao = " & CStr(Val(cboSqCalculo.Text))
                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & "cdRelatorio = 96"
                End If

                ' The INSERT or UPDATE runs as a direct statement; a True result is treated as
                ' failure, so the transaction is rolled back and no part of the save persists.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecDirect, glbPlataforma) = True Then
                    Call supRollback()
                    SnapShotSqlRecup.Close()
                    Exit Sub
                End If
                SnapShotSqlRecup.Close()
                ' The commit runs only after the write returned False and the recordset is closed.
                Call supCommitTrans()
            End If
        End With

    End Sub

    ' ------------------------------------------------------------------------------------------------
    '                          ROTINAS DE IMPRESSAO
    ' -----------------------------------------------------------------------------------------------

    ' ----------------------------------------------------------
    '    Imprime as Verbas de DESCONTO
    ' ----------------------------------------------------------
    Private Sub ImprimeDescontos()
        ' Prints the current layout field x from TabDesconto once per repetition, one table row
        ' per line, moving down the page from locXlinha.
        Dim Contador As Short
        ' The starting line is kept so the column can be rewound at the end; the line reached is
        ' returned through locLinhaNova.
        locSalvaLinha = locXlinha

        For Contador = 1 To TabPosicaoCampoFrente(x).nrRepeticoes

            ' Before each line, the counter for this field's kind is checked against TabDesconto's
            ' upper bound, and the loop ends once it passes the last row. For example, with the
            ' counter at 2 and an upper bound of 4, rows 2, 3 and 4 print, and the loop exits at 5
            ' even if nrRepeticoes is larger. A description field (120) has two separate counters,
            ' chosen by inImprimeDescricao.
            If TabPosicaoCampoFrente(x).nrCampoBoletim = 120 Then
                If Not CBool(TabPosicaoCampoFrente(x).inImprimeDescricao) Then
                    If Not locPDVerba <= VB6ArrayMethods.UBound6(TabDesconto, 1) Then
                        Exit For
                    End If
                Else
                    If Not locPDDVerba <= VB6ArrayMethods.UBound6(TabDesconto, 1) Then
                        Exit For
                    End If
                End If
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = 124 Then
                If Not locPDValor <= VB6ArrayMethods.UBound6(TabDesconto, 1) Then
                    Exit For
                End If
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = 121 Then
                If Not locPDQuantidade <= VB6ArrayMethods.UBound6(TabDesconto, 1) Then
                    Exit For
                End If
            ElseIf TabPosicaoCampoFrente(x).dsIdentificacaoCampo = "inRetificacao" Then
                If Not locPDRetificacao <= VB6ArrayMethods.UBound6(TabDesconto, 1) Then
                    Exit For
                End If
            End If


            ' Only these field kinds print from the table; each printed line moves locXlinha down
            ' by one.
            If (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.dsVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.vrVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.qtVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.txVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.sqHistorico) Or
                (TabPosicaoCampoFrente(x).dsIdentificacaoCampo = "inRetificacao") Then

                ImprimeRepeticoesDesconto()
                locXlinha += 1

                ' Each field kind advances its own counter, so the description, value and quantity
                ' columns each walk the same TabDesconto rows independently. In this routine the
                ' counters move only after a line is printed, and txVerbas and sqHistorico lines
                ' advance no counter here.
                If ((TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.dsVerbas) And TabPosicaoCampoFrente(x).inImprimeDescricao) Then
                    locPDDVerba += 1
                ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.dsVerbas Then
                    locPDVerba += 1
                ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.vrVerbas Then
                    locPDValor += 1
                ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.qtVerbas Then
                    locPDQuantidade += 1
                ElseIf TabPosicaoCampoFrente(x).dsIdentificacaoCampo = "inRetificacao" Then
                    locPDRetificacao += 1
                End If
            Else
                Contador -= 1
            End If
        Next
        ' locLinhaNova receives the line after the last printed row, and locXlinha returns to
        ' where this column started.
        locLinhaNova = locXlinha
        locXlinha = locSalvaLinha
    End Sub

    ' ----------------------------------------------------------
    '    Imprime as Verbas de PROVENTOS
    ' ----------------------------------------------------------
    Private Sub ImprimeProventos()
        ' Same column-printing pattern as ImprimeDescontos, using TabProvento and the locPP
        ' counters.
        Dim Contador As Short
        locSalvaLinha = locXlinha

        For Contador = 1 To TabPosicaoCampoFrente(x).nrRepeticoes

            If TabPosicaoCampoFrente(x).nrCampoBoletim = 120 Then
                If Not CBool(TabPosicaoCampoFrente(x).inImprimeDescricao) Then
                    If Not locPPVerba <= VB6ArrayMethods.UBound6(TabProvento, 1) Then
                        Exit For
                    End If
                Else
                    If Not locPPDVerba <= VB6ArrayMethods.UBound6(TabProvento, 1) Then
                        Exit For
                    End If
                End If
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = 124 Then
                If Not locPPValor <= VB6ArrayMethods.UBound6(TabProvento, 1) Then
                    Exit For
                End If
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = 121 Then
                If Not locPPQuantidade <= VB6ArrayMethods.UBound6(TabProvento, 1) Then
                    Exit For
                End If
            ElseIf TabPosicaoCampoFrente(x).dsIdentificacaoCampo = "inRetificacao" Then
                If Not locPPRetificacao <= VB6ArrayMethods.UBound6(TabProvento, 1) Then
                    Exit For
                End If
            End If

            If (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.dsVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.vrVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.qtVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.txVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.sqHistorico) Or
                (TabPosicaoCampoFrente(x).dsIdentificacaoCampo = "inRetificacao") Then

                ImprimeRepeticoesProvento()
                locXlinha += 1

            Else
                Contador -= 1
            End If

            ' Here the counter step sits outside the print test, so the matching counter advances
            ' on every pass of the loop, not only after a printed line.
            If ((TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.dsVerbas) And TabPosicaoCampoFrente(x).inImprimeDescricao) Then
                locPPDVerba = locPPDVerba + 1
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.dsVerbas Then
                locPPVerba = locPPVerba + 1
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.vrVerbas Then
                locPPValor = locPPValor + 1
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.qtVerbas Then
                locPPQuantidade = locPPQuantidade + 1
            ElseIf TabPosicaoCampoFrente(x).dsIdentificacaoCampo = "inRetificacao" Then
                locPPRetificacao = locPPRetificacao + 1
            End If

        Next Contador
        ' The next free line goes to locLinhaNova and the start line is restored, as in the other
        ' printing routines.
        locLinhaNova = locXlinha
        locXlinha = locSalvaLinha
    End Sub

    ' ----------------------------------------------------------
    '    Imprime as informações de Proventos + Vantagens
    ' ----------------------------------------------------------
    Private Sub ImprimeProventosVantagens()
        ' Same column-printing pattern, using the combined table TabProvvant and the locPX
        ' counters.
        Dim Contador As Short
        locSalvaLinha = locXlinha

        For Contador = 1 To TabPosicaoCampoFrente(x).nrRepeticoes

            If TabPosicaoCampoFrente(x).nrCampoBoletim = 120 Then
                If Not CBool(TabPosicaoCampoFrente(x).inImprimeDescricao) Then
                    ' Written as a direct > comparison, this is the same bound check the other
                    ' routines express as Not <=.
                    If locPXVerba > VB6ArrayMethods.UBound6(TabProvvant, 1) Then
                        Exit For
                    End If
                Else
                    If locPXDVerba > VB6ArrayMethods.UBound6(TabProvvant, 1) Then
                        Exit For
                    End If
                End If
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = 124 Then
                If locPXValor > VB6ArrayMethods.UBound6(TabProvvant, 1) Then
                    Exit For
                End If
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = 121 Then
                If locPXQuantidade > VB6ArrayMethods.UBound6(TabProvvant, 1) Then
                    Exit For
                End If
            ElseIf TabPosicaoCampoFrente(x).dsIdentificacaoCampo = "inRetificacao" Then
                If Not locPXRetificacao <= VB6ArrayMethods.UBound6(TabProvvant, 1) Then
                    Exit For
                End If
            End If

            If (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.dsVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.vrVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.qtVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.txVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.sqHistorico) Or
                (TabPosicaoCampoFrente(x).dsIdentificacaoCampo = "inRetificacao") Then

                ImprimeRepeticoesProventosVantagens()
                locXlinha += 1

            Else
                Contador -= 1
            End If

            ' As in ImprimeProventos, the counters advance on each pass whatever the print test
            ' decided.
            If ((TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.dsVerbas) And TabPosicaoCampoFrente(x).inImprimeDescricao) Then
                locPXDVerba += 1
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.dsVerbas Then
                locPXVerba += 1
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.vrVerbas Then
                locPXValor += 1
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.qtVerbas Then
                locPXQuantidade += 1
            ElseIf TabPosicaoCampoFrente(x).dsIdentificacaoCampo = "inRetificacao" Then
                locPXRetificacao += 1
            End If

        Next Contador
        locLinhaNova = locXlinha
        locXlinha = locSalvaLinha
    End Sub


    ' ----------------------------------------------------------
    '    Imprime as Verbas de VANTAGENS
    ' ----------------------------------------------------------
    Private Sub ImprimeVantagens()
        ' Same column-printing pattern, using TabVantagem and the locPV counters.
        Dim Contador As Short
        locSalvaLinha = locXlinha

        For Contador = 1 To TabPosicaoCampoFrente(x).nrRepeticoes

            If TabPosicaoCampoFrente(x).nrCampoBoletim = 120 Then
                If Not CBool(TabPosicaoCampoFrente(x).inImprimeDescricao) Then
                    If Not locPVVerba <= VB6ArrayMethods.UBound6(TabVantagem, 1) Then
                        Exit For
                    End If
                Else
                    If Not locPVDVerba <= VB6ArrayMethods.UBound6(TabVantagem, 1) Then
                        Exit For
                    End If
                End If
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = 124 Then
                If Not locPVValor <= VB6ArrayMethods.UBound6(TabVantagem, 1) Then
                    Exit For
                End If
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = 121 Then
                If Not locPVQuantidade <= VB6ArrayMethods.UBound6(TabVantagem, 1) Then
                    Exit For
                End If
            ElseIf TabPosicaoCampoFrente(x).dsIdentificacaoCampo = "inRetificacao" Then
                If Not locPVRetificacao <= VB6ArrayMethods.UBound6(TabVantagem, 1) Then
                    Exit For
                End If
            End If

            If (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.dsVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.vrVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.qtVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.txVerbas) Or
                (TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.sqHistorico) Or
                (TabPosicaoCampoFrente(x).dsIdentificacaoCampo = "inRetificacao") Then

                ImprimeRepeticoesVantagem()
                locXlinha += 1

            Else
                Contador -= 1
            End If

            ' The counter advances outside the print test, matching ImprimeProventos rather than
            ' ImprimeDescontos.
            If ((TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.dsVerbas) And TabPosicaoCampoFrente(x).inImprimeDescricao) Then
                locPVDVerba = locPVDVerba + 1
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.dsVerbas Then
                locPVVerba = locPVVerba + 1
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.vrVerbas Then
                locPVValor = locPVValor + 1
            ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = modRelatorioGrafico.BoletimOCorrencias.qtVerbas Then
                locPVQuantidade = locPVQuantidade + 1
            ElseIf TabPosicaoCampoFrente(x).dsIdentificacaoCampo = "inRetificacao" Then
                locPVRetificacao = locPVRetificacao + 1
            End If

        Next Contador
        ' Hands back the next free line and rewinds locXlinha, so the caller can print the
        ' neighbouring column from the same start.
        locLinhaNova = locXlinha
        locXlinha = locSalvaLinha
    End Sub

    ''' <summary>
    ''' Moves every layout field left by LocRecuo steps of 120 units. Each new column is computed
    ''' from the Aux copy, so repeated calls do not add up. TabPosicaoCampoFrenteAux must have at
    ''' least as many entries as TabPosicaoCampoFrente.
    ''' </summary>
    Private Sub IncluiPosicaoRecuoCampos()
        Dim i As Short

        If LocRecuo > 0 Then
            For i = 0 To VB6ArrayMethods.UBound6(TabPosicaoCampoFrente, 1)
                ' For example, an Aux column of 500 with LocRecuo 3 becomes 500 - 360 = 140.
                TabPosicaoCampoFrente(i).nrColuna = TabPosicaoCampoFrenteAux(i).nrColuna - (LocRecuo * 120)
                ' With LocRecuo 5 the same field would give -100, so it is clamped to 0 and pinned
                ' to the left margin.
                If TabPosicaoCampoFrente(i).nrColuna < 0 Then
                    TabPosicaoCampoFrente(i).nrColuna = 0
                End If
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Restores the column positions shifted by IncluiPosicaoRecuoCampos from the Aux copy.
    ''' </summary>
    Private Sub InicializaPosicaoCampos()
        Dim i As Short

        ' When LocRecuo is 0, IncluiPosicaoRecuoCampos changed nothing, so there is nothing to
        ' restore.
        If LocRecuo > 0 Then
            For i = 0 To VB6ArrayMethods.UBound6(TabPosicaoCampoFrente, 1)
                TabPosicaoCampoFrente(i).nrColuna = TabPosicaoCampoFrenteAux(i).nrColuna
            Next i
        End If

    End Sub


    ''' <summary>
    ''' Loads the payslip settings from the InstalacaoCreditoBancario row named 'ContraCheque' into
    ''' the screen. When AuditaBaseDados returns False for inFormadoras, the routine first adds the
    ''' inFormadoras and nmFormadoras columns and sets null flags to 0.
    ''' </summary>
    Private Sub LeInstalacaoCredito()
        ' -----------------------------------------------------------
        ' LE REFERENCIAS DE SELECAO DA INSTALACAO DE CREDITO BANCARIO
        ' -----------------------------------------------------------

        If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "inFormadoras", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN inFormadoras INTEGER"
            ' The result of each of these three statements is ignored, and the routine carries on
            ' whatever they return.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecDirect, glbPlataforma) = True Then

            End If
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN nmFormadoras TEXT(30)"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecDirect, glbPlataforma) = True Then

            End If
            ' Existing rows get 0 rather than null, so the flag always reads as a number
            ' afterwards.
            glbSQL = "UPDATE InstalacaoCreditoBancario SET informadoras = 0 WHERE inFormadoras is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecDirect, glbPlataforma) = True Then

            End If

        End If

        ' Turns off any error handler active in this procedure before the settings are read.
        On Error GoTo 0
        glbSQL = "SELECT * FROM InstalacaoCreditoBancario WHERE NmBanco = "
        glbSQL = glbSQL + "'ContraCheque'"

        Dim SnapShotCB As VBLibrary.DAORecordset
        ' A False return means the query opened; if it did not, the controls are left as they are.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, SnapShotCB) = False Then
            If Not SnapShotCB.EOF Then

                If IsNull(SnapShotCB("inFormadoras").Value) Then
                    chkImprimeFormadoras.Value = 0
                Else
                    ' A stored -1 (the Boolean True value) checks the box, and any other value
                    ' unchecks it. The description box is only enabled here, never disabled, so
                    ' its earlier state carries over when the flag is 0.
                    chkImprimeFormadoras.Value = If(SnapShotCB("inFormadoras").Value = -1, 1, 0)
                    If chkImprimeFormadoras.Value = 1 Then
                        txtDescricaoFormadoras.Enabled = True
                    End If
                End If

                If IsNull(SnapShotCB("nmFormadoras").Value) Then
                    txtDescricaoFormadoras.Clear()
                Else
                    txtDescricaoFormadoras.Text = SnapShotCB("nmFormadoras").Value
                End If
                ' DgAgenciaConta holds the report code for this row; blank or null clears the
                ' field.
                If IsNull(SnapShotCB("DgAgenciaConta").Value) Then
                    mskCdRelatorio.Clear()
                Else
                    If Trim(SnapShotCB("DgAgenciaConta").Value) <> "" Then
                        mskCdRelatorio.Text = SnapShotCB("DgAgenciaConta").Value

                        ' Looks up the report name for the code just loaded, using its numeric
                        ' value from Val.
                        glbSQL = "SELECT * FROM ContrachequeRelatorio WHERE cdRelatorio = " & CStr(Val(mskCdRelatorio.Text))

                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) = False Then
                            ' This call passes no recordset argument, and the code reads its
                            ' result through glbSnapShot; if no report matches, the code stays but
                            ' gets no description.
                            If Not glbSnapShot.EOF Then
                                mskCdRelatorio.Description = glbSnapShot("nmRelatorio").Value
                            End If
                        End If

                    Else
                        mskCdRelatorio.Clear()
                    End If
                End If
            Else
                ' If no 'ContraCheque' row exists, the report code, the flag and the description
                ' all reset to empty or unchecked.
                mskCdRelatorio.Clear()
                chkImprimeFormadoras.Value = 0
                txtDescricaoFormadoras.Clear()
            End If
        End If

    End Sub


End Class

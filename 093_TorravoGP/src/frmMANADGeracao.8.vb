' Writes the opening and closing records of a delimited text export and handles this form's input
' events. Each record writer builds a line from a four-character record code, the separator in
' LocSeparador and a value, and writes it to file number 1 through FilePrintLine6. Each writer
' also bumps shared counters: per block, per record type and file-wide. The closing records later
' print those counters, so they must be written after every other line. The event handlers
' validate checkboxes, pick the output path, reset defaults, load the competence range from the
' selection form and set the loccancela flag. Helpers create and drop a temporary entity table,
' look up a cargo/salary-band pair and reopen the company database only when the company code
' changes.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic.Constants
Imports VB6 = VBLibrary
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GPForms

#End Region

Partial Class frmMANADGeracao
    Inherits frmBase

#Region "Novo"

    'Irã guardar datas de referência começo e fim

    Private LocDtCompetencia, locDtCompetenciaAte As Object
    ''' <summary>
    ''' cmdSeleciona_Click fills these; locCompAnt is day 01 of the start month, while locCompPos
    ''' keeps the full day/month/year of the selected end date.
    ''' </summary>
    Private locCompAnt, locCompPos As Object

#End Region

    ''' <summary>
    ''' Writes record 0001, the opening line of block 0, after making sure the global company's
    ''' database is the open one.
    ''' </summary>
    Private Sub GeraRegistro1()

        TrocaEmpresa(glbCdEmpresa)

        ' Three counters move together: the block 0 line count, the whole-file line count later
        ' printed by record 9999, and the count of 0001 records.
        locTotLinhasBloco0 += 1
        LocTotLinhasArquivo += 1
        locTot0001 += 1

        locRegistro = "0001" & LocSeparador.Value
        glbSQL = "SELECT  * "

        ' The movement indicator comes from parameter cdIndMov0001, so the line reads "0001", then
        ' the separator, then that value.
        locRegistro = locRegistro & snpParametros("cdIndMov0001").Value
        FilePrintLine6(1, locRegistro)

    End Sub

    ''' <summary>
    ''' Opens block 9 and reuses the same cdIndMov0001 indicator that record 0001 writes for block
    ''' 0.
    ''' </summary>
    Private Sub GeraRegistro9001()

        LocTotLinhasBloco9 += 1
        LocTotLinhasArquivo += 1
        locTot9001 += 1

        locRegistro = "9001" & LocSeparador.Value

        locRegistro = locRegistro & snpParametros("cdIndMov0001").Value

        FilePrintLine6(1, locRegistro)

    End Sub

    ''' <summary>
    ''' Writes one 9900 line per block or record type, holding the code in pBloco and its line count
    ''' in pQtdReg. For example, pBloco "0" and pQtdReg 3 give "9900", separator, "0", separator,
    ''' "3".
    ''' </summary>
    Private Sub GeraRegistro9900(ByVal pBloco As String, ByVal pQtdReg As Double)

        LocTotLinhasArquivo += 1
        locTot9900 += 1

        ' locTotBloco9 counts the 9900 lines so that record 9990 can report the size of block 9.
        locTotBloco9 += 1

        locRegistro = "9900" & LocSeparador.Value
        locRegistro = locRegistro & pBloco & LocSeparador.Value
        locRegistro = locRegistro & pQtdReg
        FilePrintLine6(1, locRegistro)

    End Sub

    ''' <summary>
    ''' Closes block 9 with its line count.
    ''' </summary>
    Private Sub GeraRegistro9990()

        LocTotLinhasArquivo += 1

        ' The increment counts this 9990 line itself before the total is written.
        locTotBloco9 += 1
        locRegistro = "9990" & LocSeparador.Value
        ' Addition binds tighter than &, so the number appended is locTotBloco9 plus 2. If
        ' locTotBloco9 was 5 before the call, it becomes 6 and "9990", separator, "8" is written.
        locRegistro = locRegistro & locTotBloco9 + 2

        FilePrintLine6(1, locRegistro)

    End Sub

    ''' <summary>
    ''' Must be the last line written, because it prints the file-wide line count.
    ''' </summary>
    Private Sub GeraRegistro9999()

        ' Incremented before formatting so the total includes this 9999 line.
        LocTotLinhasArquivo += 1

        locRegistro = "9999" & LocSeparador.Value
        locRegistro = locRegistro & LocTotLinhasArquivo
        FilePrintLine6(1, locRegistro)

    End Sub

    ''' <summary>
    ''' Runs only when the field passes validation and the box is checked. It then sets the
    ''' selection to entity type 1 and opens the external-entity picker modally.
    ''' </summary>
    Private Sub chkAutonomo_Leave() Handles chkAutonomo.Leave
        Try

            If Not supValidaCampo(chkAutonomo) Then
                Exit Sub
            End If

            If chkAutonomo.Value = 0 Then
                Exit Sub
            End If

            glbSelecaoAutonomo.inTipoEntidade = 1

            supAbreFormModal(supInicializaFormModal(Of frmSelecionaEntidadeExterna, clrSelecionaEntidadeExterna)(), "", True)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Checking the box requires a default accounting integration, meaning a TipoIntegracao row
    ''' with inIntegracaoPadrao = -1. Unchecking needs no lookup.
    ''' </summary>
    Private Sub chkContabilizacao_Click() Handles chkContabilizacao.Click
        Try


            If chkContabilizacao.Value = vbChecked Then
                glbSQL = "SELECT cdIndicadorContabil, cdOrganogramaContabil, inIntegracaoPadrao, cdTipoIntegracao FROM "
                glbSQL = glbSQL & "TipoIntegracao "
                glbSQL = glbSQL & " Where inIntegracaoPadrao = -1"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpWorkManard) Then
                    ' If the query cannot be opened, the mouse pointer is restored and the box
                    ' stays checked.
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                ' No default integration row means the option is refused and the box is cleared
                ' again.
                If (snpWorkManard.EOF) Then
                    supSMsgBox("A empresa não possui Itegração Contábil instalada.", vbExclamation)
                    chkContabilizacao.Value = vbUnchecked
                    Exit Sub
                End If

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Private Sub chkContabilizacao_Leave() Handles chkContabilizacao.Leave
        Try
            supValidaCampo(chkContabilizacao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Private Sub chkFolha_Click() Handles chkFolha.Click
        Try
            supValidaCampo(chkFolha)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Private Sub chkLotacao_Leave() Handles chkLotacao.Leave
        Try
            supValidaCampo(chkLotacao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Private Sub chkProventos_Leave() Handles chkProventos.Leave
        Try
            supValidaCampo(chkProventos)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Private Sub chkTrabalhadores_Leave() Handles chkTrabalhadores.Leave
        Try
            supValidaCampo(chkTrabalhadores)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user choose the output file, then rebuilds txtNMArquivo as directory plus a name
    ''' that ends in .txt.
    ''' </summary>
    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick

        Dim i As Short
        Dim Flags As Integer
        Dim DefaultExt As String = ""
        Dim Filename As String = ""
        Dim DialogTitle As String = ""
        Dim FilterIndex As Short
        Dim Filter As String = ""
        Dim FileMustExist As Short

        Try

            DoEvents6()
            Flags = 2048
            DefaultExt = "txt"
            DialogTitle = "Nome do Arquivo para Integração "
            FilterIndex = 1
            Filter = "Arq. p/Integração (*.TXT)"
            FileMustExist = 1

            ' The current directory and drive are captured before the dialog opens.
            locDrive = VB.Left(CurDir6(""), 2)

            LocNmDiretorio = CurDir6("")
            If Not Seleciona_Arquivo(Flags, DefaultExt, Filename, DialogTitle, FilterIndex, Filter, FileMustExist) Then
                txtNMArquivo.Text = ""
                locTxtNomeArq = ""
            Else

                ' The chosen path is read from cmd.FileName rather than from the local Filename
                ' variable.
                txtNMArquivo.Text = cmd.FileName

                ' Both values are preset to a single space. If the path has no backslash they stay
                ' that way, so the empty-directory test below does not trigger.
                LocNmDiretorio = " "
                locNmArquivo = " "

                ' Scanning i down from the end, InStr(i, ...) first succeeds at the last
                ' backslash. For "C:\dados\saida" that is position 9, giving directory "C:\dados\"
                ' and name "saida".
                For i = Len6(txtNMArquivo.Text) To 1 Step -1
                    If InStr(i, txtNMArquivo.Text, "\", vbTextCompare) > 0 Then
                        LocNmDiretorio = Mid$(txtNMArquivo.Text, 1, InStr(i, txtNMArquivo.Text, "\", vbTextCompare))
                        locNmArquivo = Mid$(txtNMArquivo.Text, (Len6(LocNmDiretorio) + 1), Len6(txtNMArquivo.Text))
                        Exit For
                    End If
                Next i

                locTxtNomeArq = locNmArquivo

                If LocNmDiretorio = "" Then
                    LocNmDiretorio = CurDir6("")
                End If

                ' The check is case-insensitive and matches ".txt" anywhere in the name. "saida"
                ' becomes "saida.txt", which gives "C:\dados\saida.txt" in the example above.
                If InStr(1, locTxtNomeArq, ".txt", vbTextCompare) <= 0 Then
                    locTxtNomeArq = locTxtNomeArq + ".txt"
                End If

                ' A separator is inserted only when the directory does not already end with one.
                If VB.Right(LocNmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
                Else
                    txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
                End If
            End If
            supVoltaCampo(txtNMArquivo)
            ' Returns focus to the field and then tabs onward, so the field's leave handling runs.
            SendKeys("{TAB}", False)


        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Routes the button bar's custom "Seleciona" and "Gera" events. Errors here are shown as
    ''' translated messages rather than passed to supTrataErro.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Gera"
                    Gera()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click

        Try
            ' A Yes answer sets loccancela; a No answer clears any earlier request.
            If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                loccancela = True
            Else
                loccancela = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try


    End Sub

    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove

        Try
            ' Restores the default pointer while the mouse is over the cancel button.
            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Resets the form to its defaults and re-enables nothing until a new selection is made.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try


            txtPortaria.Enabled = False
            ' The portaria text is fixed and its field is locked.
            txtPortaria.Text = "IN 12/2006"

            chkLotacao.Value = vbChecked
            chkTrabalhadores.Value = vbChecked
            chkProventos.Value = vbChecked
            chkFolha.Value = vbChecked
            chkIncluirTomador.Value = vbUnchecked
            chkAutonomo.Value = vbUnchecked
            chkContabilizacao.Value = vbUnchecked

            txtNMArquivo.Text = ""

            ' Both competence fields start at the month of glbDtRef; the end field is then
            ' disabled.
            mskdtCompetenciaDe.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            mskdtCompetenciaAte.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)

            ' Resets the autonomous-worker selection to a one-element string array.
            glbSelecaoAutonomo2 = New String(0) {}

            mskdtCompetenciaAte.Enabled = False


            LocTotalReg = 0

            locTxtNomeArq = ""

            ' Changes to the company folder under glbPathDatabase, using a four-digit company
            ' code. For example, path "D:\GP" and company 7 give "D:\GP\0007". The
            ' trailing-backslash test avoids a doubled separator.
            ChDir(glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0))


            LocNmDiretorio = CurDir6("")
            locDrive = VB.Left(CurDir6(""), 2)

            ' Generation stays disabled until a selection is made.
            sbbButtonBar.ButtonEnabled("Gera") = False
            supVoltaCampo(chkTrabalhadores)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try


    End Sub

    Private Sub cmdSeleciona_Click()

        Try

            ' Demitted employees are offered in the selection.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"

            frmSeleciona.Show(dadosSelecaoFuncionario)
            'Pega as datas de competências para efetuar o processo
            mskdtCompetenciaDe.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            mskdtCompetenciaAte.Text = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)

            ' The start is stored as day 01 of the chosen month, and the end as day 01 of the end
            ' month. If the end date is the 20th, locDtCompetenciaAte holds day 01 while
            ' locCompPos keeps day 20.
            LocDtCompetencia = "01/" & mskdtCompetenciaDe.FormattedText
            locDtCompetenciaAte = "01/" & Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
            locCompAnt = "01/" & mskdtCompetenciaDe.FormattedText
            locCompPos = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "dd/mm/yyyy", 0, 0)


        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Returns True or False in a Short and checks only the end competence. Every failure shows a
    ''' message and reopens the selection form.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short

        ConsisteData = True ''Inicializa o nome da função como verdadeiro

        If Not IsDate6("01/" & mskdtCompetenciaAte.FormattedText) Then
            supSMsgBox("Data referência inválida!", vbExclamation)
            ConsisteData = False
            cmdSeleciona_Click()
        ElseIf Val(Mid$(mskdtCompetenciaAte.FormattedText, 1, 2)) > 12 Then
            supSMsgBox("Data referência fora do limite", vbExclamation)
            ConsisteData = False
            cmdSeleciona_Click()
        ElseIf Val(Mid$(mskdtCompetenciaAte.FormattedText, 4, 4)) > Year(Now) Then
            supSMsgBox("Ano referência maior que ano corrente", vbExclamation)
            ConsisteData = False
            cmdSeleciona_Click()
        End If

    End Function

    ''' <summary>
    ''' The result is inverted: True means the table could not be created, False means success.
    ''' </summary>
    Private Function CriaTabelaTempEntidade() As Boolean
        Dim ErrorLog As Short

        On Error GoTo Err_CriaTabelaTempEntidade

        ' Failure is assumed until the CREATE TABLE succeeds.
        CriaTabelaTempEntidade = True ''True -> Erro


        glbSQL = "CREATE TABLE " & LocTabelaEntidade & " ("
        glbSQL = glbSQL & "cdEmpresa INT,"
        glbSQL = glbSQL & "cdAgenteNocivo INT,"
        glbSQL = glbSQL & "nrInscricao FLOAT,"
        glbSQL = glbSQL & "cdEntidade INT,"
        glbSQL = glbSQL & "nrCPF FLOAT,"
        glbSQL = glbSQL & "nrNIT FLOAT,"
        glbSQL = glbSQL & "cdCategoriaTrabalhador INT,"
        glbSQL = glbSQL & "nmEntidade VARCHAR(50),"
        glbSQL = glbSQL & "dtNascimento Date,"
        glbSQL = glbSQL & "dtAdmissao Date,"
        glbSQL = glbSQL & "dtDemissao Date,"
        glbSQL = glbSQL & "indVinculoEmpregaticio Smallint,"
        glbSQL = glbSQL & "tpAtoNomeacao Smallint,"
        glbSQL = glbSQL & "nrAtoNomeacao VARCHAR(20),"
        glbSQL = glbSQL & "dtAtoNomeacao Date,"
        glbSQL = glbSQL & "tpFolha Smallint,"
        glbSQL = glbSQL & "cdLocal Smallint,"
        glbSQL = glbSQL & "cdFilial Smallint,"
        glbSQL = glbSQL & "cdMatricula LONG,"
        glbSQL = glbSQL & "dtPagamento Date,"
        glbSQL = glbSQL & "cdCBO LONG,"
        glbSQL = glbSQL & "dsCargo VARCHAR(254),"
        glbSQL = glbSQL & "nrDependentesIR Smallint,"
        glbSQL = glbSQL & "nrDependentesSF Smallint,"
        glbSQL = glbSQL & "vlBaseIRRF FLOAT,"
        glbSQL = glbSQL & "vlBaseINSS FLOAT,"
        glbSQL = glbSQL & "vlliquido FLOAT, "
        glbSQL = glbSQL & "cdVerbaFolha Smallint,"
        glbSQL = glbSQL & "vlBruto FLOAT, "
        glbSQL = glbSQL & "vlDescontoContribuicao FLOAT, "
        glbSQL = glbSQL & "vlIRRF FLOAT, "
        glbSQL = glbSQL & "cdRegistroTrab INT,"
        glbSQL = glbSQL & "vlBaseOutrasEmpresas FLOAT, "
        glbSQL = glbSQL & "vlAdiantamento FLOAT, "
        glbSQL = glbSQL & "vlDescRat FLOAT, "
        glbSQL = glbSQL & "vlInsEmp FLOAT,"
        glbSQL = glbSQL & "cdGrupoCboCargo LONG) "
        ErrorLog = supCreateRecordset(glbSQL, False, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenTable, glbPlataforma)
        ' ErrorLog is a Short, so Not flips a success value of -1 to 0; only that case clears the
        ' error result.
        If Not ErrorLog Then
            CriaTabelaTempEntidade = False ''False -> Não Erro
        End If
        Exit Function

' Any runtime error while building or running the statement lands here and reports failure.
Err_CriaTabelaTempEntidade:
        CriaTabelaTempEntidade = True


    End Function

    ''' <summary>
    ''' Drops the temporary entity table named in LocTabelaEntidade. The outcome is not returned to
    ''' the caller.
    ''' </summary>
    Private Sub ExcluiTabelaTemp()
        Dim ErrorLog As Boolean

        glbSQL = "Drop Table " & LocTabelaEntidade
        ErrorLog = Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenTable, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Returns True only if some CargoSalarioFaixa row for the cargo has both the given salary
    ''' structure and the given band group. It returns False when the query fails or no row matches.
    ''' </summary>
    Private Function ExisteCargoSalarioFaixa(ByVal pCargo As Object, ByVal PEstruturaSalarial As Object, ByVal PGrupoFaixaSalarial As Object) As Short

        ExisteCargoSalarioFaixa = False
        glbSQL = "SELECT * FROM CargoSalarioFaixa WHERE cdCargo = " & pCargo

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            Exit Function
        End If

        ' Rows are read from glbSnapShot and compared one by one. The snapshot is closed on both
        ' the match path and the no-match path.
        While Not glbSnapShot.EOF
            If PEstruturaSalarial = glbSnapShot("cdEstruturaSalarial").Value And PGrupoFaixaSalarial = glbSnapShot("cdGrupoFaixaSalarial").Value Then
                ExisteCargoSalarioFaixa = True
                glbSnapShot.Close()
                Exit Function
            End If
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Reopens the company database only when the code differs from locEmpresaAtual. It returns
    ''' False both when no switch is needed and when the open fails.
    ''' </summary>
    Private Function TrocaEmpresa(ByVal cdEmpresa As Short) As Boolean
        If cdEmpresa <> locEmpresaAtual Then
            TrocaEmpresa = AbreDatabaseEmpresa(cdEmpresa)
            ' The current company is recorded only after a successful open, so a failed switch is
            ' tried again on the next call.
            If TrocaEmpresa Then
                locEmpresaAtual = cdEmpresa
            End If
        End If
    End Function
End Class

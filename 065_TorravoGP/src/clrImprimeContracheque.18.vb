' Supports a range-based print run: start and end registration fields are edited and checked,
' small database lookups fetch single values, and the selection recordset snpSelecao is stepped
' one record at a time to build each output line. The matricula Leave handlers set
' loccdMatriculaInicial and loccdMatriculaFinal, which TrataCchequeParalelo reads to stop at the
' end of the range. TrataCchequeSequencial must call VerificaEstouroCcheque first, because that
' check rewinds snpSelecao; the saved "next" bookmark and values then restore the position.
' Queries go through the shared glbSQL, and SubRetornaEventoFuncional reads the shared
' glbSnapShot, so a later query overwrites both.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6ArrayMethods
Imports Torravo.GP.modComum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Partial Public Class clrImprimeContracheque
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Stores the event and occurrence codes of the first grouped row for the person in LocCdEvento
    ''' and LocCdOcorrencia; when no row comes back, both keep their previous values.
    ''' </summary>
    Private Sub SubRetornaEventoFuncional(PcdPessoa)

        ' The query returns one row per occurrence/event pair, each with its latest date; there is
        ' no ORDER BY, so which pair is read first depends on the database.
        glbSQL = "SELECT MAX(dteventoocorrencia), cdOcorrencia, cdEvento " &
                 "FROM EventoFuncional " &
                 "WHERE cdPessoa = " & PcdPessoa &
                 " GROUP BY cdOcorrencia, cdEvento"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) = True Then

            If glbSnapShot.RecordCount > 0 Then
                LocCdEvento = glbSnapShot![cdEvento].Value
                LocCdOcorrencia = glbSnapShot![cdOcorrencia].Value
            End If
            glbSnapShot.Close()
        End If
    End Sub
    ''' <summary>
    ''' Its parameters take the same event/occurrence pair that SubRetornaEventoFuncional stores.
    ''' </summary>
    Private Function funRetornaGrauInstrucao(PcdEvento, PCdOcorrencia) As String
        Dim tbRecordset As VBLibrary.DAORecordset
        ' An empty string is returned when the query fails or finds no description.
        funRetornaGrauInstrucao = "" 'Variavel de retorno
        glbSQL = "SELECT DsOcorrencia FROM EventoOcorrencia" & " WHERE CdEvento = " & PcdEvento & " AND CdOcorrencia = " & PCdOcorrencia
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, tbRecordset) = True Then
            If tbRecordset.RecordCount > 0 Then
                funRetornaGrauInstrucao = tbRecordset![dsOcorrencia].Value
            End If
            tbRecordset.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the position code on the financial header for the matricula, contract and competence
    ''' date, or 0 when none is found; the date is placed between # delimiters, so it must already
    ''' be a date literal the database accepts.
    ''' </summary>
    Private Function funRetornaCargo(pcdMatricula As Integer, psqContrato As Short, PdtCompetencia As String) As Integer
        Dim tbRecordset As VBLibrary.DAORecordset

        funRetornaCargo = 0

        glbSQL = "SELECT cdCargo FROM FichaFinanceiraHeader " &
                 "WHERE cdMatricula = " & pcdMatricula & " AND sqContrato = " & psqContrato & " AND dtCompetencia = #" & PdtCompetencia & "#"

        ' When inFuncao is set, rows are sorted by TpRegistro descending, so the record with the
        ' highest TpRegistro supplies the code.
        If dadosSelecaoFuncionario.inFuncao <> 0 Then
            glbSQL = glbSQL & " ORDER BY TpRegistro DESC"
        End If

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, tbRecordset) = True Then
            If tbRecordset.RecordCount > 0 Then
                funRetornaCargo = tbRecordset![cdCargo].Value
            End If
            tbRecordset.Close()
        End If

    End Function

    ''' <summary>
    ''' pVerbas is pasted into IN(...) as given, so it must be a comma-separated list such as
    ''' "1,2,3". The result is vlComplemento from the first matching row, or 0 when nothing matches.
    ''' </summary>
    Private Function FunRetornaNumeroDependentesIRRF(pVerbas As String) As Double
        Dim tbRecordset As VBLibrary.DAORecordset

        glbSQL = "SELECT * FROM FichaFinanceira WHERE"
        glbSQL = glbSQL & " cdMatricula = " & locMatricula
        glbSQL = glbSQL & " AND sqContrato =  " & locSqcontrato
        ' The competence date is formatted month-first to match the # date literal.
        glbSQL = glbSQL & " AND dtCompetencia = #" & Format6(LocDtInicio, "mm/dd/yyyy")

        glbSQL = glbSQL & "# AND tpCalculo = " & locTpCalculo

        ' Calculation type 3 is not filtered by sqHabilitacao; other types use the combo's number,
        ' and Val gives 0 for non-numeric text.
        If locTpCalculo <> 3 Then
            glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        glbSQL = glbSQL & " AND cdVerba in(" & pVerbas & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, tbRecordset) = True Then
            If tbRecordset.RecordCount > 0 Then
                FunRetornaNumeroDependentesIRRF = tbRecordset![vlComplemento].Value
            End If
            tbRecordset.Close()
        End If
    End Function

    ''' <summary>
    ''' Clears the four message slots and builds one parallel line for the current record, unless
    ''' the range end has been reached.
    ''' </summary>
    Private Sub TrataCchequeParalelo()

        locPrimeiraMensagem = ""
        locSegundaMensagem = ""
        locTerceiraMensagem = ""
        locQuartaMensagem = ""

        ' The end check applies only when a start matricula was entered (loccdMatriculaInicial >
        ' 0).
        If loccdMatriculaInicial > 0 Then
            ' When the current record is the final matricula and contract, MoveLast then MoveNext
            ' leaves the cursor at EOF, so the check below skips MontaLinhaParalelo.
            If snpSelecao![cdMatricula].Value = loccdMatriculaFinal And snpSelecao![sqContrato].Value = Val(mskSequenciaFinal.Text) Then
                snpSelecao.MoveLast()
                snpSelecao.MoveNext()
            End If
        End If

        If snpSelecao.EOF = False Then
            MontaLinhaParalelo()

        End If

    End Sub
    ''' <summary>
    ''' Builds the next line in sequential mode from the position saved as "next" by other code.
    ''' </summary>
    Private Sub TrataCchequeSequencial()

        ' Runs first because VerificaEstouroCcheque ends with MoveFirst; the bookmark restore
        ' below undoes that rewind.
        VerificaEstouroCcheque()

        locPrimeiraMensagem = ""
        locSegundaMensagem = ""
        locTerceiraMensagem = ""
        locQuartaMensagem = ""

        ' After the rewind, EOF is true only for an empty selection; a locProximaMatricula of 0
        ' means there is no saved next record.
        If snpSelecao.EOF = False And locProximaMatricula <> 0 Then
            ' The bookmark is copied so later cursor moves do not change the stored value.
            snpSelecao.Bookmark = CloneArray6(locProximoBookMark)
            locMatricula = locProximaMatricula
            locSqcontrato = locProximasqContrato
            LocCdLotacao = snpFuncionario![cdLotacao].Value
            locBookMark = CloneArray6(snpSelecao.Bookmark, False)
            loccdVerba = locProximaVerba
            locidRetificacao = locProximaRetificacao
        Else
            ' With nothing saved, the cursor is forced to EOF, so MontaLinha is skipped.
            snpSelecao.MoveLast()
            snpSelecao.MoveNext()
        End If

        If snpSelecao.EOF = False Then
            MontaLinha()
        End If

    End Sub

    ''' <summary>
    ''' The amount in words is built only when at least one of the two text parts is still empty;
    ''' once both are filled, later calls do nothing.
    ''' </summary>
    Private Sub TrataExtenso(parValor)

        If Not (locPrimeiroExtenso <> "" And locSegundoExtenso <> "") Then

            MontaValorExtenso(parValor)

        End If

    End Sub
    ''' <summary>
    ''' On entry, the global matricula, contract and person are reset, and the hyphen is removed for
    ''' editing.
    ''' </summary>
    Public Sub txtMatriculaFinal_Enter()

        Try

            glbCdMatricula = ""
            glbSqContrato = 0
            glbCdPessoa = 0

            ' A non-zero hyphen position counts as True.
            locLen = CType(InStr(1, txtMatriculaFinal.Text, "-", CompareMethod.Binary), Short)

            If locLen Then
                ' Keeps everything before the last two characters plus the last character, which
                ' assumes the hyphen is second from the end: "123456-7" becomes "1234567".
                txtMatriculaFinal.Text = Mid(txtMatriculaFinal.Text, 1, Len6(txtMatriculaFinal.Text) - 2) & Mid(txtMatriculaFinal.Text, Len6(txtMatriculaFinal.Text), 1)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Lets only digits (codes 48–57) and backspace (8) through; any other key is cancelled by
    ''' setting KeyAscii to 0.
    ''' </summary>
    Public Sub txtMatriculaFinal_KeyPress(ByRef KeyAscii As Short)

        Try

            If KeyAscii = 8 Then
                Exit Sub
            End If

            If KeyAscii < 48 Or KeyAscii > 57 Then
                KeyAscii = 0
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Formats, validates and resolves the end matricula, then stores its number in
    ''' loccdMatriculaFinal.
    ''' </summary>
    Public Sub txtMatriculaFinal_Leave()

        Try
            'Numero Matricula
            If Len6(txtMatriculaFinal.Text) > 1 And Len6(txtMatriculaFinal.Text) < 8 Then
                ' Digit placeholders add the check-digit hyphen, so "1234567" becomes "123456-7".
                txtMatriculaFinal.Text = Format6(txtMatriculaFinal.Text, "######-#")
            End If

            If Not supValidaCampo(txtMatriculaFinal) Then Exit Sub
            ' Empty or all-nines input means "up to the last": the fields are set to the highest
            ' values and the handler exits without changing loccdMatriculaFinal.
            If txtMatriculaFinal.Text = "" Or txtMatriculaFinal.Text = "99999999" Or txtMatriculaFinal.Text = "999999-9" Then
                txtMatriculaFinal.Text = "9999999"
                mskSequenciaFinal.Text = "99"
                Exit Sub
            Else

                locLen = CType(InStr(1, txtMatriculaFinal.Text, "-", CompareMethod.Binary), Short)

                If locLen Then
                    glbCdMatricula = Mid(txtMatriculaFinal.Text, 1, Len6(txtMatriculaFinal.Text) - 2) & Mid(txtMatriculaFinal.Text, Len6(txtMatriculaFinal.Text), 1)
                End If

            End If

            GlbDarExitSub = ""

            txtCdMatricula.Clear()

            txtCdMatricula.Text = txtMatriculaFinal.Text
            txtCdMatricula.Enabled = True
            ' The typed value is checked through the shared txtCdMatricula routine, and the
            ' contract it leaves in mskSqContrato becomes the end sequence.
            Objeto_Consistir_Campo_TxtCdMatricula(Form)
            mskSequenciaFinal.Text = mskSqContrato.Text

            ' If focus has landed on txtCdMatricula, the value was not accepted: focus returns
            ' here, the helper field is cleared, and nothing is stored.
            If Form.ActiveControl6 Is txtCdMatricula Then
                supVoltaCampo(txtMatriculaFinal)
                txtCdMatricula.Clear()
                Exit Sub
            Else
                txtMatriculaFinal.Text = Format6(glbCdMatricula, "######-#")
            End If

            If txtMatriculaInicial.Text = "" Then
                mskSequenciaInicial.Clear()
            End If

            If GlbDarExitSub = "S" Then
                txtMatriculaFinal.Enabled = True
                supVoltaCampo(txtMatriculaFinal)
            End If

            ' Non-numeric or empty text gives 0 through Val.
            loccdMatriculaFinal = Val(glbCdMatricula)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same reset and hyphen removal as the end field.
    ''' </summary>
    Public Sub txtMatriculaInicial_Enter()

        Try

            glbCdMatricula = ""
            glbSqContrato = 0
            glbCdPessoa = 0

            locLen = CType(InStr(1, txtMatriculaInicial.Text, "-", CompareMethod.Binary), Short)
            If locLen Then
                txtMatriculaInicial.Text = Mid(txtMatriculaInicial.Text, 1, Len6(txtMatriculaInicial.Text) - 2) & Mid(txtMatriculaInicial.Text, Len6(txtMatriculaInicial.Text), 1)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtMatriculaInicial_KeyPress(ByRef KeyAscii As Short)

        Try

            If KeyAscii = 8 Then
                Exit Sub
            End If

            If KeyAscii < 48 Or KeyAscii > 57 Then
                KeyAscii = 0
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors txtMatriculaFinal_Leave for the start of the range; empty input and "0" leave
    ''' loccdMatriculaInicial unchanged.
    ''' </summary>
    Public Sub txtMatriculaInicial_Leave()

        Try

            ' Leaving toward optTipoImpressao_000, or while the field is hidden, skips all checks.
            If Form.ActiveControl6 Is optTipoImpressao_000 Then
                Exit Sub
            End If

            If txtMatriculaInicial.Visible = False Then
                Exit Sub
            End If

            'Numero Matricula
            If Not supCampoPreenchido(txtMatriculaInicial) Then Exit Sub
            If Len6(txtMatriculaInicial.Text) > 1 And Len6(txtMatriculaInicial.Text) < 8 Then
                txtMatriculaInicial.Text = Format6(txtMatriculaInicial.Text, "######-#")
            End If

            If Not supValidaCampo(txtMatriculaInicial) Then Exit Sub
            If txtMatriculaInicial.Text = "" Or txtMatriculaInicial.Text = "0" Then Exit Sub

            locLen = CType(InStr(1, txtMatriculaInicial.Text, "-", CompareMethod.Binary), Short)

            If locLen Then
                glbCdMatricula = Mid(txtMatriculaInicial.Text, 1, Len6(txtMatriculaInicial.Text) - 2) & Mid(txtMatriculaInicial.Text, Len6(txtMatriculaInicial.Text), 1)
            End If

            GlbDarExitSub = ""

            txtCdMatricula.Clear()

            txtCdMatricula.Text = txtMatriculaInicial.Text
            txtCdMatricula.Enabled = True
            Objeto_Consistir_Campo_TxtCdMatricula(Form)
            mskSequenciaInicial.Text = mskSqContrato.Text

            If Form.ActiveControl6 Is txtCdMatricula Then
                supVoltaCampo(txtMatriculaInicial)
                txtCdMatricula.Clear()
                Exit Sub
            Else
                txtMatriculaInicial.Text = Format6(glbCdMatricula, "######-#")
            End If

            If txtMatriculaInicial.Text = "" Then
                mskSequenciaInicial.Clear()
            End If

            If GlbDarExitSub = "S" Then
                txtMatriculaInicial.Enabled = True
                supVoltaCampo(txtMatriculaInicial)
            End If

            ' A value above 0 here enables the range-end test in TrataCchequeParalelo.
            loccdMatriculaInicial = Val(glbCdMatricula)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The accent checkbox is shown only when an output file name is given; a name without a dot is
    ''' rejected with a warning (style 48, exclamation) and focus returns to the field.
    ''' </summary>
    Public Sub txtNmArquivo_Leave()

        Try

            If Not supValidaCampo(txtNmArquivo) Then Exit Sub
            If Trim(txtNmArquivo.Text) = "" Then
                chkAcentuacao.Visible = False
            Else
                chkAcentuacao.Visible = True
            End If

            If Trim(txtNmArquivo.Text) = "" Then
                Exit Sub
            ElseIf InStr(txtNmArquivo.Text, ".") = 0 Then
                supSMsgBox("Arquivo inválido.", 48)
                supVoltaCampo(txtNmArquivo)
                Exit Sub
            End If

            ' With a valid name, focus moves to the accent option.
            If Trim(txtNmArquivo.Text) <> "" Then
                supVoltaCampo(chkAcentuacao)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 when every field listed for report type 3 exists as a column in its table, and 0
    ''' if any table or column is missing or the query fails; an empty list gives -1.
    ''' </summary>
    Private Function VerificaCadastroTabelas() As Short

        VerificaCadastroTabelas = 0
        glbSQL = "SELECT * FROM CampoBaseDados"
        ' Replaces the previous statement; only this joined query runs.
        glbSQL = "SELECT campobasedados.* FROM campobasedados, tiporelatorioxcampo"
        glbSQL = glbSQL & " WHERE campobasedados.cdcampo = tiporelatorioxcampo.cdcampo"
        glbSQL = glbSQL & " AND tiporelatorioxcampo.cdTiporelatorio = 3"
        glbSQL = glbSQL & " ORDER BY campobasedados.cdcampo"
        Dim tbRecordset, tbTabela As VBLibrary.DAORecordset
        Dim locCdxNome As String
        Dim i As Short
        Dim locCount, locTemNaTabela, locAchouTabela As Short

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, tbRecordset) = True Then
            locAchouTabela = -1
            Do While Not tbRecordset.EOF
                ' Fields from bank "OV", the Mensagem table and Funcionario.dsMensagem are not
                ' checked.
                If tbRecordset("NmBanco").Value = "OV" Then

                ElseIf tbRecordset("nmTabela").Value = "Mensagem" Then

                ElseIf tbRecordset("nmCampo").Value = "Funcionario.dsMensagem" Then

                Else
                    tbTabela = Nothing
                    ' Bank "GP" tables are looked up in the company database, all others in
                    ' glbDataBase; names are compared case-insensitively, and the first match is
                    ' opened as a dynaset.
                    If tbRecordset("NmBanco").Value = "GP" Then
                        For locCount = 0 To CType(glbDataBaseEmpresa.TableDefs.Count - 1, Short)
                            'Senao for tabela do sistema
                            If Not (glbDataBaseEmpresa.TableDefs(locCount).Attributes And dbSystemObject) And Not (UCase(glbDataBaseEmpresa.TableDefs(locCount).Name) Like "MSYS*") Then
                                If UCase(glbDataBaseEmpresa.TableDefs(locCount).Name) = UCase(tbRecordset("nmTabela").Value) Then
                                    tbTabela = glbDataBaseEmpresa.OpenRecordset(tbRecordset("nmTabela").Value, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenDynaset)
                                    Exit For
                                End If
                            End If
                        Next
                    Else
                        For locCount = 0 To CType(glbDataBase.TableDefs.Count - 1, Short)
                            'Senao for tabela do sistema
                            If Not (glbDataBase.TableDefs(locCount).Attributes And dbSystemObject) And Not (UCase(glbDataBase.TableDefs(locCount).Name) Like "MSYS*") Then
                                If UCase(glbDataBase.TableDefs(locCount).Name) = UCase(tbRecordset("nmTabela").Value) Then
                                    tbTabela = glbDataBase.OpenRecordset(tbRecordset("nmTabela").Value, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenDynaset)
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    ' A table that cannot be found clears the result, but the loop goes on so
                    ' every row is visited.
                    If tbTabela Is Nothing Then
                        locAchouTabela = 0
                    Else
                        'se for um campo com.(ponto) retira a parte antes do ponto,
                        'pois o campo é tabela-nome do campo
                        locTemNaTabela = 0
                        For i = 0 To CType(tbTabela.Fields.Count - 1, Short)
                            ' A qualified name keeps only the part after the dot:
                            ' "Funcionario.dsMensagem" becomes "dsMensagem".
                            If InStr(tbRecordset("nmCampo").Value, ".") > 0 Then
                                locCdxNome = Mid(tbRecordset("nmCampo").Value, InStr(tbRecordset("nmCampo").Value, ".") + 1)
                            Else
                                locCdxNome = tbRecordset("nmCampo").Value
                            End If
                            If UCase(tbTabela(i).Name) = UCase(locCdxNome) Then
                                locTemNaTabela = -1
                                Exit For
                            End If
                        Next
                        If locTemNaTabela = 0 Then
                            locAchouTabela = 0
                        End If
                        tbTabela.Close()
                    End If
                End If
                tbRecordset.MoveNext()
            Loop

            tbRecordset.Close()
            ' Assigned only when the query opened; otherwise the initial 0 stands.
            VerificaCadastroTabelas = locAchouTabela
        End If

    End Function

    ''' <summary>
    ''' Decides whether the selection holds more records than one form can hold, and saves the first
    ''' record that does not fit.
    ''' </summary>
    Private Sub VerificaEstouroCcheque()

        Dim locCount, locCount1, locRepeticoes As Short

        LocBookMarkRepet = ""
        locEstouraCcheque = 0

        ' The capacity is the first nrRepeticoes above 0, searching from index 1; if none is set,
        ' it stays 0.
        For locCount = 1 To UBound6(TabPosicaoCampoFrente, 1)
            If TabPosicaoCampoFrente(locCount).nrRepeticoes > 0 Then
                locRepeticoes = TabPosicaoCampoFrente(locCount).nrRepeticoes
                Exit For
            End If
        Next

        ' With formadoras checked, one repetition slot is reserved, so 20 becomes 19.
        If chkImprimeFormadoras.Value = 1 Then
            locRepeticoes = locRepeticoes - 1
        End If

        ' Counting starts at the current cursor position; with a capacity of 19, the 20th record
        ' sets locEstouraCcheque to -1, and its bookmark is kept in LocBookMarkRepet.
        Do While snpSelecao.EOF = False
            locCount1 = locCount1 + 1
            If locCount1 > locRepeticoes Then

                LocBookMarkRepet = CloneArray6(snpSelecao.Bookmark, False)
                locEstouraCcheque = -1
                Exit Do

            End If

            snpSelecao.MoveNext()
        Loop

        ' The cursor always ends on the first record, which callers must restore from if they need
        ' another position.
        snpSelecao.MoveFirst()

    End Sub

End Class

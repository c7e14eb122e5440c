' Handles the check-printing screen's field events and prepares the data used for printing. The
' Leave handlers validate the masked inputs, but skip validation when focus moves to a particular
' option or matricula box. The payment-type option turns the division options on or off.
' ProcessaFuncionarios empties the work table locNomeTabela and fills it with one row per
' matricula, contract and beneficiary from snpFuncionario. subMoveParametrosBoletimForm loads the
' field definitions linked to report type 4 into TabSelecao.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrImprimeCheque
    Inherits SUControlador

#Region "Atributos"
#End Region

#Region "Controles"
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Runs when the quantity field gets focus and disables the check value input straight away.
    ''' </summary>
    Public Sub mskQuantidadeCheques_Enter()

        Try

#If ModoDebug Then
            ' Only compiled when ModoDebug is defined; it registers the handler name with
            ' supCarregaModulo before the handler does its work.
            supCarregaModulo("FrmImprimeCheque.mskQuantidadeCheques_Enter", glbModuloSistemaClick)
#End If

            '    ************************************************************************
            '    * Evento - MskQuantidadeCheques_Enter                                  *
            '    *                                                                      *
            '    * Objetivo - Tratar entrada de dados da mascara de quantidade de       *
            '    *            cheques                                                   *
            '    *                                                                      *
            '    ************************************************************************

            DesabilitaValorCheque()

            '    *****************************
            '    * Fim do MskQuantidadeCheques_Enter *
            '    *****************************

        Catch e As Exception
            ' Errors go to supTrataErro through the Err object, not the caught exception, and the
            ' handler then ends without rethrowing.
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub mskQuantidadeCheques_Leave()

        Try

#If ModoDebug Then
            supCarregaModulo("FrmImprimeCheque.mskQuantidadeCheques_Leave", glbModuloSistemaClick)
#End If

            ' If focus is moving to the second division option, the user is switching the division
            ' type, so the quantity is not validated or marked as filled.
            If Form.ActiveControl6 Is optTipoDivisao_001 Then
                Exit Sub
            End If

            ' supCampoPreenchido only runs on a field that passed supValidaCampo.
            If supValidaCampo(mskQuantidadeCheques) = False Then
                Exit Sub
            End If

            supCampoPreenchido(mskQuantidadeCheques)

            '    *****************************
            '    * Fim do MskQuantidadeCheques_Leave *
            '    *****************************

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks the starting matricula sequence when focus leaves its field, and returns focus to the
    ''' field when the sequence is missing or unknown.
    ''' </summary>
    Public Sub mskSequenciaInicial_Leave()

        Try

#If ModoDebug Then
            supCarregaModulo("FrmImprimeCheque.mskSequenciaInicial_Leave", glbModuloSistemaClick)
#End If

            '    ************************************************************************
            '    * Evento - mskSequenciaInicial_Leave                                   *
            '    *                                                                      *
            '    * Objetivo - Verificar a validade da matricula digitada                *
            '    ************************************************************************

            If Form.ActiveControl6 Is txtMatriculaInicial Then
                ' Moving focus to txtMatriculaInicial skips every check below.
                Exit Sub
            End If

            If supValidaCampo(mskSequenciaInicial) = False Then
                Exit Sub
            End If

            ' Val gives 0 for an empty or non-numeric start, so "", "0" and "abc" all reach this
            ' message. "0012" evaluates to 12 and goes on to the lookup.
            If mskSequenciaInicial.Text = "" Or Val(mskSequenciaInicial.Text) = 0 Then
                supSMsgBox("Informe a Sequência de Matrícula", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskSequenciaInicial)
                Exit Sub
            End If

            ' An empty result from ProcuraFuncionario with LocMatricula means no employee matches,
            ' and focus goes back to the field.
            If ProcuraFuncionario(LocMatricula, mskSequenciaInicial.Text) = "" Then
                supSMsgBox("Funcionário Inválido", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskSequenciaInicial)
                Exit Sub
            End If

            '    *****************************
            '    * Fim do mskSequenciaInicial_Leave *
            '    *****************************

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Shift is taken but not used. Only KeyCode is passed to supVerificaTeclasEspeciais.
    ''' </summary>
    Public Sub mskValorCheque_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

#If ModoDebug Then
            supCarregaModulo("FrmImprimeCheque.mskValorCheque_KeyDown", glbModuloSistemaKeyDown)
#End If

            '    ************************************************************************
            '    * Evento - mskValorCheque_KeyDown                                      *
            '    *                                                                      *
            '    * Objetivo - Verificar se foi digitado delete                          *
            '    ************************************************************************

            supVerificaTeclasEspeciais(mskValorCheque, KeyCode)

            '    *****************************
            '    * Fim do mskValorCheque_KeyDown *
            '    *****************************

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub mskValorCheque_Leave()

        Try

#If ModoDebug Then
            supCarregaModulo("FrmImprimeCheque.mskValorCheque_Leave", glbModuloSistemaClick)
#End If

            ' Leaving for the first division option skips validation, mirroring the quantity
            ' field's check against the second option.
            If Form.ActiveControl6 Is optTipoDivisao_000 Then
                Exit Sub
            End If

            If supValidaCampo(mskValorCheque) = False Then
                Exit Sub
            End If

            supCampoPreenchido(mskValorCheque)

            '    *****************************
            '    * Fim do MskValorCheque_Leave *
            '    *****************************

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub mskValorMinimo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

#If ModoDebug Then
            supCarregaModulo("FrmImprimeCheque.mskValorMinimo_KeyDown", glbModuloSistemaKeyDown)
#End If

            ' Same special-key handling as the check value field, applied to the minimum value.
            supVerificaTeclasEspeciais(mskValorMinimo, KeyCode)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub mskValorMinimo_Leave()

        Try

#If ModoDebug Then
            supCarregaModulo("FrmImprimeCheque.mskValorMinimo_Leave", glbModuloSistemaClick)
#End If

            If Form.ActiveControl6 Is optTipoDivisao_000 Then
                Exit Sub
            End If

            ' The result is ignored here, and nothing is marked as filled, unlike the check value
            ' and quantity fields.
            supValidaCampo(mskValorMinimo)

            '    *****************************
            '    * Fim do mskValorMinimo_Leave *
            '    *****************************

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Index is not read. The state of the first payment option alone decides things: when it is
    ''' selected the division options are disabled, and any other choice enables them.
    ''' </summary>
    Private Sub optTipoPagamento_Click(ByRef Index As Short)

        Try

#If ModoDebug Then
            supCarregaModulo("FrmImprimeCheque.optTipoPagamento_Click", glbModuloSistemaClick)
#End If

            If optTipoPagamento_000.Value Then
                DesabilitaTipoDivisao()
            Else
                HabilitaTipoDivisao()
            End If

            '    *****************************
            '    * Fim do optTipoPagamento_Click *
            '    *****************************

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the work table for this run. The whole table is deleted first, then rows are
    ''' written while walking snpFuncionario from its first record.
    ''' </summary>
    Private Sub ProcessaFuncionarios()

        Dim locNome, lLiquido As String
        Dim locBanco As Short
        Dim locMatriculaAtual As Integer
        Dim locContrato As Short
        Dim locBeneficiario As Integer

        locNome = ""
        lLiquido = ""

        ' Deletes every row in the work table so no rows from an earlier run remain.
        glbSQL = "DELETE from " & locNomeTabela
        If supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, glbLockOptimistic, glbPlataforma) <> 0 Then
            'Erro
        End If

        ' MoveFirst restarts the walk even if the recordset was read before.
        snpFuncionario.MoveFirst()

        ' Starting the key at zeros means the first record is always treated as new unless its
        ' matricula, contract and beneficiary are all 0.
        locMatriculaAtual = 0
        locContrato = 0
        locBeneficiario = 0

        Do While Not snpFuncionario.EOF

            ' Only adjacent records are compared. A record with the same matricula, contract and
            ' beneficiary as the one before it is skipped, so each group adds at most one row only
            ' when snpFuncionario keeps equal keys together.
            If locMatriculaAtual = snpFuncionario("cdMatricula").Value And locContrato = snpFuncionario("sqContrato").Value And locBeneficiario = snpFuncionario("cdBeneficiario").Value Then
            Else

                locMatriculaAtual = CInt(snpFuncionario("cdMatricula").Value)
                locContrato = CShort(snpFuncionario("sqContrato").Value)
                locBeneficiario = CInt(snpFuncionario("cdBeneficiario").Value)

                ' A tpPensao of 0 takes the name from the employee record. Any other value looks
                ' up the beneficiary's name, and an empty lookup is replaced by a fixed
                ' placeholder.
                If snpFuncionario("tpPensao").Value = 0 Then
                    locNome = snpFuncionario("nmFuncionario").Value
                Else
                    locNome = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, CShort(snpFuncionario("tpPensao").Value), snpFuncionario("cdBeneficiario").Value, "nmBeneficiario", "", dadosSelecaoFuncionario)

                    If locNome = "" Then
                        locNome = "Beneficiário não cadastrado"
                    End If
                End If

                ' These class-level values are reset for each new group. Whatever they hold after
                ' VerificaLiquido is what the INSERT writes as vlParcela and inLiquido.
                locValor = 0
                locInLiquido = 0

                ' Groups for which VerificaLiquido returns False get no row.
                If VerificaLiquido(locMatriculaAtual, locContrato, locBeneficiario) = True Then
                    If snpFuncionario("tpPensao").Value = 0 Then
                        lLiquido = snpFuncionario("InPagamentoLiquido").Value
                    Else
                        ' For beneficiaries the payment mode comes from the lookup as a code and
                        ' is turned into a letter. For example "0" becomes "B", "1" becomes "C",
                        ' "2" becomes "D", and anything else, including "", becomes "X".
                        lLiquido = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, CShort(snpFuncionario("tpPensao").Value), snpFuncionario("cdBeneficiario").Value, "CdModopagto", "", dadosSelecaoFuncionario)

                        If lLiquido <> "0" Then
                            If lLiquido = "1" Then
                                lLiquido = "C"
                            ElseIf lLiquido = "2" Then
                                lLiquido = "D"
                            Else
                                lLiquido = "X"
                            End If
                        Else
                            lLiquido = "B"
                        End If
                    End If

                    If snpFuncionario("tpPensao").Value = 0 Then
                        locBanco = CShort(snpFuncionario("nrBancoCheque").Value)
                    Else
                        ' Val turns the looked-up bank text into a number before CShort, so an
                        ' empty lookup gives bank 0.
                        locBanco = CShort(Val(BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, CShort(snpFuncionario("tpPensao").Value), snpFuncionario("cdBeneficiario").Value, "nrBancoCheque", "", dadosSelecaoFuncionario)))
                    End If

                    ' The column list and the VALUES list below must stay in the same order, 19
                    ' entries each.
                    glbSQL = "INSERT INTO " & locNomeTabela & " ("
                    glbSQL = glbSQL & "nrBancoCheque, "
                    glbSQL = glbSQL & "cdLocal, "
                    glbSQL = glbSQL & "nmMunicipio, "
                    glbSQL = glbSQL & "cdCidade, "
                    glbSQL = glbSQL & "CdMunicipio, "
                    glbSQL = glbSQL & "cdPessoa, "
                    glbSQL = glbSQL & "cdMatricula, "
                    glbSQL = glbSQL & "sqContrato, "
                    glbSQL = glbSQL & "tpPensao, "
                    glbSQL = glbSQL & "cdBeneficiario, "
                    glbSQL = glbSQL & "NrCpf, "
                    glbSQL = glbSQL & "nmFuncionario, "
                    glbSQL = glbSQL & "cdLotacao, "
                    glbSQL = glbSQL & "vlParcela, "
                    glbSQL = glbSQL & "inPagamentoLiquido, "
                    glbSQL = glbSQL & "inPago, "
                    glbSQL = glbSQL & "inLiquido, "
                    glbSQL = glbSQL & "dtPagamento, "
                    glbSQL = glbSQL & "sqHabilitacao)"
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & CStr(CInt(locBanco))
                    glbSQL = glbSQL & ", " & snpFuncionario("cdlocal").Value
                    ' Text values are wrapped in double quotes after supDuplicaAspas. Numeric
                    ' columns are concatenated unquoted.
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario("nmMunicipio").Value) & """"
                    glbSQL = glbSQL & ", " & snpFuncionario("cdCidadeFilial").Value
                    glbSQL = glbSQL & ", " & snpFuncionario("cdMunicipio").Value
                    glbSQL = glbSQL & ", " & snpFuncionario("cdPessoa").Value
                    glbSQL = glbSQL & ", " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & ", " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & ", " & snpFuncionario("tpPensao").Value
                    glbSQL = glbSQL & ", " & snpFuncionario("cdBeneficiario").Value
                    glbSQL = glbSQL & ", " & snpFuncionario("nrCPF").Value
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(locNome) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario("cdLotacao").Value) & """"
                    ' The amount passes through supConverteNumeroFormatoAmericano before it is
                    ' concatenated, unlike the other numbers.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValor)
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(lLiquido) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario("inPago").Value) & """"
                    glbSQL = glbSQL & ", " & CStr(locInLiquido)
                    ' The payment date is written as a #mm/dd/yyyy# literal. The comma closes it,
                    ' and sqHabilitacao follows directly.
                    glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpFuncionario("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#,"
                    glbSQL = glbSQL & snpFuncionario("sqHabilitacao").Value
                    glbSQL = glbSQL & ")"

                    ' A failed insert ends the whole loop. Rows already inserted stay in the table
                    ' and the remaining records are not processed.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, glbLockOptimistic, glbPlataforma) Then

                        Exit Do

                    End If

                End If

            End If

            snpFuncionario.MoveNext()

        Loop

    End Sub
    ''' <summary>
    ''' Fills TabSelecao with one entry per field linked to report type 4, in dsCampo order. Each
    ''' entry gets its label, type, size, decimals, a consistency flag and a zero template.
    ''' </summary>
    Private Sub subMoveParametrosBoletimForm()

        Dim locMensagem As String

        locMensagem = ""

        glbSQL = "SELECT TipoRelatorioXCampo.cdTipoRelatorio, "
        glbSQL = glbSQL & "CampoBaseDados.* "
        glbSQL = glbSQL & "FROM CampoBaseDados, TipoRelatorioXCampo "
        glbSQL = glbSQL & "WHERE CampoBaseDados.cdCampo = TipoRelatorioXCampo.cdCampo "
        glbSQL = glbSQL & "AND   TipoRelatorioXCampo.cdTipoRelatorio=4 "
        glbSQL = glbSQL & "ORDER BY CampoBaseDados.dsCampo"

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, glbLockPessimistic, glbPlataforma, snpCampoBoletim) = True Then
            ' Starts at -1 so the first ReDim Preserve creates index 0. The array grows once per
            ' record, before validation, so a record with missing parameters still takes an index
            ' and leaves that entry with default values.
            Dim locIndice As Short = -1
            Do While Not snpCampoBoletim.EOF()
                ' Resetting the message here keeps problems from one record out of the next.
                locMensagem = ""
                locIndice = locIndice + 1
                ReDim Preserve TabSelecao(locIndice)

                If IsNull(snpCampoBoletim("dsCampo").Value) Then
                    ' Each missing value adds ", " plus its label, so the message starts with a
                    ' comma. For example, a null type and size give ", Tipo de campo, Tamanho do
                    ' campo".
                    locMensagem = locMensagem & ", " & "Descrição do Campo"
                End If
                If IsNull(snpCampoBoletim("tpCampo").Value) Then
                    locMensagem = locMensagem & ", " & "Tipo de campo"
                End If
                If IsNull(snpCampoBoletim("nrTamanho").Value) Then
                    locMensagem = locMensagem & ", " & "Tamanho do campo"
                End If
                If IsNull(snpCampoBoletim("nrDecimais").Value) Then
                    locMensagem = locMensagem & ", " & "Quantidade de decimais"
                End If
                If IsNull(snpCampoBoletim("nmCampo").Value) Then
                    locMensagem = locMensagem & ", " & "Identificação do campo inexistente"
                End If

                If locMensagem <> "" Then
                    ' The flag is only ever set to True here. This method never clears it.
                    locParametrosInvalidos = True
                    ' The warning shows nrCampoBoletim from the record, while a valid entry stores
                    ' cdCampo in its nrCampoBoletim field.
                    supSMsgBox("Parâmetro(s) do campo " & snpCampoBoletim("nrCampoBoletim").Value & " com valores inválidos em: " & locMensagem, MsgBoxStyle.Exclamation)
                Else

                    TabSelecao(locIndice).nrCampoBoletim = snpCampoBoletim("cdCampo").Value
                    TabSelecao(locIndice).dsLabelTela = snpCampoBoletim("dsCampo").Value

                    TabSelecao(locIndice).tpCampo = snpCampoBoletim("tpCampo").Value
                    TabSelecao(locIndice).vlTamanhoCampo = snpCampoBoletim("nrTamanho").Value
                    TabSelecao(locIndice).vlDecimaisCampo = snpCampoBoletim("nrDecimais").Value
                    ' A non-zero foreign key code marks the field as needing consistency checks
                    ' ("S"). Zero or non-numeric text gives "N".
                    If Val(snpCampoBoletim("cdChaveEstrangeira").Value) <> 0 Then
                        TabSelecao(locIndice).idConsistencia = "S"
                    Else
                        TabSelecao(locIndice).idConsistencia = "N"
                    End If
                    TabSelecao(locIndice).dsIdentificacaoCampo = snpCampoBoletim("nmCampo").Value

                    ' Numeric fields get a zero template with a comma separator that matches their
                    ' decimals. For example, 2 decimals gives "0,00" and 0 gives the number 0.
                    ' Counts above 4 leave dsConteudo unchanged.
                    If snpCampoBoletim("tpCampo").Value = "N" Then
                        Select Case snpCampoBoletim("nrDecimais").Value
                            Case 0
                                TabSelecao(locIndice).dsConteudo = 0
                            Case 1
                                TabSelecao(locIndice).dsConteudo = "0,0"
                            Case 2
                                TabSelecao(locIndice).dsConteudo = "0,00"
                            Case 3
                                TabSelecao(locIndice).dsConteudo = "0,000"
                            Case 4
                                TabSelecao(locIndice).dsConteudo = "0,0000"
                        End Select
                    End If
                    ' Falls back to a single space when nmCampo is null.
                    TabSelecao(locIndice).dsIdentificacaoCampo = IIf(IsNull(snpCampoBoletim("nmCampo").Value), " ", snpCampoBoletim("nmCampo").Value)
                End If
                snpCampoBoletim.MoveNext()

            Loop
            ' Only closed when the query succeeded, because a failed supCreateRecordset skips this
            ' whole block.
            snpCampoBoletim.Close()

        End If

    End Sub
#End Region

End Class

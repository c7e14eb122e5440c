' Handles field events on the payslip printing screen and the helpers used while printing. A
' month/year end date reloads the calculation-sequence combo for the chosen calculation type. The
' initial and final sequence fields turn a registration number and contract sequence into an
' employee name, then keep the numeric registration in form locals. They do this by loading the
' shared txtCdMatricula/mskSqContrato fields and globals, calling Objeto_msksqContrato_Leave, and
' then reading glbnmFuncionario, GlbDarExitSub and the active control. The print-type options show
' or hide the recovery frame, and the remaining routines detect payslip breaks, load report type 3
' field definitions into TabSelecao, and pad or look up values.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls

Partial Public Class clrImprimeContracheque
    Inherits SUControlador

    Public WithEvents optTipoImpressao_001 As ISUOptionButton

    '-> Preencher mês e ano referência quando for data
    Public Sub mskDtAte_Change()

        Try

            ' locDt works as a Boolean flag, where -1 is True; each failed check below sets it to
            ' 0 and leaves.
            locDt = -1
            If mskDtAte.Mask = "MM/YYYY" Then
                ' Prefixing day "01/" turns the month/year text into a full day/month/year string
                ' that IsDate6 can check.
                If Not VB6Methods.IsDate6("01/" & mskDtAte.FormattedText) Then
                    locDt = 0
                    Exit Sub
                End If
            End If

            ' With no mask there is no date to load sequences for.
            If mskDtAte.Mask = "" Then
                locDt = 0
                Exit Sub
            End If

            If locDt = -1 Then
                ' Both the selection and the items are cleared, so an invalid type or failed load
                ' never leaves an earlier sequence selected.
                cboSqCalculo.ListIndex = -1
                cboSqCalculo.Clear()
                If cboTpCalculo.ListIndex = -1 Then Exit Sub
                ' locTpCalculo is filled from the combo text here and then passed straight to the
                ' loader, which fills cboSqCalculo for that type and the typed reference date.
                Call GP.modGPLIB.cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
                Call GP.modGPLIB.cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtAte.FormattedText)
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub msknrTeste_Leave()

        Try

            If Not supValidaCampo(msknrTeste) Then
                Exit Sub
            End If

            ' Val keeps only the leading number, so "007" becomes "7" and "12abc" becomes "12".
            msknrTeste.Text = Val(msknrTeste.Text)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskSequenciaFinal_Enter()

        Try

            ' An empty or zero sequence on entry defaults to 1.
            If mskSequenciaFinal.Text = "" Then
                mskSequenciaFinal.Text = "1"
            End If

            If mskSequenciaFinal.Text = "0" Then
                mskSequenciaFinal.Text = "1"
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskSequenciaFinal_Leave()

        Try

            ' The registration field is validated, not this one, because the sequence only has
            ' meaning for a valid registration.
            If Not supValidaCampo(txtMatriculaFinal) Then
                Exit Sub
            End If

            ' A registration of 999999, an empty sequence or sequence "99" skips the employee
            ' lookup.
            If Val(txtMatriculaFinal.Text) = 999999 Then
                Exit Sub
            End If

            If (mskSequenciaFinal.Text = "") Or (mskSequenciaFinal.Text = "99") Then
                Exit Sub
            End If

            locLen = InStr(1, txtMatriculaFinal.Text, "-")
            If locLen <> 0 Then
                ' Drops the hyphen before the last character: for "12345-6", Len6 is 7, so "12345"
                ' joined with "6" gives "123456".
                glbCdMatricula = Mid(txtMatriculaFinal.Text, 1, VB6Methods.Len6(txtMatriculaFinal.Text) - 2) & Mid(txtMatriculaFinal.Text, VB6Methods.Len6(txtMatriculaFinal.Text), 1)
            Else
                glbCdMatricula = txtMatriculaFinal.Text
            End If
            ' The values are copied into the shared mskSqContrato and txtCdMatricula fields so the
            ' general contract-leave routine can validate them; its return value is ignored.
            glbSqContrato = Val(mskSequenciaFinal.Text)

            mskSqContrato.Clear()
            mskSqContrato.Text = Val(mskSequenciaFinal.Text)
            txtCdMatricula.Text = txtMatriculaFinal.Text
            ' Cleared first so that an empty name afterwards shows the contract routine did not
            ' find the employee.
            glbnmFuncionario = ""
            If Objeto_msksqContrato_Leave(FORM, "") = True Then
            End If
            ' Fallback: read the employee, then the person record keyed by its cdPessoa, to obtain
            ' the name.
            If Trim(glbnmFuncionario) = "" Then
                Objeto_Ler_Funcionario(FORM)
                ' "S" means the employee read failed, so focus returns to the sequence field.
                If GlbDarExitSub = "S" Then 'VERIFIQUE SE O RESULTADO E ZERO E MUDE PARA VAZIO ""
                    supVoltaCampo(mskSequenciaFinal)
                    Exit Sub
                End If
                glbCdPessoa = GlbSnpFuncionario![cdPessoa].Value
                Objeto_Ler_Pessoa(FORM)
            End If

            ' Focus left on mskSqContrato is treated as a rejected contract, so the user goes back
            ' to this field; otherwise the temporary fields are emptied and the name is shown as
            ' this field's description.
            If FORM.ActiveControl6 Is mskSqContrato Then
                supVoltaCampo(mskSequenciaFinal)
                mskSqContrato.Clear()
                Exit Sub
            Else
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                mskSequenciaFinal.Description = glbnmFuncionario
            End If

            ' glbCdMatricula is stripped again from the field text before it is stored.
            locLen = InStr(1, txtMatriculaFinal.Text, "-")
            If locLen <> 0 Then
                glbCdMatricula = Mid(txtMatriculaFinal.Text, 1, VB6Methods.Len6(txtMatriculaFinal.Text) - 2) & Mid(txtMatriculaFinal.Text, VB6Methods.Len6(txtMatriculaFinal.Text), 1)
            End If
            ' Any non-empty GlbDarExitSub aborts, returning to the registration field and
            ' restoring the mouse pointer.
            If GlbDarExitSub <> "" Then
                supVoltaCampo(txtMatriculaFinal)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            Else
                ' Kept as a number, e.g. "123456" gives 123456.
                loccdMatriculaFinal = Val(glbCdMatricula)
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskSequenciaInicial_Enter()

        Try

            If mskSequenciaInicial.Text = "" Then
                mskSequenciaInicial.Text = "1"
            End If

            If mskSequenciaInicial.Text = "0" Then
                mskSequenciaInicial.Text = "1"
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskSequenciaInicial_Leave()

        Try

            ' Same flow as the final sequence, except an empty or "0" registration also skips the
            ' lookup and there is no fallback employee read.
            If Not supValidaCampo(txtMatriculaInicial) Then
                Exit Sub
            End If

            If Val(txtMatriculaInicial.Text) = 999999 Then
                Exit Sub
            End If

            If (txtMatriculaInicial.Text = "") Or (txtMatriculaInicial.Text = "0") Then
                Exit Sub
            End If

            locLen = InStr(1, txtMatriculaInicial.Text, "-")
            If locLen <> 0 Then
                glbCdMatricula = Mid(txtMatriculaInicial.Text, 1, VB6Methods.Len6(txtMatriculaInicial.Text) - 2) & Mid(txtMatriculaInicial.Text, VB6Methods.Len6(txtMatriculaInicial.Text), 1)
            End If

            ' A value still in the shared sequence field replaces the typed initial sequence.
            If mskSqContrato.Text <> "" Then
                mskSequenciaInicial.Text = mskSqContrato.Text
            End If
            glbSqContrato = Val(mskSequenciaInicial.Text)

            mskSqContrato.Clear()
            mskSqContrato.Text = Val(mskSequenciaInicial.Text)
            If Objeto_msksqContrato_Leave(FORM, "") = True Then
            End If

            If FORM.ActiveControl6 Is mskSqContrato Then
                supVoltaCampo(mskSequenciaInicial)
                mskSqContrato.Clear()
                Exit Sub
            Else
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                mskSequenciaInicial.Description = glbnmFuncionario
            End If

            locLen = InStr(1, txtMatriculaInicial.Text, "-")
            If locLen <> 0 Then
                glbCdMatricula = Mid(txtMatriculaInicial.Text, 1, VB6Methods.Len6(txtMatriculaInicial.Text) - 2) & Mid(txtMatriculaInicial.Text, VB6Methods.Len6(txtMatriculaInicial.Text), 1)
            End If
            If GlbDarExitSub <> "" Then
                supVoltaCampo(txtMatriculaInicial)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            Else
                loccdMatriculaInicial = Val(glbCdMatricula)
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    Public Sub optTipoImpressao_000_Click()

        Try

            ' Without a report code only option 000 may stay selected.
            If mskCdRelatorio.Text = "" Then
                optTipoImpressao_000.Value = True
                optTipoImpressao_001.Value = False
                Exit Sub
            End If

            ' Option 000 sends focus to the calculation type. Any other choice asks
            ' VerificaRecuperacao to build locSqlCadastro, and an empty result means there is
            ' nothing to recover.
            If optTipoImpressao_000.Value = True Then
                supVoltaCampo(cboTpCalculo)
            Else
                Call VerificaRecuperacao()
                If locSqlCadastro = "" Then
                    '-> Solicitada 'SE NÃO TIVER NENHUM contracheque gravado, mostra mensagem'
                    Call supSMsgBox("Não existe contracheque para recuperar.", vbExclamation + vbOKOnly)
                    ' Reverts to option 000 and moves focus to the button bar.
                    optTipoImpressao_001.Value = 0 'False
                    optTipoImpressao_000.Value = 1 'True
                    Call supVoltaCampo(sbbButtonBar)
                    Exit Sub
                End If
            End If
            ' The recovery frame stays hidden for option 000.
            fraRecuperacao.Enabled = False
            fraRecuperacao.Visible = False

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    Public Sub optTipoImpressao_001_Click()

        Try

            ' Same checks as option 000, but success enables and shows the recovery frame.
            If mskCdRelatorio.Text = "" Then
                optTipoImpressao_000.Value = True
                optTipoImpressao_001.Value = False
                Exit Sub
            End If

            If optTipoImpressao_000.Value = True Then
                supVoltaCampo(cboTpCalculo)
            Else
                Call VerificaRecuperacao()
                If locSqlCadastro = "" Then
                    '-> Solicitada 'SE NÃO TIVER NENHUM contracheque gravado, mostra mensagem'
                    Call supSMsgBox("Não existe contracheque para recuperar.", vbExclamation + vbOKOnly)
                    optTipoImpressao_001.Value = 0 'False
                    optTipoImpressao_000.Value = 1 'True
                    Call supVoltaCampo(sbbButtonBar)
                    Exit Sub
                End If
            End If
            fraRecuperacao.Enabled = True
            fraRecuperacao.Visible = True

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    Private Sub QuebraCcheque()

        ' Reads the key of the row the recordset is on and compares it with the current
        ' locMatricula/locSqcontrato. At EOF the keys become zero, so the last payslip also ends.
        If snpSelecao.EOF Then
            locProximaMatricula = 0
            locProximasqContrato = 0
            locProximaVerba = 0
            locProximaRetificacao = ""
        Else
            locProximaMatricula = snpSelecao![cdMatricula].Value
            locProximasqContrato = snpSelecao![sqContrato].Value
            ' The bookmark is copied so the reader can come back to this row.
            locProximoBookMark = VB6Support.CloneArray6(Of Byte)(snpSelecao.Bookmark, False)
            locProximaVerba = snpSelecao![cdVerba].Value
            locProximaRetificacao = snpSelecao![inRetificacao].Value
        End If

        ' Sets -1 (True) when the registration or contract changes; e.g. current 100/1 and next
        ' 100/2 gives -1, while next 100/1 gives 0.
        If locProximaMatricula <> locMatricula Or locProximasqContrato <> locSqcontrato Then
            locUltimoCcheque = -1
        Else
            locUltimoCcheque = 0
        End If

    End Sub

    '-> Functions/Subs especificas deste objeto
    Private Function RetiraMascara() As Object

        Try

            ' Splits LocItemSelect at its first "@": "A@B@C" returns "A" and leaves "B@C". Without
            ' "@" the whole text is returned and LocItemSelect is unchanged. When empty, nothing
            ' is assigned and the result is Nothing.
            If LocItemSelect <> "" Then
                If InStr(LocItemSelect, "@") > 0 Then
                    RetiraMascara = Left(LocItemSelect, InStr(LocItemSelect, "@") - 1)
                    LocItemSelect = Right(LocItemSelect, VB6Methods.Len6(LocItemSelect) - InStr(LocItemSelect, "@"))
                Else
                    RetiraMascara = LocItemSelect
                End If
            End If

        Catch ex As System.Exception
            ' Errors are shown in a message box, unlike the event handlers, which use
            ' supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Private Sub subMoveParametrosBoletimForm()

        Dim locDsErro As String = ""

        'SQL para popular o array de campos

        glbSQL = "SELECT TipoRelatorioXCampo.cdTipoRelatorio, " & _
        "CampoBaseDados.* "

        glbSQL = glbSQL & " FROM CampoBaseDados, TipoRelatorioXCampo"
        glbSQL = glbSQL & " WHERE CampoBaseDados.cdCampo = TipoRelatorioXCampo.cdCampo"
        glbSQL = glbSQL & " AND   TipoRelatorioXCampo.cdTipoRelatorio = 3"
        glbSQL = glbSQL & " ORDER BY CampoBaseDados.dsCampo"

        ' The field list of report type 3 goes into snpCampoBoletim, ordered by description.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, snpCampoBoletim) Then
            Exit Sub
        End If

        ' Starts at -1 so the first row lands at index 0.
        Dim locTabSel As Short = -1

        Do While Not snpCampoBoletim.EOF
            locDsErro = ""

            locTabSel = locTabSel + 1

            ' The array grows for every row, so rows with invalid parameters keep an entry with
            ' default values.
            ReDim Preserve TabSelecao(locTabSel)

            'nmTabela
            If IsNull(snpCampoBoletim![dsCampo].Value) Then locDsErro = locDsErro & ", Descrição do Campo"

            'tpCampo
            If IsNull(snpCampoBoletim![tpCampo].Value) Then locDsErro = locDsErro & ", Tipo de campo"

            'nrTamanhoCampo
            If IsNull(snpCampoBoletim![nrTamanho].Value) Then locDsErro = locDsErro & ", Tamanho do campo"

            'nrDecimaisCampo
            If IsNull(snpCampoBoletim![nrDecimais].Value) Then locDsErro = locDsErro & ", Quantidade de decimais"

            'TESTA O ERRO E VOLTA TODO PARAMETRO INVALIDO DE UMA VEZ PARA O USUARIO CORRIGIR
            If IsNull(snpCampoBoletim![nmCampo].Value) Then locDsErro = locDsErro & ", Identificação do campo inexistente"

            ' Missing attributes are gathered into one message per field, and
            ' locParametrosInvalidos is set to -1 while the loop keeps checking the rest.
            If locDsErro <> "" Then
                locParametrosInvalidos = -1
                Call supSMsgBox("Parâmetro(s) do campo " & snpCampoBoletim![nrCampoBoletim].Value & " com valores inválidos em: " & locDsErro, vbExclamation)
            Else
                TabSelecao(CShort(locTabSel)).nmTabela = snpCampoBoletim![nmTabela].Value
                TabSelecao(CShort(locTabSel)).nrCampoBoletim = snpCampoBoletim![cdCampo].Value
                TabSelecao(CShort(locTabSel)).dsLabelTela = snpCampoBoletim![dsCampo].Value
                TabSelecao(CShort(locTabSel)).tpCampo = snpCampoBoletim![tpCampo].Value
                TabSelecao(CShort(locTabSel)).vlTamanhoCampo = snpCampoBoletim![nrTamanho].Value
                TabSelecao(CShort(locTabSel)).vlDecimaisCampo = snpCampoBoletim![nrDecimais].Value

                'se existe chave estrangeira
                If Val(snpCampoBoletim![cdChaveEstrangeira].Value) <> 0 Then
                    TabSelecao(CShort(locTabSel)).idConsistencia = "S"
                Else
                    TabSelecao(CShort(locTabSel)).idConsistencia = "N"
                End If
                TabSelecao(CShort(locTabSel)).dsIdentificacaoCampo = snpCampoBoletim![nmCampo].Value
                ' Numeric fields start with a zero written with a decimal comma and as many
                ' decimals as nrDecimais, e.g. 2 gives "0,00". Counts outside 0 to 4 leave
                ' dsConteudo unset.
                If snpCampoBoletim![tpCampo].Value = "N" Then
                    Select Case snpCampoBoletim![nrDecimais].Value
                        Case 0
                            TabSelecao(CShort(locTabSel)).dsConteudo = 0
                        Case 1
                            TabSelecao(CShort(locTabSel)).dsConteudo = "0,0"
                        Case 2
                            TabSelecao(CShort(locTabSel)).dsConteudo = "0,00"
                        Case 3
                            TabSelecao(CShort(locTabSel)).dsConteudo = "0,000"
                        Case 4
                            TabSelecao(CShort(locTabSel)).dsConteudo = "0,0000"
                    End Select
                End If
                ' This branch is reached only when nmCampo is not null, so the " " fallback is
                ' never taken here.
                TabSelecao(CShort(locTabSel)).dsIdentificacaoCampo = If(IsNull(snpCampoBoletim![nmCampo].Value), " ", snpCampoBoletim![nmCampo].Value)
            End If

            snpCampoBoletim.MoveNext()
        Loop

        '-> Fechar recordset não utilizar mais
        'LIBERA MAIS DE 300 BYTES NA TBL TEMPORARIA '*
        snpCampoBoletim.Close()

        ' Second query: only fields of Pessoa, Funcionario and Lotacao, read into glbSnapShot.
        glbSQL = "SELECT CampoBaseDados.* FROM TipoRelatorioXCampo,CampoBaseDados "
        glbSQL = glbSQL & " WHERE cdTipoRelatorio = 3"
        glbSQL = glbSQL & " AND CampoBaseDados.cdCampo = TipoRelatorioXCampo.cdCampo"
        glbSQL = glbSQL & " AND (nmTabela = 'Pessoa' or nmTabela = 'Funcionario' or nmTabela = 'Lotacao'"
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma) Then Exit Sub


        LocSqlCampos = "SELECT "
        Do While Not glbSnapShot.EOF
            'excessoes
            'retirado "cdmatricula" from Suspensao devido a virada da matricula, a matricula
            'ficar sendo a nova e assim se perde o historico
            If glbSnapShot![cdCampo].Value <> 1023 Then
                If InStr(UCase(glbSnapShot![nmCampo].Value), "DSMENSAGEM") = 0 Then
                    ' Keeps the text after the first dot, up to 30 characters, and prefixes the
                    ' table: nmTabela "Pessoa" with nmCampo "Pessoa.nmPessoa" gives
                    ' "Pessoa.nmPessoa,". A name with no dot is taken whole. The trailing comma is
                    ' left on LocSqlCampos.
                    LocSqlCampos &= glbSnapShot![nmTabela].Value & "." & Mid(CStr(glbSnapShot![nmCampo].Value), (InStr(CStr(glbSnapShot![nmCampo].Value), ".") + 1), 30) & ","
                End If
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

    End Sub

    Private Function PreencheSpacosAEsquerda(ByVal tamanhoTotalString As Integer, ByVal strPreencherComEspacos As String) As String
        'inclui espacos a esquerda mantando tamanho fixo da string
        'para 'tamanhoTotalString'
        Dim espacos As String

        ' The length check uses the untrimmed text but the padding uses the trimmed text: with
        ' total 6 and " 42", 3 < 6, so four spaces are added to "42", giving "    42". Text at or
        ' above the size is returned untouched, not trimmed or cut.
        If strPreencherComEspacos.Length < tamanhoTotalString Then
            'incluir antes 'length' de espaços
            espacos = VB6Methods.String6(tamanhoTotalString - strPreencherComEspacos.Trim.Length, " ")

            Return espacos + strPreencherComEspacos.Trim
        Else
            Return strPreencherComEspacos
        End If

    End Function

    '-> Função para retornar o nome do usuário o nome do Usuário de acordo com o código
    Private Function funBuscaNmUsuario(ByVal PCdUsuario As Object) As String

        Dim nmUsuario As String

        ' The code is placed directly into the SQL. The result is "" when the recordset cannot be
        ' created.
        glbSQL = "SELECT NmUsuario FROM usuario WHERE " & _
        "CdUsuario = " & PCdUsuario
        nmUsuario = ""
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) = True Then
            nmUsuario = glbSnapShot![NmUsuario].Value
        End If
        funBuscaNmUsuario = nmUsuario

    End Function

    Private Function funRetornaSituacaoFuncional(ByVal pcdMatricula As Object, ByVal psqContrato As Object) As Short
        ' Stays 0 when the query fails.
        funRetornaSituacaoFuncional = 0

        glbSQL = "SELECT InSituacaoFuncional FROM Funcionario WHERE " & _
        "CdMatricula = " & pcdMatricula & " AND SqContrato = " & psqContrato
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) = True Then
            funRetornaSituacaoFuncional = glbSnapShot![inSituacaoFuncional].Value
            glbSnapShot.Close()
        End If

    End Function

End Class

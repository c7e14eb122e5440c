Imports GP.Comum
Imports SULibrary.SUEnumeracao
Imports SULibrary
Imports GPLibrary
Imports SULibrary.Rotinas
Imports GP.Geral
Imports GP.Geral.modGeral
Imports SULibrary.imp.modImpressao
Imports System.Xml.Serialization
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class frmParametroContracheque
    Inherits frmBase

    ''' <summary>
    ''' Validates the layout, collects field data, then writes the ContraChequeRelatorio row and all
    ''' its field rows. Validation and the authorization check run before supBeginTrans, so a
    ''' rejected save never opens a transaction. The writes are committed only at supCommitTrans.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim strSQL As String
        Dim blnRegistroExiste As Boolean
        Dim intCont, intNrLinha As Integer
        Dim auxCdTipoVerba() As Short

        Try

            'Se nome relatorio nao estiver preenchido nao permite gravar
            If Not supCampoPreenchido(txtnmRelatorio) Then Exit Sub

            'CONSISTENCIA FRENTE DO CHEQUE

            'se nr. linha nao estiver preenchido, ele vai ser 25
            If Val(msknrLinhaCcheque.Text) = 0 Then
                ' Val gives 0 for both empty text and "0", so supCampoPreenchido alone decides
                ' whether the save goes on. The default of 25 is applied later, and only when the
                ' text is empty.
                If Not supCampoPreenchido(msknrLinhaCcheque) Then Exit Sub
                'senao, nr. maximo de linhas é NrMaxLinhasVisiveis
            ElseIf Val(msknrLinhaCcheque.Text) > NrMaxLinhasVisiveis Then
                ' The same NrMaxLinhasVisiveis limit is used again below to clamp the value, so
                ' both places stay in step.
                Call supSMsgBox("O número máximo permitido de linhas é " & NrMaxLinhasVisiveis & ".", vbExclamation)
                supVoltaCampo(msknrLinhaCcheque)
                Exit Sub
            End If
            'se nr. coluna nao estiver preenchido, ele vai ser 80
            If Val(msknrColunaCcheque.Text) = 0 Then
                If Not supCampoPreenchido(msknrColunaCcheque) Then Exit Sub
                'senao, nr. maximo de colunas é NrMaxColunasVisiveis
            ElseIf Val(msknrColunaCcheque.Text) > NrMaxColunasVisiveis Then
                Call supSMsgBox("O número máximo permitido de colunas é " & NrMaxColunasVisiveis & ".", vbExclamation)
                supVoltaCampo(msknrColunaCcheque)
                Exit Sub
            End If

            ' List index 2 skips the column-gap check, and further down that type has its
            ' horizontal count forced to "1".
            If cboTipoContracheque.ListIndex <> 2 Then
                'se nr. coluna entre ccheque nao estiver preenchido, ele vai ser 0
                If Trim(msknrColunaEntreCcheque.Text) = "" Then
                    ' Blank is tested with Trim rather than Val, so an explicit 0 is accepted as a
                    ' valid gap without reaching supCampoPreenchido.
                    If Not supCampoPreenchido(msknrColunaEntreCcheque) Then Exit Sub
                    'senao, nr. maximo de colunas entre contracheque é 25
                ElseIf Val(msknrColunaEntreCcheque.Text) > 25 Then
                    Call supSMsgBox("O número máximo permitido de Colunas entre Contracheques é 25.", vbExclamation)
                    supVoltaCampo(msknrColunaEntreCcheque)
                    Exit Sub
                End If
            End If


            'CONSISTENCIA DE NUMERO DE CONTRACHEQUE NA HORIZONTAL
            If cboTipoContracheque.ListIndex > 2 Then

                'se nr. contracheque nao estiver preenchido, ele vai ser 1, senao, nr maximo de contracheque é 5
                If Val(msknrOcorrContracheque.Text) = 0 Then
                    ' The horizontal count is checked only for list indices 3 and 4.
                    If Not supCampoPreenchido(msknrOcorrContracheque) Then Exit Sub
                ElseIf Val(msknrOcorrContracheque.Text) > 5 Then
                    Call supSMsgBox("O número máximo permitido de Contracheques na Horizontal é 5.", vbExclamation)
                    supVoltaCampo(msknrOcorrContracheque)
                    Exit Sub
                End If
            End If

            'CONSISTENCIA DE NUMERO DE CONTRACHEQUE NA VERTICAL
            If cboTipoContracheque.ListIndex > 1 Then
                'se nr. contracheque nao estiver preenchido, ele vai ser 1, senao, nr maximo de contracheque é 5
                If Val(mskNrContrachequePagina.Text) = 0 Then
                    ' The vertical count is checked for list indices 2, 3 and 4, the same types
                    ' that get back-side fields.
                    If Not supCampoPreenchido(mskNrContrachequePagina) Then Exit Sub
                ElseIf Val(mskNrContrachequePagina.Text) > 5 Then
                    Call supSMsgBox("O número máximo permitido de Contracheques na Vertical é 5.", vbExclamation)
                    supVoltaCampo(mskNrContrachequePagina)
                    Exit Sub
                End If
            End If


            'se nr. linha entre c.cheque nao estiver preenchido, ele vai ser 0
            If Trim(msknrLinhaEntreCCheque.Text) = "" Then
                ' Front spacing is checked for every type, unlike the back-side values below.
                If Not supCampoPreenchido(msknrLinhaEntreCCheque) Then Exit Sub
                'senao, nr. maximo de linha entre contracheque frente é 10
            ElseIf Val(msknrLinhaEntreCCheque.Text) > 10 Then
                Call supSMsgBox("O número máximo permitido de Linhas entre Contracheques Frente é 10.", vbExclamation)
                supVoltaCampo(msknrLinhaEntreCCheque)
                Exit Sub
            End If

            ' Back spacing and the start-of-page lines are validated only for types that print a
            ' back side (index above 1).
            If cboTipoContracheque.ListIndex > 1 Then
                'se nr. linha entre c.cheque nao estiver preenchido, ele vai ser 0
                If Trim(msknrLinhaEntreCChequeVerso.Text) = "" Then
                    If Not supCampoPreenchido(msknrLinhaEntreCChequeVerso) Then Exit Sub
                    'senao, nr. maximo de linha entre contracheque verso é 10
                ElseIf Val(msknrLinhaEntreCChequeVerso.Text) > 10 Then
                    Call supSMsgBox("O número máximo permitido de Linhas entre Contracheques Verso é 10.", vbExclamation)
                    supVoltaCampo(msknrLinhaEntreCChequeVerso)
                    Exit Sub
                End If
            End If


            If cboTipoContracheque.ListIndex > 1 Then
                'se nr. linhas no inicio da frente nao estiver preenchido, ele vai ser 0
                If Trim(mskLinhasInicioFrente.Text) = "" Then
                    If Not supCampoPreenchido(mskLinhasInicioFrente) Then Exit Sub
                    'senao, nr. maximo de linhas no começo da página e 10
                ElseIf Val(mskLinhasInicioFrente.Text) > 10 Then
                    Call supSMsgBox("O número máximo permitido de Linhas no início da página de Frente é 10.", vbExclamation)
                    supVoltaCampo(mskLinhasInicioFrente)
                    Exit Sub
                End If
            End If

            If cboTipoContracheque.ListIndex > 1 Then
                'se nr. linhas no inicio do verso nao estiver preenchido, ele vai ser 0
                If Trim(mskLinhasInicioVerso.Text) = "" Then
                    If Not supCampoPreenchido(mskLinhasInicioVerso) Then Exit Sub
                    'senao, nr. maximo de linha no começo da página e 10
                ElseIf Val(mskLinhasInicioVerso.Text) > 10 Then
                    Call supSMsgBox("O número máximo permitido de Linhas no início da página de Verso é 10.", vbExclamation)
                    supVoltaCampo(mskLinhasInicioVerso)
                    Exit Sub
                End If
            End If


            'SE O TIPO FOR HORIZONTAL NAO PERMITE REPETICAO
            If cboTipoContracheque.ListIndex = 2 Then msknrOcorrContracheque.Text = "1"

            'se nr.coluna entre ccheque nao estiver preenchido entao vai ficar 0
            If Trim(msknrColunaEntreCcheque.Text) = "" Then msknrColunaEntreCcheque.Text = "0"

            'se nr. ocorrencia contracheque nao estiver preenchido entao vai ficar 0
            If Trim(msknrOcorrContracheque.Text) = "" Then msknrOcorrContracheque.Text = "0"

            ' CONSISTENCIA NAOESPECIFICA 
            'se nr. linha estiver maior que NrMaxLinhasVisiveis entao vai ficar NrMaxLinhasVisiveis.
            If Val(msknrLinhaCcheque.Text) > NrMaxLinhasVisiveis Then msknrLinhaCcheque.Text = NrMaxLinhasVisiveis.ToString()

            'se nr. coluna estiver maior que 250 entao vai ficar NrMaxColunasVisiveis.
            If Val(msknrColunaCcheque.Text) > 250 Then msknrColunaCcheque.Text = NrMaxColunasVisiveis.ToString

            'se nr. coluna entre c.cheque maior que 25 entao vai ficar 1
            If Val(msknrColunaEntreCcheque.Text) > 25 Then msknrColunaEntreCcheque.Text = "1"

            'se nr. ocorrencia contracheque estiver maior que 5 vai ficar 1
            If Val(msknrOcorrContracheque.Text) > 5 Then msknrOcorrContracheque.Text = "1"

            'se nr. contracheques por pagina estiver maior que 5, eh colocado 1
            If Val(mskNrContrachequePagina.Text) > 5 Then mskNrContrachequePagina.Text = "1"

            'se nr. linha entre c.cheque estiver maior que 10 vai ficar 1
            If Val(msknrLinhaEntreCCheque.Text) > 10 Then msknrLinhaEntreCCheque.Text = "1"

            'se nr. linha entre c.cheque estiver maior que 10 vai ficar 1
            If Val(msknrLinhaEntreCChequeVerso.Text) > 10 Then msknrLinhaEntreCChequeVerso.Text = "1"
            'se nr. linha estiver maior que 10, eh colocado 1
            If Val(mskLinhasInicioFrente.Text) > 10 Then mskLinhasInicioFrente.Text = "1"

            'se nr. linha estiver maior que 10, eh colocado 1
            If Val(mskLinhasInicioVerso.Text) > 10 Then mskLinhasInicioVerso.Text = "1"


            'verificando se o caminho da figura existe
            If InStr(txtFigura.Text, ".") <> 0 Then
                ' The extension is everything from the first dot, so only a path whose first dot
                ' starts ".bmp" is checked here. Any other path is saved as typed.
                If (UCase(Mid(txtFigura.Text, InStr(txtFigura.Text, ".")))) = UCase(".bmp") Then
                    ' A bitmap that Dir6 cannot find does not block the save. The path is cleared
                    ' and stored empty.
                    If Dir6(txtFigura.Text, FileAttribute.Normal) = "" Or Dir6(txtFigura.Text, FileAttribute.Normal) = " " Then
                        txtFigura.Text = ""
                    End If
                End If
            End If

            ' Slot 0 stays unused; collected codes start at index 1.
            ReDim auxCdTipoVerba(0)
            If cboTipoContracheque.ListIndex = 1 Then
                'guardando os tipos de verba que repete no contracheque
                For intCont = 1 To UBound6(TabPosicaoCampo, 1)
                    If TabPosicaoCampo(intCont).nrCampoBoletim = 120 Then
                        ' Returning here happens before the transaction, so nothing is written. An
                        ' nrRepeticoes of 0 passes this check and may be stored as 1 further down.
                        If TabPosicaoCampo(intCont).cdTipoVerba = 0 Or TabPosicaoCampo(intCont).nrRepeticoes = 1 Then
                            Call supSMsgBox("Faltou informar tipo de verba ou as repetições.", 48)
                            Exit Sub
                        End If
                        ' A code is added when it is the first field 120 seen, or when its row
                        ' equals the row of the previous field 120. Example: rows 5, 5, 7, 7 add
                        ' the first, second and fourth entries. The third is skipped because its
                        ' row differs from 5.
                        If intNrLinha = TabPosicaoCampo(intCont).nrLinha Then 'se a linha for a mesma outra ocorrencia do mesmo tipo de verba
                            ReDim Preserve auxCdTipoVerba(UBound6(auxCdTipoVerba, 1) + 1)
                            auxCdTipoVerba(UBound6(auxCdTipoVerba, 1)) = TabPosicaoCampo(intCont).cdTipoVerba
                        Else
                            ' A field on row 0 is indistinguishable from "no row seen yet" and is
                            ' always added.
                            If intNrLinha = 0 Then   'primeira linha
                                ReDim Preserve auxCdTipoVerba(UBound6(auxCdTipoVerba, 1) + 1)
                                auxCdTipoVerba(UBound6(auxCdTipoVerba, 1)) = TabPosicaoCampo(intCont).cdTipoVerba
                            End If
                        End If
                        intNrLinha = TabPosicaoCampo(intCont).nrLinha
                    End If
                Next
            End If

            ' Authorization is checked after the validation messages but before any database work.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            ' Everything up to supCommitTrans runs inside this transaction.
            Call supBeginTrans()

            ' locRegistroExiste selects UPDATE or INSERT here, and also whether old field rows are
            ' deleted below.
            If locRegistroExiste Then
                blnRegistroExiste = True

                'MONTANDO STRING DE ATUALIZACAO DO ContraChequeRelatorio
                strSQL = "UPDATE ContraChequeRelatorio SET "
                strSQL = strSQL & "nmRelatorio = """ & supDuplicaAspas(txtnmRelatorio.Text) & """"
                ' Defaults are applied only when Text is exactly empty. Blank text is not trimmed
                ' here.
                strSQL = strSQL & ", nrLinhaRelatorio = " & If(msknrLinhaCcheque.Text = "", CStr(25), msknrLinhaCcheque.Text)
                strSQL = strSQL & ", nrColunaRelatorio = " & If(msknrColunaCcheque.Text = "", CStr(80), msknrColunaCcheque.Text)
                ' A blank occurrence count was already turned into "0" above.
                strSQL = strSQL & ", nrOcorrenciaRelatorio = " & If(msknrOcorrContracheque.Text = "", CStr(4), msknrOcorrContracheque.Text)
                ' An empty vertical count is stored as 1 on update, while the insert stores 0.
                strSQL = strSQL & ", nrCCVertical = " & If(mskNrContrachequePagina.Text = "", CStr(1), mskNrContrachequePagina.Text)
                strSQL = strSQL & ", nrLinhaEntreRelatorio = " & If(msknrLinhaEntreCCheque.Text = "", CStr(0), msknrLinhaEntreCCheque.Text)
                strSQL = strSQL & ", nrLinhaEntreRelatorioVerso = " & If(msknrLinhaEntreCChequeVerso.Text = "", CStr(0), msknrLinhaEntreCChequeVerso.Text)
                strSQL = strSQL & ", nrLinhaInicioFrente = " & If(mskLinhasInicioFrente.Text = "", CStr(0), mskLinhasInicioFrente.Text)
                strSQL = strSQL & ", nrLinhaInicioVerso = " & If(mskLinhasInicioVerso.Text = "", CStr(0), mskLinhasInicioVerso.Text)

                strSQL = strSQL & ", nrColunaEntreRelatorio = " & If(msknrColunaEntreCcheque.Text = "", CStr(0), msknrColunaEntreCcheque.Text)
                strSQL = strSQL & ", nrVias = " & If(mskNumeroVias.Text = "", CStr(1), mskNumeroVias.Text)
                strSQL = strSQL & ", cdMensagemGeral = " & If(mskcdMensagemGeral.Text = "", CStr(0), mskcdMensagemGeral.Text)
                strSQL = strSQL & ", cdMensagemAniversario = " & If(mskcdMensagemAni.Text = "", CStr(0), mskcdMensagemAni.Text)


                ' Only list index 0 gives 6. Any other index, including no selection, gives 8.
                If cboTipoImpressao.ListIndex = 0 Then      ' Comprimida
                    strSQL = strSQL & ", cdTipoImpressao = " & 6
                Else                                            ' Grande
                    strSQL = strSQL & ", cdTipoImpressao = " & 8
                End If

                ' This index-to-code mapping must match the ListIndex comparisons in the
                ' validation above. Any index outside 0–4 stores "S", the same as index 0.
                Select Case cboTipoContracheque.ListIndex
                    Case 0
                        strSQL = strSQL & ", idTipoContracheque = """ & supDuplicaAspas(CStr("S")) & """"
                    Case 1
                        strSQL = strSQL & ", idTipoContracheque = """ & supDuplicaAspas(CStr("P")) & """"
                    Case 2
                        strSQL = strSQL & ", idTipoContracheque = """ & supDuplicaAspas(CStr("L")) & """"
                    Case 3
                        strSQL = strSQL & ", idTipoContracheque = """ & supDuplicaAspas(CStr("3")) & """"
                    Case 4

                        strSQL = strSQL & ", idTipoContracheque = """ & supDuplicaAspas(CStr("4")) & """"

                    Case Else
                        strSQL = strSQL & ", idTipoContracheque = """ & supDuplicaAspas(CStr("S")) & """"
                End Select

                strSQL = strSQL & ", dsCaminhoFigura = """ & supDuplicaAspas(txtFigura.Text) & """"

                strSQL = strSQL & ", inViaAbaixo =" & optViaAbaixo.Value

                strSQL = strSQL & ", inInverteVerso =" & chkInverteVerso.Value

                strSQL = strSQL & " WHERE "
                ' cdRelatorio goes into the SQL unquoted, so the mask must already hold a numeric
                ' code. The insert relies on the same thing.
                strSQL = strSQL & " cdRelatorio = " & mskcdRelatorio.Text
            Else

                blnRegistroExiste = False

                'MONTANDO STRING DE INCLUSAO DO ContraChequeRelatorio
                strSQL = "INSERT INTO ContraChequeRelatorio ("

                ' This column order must match the order of the VALUES built below, one for one.
                strSQL = strSQL & "cdRelatorio, "
                strSQL = strSQL & "nmRelatorio, "
                strSQL = strSQL & "nrLinhaRelatorio, "
                strSQL = strSQL & "nrColunaRelatorio, "
                strSQL = strSQL & "nrOcorrenciaRelatorio, "
                strSQL = strSQL & "nrCCVertical, "
                strSQL = strSQL & "nrLinhaEntreRelatorio, "
                strSQL = strSQL & "nrLinhaEntreRelatorioVerso, "
                strSQL = strSQL & "nrLinhaInicioFrente, "
                strSQL = strSQL & "nrLinhaInicioVerso, "
                strSQL = strSQL & "nrColunaEntreRelatorio, "
                strSQL = strSQL & "nrVias, "
                strSQL = strSQL & "cdMensagemGeral, "
                strSQL = strSQL & "cdMensagemAniversario, "
                strSQL = strSQL & "cdTipoImpressao, "
                strSQL = strSQL & "idTipoContracheque, "
                strSQL = strSQL & "dsCaminhoFigura, "
                strSQL = strSQL & " inViaAbaixo,"
                strSQL = strSQL & " inInverteVerso)"

                strSQL = strSQL & "VALUES ("

                strSQL = strSQL & mskcdRelatorio.Text

                strSQL = strSQL & ", """ & supDuplicaAspas(txtnmRelatorio.Text) & """"
                strSQL = strSQL & ", " & If(msknrLinhaCcheque.Text = "", CStr(25), msknrLinhaCcheque.Text)
                strSQL = strSQL & ", " & If(msknrColunaCcheque.Text = "", CStr(80), msknrColunaCcheque.Text)
                ' Empty occurrence and vertical counts are stored as 0 here, unlike the update
                ' branch.
                strSQL = strSQL & ", " & If(msknrOcorrContracheque.Text = "", CStr(0), msknrOcorrContracheque.Text)
                strSQL = strSQL & ", " & If(mskNrContrachequePagina.Text = "", CStr(0), mskNrContrachequePagina.Text)
                strSQL = strSQL & ", " & If(msknrLinhaEntreCCheque.Text = "", CStr(0), msknrLinhaEntreCCheque.Text)
                strSQL = strSQL & ", " & If(msknrLinhaEntreCChequeVerso.Text = "", CStr(0), msknrLinhaEntreCChequeVerso.Text)
                strSQL = strSQL & ", " & If(mskLinhasInicioFrente.Text = "", CStr(0), mskLinhasInicioFrente.Text)
                strSQL = strSQL & ", " & If(mskLinhasInicioVerso.Text = "", CStr(0), mskLinhasInicioVerso.Text)

                strSQL = strSQL & ", " & If(msknrColunaEntreCcheque.Text = "", CStr(0), msknrColunaEntreCcheque.Text)
                strSQL = strSQL & ", " & If(mskNumeroVias.Text = "", CStr(1), mskNumeroVias.Text)
                strSQL = strSQL & ", " & If(mskcdMensagemGeral.Text = "", CStr(0), mskcdMensagemGeral.Text)
                strSQL = strSQL & ", " & If(mskcdMensagemAni.Text = "", CStr(0), mskcdMensagemAni.Text)


                If cboTipoImpressao.ListIndex = 0 Then      ' Comprimida
                    strSQL = strSQL & ", " & 6
                Else                                            ' Grande
                    strSQL = strSQL & ", " & 8
                End If

                Select Case cboTipoContracheque.ListIndex
                    Case 0
                        strSQL = strSQL & ", """ & supDuplicaAspas(CStr("S")) & """"
                    Case 1
                        strSQL = strSQL & ", """ & supDuplicaAspas(CStr("P")) & """"
                    Case 2
                        strSQL = strSQL & ", """ & supDuplicaAspas(CStr("L")) & """"
                    Case 3
                        strSQL = strSQL & ", """ & supDuplicaAspas(CStr("3")) & """"
                    Case 4

                        strSQL = strSQL & ", """ & supDuplicaAspas(CStr("4")) & """"

                    Case Else
                        strSQL = strSQL & ", """ & supDuplicaAspas(CStr("S")) & """"
                End Select

                strSQL = strSQL & ", """ & supDuplicaAspas(TrataNulo(txtFigura.Text, "S").ToString) & """"
                strSQL = strSQL & ", " & optViaAbaixo.Value
                strSQL = strSQL & ", " & chkInverteVerso.Value
                strSQL = strSQL & ")"
            End If

            ' A return of 0 from supCreateRecordset is treated as failure, and the method leaves
            ' before the commit.
            If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) = 0 Then Exit Sub

            ' The log records ALT or INC before the field rows are written.
            supLogAtualizacao(sbbButtonBar.Menu, ((If(blnRegistroExiste, "ALT", "INC"))) & "ContraChequeRelatorio Tipo 3 cdRelatorio = " & mskcdRelatorio.Text)

            ' Field rows are never updated in place. All existing rows for the report are deleted
            ' and rewritten from the grid tables, so those tables must hold the full set. A new
            ' report has no rows to delete.
            If locRegistroExiste Then
                'MONTANDO STRING DE EXCLUSAO DAS PERCIPENCIA PARA GRID DA TELA
                strSQL = "DELETE FROM ContraChequeRelatorioCampo "
                strSQL = strSQL & " Where ContraChequeRelatorioCampo.cdRelatorio=" & mskcdRelatorio.Text
                If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) = 0 Then Exit Sub
            End If

            '*** INSERT DOS CAMPOS DE FRENTE EM "ContraChequeRelatorioCampo"
            For intCont = 1 To UBound6(TabPosicaoCampo, 1)
                ' Slots with nrCampoBoletim of 0 or less are empty grid positions and are not
                ' stored.
                If TabPosicaoCampo(intCont).nrCampoBoletim > 0 Then 'se nao eh vazio
                    strSQL = "INSERT INTO ContraChequeRelatorioCampo ("
                    strSQL = strSQL & "cdRelatorio, "
                    strSQL = strSQL & "cdTipoRegistro, "
                    strSQL = strSQL & "nmTabela, "
                    strSQL = strSQL & "nrCampoBoletim, "
                    strSQL = strSQL & "nrLinha, "
                    strSQL = strSQL & "nrColuna, "
                    strSQL = strSQL & "dsConteudoInformado, "
                    strSQL = strSQL & "vlTamanhoCampo, "
                    strSQL = strSQL & "vlDecimaisCampo, "
                    strSQL = strSQL & "inImprimeDescricao, "
                    strSQL = strSQL & "inMascaraCampo, "
                    strSQL = strSQL & "nrRepeticoes, "
                    strSQL = strSQL & "cdverba, "
                    strSQL = strSQL & "cdTipoVerba, "
                    strSQL = strSQL & "dsCaracterInutilizacao, "
                    strSQL = strSQL & "idImpressao, "
                    strSQL = strSQL & "dsNiveisFaixaSalarial) "
                    strSQL = strSQL & "VALUES ("
                    strSQL = strSQL & mskcdRelatorio.Text 'codigo do relatorio

                    strSQL = strSQL & ",1 " ' tipo registro, veio do fronte
                    strSQL = strSQL & ", """ & TrataNulo(supDuplicaAspas(TabPosicaoCampo(intCont).nmTabela), "S").ToString() & """" ' tabela origem do contracheque
                    strSQL = strSQL & ", " & TabPosicaoCampo(intCont).nrCampoBoletim 'codigo do campo do contracheque
                    strSQL = strSQL & ", " & TabPosicaoCampo(intCont).nrLinha ' nr da linha
                    strSQL = strSQL & ", " & TabPosicaoCampo(intCont).nrColuna ' nr. da coluna
                    ' Empty content is stored as a single space, so this column never receives an
                    ' empty string.
                    strSQL = strSQL & ", """ & supDuplicaAspas(If(TabPosicaoCampo(intCont).dsConteudoInformado = "", " ", TabPosicaoCampo(intCont).dsConteudoInformado)) & """" 'conteudo digitado, caso seja um campo variavel ou constante
                    strSQL = strSQL & ", " & TabPosicaoCampo(intCont).vlTamanhoCampo 'tamanho do campo
                    strSQL = strSQL & ", " & TabPosicaoCampo(intCont).vlDecimaisCampo 'decimais, se for um campo do tipo decimal
                    strSQL = strSQL & ", " & TabPosicaoCampo(intCont).inImprimeDescricao 'imprime descrica ou nao (dsConteudoInformado)
                    strSQL = strSQL & ", """ & supDuplicaAspas(TabPosicaoCampo(intCont).inMascaraCampo) & """" 'mascara
                    ' When both repetitions and the specific item code are 0, fields 120, 124,
                    ' 126, 127 and 216 are stored with 1 repetition. Other fields keep 0. Example:
                    ' field 124 with nrRepeticoes 0 and cdVerbaEspecifica 0 is saved as 1. With
                    ' cdVerbaEspecifica 15 it keeps 0.
                    If TabPosicaoCampo(intCont).nrRepeticoes = 0 And TabPosicaoCampo(intCont).cdVerbaEspecifica = 0 Then
                        If TabPosicaoCampo(intCont).nrCampoBoletim = 120 Or
                            TabPosicaoCampo(intCont).nrCampoBoletim = 124 Or
                            TabPosicaoCampo(intCont).nrCampoBoletim = 126 Or
                            TabPosicaoCampo(intCont).nrCampoBoletim = 127 Or
                            TabPosicaoCampo(intCont).nrCampoBoletim = 216 Then
                            strSQL = strSQL & ", 1"
                        Else
                            strSQL = strSQL & ", " & TabPosicaoCampo(intCont).nrRepeticoes 'nr. de repeticoes do tipo verba
                        End If
                    Else
                        strSQL = strSQL & ", " & TabPosicaoCampo(intCont).nrRepeticoes 'nr. de repeticoes do tipo verba
                    End If
                    strSQL = strSQL & ", " & TabPosicaoCampo(intCont).cdVerbaEspecifica 'cod da verba
                    strSQL = strSQL & ", " & TabPosicaoCampo(intCont).cdTipoVerba 'cod.tipo verba
                    strSQL = strSQL & ", """ & supDuplicaAspas(TrataNulo(TabPosicaoCampo(intCont).dsCaracterInutil, "S").ToString) & """" 'caracter. inutil
                    strSQL = strSQL & ", """ & supDuplicaAspas(TrataNulo(TabPosicaoCampo(intCont).idUltimoCcheque, "S").ToString) & """" 'primeiro, intermediario, ultimo contracheque
                    strSQL = strSQL & ", """ & supDuplicaAspas(TrataNulo(TabPosicaoCampo(intCont).dsNiveisFaixaSalarial, "S").ToString) & """" 'descricao dos nives de faixa salarial (A-B-C-D)
                    strSQL = strSQL & ")"

                    'REALIZA A INSERCAO DOS REGISTROS
                    If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) = 0 Then Exit Sub
                End If
            Next

            '*** INSERT DOS CAMPOS DE VERSO EM "ContraChequeRelatorioCampo"
            If cboTipoContracheque.ListIndex = 2 Or cboTipoContracheque.ListIndex = 3 Or cboTipoContracheque.ListIndex = 4 Then
                ' Back fields are written only for list indices 2, 3 and 4. For the other types
                ' TabPosicaoCampoVerso is ignored, and because the delete above removed all field
                ' rows, any back fields saved earlier are dropped.
                For intCont = 1 To UBound6(TabPosicaoCampoVerso, 1)
                    If TabPosicaoCampoVerso(intCont).nrCampoBoletim > 0 Then 'se nao eh vazio
                        strSQL = "INSERT INTO ContraChequeRelatorioCampo ("
                        strSQL = strSQL & "cdRelatorio, "
                        strSQL = strSQL & "cdTipoRegistro, "
                        strSQL = strSQL & "nmTabela, "
                        strSQL = strSQL & "nrCampoBoletim, "
                        strSQL = strSQL & "nrLinha, "
                        strSQL = strSQL & "nrColuna, "
                        strSQL = strSQL & "dsConteudoInformado, "
                        strSQL = strSQL & "vlTamanhoCampo, "
                        strSQL = strSQL & "vlDecimaisCampo, "
                        strSQL = strSQL & "inImprimeDescricao, "
                        strSQL = strSQL & "inMascaraCampo, "
                        strSQL = strSQL & "nrRepeticoes, "
                        strSQL = strSQL & "cdverba, "
                        strSQL = strSQL & "cdTipoVerba, "
                        strSQL = strSQL & "dsCaracterInutilizacao, "
                        strSQL = strSQL & "idImpressao, "
                        strSQL = strSQL & "dsNiveisFaixaSalarial) "
                        strSQL = strSQL & "VALUES ("
                        strSQL = strSQL & mskcdRelatorio.Text 'codigo do relatorio

                        strSQL = strSQL & ",2 " ' tipo registro, veio do verso
                        strSQL = strSQL & ", """ & TrataNulo(supDuplicaAspas(TabPosicaoCampoVerso(intCont).nmTabela), "S").ToString() & """" ' tabela origem do contracheque
                        strSQL = strSQL & ", " & TabPosicaoCampoVerso(intCont).nrCampoBoletim 'codigo do campo do contracheque
                        strSQL = strSQL & ", " & TabPosicaoCampoVerso(intCont).nrLinha ' nr da linha
                        strSQL = strSQL & ", " & TabPosicaoCampoVerso(intCont).nrColuna ' nr. da coluna
                        strSQL = strSQL & ", """ & supDuplicaAspas(If(TabPosicaoCampoVerso(intCont).dsConteudoInformado = "", " ", TabPosicaoCampoVerso(intCont).dsConteudoInformado)) & """" 'conteudo digitado, caso seja um campo variavel ou constante
                        strSQL = strSQL & ", " & TabPosicaoCampoVerso(intCont).vlTamanhoCampo 'tamanho do campo
                        strSQL = strSQL & ", " & TabPosicaoCampoVerso(intCont).vlDecimaisCampo 'decimais, se for um campo do tipo decimal
                        strSQL = strSQL & ", " & TabPosicaoCampoVerso(intCont).inImprimeDescricao 'imprime descrica ou nao (dsConteudoInformado)
                        strSQL = strSQL & ", """ & supDuplicaAspas(TabPosicaoCampoVerso(intCont).inMascaraCampo) & """" 'mascara
                        ' Same repetition rule as the front fields.
                        If TabPosicaoCampoVerso(intCont).nrRepeticoes = 0 And TabPosicaoCampoVerso(intCont).cdVerbaEspecifica = 0 Then
                            If TabPosicaoCampoVerso(intCont).nrCampoBoletim = 120 Or
                                TabPosicaoCampoVerso(intCont).nrCampoBoletim = 124 Or
                                TabPosicaoCampoVerso(intCont).nrCampoBoletim = 126 Or
                                TabPosicaoCampoVerso(intCont).nrCampoBoletim = 127 Or
                                TabPosicaoCampoVerso(intCont).nrCampoBoletim = 216 Then
                                strSQL = strSQL & ", 1"
                            Else
                                strSQL = strSQL & ", " & TabPosicaoCampoVerso(intCont).nrRepeticoes 'nr. de repeticoes do tipo verba
                            End If
                        Else
                            strSQL = strSQL & ", " & TabPosicaoCampoVerso(intCont).nrRepeticoes 'nr. de repeticoes do tipo verba
                        End If
                        strSQL = strSQL & ", " & TabPosicaoCampoVerso(intCont).cdVerbaEspecifica 'cod da verba
                        strSQL = strSQL & ", " & TabPosicaoCampoVerso(intCont).cdTipoVerba 'cod.tipo verba
                        strSQL = strSQL & ", """ & supDuplicaAspas(TrataNulo(TabPosicaoCampoVerso(intCont).dsCaracterInutil, "S").ToString) & """" 'caracter. inutil
                        strSQL = strSQL & ", """ & supDuplicaAspas(TrataNulo(TabPosicaoCampoVerso(intCont).idUltimoCcheque, "S").ToString) & """" 'primeiro, intermediario, ultimo contracheque
                        strSQL = strSQL & ", """ & supDuplicaAspas(TrataNulo(TabPosicaoCampoVerso(intCont).dsNiveisFaixaSalarial, "S").ToString) & """" 'descricao dos nives de faixa salarial (A-B-C-D)
                        strSQL = strSQL & ")"

                        'REALIZA A INSERCAO DOS REGISTROS
                        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) = 0 Then Exit Sub

                    End If
                Next
            End If

            ' The commit covers the header, the delete and every field insert together.
            Call supCommitTrans()

            ' The form is cleared only after a successful commit.
            Call supLimpaForm(Me)

            Exit Sub
        Catch ex As Exception
            ' Return 1 leaves the form as it is, and return 2 clears it. Any other value also just
            ' leaves.
            Select Case supVerificaErro(Err)
                Case 1
                    Exit Sub
                Case 2
                    Call supLimpaForm(Me)
                    Exit Sub
            End Select
            Exit Sub
        Finally
            ' Finally runs on every exit, including the early Exit Sub paths inside Try, so the
            ' pointer is always restored.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

End Class

' Validation and helper routines for a representative form: grid edits, the RS address rule, name
' entry, the next sequence number, combo lookup, contact e-mails and duplicate checks. Edits in
' the linked-supplier grid are checked per column and, once accepted, copied into the matching row
' of glfFornecedorRep. funValidaRepresentanteFornecedor later rescans that same array for
' duplicates. A failed check sets Cancel or returns a flag, shows a message and switches
' tabPrincipal to the page holding the field, using EnumTab. Shared state used here includes
' glfFornecedorRep, locContato, glbSQL and the glbDatabase connection globals.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrCadastroRepresentante
    Inherits SULibrary.SUControlador


#Region "Variáveis de módulo"

#End Region

#Region "Enumerated Data Type"
    ''' <summary>
    ''' Values are page indexes of tabPrincipal, so assigning one to tabPrincipal.Tab or passing it
    ''' to supVoltaCampoComSSTab shows the page with the failed field.
    ''' </summary>
    Private Enum EnumTab
        Dados_Cadastrais = 0
        Endereco = 1
        Fornecedor_Vinculado = 2
    End Enum
#End Region


#Region "Métodos Específicos"

    ''' <summary>
    ''' Validates one cell of the linked-supplier grid by column: 1 supplier, 4 type, 5 start date,
    ''' 6 end date plus duplicate check, 7 person kind. Setting Cancel rejects the edit. A value is
    ''' written to glfFornecedorRep(Row) only after its checks pass.
    ''' </summary>
    Public Sub trgFornecedorRepresentante_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFornecedorRepresentante.CellValidate

        On Error GoTo Trata_Erro

        Dim rst As DAORecordset

        Select Case col
            Case 1
                If Value <> "" Then
                    'Busca com CGC ou CPF.
                    If VB6Methods.Len6(Value) > 6 Then
                        ' A value longer than 6 characters is taken as a document number and any
                        ' other value as a supplier code. An 11-character value goes to the CPF
                        ' check and a 12-to-14-character value goes to the CNPJ check.
                        mskValidaCPFCNPJ.DataType = SUControls.SUMaskDataType.sudtNumeric
                        mskValidaCPFCNPJ.Mask = "##############"
                        mskValidaCPFCNPJ.Text = Value
                        If VB6Methods.Len6(Value) <= 11 Then
                            If SULibrary.supValidaCPF(mskValidaCPFCNPJ) = False Then
                                supSMsgBox("CPF inválido.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            If SULibrary.supValidaCGC(mskValidaCPFCNPJ) = False Then
                                supSMsgBox("CNPJ inválido.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' The query text is only built here. It runs at the supCreateRecordset
                        ' call below, after the digit-only check.
                        glbSQL = "select * from Fornecedor WHERE nrCGCCPF = " & Value
                    Else
                        glbSQL = "select * from Fornecedor WHERE cdFornecedor = " & Value
                    End If

                    ' The pattern matches any string with a character outside 0-9. For example,
                    ' "12A" is reported as an unregistered supplier, so only digit strings reach
                    ' the query.
                    If Value Like "*[!0-9]*" Then
                        supSMsgBox("Fornecedor não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ForwardOnly, glbPlataforma, rst) Then
                        If rst.EOF Then
                            supSMsgBox("Fornecedor não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            ' For codes 3 and 4, the grid document comes from
                            ' nrDocumentoEstrangeiro. For all other codes it comes from nrCgcCpf.
                            If rst.Item("inPessoaFisicaJuridica").Value = 3 Or rst.Item("inPessoaFisicaJuridica").Value = 4 Then
                                glfFornecedorRep(Row).nrCNPJCPF = rst.Item("nrDocumentoEstrangeiro").Value
                            Else
                                glfFornecedorRep(Row).nrCNPJCPF = rst.Item("nrCgcCpf").Value
                            End If

                            glfFornecedorRep(Row).nmFornecedor = rst.Item("nmFornecedor").Value
                            glfFornecedorRep(Row).cdFornecedor = rst.Item("cdFornecedor").Value
                            glfFornecedorRep(Row).inFisicoJuridico = Val(rst.Item("inPessoaFisicaJuridica").Value)
                        End If
                    End If
                End If
            ' The type is required. An empty value is rejected and the form moves to the
            ' linked-supplier page.
            Case 4
                If Value = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    Cancel = True
                    tabPrincipal.Tab = EnumTab.Fornecedor_Vinculado
                    Exit Sub
                Else
                    'RN – Para a prestação de contas do TCE/SP, o tribunal somente permite o Representante do tipo "Administrador", como sendo pessoa física.
                    If glbPrefeitura.UF = enuUF.SP And Value = "2" Then
                        If cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.ListIndex) <> 1 Then 'Pessoa Física
                            supSMsgBox("Para a prestação de contas do TCE/SP, o tribunal somente permite o Representante do tipo 'Administrador', como sendo pessoa física.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    glfFornecedorRep(Row).tipo = Value
                End If
            Case 5
                If Value = "" Then
                    supSMsgBox("Informe a data de início.", vbExclamation)
                    tabPrincipal.Tab = EnumTab.Fornecedor_Vinculado
                    Cancel = True
                    Exit Sub
                Else
                    ' Any date with a year before 1753 is rejected, even when it parses.
                    If Year(Value) < 1753 Then
                        supSMsgBox("Data inválida.", vbExclamation)
                        tabPrincipal.Tab = EnumTab.Fornecedor_Vinculado
                        Cancel = True
                        Exit Sub
                    End If

                    glfFornecedorRep(Row).dtInicio = Value
                End If
            Case 6
                If Value <> "" Then
                    ' Both dates are formatted as zero-padded year/month/day strings, so comparing
                    ' the strings gives chronological order. An empty end date skips both date
                    ' checks but still goes through the duplicate scan below.
                    If VB6Methods.Format6(Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glfFornecedorRep(Row).dtInicio, "yyyy/mm/dd", 0, 0) Then
                        supSMsgBox("Data de término deve ser maior que data de início.", vbExclamation)
                        Cancel = True
                        tabPrincipal.Tab = EnumTab.Fornecedor_Vinculado
                        Exit Sub
                    End If

                    If Year(Value) < 1753 Then
                        supSMsgBox("Data inválida.", vbExclamation)
                        Cancel = True
                        tabPrincipal.Tab = EnumTab.Fornecedor_Vinculado
                        Exit Sub
                    End If
                End If

                'Caso esteja tudo OK, confere se o registro já existe
                Dim lngIndice As Short
                ' The scan looks for another row with the same supplier, start and end, where
                ' neither row has type "2". It starts at index 1, so element 0 is never compared.
                ' It runs before Value is stored, so the current row's dTermino is still the value
                ' it had before this edit.
                For lngIndice = 1 To VB6ArrayMethods.UBound6(glfFornecedorRep, 1)
                    If lngIndice <> Row And glfFornecedorRep(lngIndice).cdFornecedor = glfFornecedorRep(Row).cdFornecedor And _
                        glfFornecedorRep(lngIndice).dtInicio = glfFornecedorRep(Row).dtInicio And _
                        glfFornecedorRep(lngIndice).dTermino = glfFornecedorRep(Row).dTermino And (glfFornecedorRep(Row).tipo <> "2" And glfFornecedorRep(lngIndice).tipo <> "2") Then
                        supSMsgBox("Representante já informado para este Fornecedor.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                Next

                'Se não existir outro Representante com o mesmo CNPJ ou CPF, assume valor
                glfFornecedorRep(Row).dTermino = Value
            Case 7
                ' CShort raises an error for non-numeric text, and that error is sent to
                ' Trata_Erro.
                glfFornecedorRep(Row).inFisicoJuridico = CShort(Value)
        End Select

        ' Redraws the grid so fields filled from the database, such as the supplier name after a
        ' column-1 lookup, appear in the row.
        trgFornecedorRepresentante.Refresh(0)

        Exit Sub
' Any runtime error in the handlers above ends up here and is shown as a translated message.
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' When leaving the complement field in RS, either a number or a complement must be filled in.
    ''' </summary>
    Public Sub txtdsComplementoLogradouro_Leave()

        On Error GoTo Trata_Erro

        If Not supValidaCampo(txtdsComplementoLogradouro) Then
            Exit Sub
        End If

        If glbPrefeitura.UF = enuUF.RS Then
            Dim mskLogradouro As SUControls.ISUMask
            ' Which number field counts depends on the street code. With no code, the extra number
            ' mask is checked; otherwise msknrImovel is checked.
            If String.IsNullOrEmpty(mskcdLogradouro.Text) Then
                mskLogradouro = msknrImovelExtra
            Else
                mskLogradouro = msknrImovel
            End If
            'TCE-RS RN332.b – Deve haver o preenchimento do campo "número" ou "complemento" para a correta prestação de contas.
            If Trim(mskLogradouro.Text) = "" And Trim(txtdsComplementoLogradouro.Text) = "" Then
                supSMsgBox("Para a correta prestação de contas do TCE-RS é necessário informar o campo Número ou o campo Complemento.", vbExclamation)
                ' Returns focus to the complement field on the address page so the user can fill
                ' it in.
                SULibrary.supVoltaCampoComSSTab(tabPrincipal, txtdsComplementoLogradouro, EnumTab.Endereco)
                Exit Sub
            End If
        End If

        Exit Sub

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub txtnmRepresentante_KeyPress(ByRef KeyAscii As Short)

        On Error GoTo Trata_Erro

        ' Zeroing Enter discards the key, so it is never typed into the name box.
        If KeyAscii = vbKeyReturn Then
            KeyAscii = 0
        End If

        Exit Sub

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub txtnmRepresentante_Leave()

        On Error GoTo Trata_Erro

        If Not supValidaCampo(txtnmRepresentante) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtnmRepresentante) Then
            Exit Sub
        End If

        ' Saving is enabled only once a name passes both checks above.
        sbbButtonBar.Buttons("Grava").Enabled = True

        ' Trims the name and capitalises only its first letter, leaving the rest unchanged. For
        ' example, "  joão silva" becomes "João silva".
        txtnmRepresentante.Text = UCase(Left(Trim(txtnmRepresentante.Text), 1)) & Mid(Trim(txtnmRepresentante.Text), 2)

        Exit Sub
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' Returns the next nrSequencia for the supplier as the current maximum plus 1. Val turns a
    ''' non-numeric argument into 0. If the query cannot be created, the function returns without
    ''' assigning a result.
    ''' </summary>
    Public Function funProcuraNrSequenciaRep(ByVal parCdFornecedor) As String

        On Error GoTo Trata_Erro

        Dim rst As DAORecordset

        If supCreateRecordset("SELECT max(nrSequencia) as nrProximaSequencia " & _
                              " FROM FornecedorRepresentante" & _
                              " WHERE cdFornecedor = " & Val(parCdFornecedor), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ForwardOnly, glbPlataforma, rst) Then

            ' MAX over no rows gives NULL, so a supplier without representatives starts at "1". If
            ' the maximum is 3, "4" is returned.
            Select Case IsNull(rst.Item("nrProximaSequencia").Value)
                Case True
                    'Insere o primeiro contato
                    funProcuraNrSequenciaRep = "1"
                Case False
                    'Utiliza o próximo sequencial
                    funProcuraNrSequenciaRep = rst.Item("nrProximaSequencia").Value + 1
            End Select

            rst.Close()
        End If

        GoTo Fim

Trata_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

Fim:

    End Function

    ''' <summary>
    ''' Returns the list index of the first item whose ItemData equals parItemData, or -1 if none
    ''' does. For example, with ItemData 5, 1, 1 and a search for 1, the result is 1.
    ''' </summary>
    Public Function funPosicionaCombo(ByVal parCombobox As VB6ComboBox, ByVal parItemData As Short) As Short

        On Error GoTo Trata_Erro

        Dim lngIndice As Short

        funPosicionaCombo = -1
        For lngIndice = 0 To parCombobox.ListCount - 1
            If parCombobox.ItemData(lngIndice) = parItemData Then
                funPosicionaCombo = lngIndice
                Exit For
            End If
        Next

        Exit Function
Trata_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Checks contacts whose default type is "E" or "P". Outside SP they go through funValidaEmail,
    ''' and in SP through clsValidaEmail.fugValidaEmailSP. The first failure selects that contact's
    ''' column 2 on the address page and returns False. There is no On Error handler here, so errors
    ''' reach the caller.
    ''' </summary>
    Private Function funConsisteEmailsAudesp() As Boolean

        Dim strTipoContatoPadrao As String = ""

        'Validações do coletor
        funConsisteEmailsAudesp = True
        For locIndice = VB6ArrayMethods.LBound6(locContato, 1) To VB6ArrayMethods.UBound6(locContato, 1)
            strTipoContatoPadrao = funProcuraTipoContatoPadrao(locContato(locIndice).cdTipoContato)
            If strTipoContatoPadrao = "E" Or strTipoContatoPadrao = "P" Then
                If glbUF.Value <> "SP" Then
                    If Not funValidaEmail(locContato(locIndice).DsNumDescContato) Then
                        ''Se o e-mail não for padrão do estado de São Paulo e o e-mail estiver inválido, exibe mensagem
                        trgContato.RowIndex = locIndice
                        trgContato.ColumnIndex = 2
                        supVoltaCampoComSSTab(tabPrincipal, trgContato, EnumTab.Endereco)
                        supSMsgBox("Endereço de e-mail inválido.", vbExclamation)
                        funConsisteEmailsAudesp = False
                        Exit For
                    End If
                Else
                    Dim objEmailAudesp As New clsValidaEmail
                    'Se o Estado for São Paulo, o e-mail validado deverá ser pelo coletor de dados Audesp
                    If Not objEmailAudesp.fugValidaEmailSP(locContato(locIndice).DsNumDescContato) Then
                        'Se o e-mail não for padrão do estado de São Paulo e o e-mail estiver inválido, exibe mensagem
                        funConsisteEmailsAudesp = False
                        trgContato.RowIndex = locIndice
                        trgContato.ColumnIndex = 2
                        supVoltaCampoComSSTab(tabPrincipal, trgContato, EnumTab.Endereco)
                        supSMsgBox("O formato do e-mail informado não é válido. De acordo com as regras de validação do coletor de dados Audesp, a prestação de contas somente poderá ser enviada contendo e-mails que sejam aceitos pelo TCE/SP.", vbExclamation)
                        Exit For
                    End If
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns True when a duplicate exists, so True means failure. Two rows with the same
    ''' supplier, start and end count as duplicates if their types match or if neither type is "2".
    ''' The outer loop uses the array bound, while the inner loop uses the grid row count.
    ''' </summary>
    Private Function funValidaRepresentanteFornecedor() As Boolean

        On Error GoTo Trata_Erro

        Dim lngIndice As Short, lngSubIndice As Short

        funValidaRepresentanteFornecedor = False
        For lngIndice = 1 To VB6ArrayMethods.UBound6(glfFornecedorRep, 1)
            For lngSubIndice = 1 To trgFornecedorRepresentante.Rows
                If lngIndice <> lngSubIndice And _
                    glfFornecedorRep(lngIndice).cdFornecedor = glfFornecedorRep(lngSubIndice).cdFornecedor And _
                    glfFornecedorRep(lngIndice).dtInicio = glfFornecedorRep(lngSubIndice).dtInicio And _
                    glfFornecedorRep(lngIndice).dTermino = glfFornecedorRep(lngSubIndice).dTermino And _
                    glfFornecedorRep(lngIndice).tipo = glfFornecedorRep(lngSubIndice).tipo Then

                    ' For rows 1 and 3 with types "1" and "3", the second branch matches instead,
                    ' since neither type is "2".
                    funValidaRepresentanteFornecedor = True
                    Exit For
                ElseIf lngIndice <> lngSubIndice And _
                    glfFornecedorRep(lngIndice).cdFornecedor = glfFornecedorRep(lngSubIndice).cdFornecedor And _
                    glfFornecedorRep(lngIndice).dtInicio = glfFornecedorRep(lngSubIndice).dtInicio And _
                    glfFornecedorRep(lngIndice).dTermino = glfFornecedorRep(lngSubIndice).dTermino And _
                    (glfFornecedorRep(lngIndice).tipo <> "2" And glfFornecedorRep(lngSubIndice).tipo <> "2") Then
                    funValidaRepresentanteFornecedor = True
                    Exit For
                End If
            Next
            If funValidaRepresentanteFornecedor = True Then
                Exit For
            End If
        Next

        If funValidaRepresentanteFornecedor = True Then
            supSMsgBox("Representante já informado para este Fornecedor.", vbExclamation)
            supVoltaCampoComSSTab(tabPrincipal, trgFornecedorRepresentante, EnumTab.Fornecedor_Vinculado)
            ' After the loops exit early, lngSubIndice still holds the other matching row, so the
            ' cursor lands on its type column.
            trgFornecedorRepresentante.RowIndex = lngSubIndice
            trgFornecedorRepresentante.ColumnIndex = 4
            tabPrincipal.Tab = EnumTab.Fornecedor_Vinculado
        End If

        Exit Function

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    Public Sub trgContato_Validate(ByRef cancel As Boolean)
        ' Focus handling for the contact grid is passed to SubTrataFocoGuia with the current page.
        SubTrataFocoGuia(tabPrincipal.Tab, trgContato)
    End Sub


    ''' <summary>
    ''' Returns True when the CPF is empty or no other representative uses it. The current record is
    ''' left out by its code, and single quotes are doubled before building the query text. A failed
    ''' query or an exception leaves the result False.
    ''' </summary>
    Private Function funValidaCampoCPFRepetido() As Boolean
        Dim rst As DAORecordset
        funValidaCampoCPFRepetido = False
        Try
            If mskNrCPF.Text <> vbNullString Then
                If Not supCreateRecordset("SELECT cdRepresentante FROM Representante WHERE nrCNPJCPF='" & Replace(mskNrCPF.Text, "'", "''") & "' AND cdRepresentante<>" & Val(mskcdRepresentante.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ForwardOnly, glbPlataforma, rst) Then
                    supVoltaCampoComSSTab(tabPrincipal, mskNrCPF, EnumTab.Dados_Cadastrais)
                    Exit Function
                End If

                Try
                    If Not rst.EOF Then
                        ' 48 is the numeric value of the exclamation message style.
                        supSMsgBox("O Representante número " & rst.Item("cdRepresentante").Value & " já está cadastrado com este CPF.", 48)
                        supVoltaCampoComSSTab(tabPrincipal, mskNrCPF, EnumTab.Dados_Cadastrais)
                        Exit Function
                    End If
                Finally
                    ' Finally closes the recordset on both the duplicate exit and the normal path.
                    rst.Close()
                End Try

            End If

            funValidaCampoCPFRepetido = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Function


#End Region

End Class

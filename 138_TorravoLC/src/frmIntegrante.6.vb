' Handles the events of a registration form for people or members, using two virtual grids and
' checks that run when fields lose focus. The contact grid draws from and writes to the locContato
' array of typContato records. The professional-council grid works on the
' glfDadosGridConselhoProfissional container, whose Index cursor each handler sets to Row before
' it reads or writes. In both grids, Fetch supplies cell text, CellValidate stores edits once they
' pass their checks, and RowInsert or RowDelete resizes the data and then resets Rows and
' refreshes. E-mail rules depend on glbUF: "SP" uses clsValidaEmail.fugValidaEmailSP and any other
' UF uses funValidaEmail, both during cell editing and in the full scan done by
' funConsisteEmailsAudesp.
Imports SULibrary
Imports [AS].Comum

Partial Public Class frmIntegrante
    Inherits SUControls.SUForm

#Region " Declarações "


#Region " Declarações de Variáveis "

#End Region

#Region " Declarações de Controles "

#End Region

#Region " Declarações de Tipos "

    '  ==  Declaração de Enumerados  =============================== 

    Private Enum enuColunasGridConselhoProfissional
        ''' <summary>
        ''' Each value equals the grid column number that the council-grid handlers compare Col
        ''' against, so columns 1 to 4 map straight to these members.
        ''' </summary>
        IdConselhoProfissional = 1
        CdConselhoProfissional = 2
        DsConselhoProfissional = 3
        NrConselhoProfissional = 4
    End Enum

    Private Enum enuVinculoProfissionalTCE
        Profissional_Empresa_Executora = 1
        Servidor_Efetivo = 2
        Contratado_Administracao = 3
    End Enum

    '  ========================================================================
    Friend Structure typContato
        ''' <summary>
        ''' One contact-grid row. An empty cdTipoContato makes Fetch show the whole row blank.
        ''' inTipoContato always receives the same text as cdTipoContato, and dsToolTip is read only
        ''' as the tooltip of column 3.
        ''' </summary>
        Dim cdTipoContato As String
        Dim inTipoContato As String
        Dim DsNumDescContato As String
        Dim nmPessoaContato As String
        Dim dsObservacao As String
        Dim dsToolTip As String
    End Structure

#End Region

#End Region

#Region " Codigo Estático "

#End Region

#Region " Propriedades "

#End Region

#Region " Métodos Públicos "

#End Region

#Region " Métodos Privados "

    ''' <summary>
    ''' Reads cell (Row, Col) from locContato(Row). Column 5 is computed from the type's default
    ''' kind: "E" or "P" gives "1", "S" gives "2", and anything else gives "3". That case also sets
    ''' locPadrao, which KeyPress later reads, so the key filter follows the last row whose column 5
    ''' was fetched.
    ''' </summary>
    Private Sub trgContatoComercial_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgContatoComercial.Fetch
        On Error GoTo TrataErro

        ' Blank rows return before the Select runs, so they never reach column 5 and never change
        ' locPadrao.
        If locContato(Row).cdTipoContato = "" Then
            Value = ""
            Exit Sub
        End If

        Select Case Col
            Case 1
                Value = locContato(Row).cdTipoContato
            Case 2
                Value = locContato(Row).DsNumDescContato
            Case 3
                Value = locContato(Row).nmPessoaContato
            Case 4
                Value = locContato(Row).dsObservacao
            Case 5
                locPadrao = funProcuraTipoContatoPadrao(locContato(Row).cdTipoContato)
                If locPadrao = "E" Or locPadrao = "P" Then
                    Value = "1"
                ElseIf locPadrao = "S" Then
                    Value = "2"
                Else
                    Value = "3"
                End If
        End Select

        Exit Sub

' Restores the mouse pointer, then acts on supVerificaErro: 1 runs the failing statement again
' through Resume, 2 clears the form through supLimpaForm, and any other result just leaves the
' handler.
TrataErro:
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Only column 3 gets a tooltip, taken from the row's dsToolTip. For any other column Value is
    ''' returned untouched.
    ''' </summary>
    Private Sub trgContatoComercial_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgContatoComercial.FetchToolTip
        On Error GoTo TrataErro

        Select Case Col
            Case 3
                Value = locContato(Row).dsToolTip
        End Select

        Exit Sub

TrataErro:
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select
    End Sub

    Private Sub trgContatoComercial_RowInsert(ByVal Row As Integer) Handles trgContatoComercial.RowInsert
        Try
            ' Preserve keeps the existing contacts. The new element's strings are Nothing, and
            ' VB's = treats Nothing as equal to "", so Fetch shows the new row blank until a type
            ' is entered.
            ReDim Preserve locContato(VBLibrary.VB6ArrayMethods.UBound6(locContato, 1) + 1)
            ' Rows is set to the new upper bound, not to the element count. For example, bound 3
            ' grows to 4 and the grid gets 4 rows, each read through locContato(Row).
            trgContatoComercial.Rows = VBLibrary.VB6ArrayMethods.UBound6(locContato, 1)
            trgContatoComercial.Refresh(0)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub trgContatoComercial_keyPress(ByRef KeyAscii As Short) Handles trgContatoComercial.KeyPress
        ' Only applies to column 2 when locPadrao is "N". The key is uppercased first, and any key
        ' outside codes 48 to 58, space (32), "(" (40), ")" (41), "-" (45) and backspace (8)
        ' becomes 0, which drops it. For example, "a" becomes "A" (65), which is above 58 and so
        ' is discarded.
        If locPadrao = "N" And trgContatoComercial.ColumnIndex = 2 Then
            KeyAscii = Asc(UCase(VBLibrary.VB6VariantMethods.Chr6(KeyAscii)))
            If (KeyAscii <= 47 Or KeyAscii > 58) And Not (KeyAscii = 32) And Not (KeyAscii = 40) And Not (KeyAscii = 41) And Not (KeyAscii = 45) AndAlso KeyAscii <> 8 Then
                KeyAscii = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes an accepted edit into locContato(Row). Setting Cancel to True rejects the edit and
    ''' leaves the stored value unchanged. Columns 1 and 2 are required, column 2 gets an e-mail
    ''' check when its type is an e-mail kind, and columns 3 and 4 are stored as typed.
    ''' </summary>
    Private Sub trgContatoComercial_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgContatoComercial.CellValidate
        On Error GoTo TrataErro

        Dim lcEmailValido As Boolean
        Dim lcTpContato As String = ""
        Dim lcValidaEmail As clsValidaEmail

        ' If supValidaCampo refuses, the handler exits without storing anything and without
        ' cancelling.
        If Not supValidaCampo(trgContatoComercial) Then Exit Sub

        Select Case Col
            Case 1
                If Value = "" Then
                    Call supSMsgBox("Informe o Tipo de Contato.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If
                locContato(Row).cdTipoContato = Value
                ' The type code is stored in both fields, so later lookups by cdTipoContato see
                ' the new type right away.
                locContato(Row).inTipoContato = Value

            Case 2
                If Trim(Value) = "" Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If

                ' The lookup uses the type already stored for this row from column 1, passed
                ' through Val. Fetch passes the same code as a string.
                lcTpContato = funProcuraTipoContatoPadrao(Val(locContato(Row).cdTipoContato))
                If lcTpContato = "E" Or lcTpContato = "P" Then
                    ' For SP, lcEmailValido is set to True in advance, so only fugValidaEmailSP
                    ' decides and it shows its own message. Other UFs rely on funValidaEmail and
                    ' the generic message below.
                    If glbUF.Value <> "SP" Then
                        lcEmailValido = funValidaEmail(Value)
                    Else
                        lcValidaEmail = New clsValidaEmail
                        lcEmailValido = True
                        If Not lcValidaEmail.fugValidaEmailSP(Value) Then
                            Call supSMsgBox("O formato do e-mail informado não é válido. De acordo com as regras de validação do coletor de dados Audesp, a prestação de contas somente poderá ser enviada contendo e-mails que sejam aceitos pelo TCE/SP.", vbExclamation)
                            lcValidaEmail = Nothing
                            Cancel = True
                            Exit Sub
                        End If
                        lcValidaEmail = Nothing
                    End If

                    If Not lcEmailValido Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Call supSMsgBox("Endereço de e-mail inválido.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                End If
                ' The contact text is stored only after the checks above pass. Contact types that
                ' are not "E" or "P" are stored without any format check.
                locContato(Row).DsNumDescContato = Value

            Case 3
                locContato(Row).nmPessoaContato = Value

            Case 4
                locContato(Row).dsObservacao = Value
        End Select

        ' Redraws the grid so column 5 and the other cells reflect the stored values.
        trgContatoComercial.Refresh(0)

        Exit Sub

TrataErro:
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select
    End Sub

    Private Sub txtdsComplementoLogradouro_Leave() Handles txtdsComplementoLogradouro.Leave
        Try
            If Not supValidaCampo(txtdsComplementoLogradouro) Then Exit Sub
            ' Leaving this field for the clear-address button skips the check, so clearing the
            ' address is not blocked by the rule below.
            If Me.ActiveControl6 Is cmdLimpaEndereco Then Exit Sub

            ' Applies only to RS when the complement is blank: one of the number fields must then
            ' be filled. If mskcdLogradouro is empty or 0, Val gives 0 and msknrImovelExtra is
            ' checked; otherwise msknrImovel is checked. Focus is then sent back to whichever
            ' field was checked.
            If glbUF.Value = "RS" AndAlso Trim(txtdsComplementoLogradouro.Text) = "" Then
                Dim lcCampoNumero As SUControls.SUMask
                If Val(mskcdLogradouro.Text) = 0 Then
                    lcCampoNumero = msknrImovelExtra
                Else
                    lcCampoNumero = msknrImovel
                End If

                If lcCampoNumero.Text = "" Then
                    Call supSMsgBox("Para a correta prestação de contas do TCE-RS é necessário informar o campo Número ou o campo Complemento.", vbExclamation)
                    Call supVoltaCampo(lcCampoNumero)
                End If
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub txtNmIntegrante_Leave() Handles txtNmIntegrante.Leave
        Try
            If Not supValidaCampo(txtNmIntegrante) Then Exit Sub
            If Not supCampoPreenchido(txtNmIntegrante) Then Exit Sub

            ' Once the name is filled, saving is allowed and the CPF mask is set to nine digits, a
            ' hyphen and two digits.
            sbbButtonBar.ButtonEnabled("Grava") = True
            msknrCPF.Mask = "000000000-00"

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Deletion guard that starts at True and turns False on the first blocking link found. It
    ''' first queries for a contract responsible-link to this member code and reports only the first
    ''' row that TOP 1 returns. Only when none is found does it check glfIDIntegrante against works.
    ''' </summary>
    Private Function funVerificaIntegridade() As Boolean
        Dim lcStr As String = Nothing
        Dim lcRst As SULibrary.clsContainer

        lcRst = New SULibrary.clsContainer
        funVerificaIntegridade = True

        lcStr += " SELECT TOP 1 CONTRATO.dtAnoInstrumentoContratual as Ano "
        lcStr += "            , CONTRATO.nrInstrumentoContratual as Contrato"
        lcStr += "   FROM CONTRATO_RESPONSAVEL "
        lcStr += "  INNER JOIN INTEGRANTE ON  INTEGRANTE.PKID = CONTRATO_RESPONSAVEL.FK_INTEGRANTE "
        lcStr += "  INNER JOIN CONTRATO ON  CONTRATO.PKID = CONTRATO_RESPONSAVEL.FK_CONTRATO "
        ' Val turns the code text into a number before it goes into the query, so "00123" becomes
        ' 123 and empty text becomes 0.
        lcStr = lcStr & "  WHERE INTEGRANTE.cdIntegrante = " & Val(Me.mskcdIntegrante.Text)

        lcRst.LoadFromSQL(lcStr, Nothing, 0, False)

        If Not lcRst.EOF Then
            ' glfEhCadastroPessoas only changes the wording of the message, Pessoa or Integrante.
            ' The result is False either way.
            If glfEhCadastroPessoas Then
                Call supSMsgBox("Não é possível excluir a Pessoa. O Contrato " & lcRst.FieldByName("Ano").AsInteger & "/" & lcRst.FieldByName("Contrato").AsInteger & " possui vínculo com esta Pessoa.", vbExclamation)
            Else
                Call supSMsgBox("Não é possível excluir o Integrante. O Contrato " & lcRst.FieldByName("Ano").AsInteger & "/" & lcRst.FieldByName("Contrato").AsInteger & " possui vínculo com este Integrante.", vbExclamation)
            End If

            funVerificaIntegridade = False

        ElseIf (New Torravo.LC.clsResponsavelObra).EhResponsavelPorObra(glfIDIntegrante) Then
            Call supSMsgBox($"Não é possível excluir o registro de {IIf(glfEhCadastroPessoas, "Pessoa", "Integrante")}. Pessoa está cadastrada como resposável por obra.", vbExclamation)
            funVerificaIntegridade = False
        End If
    End Function

    Public Sub AbreFormulario(parTitulo As String)
        ' The flag is set before Show. It changes the messages in funVerificaIntegridade and
        ' removes the inscription requirement in the non-SP branch of
        ' ExigeInscricaoIntegranteComissao.
        Me.glfEhCadastroPessoas = True
        Me.Caption = parTitulo
        Me.Show(0, Nothing)
    End Sub

    ''' <summary>
    ''' Scans every element of locContato from its lower to its upper bound and checks contacts
    ''' whose type kind is "E" or "P" with the same UF rule as CellValidate. It stops at the first
    ''' invalid one, places the grid cursor on that row's column 2, shows a message and returns
    ''' False. It returns True when nothing fails.
    ''' </summary>
    Private Function funConsisteEmailsAudesp() As Boolean
        Dim lcTpContato As String = ""

        funConsisteEmailsAudesp = True

        '***-------------------------------------------------------------------------***'
        '***Verifica se existe algum tipo de contato e-mail e se o e-mail é inválido***'
        '***-------------------------------------------------------------------------***'
        For locIndice = VBLibrary.VB6ArrayMethods.LBound6(locContato, 1) To VBLibrary.VB6ArrayMethods.UBound6(locContato, 1)
            lcTpContato = funProcuraTipoContatoPadrao(locContato(locIndice).cdTipoContato)
            If lcTpContato = ("E") Or lcTpContato = ("P") Then
                If Not (glbUF.Value = "SP") Then
                    If Not (funValidaEmail(locContato(locIndice).DsNumDescContato)) Then
                        ' The cursor is moved before the message appears, so the user is left on
                        ' the cell that has to be fixed.
                        trgContatoComercial.RowIndex = locIndice
                        trgContatoComercial.ColumnIndex = 2
                        Call supVoltaCampo(Me.trgContatoComercial)
                        Call supSMsgBox("Endereço de e-mail inválido.", vbExclamation)
                        funConsisteEmailsAudesp = False
                        Exit For
                    End If

                Else
                    If Not (New clsValidaEmail).fugValidaEmailSP(locContato(locIndice).DsNumDescContato) Then
                        'email invalido
                        funConsisteEmailsAudesp = False
                        trgContatoComercial.RowIndex = locIndice
                        trgContatoComercial.ColumnIndex = 2
                        Call supVoltaCampo(Me.trgContatoComercial)
                        Call supSMsgBox("O formato Do e-mail informado não é válido. De acordo com As regras de validação Do coletor de dados Audesp, a prestação de contas somente poderá ser enviada contendo e-mails que sejam aceitos pelo TCE/SP.", vbExclamation)
                        Exit For
                    End If
                End If
            End If
        Next

    End Function

    Private Sub tgrConselhoProfissional_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgConselhoProfissional.Fetch

        Try

            ' Index is the container's shared cursor, so it must point at Row before any
            ' FieldByName read. Every council handler sets it first for the same reason.
            glfDadosGridConselhoProfissional.Index = Row

            Select Case Col

                Case enuColunasGridConselhoProfissional.IdConselhoProfissional
                    Value = glfDadosGridConselhoProfissional.FieldByName("IdConselhoProfissional").AsInteger

                Case enuColunasGridConselhoProfissional.CdConselhoProfissional
                    Value = glfDadosGridConselhoProfissional.FieldByName("CdConselhoProfissional").AsString

                Case enuColunasGridConselhoProfissional.DsConselhoProfissional
                    Value = glfDadosGridConselhoProfissional.FieldByName("DsConselhoProfissional").AsString

                Case enuColunasGridConselhoProfissional.NrConselhoProfissional
                    Value = glfDadosGridConselhoProfissional.FieldByName("NrConselhoProfissional").AsString

            End Select

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

    Private Sub trgConselhoProfissional_RowInsert(ByVal Row As Integer) Handles trgConselhoProfissional.RowInsert

        Try

            ' Adds an empty record, then matches Rows to Count so the grid and the container stay
            ' the same length.
            glfDadosGridConselhoProfissional.Insert()

            trgConselhoProfissional.Rows = glfDadosGridConselhoProfissional.Count

            Me.trgConselhoProfissional.Refresh(0)

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

    Private Sub trgConselhoProfissional_RowDelete(ByVal Row As Integer) Handles trgConselhoProfissional.RowDelete

        Try

            Dim lcQtdRegistro As Integer = glfDadosGridConselhoProfissional.Count
            ' An empty container means there is no record to delete. Returning early avoids
            ' positioning Index on a row that does not exist.
            If lcQtdRegistro = 0 Then Exit Sub

            If lcQtdRegistro > 0 Then

                glfDadosGridConselhoProfissional.Index = Row

                ' Only a record that already has a council id is checked against works. If
                ' ValidaConselhoResponsavelObra throws, the Catch shows it and the record is
                ' neither listed nor deleted.
                If glfDadosGridConselhoProfissional.Fields("IdConselhoProfissional").AsInteger > 0 Then
                    clsIntegranteService.ValidaConselhoResponsavelObra(CInt(mskcdIntegrante.Text), glfDadosGridConselhoProfissional.Fields("IdConselhoProfissional").AsInteger)
                End If

                ' The id is added to glfListaIdConselhoExclusao before Delete removes the record.
                ' Rows that never got a council add 0.
                glfListaIdConselhoExclusao.Add(glfDadosGridConselhoProfissional.Fields("IdConselhoProfissional").AsInteger)

                glfDadosGridConselhoProfissional.Delete()

            End If

            trgConselhoProfissional.Rows = glfDadosGridConselhoProfissional.Count

            Me.trgConselhoProfissional.Refresh(0)

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 1 is handled only when the typed id is non-empty and differs from the stored one. The
    ''' stored council is checked against works first, then the new council is loaded, checked for
    ''' duplicates, and its id, code and description are written. Column 4 stores the number as
    ''' typed. Any other column stores nothing. The row is redrawn in every case.
    ''' </summary>
    Private Sub trgConselhoProfissional_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgConselhoProfissional.CellValidate

        Try

            glfDadosGridConselhoProfissional.Index = Row

            Select Case Col

                Case enuColunasGridConselhoProfissional.IdConselhoProfissional

                    If ((Value <> String.Empty) And (Value <> glfDadosGridConselhoProfissional.FieldByName("IdConselhoProfissional").AsString)) Then

                        ' The integer is used as a condition, so any nonzero stored id runs the
                        ' check and 0 skips it.
                        If (glfDadosGridConselhoProfissional.Fields("IdConselhoProfissional").AsInteger) Then
                            clsIntegranteService.ValidaConselhoResponsavelObra(CInt(mskcdIntegrante.Text), glfDadosGridConselhoProfissional.Fields("IdConselhoProfissional").AsInteger)
                        End If

                        ' CInt on non-numeric text such as "abc" throws, and the Catch below
                        ' cancels the edit.
                        Dim lcConselho As clsConselhoProfissional = New clsConselhoProfissional(CInt(Value))

                        ' An empty description is taken to mean the id was not found, so the edit
                        ' is rejected.
                        If lcConselho.DsConselhoProfissional <> "" Then
                            If Not FunValidaInfConselhoProfissional(CInt(Value), lcConselho.CdConselhoProfissional, Row, glfDadosGridConselhoProfissional) Then
                                Cancel = True
                                Exit Sub
                            End If

                            glfDadosGridConselhoProfissional.FieldByName("IdConselhoProfissional").AsString = Value
                            glfDadosGridConselhoProfissional.FieldByName("CdConselhoProfissional").AsString = lcConselho.CdConselhoProfissional
                            glfDadosGridConselhoProfissional.FieldByName("DsConselhoProfissional").AsString = lcConselho.DsConselhoProfissional
                        Else
                            Call supSMsgBox("Conselho Profissional não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                Case enuColunasGridConselhoProfissional.NrConselhoProfissional
                    If Value <> "" Then
                        glfDadosGridConselhoProfissional.FieldByName("NrConselhoProfissional").AsString = Value
                    Else
                        glfDadosGridConselhoProfissional.FieldByName("NrConselhoProfissional").AsString = ""
                    End If

            End Select

            trgConselhoProfissional.RefreshRow = Row

        Catch ex As Exception
            ExibeException(Nothing)
            ' Any failure, including a blocking works validation, rejects the cell edit instead of
            ' keeping it.
            Cancel = True
        End Try

    End Sub

    ''' <summary>
    ''' Returns False, with a message, when any other row already holds pIdConselhoProfissional. The
    ''' counter i starts at 1 and advances with each record so that position pLinha, the row being
    ''' edited, is skipped. For example, with ids [5, 7], typing 5 in row 2 matches row 1 and
    ''' returns False.
    ''' </summary>
    Private Function FunValidaInfConselhoProfissional(ByVal pIdConselhoProfissional As Integer, ByVal pCdConselhoProfissional As String, ByVal pLinha As Integer, pDadosGridConselhoProfissional As SULibrary.clsContainer) As Boolean

        Dim lcContainer As SULibrary.clsContainer = New SULibrary.clsContainer
        ' Loops over a separate container loaded from the grid data, not over the grid's own
        ' container.
        lcContainer.LoadFromContainer(pDadosGridConselhoProfissional, "", False)

        Dim i As Integer = 1

        lcContainer.MoveFirst()

        While Not lcContainer.EOF

            If (i <> pLinha) Then

                If pIdConselhoProfissional = lcContainer.FieldByName("IdConselhoProfissional").AsInteger Then
                    Call supSMsgBox("Conselho Profissional já informado.", vbExclamation)
                    Return False
                End If

            End If

            lcContainer.MoveNext()
            i += 1

        End While

        Return True

    End Function

    Private Sub trgConselhoProfissional_ButtonClick() Handles trgConselhoProfissional.ButtonClick

        Try

            Dim lcConselhoProfissional As clsConselhoProfissional = New clsConselhoProfissional
            lcConselhoProfissional.ConsultaF2(Me)

            ' An id of 0 or less means nothing was picked, so the grid is left unchanged.
            If lcConselhoProfissional.IDConselhoProfissional > 0 Then

                ' The picked id is placed in glbItemSelect for supTGItemSelect, and a Tab
                ' keystroke is then sent. glbItemSelect is reset to Null only after both steps, so
                ' a later selection does not reuse this id.
                glbItemSelect = lcConselhoProfissional.IDConselhoProfissional
                supTGItemSelect(trgConselhoProfissional)
                modRotinas.SendKeys("{Tab}", False)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6

            End If

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

    Private Sub cboVinculoProfissionalTCE_Click() Handles cboVinculoProfissionalTCE.Click
        ' ListIndex -1 means nothing is selected, so the stored code keeps its previous value.
        ' Otherwise the item's ItemData is stored, not its position in the list.
        If cboVinculoProfissionalTCE.ListIndex <> -1 Then
            locCdTpVinculorofissionalTCE = cboVinculoProfissionalTCE.ItemData(cboVinculoProfissionalTCE.ListIndex)
        End If
    End Sub

    Private Sub cboNaturezaCargo_Enter() Handles cboNaturezaCargo.Enter
        Try
            ' Entering the combo with nothing selected picks the first item. After that, the
            ' required check on Leave fails only if the selection is cleared or the list is empty.
            If cboNaturezaCargo.ListIndex = -1 Then
                cboNaturezaCargo.ListIndex = 0
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub cboNaturezaCargo_Leave() Handles cboNaturezaCargo.Leave
        Try
            If Not supValidaCampo(Me.cboNaturezaCargo) Then Exit Sub
            ' A ListIndex of -1 means no selection, so the user gets a message and focus is sent
            ' back to the combo.
            If cboNaturezaCargo.ListIndex = -1 Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(cboNaturezaCargo)
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub cboVinculoProfissionalTCE_Enter(sender As Object, e As EventArgs) Handles cboVinculoProfissionalTCE.Enter

    End Sub

    Private Sub cboVinculoProfissionalTCE_Leave(sender As Object, e As EventArgs) Handles cboVinculoProfissionalTCE.Leave
        Try
            If Not supValidaCampo(Me.cboVinculoProfissionalTCE) Then Exit Sub
            ' Same required-selection rule as the nature-of-office combo, applied to the link-type
            ' combo.
            If cboVinculoProfissionalTCE.ListIndex = -1 Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(cboVinculoProfissionalTCE)
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Moves controls to fixed positions for the RS layout. msknrDocE, msknrCPF and msknrCNPJ all
    ''' share Top 1760 and sit side by side at different Left values.
    ''' </summary>
    Private Sub PosicionaCamposRS()

        Me.msknrDocE.Top = 1760
        Me.msknrDocE.Left = 60

        Me.msknrCPF.Top = 1760
        Me.msknrCPF.Left = 1435

        Me.mskcdIntegrante.Left = 1260
        Me.mskcdIntegrante.Top = 720

        Me.txtNmIntegrante.Left = 1320
        Me.txtNmIntegrante.Top = 1050

        Me.lblPessoa.Left = 1220
        Me.lblPessoa.Top = 1460

        Me.cboPessoa.Left = 1920
        Me.cboPessoa.Top = 1400

        Me.mskNumeroInscricao.Top = 2100
        Me.mskNumeroInscricao.Left = 240

        Me.msknrCNPJ.Top = 1760
        Me.msknrCNPJ.Left = 1325

    End Sub

    Private Sub AtualizaNumeroMatriculaUsuarioIntegrante(pNrCpf As String)
        Dim lcNrMatricula As Object
        ' Looks up the registration number of the USUARIO row whose NrCPFCGC equals Val of the
        ' given CPF.
        lcNrMatricula = clsSQL.LerValor(String.Format("SELECT NrMatricula FROM USUARIO WHERE NrCPFCGC ={0}", Val(pNrCpf)), "", Nothing, False)

        ' The value is copied only when IsNumeric accepts it after
        ' clsString.RemoveCaracteresEspeciais. The field receives the raw value, not the cleaned
        ' one.
        If IsNumeric(clsString.RemoveCaracteresEspeciais(lcNrMatricula)) Then
            Me.mskNumeroInscricao.Text = lcNrMatricula
        End If
    End Sub

    ''' <summary>
    ''' The parameter is read through Val, so empty or non-numeric text counts as 0, which means not
    ''' required. For SP, the inscription is required when cboPessoa has index 0 and the parameter
    ''' is nonzero. For any other UF, it is required when the parameter is nonzero and the form is
    ''' not in people-register mode. For example, parameter "1", UF RS, member mode gives True.
    ''' </summary>
    Private Function ExigeInscricaoIntegranteComissao() As Boolean
        Dim lcInExigeInscricaoIntegranteComissao As Double

        lcInExigeInscricaoIntegranteComissao = Val(funLeParametro("inExigeInscricaoIntegranteComissao"))

        'A inscrição não irá aparecer na tela para o estado de São Paulo. Por isso, não será necessário checar se o 
        'radio buttom Pessoa está marcado, uma vez que o radio button Servidor não aparece na tela.
        If ((glbPrefeitura.UF = enuUF.SaoPaulo AndAlso Me.cboPessoa.ListIndex = 0) And lcInExigeInscricaoIntegranteComissao) Then
            Return True

        ElseIf ((Not (glbPrefeitura.UF = enuUF.SaoPaulo)) AndAlso (Not (lcInExigeInscricaoIntegranteComissao = 0))) And Not glfEhCadastroPessoas Then
            Return True

        Else
            Return False
        End If

    End Function

    Private Sub mskNumeroInscricao_Leave(sender As Object, e As EventArgs) Handles mskNumeroInscricao.Leave
        Try

            If Not supValidaCampo(Me.mskNumeroInscricao) Then Exit Sub

            ' The result of supCampoPreenchido is not used here, so this handler does not itself
            ' block leaving the field.
            If (ExigeInscricaoIntegranteComissao) Then
                Call supCampoPreenchido(Me.mskNumeroInscricao)
            End If

        Catch ex As Exception
            Call ExibeException(Nothing)
        End Try
    End Sub

    Private Sub ExibePainelLogradouro()
        ' Both Visible and Enabled are switched, so the regular address panel is shown and usable
        ' while the extra-location panel is hidden and disabled.
        Me.panLocalExtra.Visible = False
        Me.panLocalExtra.Enabled = False
        Me.panLogradouro.Visible = True
        Me.panLogradouro.Enabled = True
    End Sub

#End Region


End Class

' Drives the representative screen's toolbar clear action, its tab focus and two unbound grids:
' contacts and represented suppliers. Each grid reads and writes its own array, locContato or
' glfFornecedorRep. Grid row N maps to array element N, so the grid's Rows count always equals the
' array's upper bound. Fetch handlers supply cell text from the arrays, and CellValidate checks
' and stores edited contact values. RowInsert and RowDelete grow the array, or shift and shrink
' it, before resetting Rows and refreshing. Contact e-mails get a stricter check when the global
' UF is SP, and clicking a contact's column 5 opens the contact in the associated application.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class clrCadastroRepresentante
    Inherits SUControlador


#Region " Controle TOOL...BAR "

    ''' <summary>
    ''' Empties both grids by cutting each array down to element 0 with zero rows. Focus then goes
    ''' back to the representative code, and the tab control is left on its first page and disabled.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            subLimpaForm()
            ' The mask is set back to glfmask after the general clear, so the code field is ready
            ' for a new entry.
            mskcdRepresentante.Mask = glfmask

            ' Element 0 stays as a placeholder; with Rows at 0 the grid shows nothing until
            ' RowInsert adds element 1.
            ReDim locContato(0)
            Me.trgContato.Rows = 0
            Me.trgContato.Refresh()

            ReDim glfFornecedorRep(0)
            Me.trgFornecedorRepresentante.Rows = 0
            Me.trgFornecedorRepresentante.Refresh()

            Call supVoltaCampo(Me.mskcdRepresentante)
            Me.tabPrincipal.Tab = 0
            Me.tabPrincipal.Enabled = False
        Catch objException As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

#End Region


#Region "Guias ..."

    Private Sub txtnmRepresentante_GotFPPCETILocus()
        Try
            Call supSelecionaCampo(txtnmRepresentante)
        Catch objException As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when a representative name is present, moving focus to the first field of the tab
    ''' being entered. On the address tab the country, UF and municipality codes are tried in that
    ''' order. The first enabled one wins, with the street code as the fallback.
    ''' </summary>
    Public Sub tabPrincipal_Enter()
        Try
            If Me.txtnmRepresentante.Text <> "" Then
                Select Case tabPrincipal.Tab
                    Case 0
                        Call supVoltaCampo(cboinPessoaFisicaJuridica)

                    Case 1
                        If mskcdPais.Enabled = True Then
                            Call supVoltaCampo(mskcdPais)
                        ElseIf mskcdUF.Enabled = True Then
                            Call supVoltaCampo(mskcdUF)
                        ElseIf mskcdMunicipio.Enabled = True Then
                            Call supVoltaCampo(mskcdMunicipio)
                        Else
                            Call supVoltaCampo(mskcdLogradouro)
                        End If

                    Case 2
                        Call supVoltaCampo(trgFornecedorRepresentante)
                End Select
            End If
        Catch objException As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

#End Region

#Region " Contatos "

    Public Sub trgContato_CellChange()
        Try
            supTGCellChange(Me.trgContato)
        Catch objException As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Column 5 works as an action button for rows that have both a type and a value. The type's
    ''' default kind decides what happens: kinds E and P are validated as e-mail and opened through
    ''' a mailto: link. Kind S passes the value straight to the associated application, and other
    ''' kinds do nothing.
    ''' </summary>
    Public Sub trgContato_ClickExt(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short)
        Dim strContato As String = ""
        Dim bolEmailAceitoSP As Object = Nothing
        Try
            Select Case col
                Case 5
                    If locContato(Row).cdTipoContato <> "" And locContato(Row).DsNumDescContato <> "" Then
                        ' The hourglass is reset on each normal exit below, including both
                        ' validation failures.
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                        strContato = funProcuraTipoContatoPadrao(locContato(Row).cdTipoContato)
                        If strContato = "E" Or strContato = "P" Then
                            ' Outside SP, the funValidaEmail result decides. In SP the flag starts
                            ' True and only the stricter fugValidaEmailSP check can reject,
                            ' returning early with its own message.
                            If glbUF.Value <> "SP" Then
                                bolEmailAceitoSP = funValidaEmail(locContato(Row).DsNumDescContato)
                            Else
                                Dim clsValidaEmail As New clsValidaEmail
                                bolEmailAceitoSP = True
                                If clsValidaEmail.fugValidaEmailSP(locContato(Row).DsNumDescContato) = False Then
                                    Screen6.MousePointer = 0
                                    supSMsgBox("O formato do e-mail informado não é válido. De acordo com as regras de validação do coletor de dados Audesp, a prestação de contas somente poderá ser enviada contendo e-mails que sejam aceitos pelo TCE/SP.", vbExclamation)
                                    ' Sends focus back to the contact grid on tab 1 so the address
                                    ' can be corrected.
                                    Call supVoltaCampoComSSTab(tabPrincipal, Me.trgContato, 1)
                                    Exit Sub
                                End If
                            End If
                            If bolEmailAceitoSP = False Then
                                Screen6.MousePointer = 0
                                supSMsgBox("Endereço de Email inválido.", vbExclamation)
                                Call supVoltaCampoComSSTab(tabPrincipal, Me.trgContato, 1)
                                Exit Sub
                            Else
                                funChamaAplicativoAssociado(Me.Form, "mailto:" & locContato(Row).DsNumDescContato, 0)
                            End If
                        ElseIf strContato = "S" Then
                            funChamaAplicativoAssociado(Me.Form, locContato(Row).DsNumDescContato, 0)
                        End If

                        Screen6.MousePointer = 0
                    End If

            End Select
        Catch objException As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Removal shifts every later element down one slot over the deleted one, then drops the last
    ''' element. Example: with Rows 3 and RowIndex 2, element 3 is copied to 2, the array shrinks to
    ''' upper bound 2 and the grid shows 2 rows. Nothing happens when RowIndex is 0.
    ''' </summary>
    Public Sub trgContato_RowDelete(ByVal Row As Integer)
        Try
            ' When supValidaCampo rejects the grid, no shift or shrink is done.
            If Not supValidaCampo(Me.trgContato) Then Exit Sub
            If Me.trgContato.RowIndex > 0 Then
                With Me.trgContato
                    For locIndice = .RowIndex + 1 To .Rows
                        locContato(locIndice - 1).cdTipoContato = locContato(locIndice).cdTipoContato
                        locContato(locIndice - 1).inTipoContato = locContato(locIndice).inTipoContato
                        locContato(locIndice - 1).DsNumDescContato = locContato(locIndice).DsNumDescContato
                        locContato(locIndice - 1).nmPessoaContato = locContato(locIndice).nmPessoaContato
                        locContato(locIndice - 1).dsObservacao = locContato(locIndice).dsObservacao

                    Next
                End With

                ' The array shrinks only after the copy loop, because that loop still reads the
                ' last element.
                ReDim Preserve locContato(VB6ArrayMethods.UBound6(locContato, 1) - 1)
                ' If the only row was removed, a blank row is added back, so a delete never leaves
                ' the grid with zero rows.
                If VB6ArrayMethods.UBound6(locContato, 1) = 0 Then
                    Call trgContato_RowInsert(Row)
                Else
                    Me.trgContato.Rows = VB6ArrayMethods.UBound6(locContato, 1)
                    Me.trgContato.Refresh()
                End If
            End If
        Catch objException As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text from locContato. A row with no contact type shows every column blank,
    ''' which is how a freshly inserted row appears.
    ''' </summary>
    Public Sub trgContato_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgContato.Fetch
        On Error GoTo LABEL_Erro

        If locContato(Row).cdTipoContato = "" Then
            Value = ""
            Exit Sub
        End If

        Dim strContato As String = ""

        Select Case col
            Case 1
                Value = locContato(Row).cdTipoContato

            Case 2
                Value = locContato(Row).DsNumDescContato

            Case 3
                Value = locContato(Row).nmPessoaContato

            Case 4
                Value = locContato(Row).dsObservacao

            ' Returns a code from the type's default kind: 1 for e-mail kinds E and P, 2 for S,
            ' and 3 for anything else.
            Case 5
                strContato = funProcuraTipoContatoPadrao(locContato(Row).cdTipoContato)
                If strContato = "E" Or strContato = "P" Then
                    Value = "1"
                ElseIf strContato = "S" Then
                    Value = "2"
                Else
                    Value = "3"
                End If
        End Select

        Exit Sub


' supVerificaErro picks the recovery. A result of 1 retries the failing statement with Resume, and
' 2 clears the whole form; any other result just leaves the handler.
LABEL_Erro:
        Screen6.MousePointer = 0

        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me.Form)

        End Select
    End Sub

    ''' <summary>
    ''' Tooltips repeat the full text of the value, contact name and observation columns; columns 1
    ''' and 5 get none.
    ''' </summary>
    Public Sub trgContato_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String)
        On Error GoTo LABEL_Erro

        Select Case col
            Case 2
                Value = locContato(Row).DsNumDescContato

            Case 3
                Value = locContato(Row).nmPessoaContato

            Case 4
                Value = locContato(Row).dsObservacao

        End Select

        Exit Sub

LABEL_Erro:
        Screen6.MousePointer = 0

        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me.Form)

        End Select
    End Sub


    ''' <summary>
    ''' Appends one blank element at the end whatever Row is passed, then sets Rows to the new upper
    ''' bound to keep the one-to-one row mapping.
    ''' </summary>
    Public Sub trgContato_RowInsert(ByVal Row As Integer)
        Try
            ReDim Preserve locContato(VB6ArrayMethods.UBound6(locContato, 1) + 1)

            Me.trgContato.Rows = VB6ArrayMethods.UBound6(locContato, 1)
            Me.trgContato.Refresh()
        Catch objException As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Checks an edited contact cell before storing it. Setting Cancel rejects the edit and leaves
    ''' the array unchanged.
    ''' </summary>
    Public Sub trgContato_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgContato.CellValidate
        On Error GoTo LABEL_Erro

        ' supValidaCampo can stop validation here without setting Cancel.
        If Not supValidaCampo(Me.trgContato) Then Exit Sub

        Dim strContato As String = ""
        Dim bolEmailAceitoSP As Boolean
        Dim clsValidaEmail As clsValidaEmail

        Select Case col
            Case 1
                If Value = "" Then
                    supSMsgBox("Informe o Tipo de Contato.", vbExclamation)
                    Cancel = True
                    Exit Sub
                Else
                    ' The same typed value is written to both cdTipoContato and inTipoContato.
                    locContato(Row).cdTipoContato = Value
                    locContato(Row).inTipoContato = Value
                End If

            Case 2
                ' The value must be non-blank after trimming, so input made only of spaces is
                ' rejected.
                If Trim(Value) = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If

                ' Here the type code goes through Val, unlike in the Fetch and click handlers. E
                ' and P kinds get the same two-tier e-mail check as the click handler; other kinds
                ' accept any non-blank value.
                strContato = funProcuraTipoContatoPadrao(Val(locContato(Row).cdTipoContato))
                If strContato = "E" Or strContato = "P" Then
                    If glbUF.Value <> "SP" Then
                        bolEmailAceitoSP = funValidaEmail(Value)
                    Else
                        clsValidaEmail = New clsValidaEmail
                        bolEmailAceitoSP = True
                        If clsValidaEmail.fugValidaEmailSP(Value) = False Then
                            supSMsgBox("O formato do e-mail informado não é válido. De acordo com as regras de validação do coletor de dados Audesp, a prestação de contas somente poderá ser enviada contendo e-mails que sejam aceitos pelo TCE/SP.", vbExclamation)
                            clsValidaEmail = Nothing
                            Cancel = True
                            Exit Sub
                        End If
                        clsValidaEmail = Nothing
                    End If
                    If bolEmailAceitoSP = False Then
                        Screen6.MousePointer = 0
                        supSMsgBox("Endereço de e-mail inválido.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                ' Reached only when the value is non-blank and, for e-mail kinds, has passed
                ' validation.
                locContato(Row).DsNumDescContato = Value

            Case 3
                ' Contact name and observation are stored without checks, so they may be empty.
                locContato(Row).nmPessoaContato = Value

            Case 4
                locContato(Row).dsObservacao = Value
        End Select

        Me.trgContato.Refresh()
        Exit Sub


LABEL_Erro:
        Screen6.MousePointer = 0

        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me.Form)

        End Select
    End Sub
#End Region

#Region " Fornecedores Representados "

    Public Sub trgFornecedorRepresentante_CellChange()
        Try
            supTGCellChange(Me.trgFornecedorRepresentante)
        Catch objException As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the lookup through funConsultaTabela. A non-empty glbItemSelect means an item was
    ''' picked: it is placed into the current cell and a Tab keystroke moves on. glbItemSelect is
    ''' then reset to Null so that a later lookup that picks nothing is not read as a selection.
    ''' </summary>
    Public Sub trgFornecedorRepresentante_ButtonClick()
        Try
            Call funConsultaTabela(1, "", False)

            If glbItemSelect <> "" Then
                Call supTGItemSelect(Me.trgFornecedorRepresentante)
                Call SendKeys("{Tab}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch objException As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same shift-and-shrink removal as the contact grid, over glfFornecedorRep. The loop
    ''' copies the code, document, name, type and both dates of each later element. There is no
    ''' supValidaCampo check before the shift here.
    ''' </summary>
    Public Sub trgFornecedorRepresentante_RowDelete(ByVal Row As Integer)
        Try
            If Me.trgFornecedorRepresentante.RowIndex > 0 Then
                With Me.trgFornecedorRepresentante
                    For locIndice = .RowIndex + 1 To .Rows
                        glfFornecedorRep(locIndice - 1).cdFornecedor = glfFornecedorRep(locIndice).cdFornecedor
                        glfFornecedorRep(locIndice - 1).nrCNPJCPF = glfFornecedorRep(locIndice).nrCNPJCPF
                        glfFornecedorRep(locIndice - 1).nmFornecedor = glfFornecedorRep(locIndice).nmFornecedor
                        glfFornecedorRep(locIndice - 1).tipo = glfFornecedorRep(locIndice).tipo
                        glfFornecedorRep(locIndice - 1).dtInicio = glfFornecedorRep(locIndice).dtInicio
                        glfFornecedorRep(locIndice - 1).dTermino = glfFornecedorRep(locIndice).dTermino

                    Next
                End With

                ReDim Preserve glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1) - 1)
                ' As with contacts, removing the only row inserts a blank one in its place.
                If VB6ArrayMethods.UBound6(glfFornecedorRep, 1) = 0 Then
                    Call trgFornecedorRepresentante_RowInsert(Row)
                Else
                    Me.trgFornecedorRepresentante.Rows = VB6ArrayMethods.UBound6(glfFornecedorRep, 1)
                    Me.trgFornecedorRepresentante.Refresh()
                End If
            End If
        Catch objException As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies supplier grid text. Unlike the contact grid, there is no blank-row check, so each
    ''' column reads straight from the element.
    ''' </summary>
    Public Sub trgFornecedorRepresentante_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgFornecedorRepresentante.Fetch
        On Error GoTo LABEL_Erro

        Select Case col
            Case 1
                Value = glfFornecedorRep(Row).cdFornecedor

            Case 2
                ' Kinds 3 and 4 show the stored document as is. Otherwise the digit count picks
                ' the mask: more than 11 gives the CNPJ pattern, so 12345678000199 becomes
                ' 12.345.678/0001-99. Eleven or fewer gives the CPF pattern, so 12345678901
                ' becomes 123.456.789-01.
                If glfFornecedorRep(Row).inFisicoJuridico = 3 Or glfFornecedorRep(Row).inFisicoJuridico = 4 Then
                    Value = glfFornecedorRep(Row).nrCNPJCPF
                Else
                    If VB6Methods.Len6(glfFornecedorRep(Row).nrCNPJCPF) > 11 Then
                        Value = VB6Methods.Format6(glfFornecedorRep(Row).nrCNPJCPF, "00\.000\.000/0000-00", 0, 0)
                    Else
                        Value = VB6Methods.Format6(glfFornecedorRep(Row).nrCNPJCPF, "000\.000\.000\-00", 0, 0)
                    End If
                End If

            Case 3
                Value = glfFornecedorRep(Row).nmFornecedor

            Case 4
                ' The type is trimmed, so padding in the stored text does not show in the grid.
                Value = Trim(glfFornecedorRep(Row).tipo)

            Case 5
                Value = glfFornecedorRep(Row).dtInicio

            Case 6
                Value = glfFornecedorRep(Row).dTermino

            Case 7
                ' Column 7 exposes the raw person-kind value that column 2 uses to choose its
                ' mask.
                Value = glfFornecedorRep(Row).inFisicoJuridico

        End Select

        Exit Sub

LABEL_Erro:
        Screen6.MousePointer = 0

        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me.Form)

        End Select
    End Sub


    ''' <summary>
    ''' Returns one supplier's foreign document number, or an empty string when the query does not
    ''' succeed or finds no row. An error shows a message and returns whatever value was set so far.
    ''' </summary>
    Public Function funProcuraNrDocEstrangeiro(ByVal parCdFornecedor As Integer) As String
        On Error GoTo LABEL_Erro

        Dim rstFunProcuraNrDocEstrangeiro As DAORecordset
        funProcuraNrDocEstrangeiro = ""

        ' The block runs when supCreateRecordset returns True, since Not True compares equal to 0.
        ' The supplier code is an Integer, so only digits are concatenated into the SQL.
        If (Not supCreateRecordset("SELECT nrDocumentoEstrangeiro FROM FORNECEDOR WHERE cdFornecedor = " & parCdFornecedor, _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  SULibrary.TipoRecordset.Snapshot, _
                                  glbPlataforma, _
                                  rstFunProcuraNrDocEstrangeiro)) = 0 Then

            If Not rstFunProcuraNrDocEstrangeiro.EOF Then
                funProcuraNrDocEstrangeiro = rstFunProcuraNrDocEstrangeiro!nrDocumentoEstrangeiro.Value
            End If
            ' The recordset is closed inside the success branch, after the value is read.
            rstFunProcuraNrDocEstrangeiro.Close()
        End If

        Exit Function
LABEL_Erro:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Appends one blank supplier element at the end regardless of Row, then matches Rows to the
    ''' new upper bound.
    ''' </summary>
    Public Sub trgFornecedorRepresentante_RowInsert(ByVal Row As Integer)
        Try
            ReDim Preserve glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1) + 1)

            Me.trgFornecedorRepresentante.Rows = VB6ArrayMethods.UBound6(glfFornecedorRep, 1)
            Me.trgFornecedorRepresentante.Refresh()
        Catch objException As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


#End Region


End Class

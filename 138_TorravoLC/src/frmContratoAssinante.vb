' Lets a user maintain the people who sign a contract or one of its amendments, drawn from three
' sources: integrantes, expense ordenadores and supplier representantes. Form_Load seeds default
' signers when none are stored yet. It then loads the signers into the in-memory container
' glfAssinantes and binds the grid trgAssinantes to it by row count, and the grid's Fetch handler
' pulls each cell on demand. Leaving a code field validates the entry and inserts a row into the
' container only, while grid deletions are queued in listaExcluido. Nothing reaches the repository
' until sbbButtonBar_Grava inserts the missing rows and then applies the queued deletions; lookup
' buttons pass selections through shared globals such as glbItemSelect and send TAB so the Leave
' handlers do the validation.
Option Explicit On

Imports [AS].Comum
Imports LC.Resources
Imports SULibrary
Imports SUControls

Public Class frmContratoAssinante

#Region "Membros"

    ''' <summary>
    ''' Tells which of the three signer sources a queued deletion belongs to; sbbButtonBar_Grava
    ''' picks the matching repository delete from it.
    ''' </summary>
    Public Enum TipoAssinante
        Integrante
        Ordenador
        Representante
    End Enum

    ''' <summary>
    ''' Pending removal recorded by TrgAssinantes_RowDelete and applied only on save; ID holds the
    ''' source's ID column, not its display code.
    ''' </summary>
    Public Structure AssinanteExcluido
        Public Tipo As TipoAssinante
        Public ID As Long
    End Structure

    ''' <summary>
    ''' Shown by Form_Load when the contract or amendment already has a digital document awaiting
    ''' signature, after which the button bar and the add frame are disabled.
    ''' </summary>
    Private Const MSGBloqueio As String = "Não é possível adicionar assinantes. " & vbNewLine &
                                           "Existe documento que está com status 'Aguardando Assinatura'." & vbNewLine &
                                           "Cancele o documento para que seja possível realizar a adição de novos assinantes."
    ''' <summary>
    ''' Working copy of the signer rows shown in the grid. Each row fills one group of columns
    ''' (Integrante, Ordenador or Representante), and the grid callbacks, the Leave handlers and the
    ''' save loop all move its cursor.
    ''' </summary>
    Private glfAssinantes As clsContainer
    Private glfIntegrante As clsIntegrante
    Private glfContrato As clsContrato
    ''' <summary>
    ''' Deletions made in the grid since the last completed save; cleared only after the save loop
    ''' has passed every row.
    ''' </summary>
    Private listaExcluido As List(Of AssinanteExcluido)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Contract key. When it is 0, Form_Load loads nothing, and every inserted row and repository
    ''' call uses this value.
    ''' </summary>
    Public Property Contrato As Integer
    ''' <summary>
    ''' Amendment key used with Contrato to scope the stored signers; a value of 0 also selects the
    ''' contract wording of the SP captions.
    ''' </summary>
    Public Property TermoAditivo As Integer
    ''' <summary>
    ''' Representante, Ordenador, Responsavel and ResponsavelSP are passed to the repository only to
    ''' seed default signers when the contract and amendment have none yet.
    ''' </summary>
    Public Property Representante As Integer
    Public Property Ordenador As Integer
    Public Property Responsavel As Integer
    ''' <summary>
    ''' Placed in glbItemSelect before the representative lookup in MskcdRepresentante_ButtonClick.
    ''' </summary>
    Public Property Fornecedor As Integer
    ''' <summary>
    ''' Used only in the awaiting-signature check, together with the contract's identifying fields;
    ''' TermoAditivo is what keys the signer rows.
    ''' </summary>
    Public Property NumeroTermoAditivo As Long
    Public Property ResponsavelSP As Integer

#End Region

#Region "Eventos"

    Private Sub Form_Load()
        Try

            Call funMudaHelp(Me)
            Call supTornaLabelTransparente(Me)
            Call supAtribuiPermissaoBotoes(Me)

            ' Without a contract there is nothing to load, but the focus call and the
            ' state-specific captions below still run.
            If Contrato > 0 Then

                ' Seeds the stored signers on first open so the grid starts with the defaults.
                ' Once any signer exists, seeding is skipped even if some defaults were removed.
                If Not clsContratoAssinanteRepository.ExisteAssinantePorContratoTermo(Contrato, TermoAditivo) Then
                    Call clsContratoAssinanteRepository.AdicionaRepresentantesPorContrato(Contrato, TermoAditivo, Representante, Ordenador, Responsavel, ResponsavelSP)
                End If

                ' Clears the container before reloading so rows are not duplicated. The grid is
                ' sized from the count because it fetches cells one at a time through
                ' TrgAssinantes_Fetch.
                glfAssinantes.DeleteAll
                glfAssinantes.LoadFromSQL(clsContratoAssinanteRepository.RetornaSqlConsultaAssinantesPorContrato(Contrato, TermoAditivo), Nothing, 0, False)
                glfAssinantes.MoveFirst
                trgAssinantes.Rows = glfAssinantes.Count
                trgAssinantes.Refresh

                ' The awaiting-signature check runs only when the contract record loads; if it
                ' does not load, editing stays enabled.
                If glfContrato.InicializaPorPKID(Contrato) Then
                    If clsContratoAssinanteRepository.ExisteDocumentoDigitalAguardandoAssinatura(glfContrato.nrInstrumentoContratual, glfContrato.cdUnidadeGestora, glfContrato.dtAnoInstrumentoContratual, glfContrato.DtAnoProcesso, glfContrato.NrProcesso, NumeroTermoAditivo) Then
                        Call supSMsgBox(MSGBloqueio, vbInformation)
                        ' Disabling the button bar also takes away the save action, not just the
                        ' add controls.
                        desabilitarEdicao
                    End If
                End If

            End If
            Call supVoltaCampo(mskcdAssinante)
            AjustesPorEstado()
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub desabilitarEdicao()
        sbbButtonBar.Enabled = False
        fraAdicionaAssinante.Enabled = False
    End Sub

    ''' <summary>
    ''' Adapts labels and visible fields to the state in glbPrefeitura.sgUF. SC and RS only rename
    ''' the signer field. SP hides the ordenador entry and shows the responsável entry instead,
    ''' worded for a contract when TermoAditivo is 0 and for an amendment otherwise. Other states
    ''' keep the designer settings.
    ''' </summary>
    Private Sub AjustesPorEstado()

        Select Case glbPrefeitura.sgUF
            Case "SC"
                mskcdAssinante.Caption = "Gestor/Fiscal"
            Case "RS"
                mskcdAssinante.Caption = "Gestor"
            Case "SP"
                If TermoAditivo = 0 Then
                    mskcdAssinante.Caption = "Gestor do Contrato"
                    mskcdResponsavel.Caption = "Responsável pelo Contrato"
                Else
                    mskcdAssinante.Caption = "Gestor do Termo Aditivo"
                    mskcdResponsavel.Caption = "Responsável pelo Termo Aditivo"
                End If
                mskcdOrdenador.Visible = False
                fbnCadastroOrdenador.Visible = False
                mskcdResponsavel.Visible = True
                fbnCadastroResponsavel.Visible = True
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Releases the containers after hiding; any handler that used them after this would find
    ''' Nothing.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Hide()
        glfAssinantes = Nothing
        glfIntegrante = Nothing
    End Sub

    Private Sub mskcdAssinante_ButtonClick() Handles mskcdAssinante.ButtonClick
        Try
            ConsultaIntegrante(mskcdAssinante)
        Catch Ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the signer and responsável fields. It opens the integrante lookup (titled Gestor
    ''' in RS) and copies the choice into the field. It then resets glbItemSelect so a later lookup
    ''' does not see a stale value, and sends TAB so the field's Leave handler validates and adds
    ''' the integrante.
    ''' </summary>
    Private Sub ConsultaIntegrante(campo As ISUMask)
        If glbPrefeitura.sgUF = "RS" Then
            glfIntegrante.ConsultaF2ComEmail("Gestor")
        Else
            glfIntegrante.ConsultaF2ComEmail("Integrante")
        End If
        Call supVoltaCampo(campo)

        If glbItemSelect <> "" Then
            campo.Text = supRetiraRetorno()
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdAssinante_Enter(sender As Object, e As EventArgs) Handles mskcdAssinante.Enter
        Try
            Call supSelecionaCampo(mskcdAssinante)
        Catch Ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub mskcdAssinante_Leave(sender As Object, e As EventArgs) Handles mskcdAssinante.Leave
        Try
            ValidaIntegrante(mskcdAssinante)
        Catch Ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Adds the integrante typed in campo as a signer after checks in this order: duplicate code in
    ''' the grid, lookup with contact type 3, CPF, then e-mail. Each failure shows a message built
    ''' from the field caption without its colon and returns focus to the field.
    ''' </summary>
    Private Sub ValidaIntegrante(campo As ISUMask)

        If Not supValidaCampo(campo) Then
            Exit Sub
        End If

        ' Val yields 0 for empty or non-numeric text; that case takes the Else branch, which only
        ' clears the field's description and tag.
        If Val(campo.Text) Then

            ' Only the integrante code column is searched, so the same person already added as
            ' ordenador or representante is not caught here.
            If glfAssinantes.Locate("CodigoIntegrante", campo.Text) Then
                supSMsgBox("Assinante já está adicionando neste contrato.", vbExclamation)
                supVoltaCampo(campo)
                Exit Sub
            End If

            If Not glfIntegrante.InicializaPorCodigoTipoContato(campo.Text, 3) Then
                Call supSMsgBox(Replace(campo.Caption, ":", "") + " não cadastrado ou sem e-mail válido.", vbExclamation)
                Call supVoltaCampo(campo)
                Exit Sub
            End If

            If Not glfIntegrante.PossuiCPF Then
                Call supSMsgBox(Replace(campo.Caption, ":", "") + " não possui CPF cadastrado.", vbExclamation)
                Call supVoltaCampo(campo)
                Exit Sub
            End If

            If String.IsNullOrEmpty(glfIntegrante.Email) Then
                Call supSMsgBox(Replace(campo.Caption, ":", "") + " não possui E-mail cadastrado.", vbExclamation)
                Call supVoltaCampo(campo)
                Exit Sub
            End If

            ' Only the container changes here; the row reaches the database on save. Clearing the
            ' field means a later Leave sees no number and takes the Else branch.
            glfAssinantes.Insert
            glfAssinantes.FieldByName("CONTRATO").AsInteger = Contrato
            glfAssinantes.FieldByName("IDIntegrante").AsString = CStr(glfIntegrante.PKID)
            glfAssinantes.FieldByName("CodigoIntegrante").AsString = CStr(glfIntegrante.cdIntegrante)
            glfAssinantes.FieldByName("NomeIntegrante").AsString = glfIntegrante.nmIntegrante
            glfAssinantes.FieldByName("EmailIntegrante").AsString = glfIntegrante.Email

            trgAssinantes.Rows = glfAssinantes.Count
            trgAssinantes.Refresh

            campo.Clear()

        Else

            campo.Description = ""
            campo.Tag = ""

        End If
    End Sub

    ''' <summary>
    ''' Grid callback that positions the container on Row and reads one cell. Columns 1 to 3 show
    ''' code, name and e-mail from whichever source group is filled, checked in the order
    ''' representante, ordenador, integrante. A row with CodigoRepresentante 0 and CodigoOrdenador
    ''' 12 shows 12, and a row with none filled shows an empty string. Other column numbers leave
    ''' Value as the grid passed it.
    ''' </summary>
    Private Sub TrgAssinantes_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgAssinantes.Fetch
        Try

            glfAssinantes.Index = Row

            Select Case Col

                Case 1
                    Value = If(glfAssinantes.FieldByName("CodigoRepresentante").AsInteger > 0, glfAssinantes.FieldByName("CodigoRepresentante").AsInteger,
                            If(glfAssinantes.FieldByName("CodigoOrdenador").AsInteger > 0, glfAssinantes.FieldByName("CodigoOrdenador").AsInteger,
                            If(glfAssinantes.FieldByName("CodigoIntegrante").AsInteger > 0, glfAssinantes.FieldByName("CodigoIntegrante").AsInteger, "")))

                Case 2
                    Value = If(glfAssinantes.FieldByName("NomeRepresentante").AsString <> "", glfAssinantes.FieldByName("NomeRepresentante").AsString,
                            If(glfAssinantes.FieldByName("NomeOrdenador").AsString <> "", glfAssinantes.FieldByName("NomeOrdenador").AsString,
                            If(glfAssinantes.FieldByName("NomeIntegrante").AsString <> "", glfAssinantes.FieldByName("NomeIntegrante").AsString, "")))

                Case 3
                    Value = If(glfAssinantes.FieldByName("EmailRepresentante").AsString <> "", glfAssinantes.FieldByName("EmailRepresentante").AsString,
                            If(glfAssinantes.FieldByName("EmailOrdenador").AsString <> "", glfAssinantes.FieldByName("EmailOrdenador").AsString,
                            If(glfAssinantes.FieldByName("EmailIntegrante").AsString <> "", glfAssinantes.FieldByName("EmailIntegrante").AsString, "")))

            End Select

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the grid row from the container and queues the removal for save. The IDs are read
    ''' before Delete because the record is no longer current after it.
    ''' </summary>
    Private Sub TrgAssinantes_RowDelete(Row As Integer) Handles trgAssinantes.RowDelete

        Dim integranteExcluido, ordenadorExcluido, representanteExcluido As Integer
        Dim excluido As AssinanteExcluido

        glfAssinantes.MoveFirst
        glfAssinantes.Index = Row

        ' A non-positive ID becomes 0, which the checks below treat as no entry of that kind.
        integranteExcluido = If(glfAssinantes.FieldByName("IDIntegrante").AsInteger > 0, glfAssinantes.FieldByName("IDIntegrante").AsInteger, 0)
        ordenadorExcluido = If(glfAssinantes.FieldByName("IDOrdenador").AsInteger > 0, glfAssinantes.FieldByName("IDOrdenador").AsInteger, 0)
        representanteExcluido = If(glfAssinantes.FieldByName("IDRepresentante").AsInteger > 0, glfAssinantes.FieldByName("IDRepresentante").AsInteger, 0)

        glfAssinantes.Delete
        trgAssinantes.Rows = glfAssinantes.Count
        trgAssinantes.Refresh

        ' excluido is a structure, so each Add stores a copy, and reusing the variable for the
        ' next kind does not alter entries already queued.
        If integranteExcluido > 0 Then
            excluido.Tipo = TipoAssinante.Integrante
            excluido.ID = integranteExcluido
            listaExcluido.Add(excluido)
        End If

        If ordenadorExcluido > 0 Then
            excluido.Tipo = TipoAssinante.Ordenador
            excluido.ID = ordenadorExcluido
            listaExcluido.Add(excluido)
        End If

        If representanteExcluido > 0 Then
            excluido.Tipo = TipoAssinante.Representante
            excluido.ID = representanteExcluido
            listaExcluido.Add(excluido)
        End If

    End Sub

    ''' <summary>
    ''' Persists the grid. Each row's signer must pass an e-mail check and is inserted only if the
    ''' repository does not already hold it for Contrato and TermoAditivo. Queued deletions then run
    ''' and the queue is cleared.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        glfAssinantes.MoveFirst()

        While Not glfAssinantes.EOF

            If glfAssinantes.FieldByName("IDIntegrante").AsInteger > 0 Then
                If Not clsContratoAssinanteRepository.IntegranteEmailValido(glfAssinantes.FieldByName("CodigoIntegrante").AsInteger) Then
                    ' Leaving here stops the save midway: rows already inserted stay stored,
                    ' queued deletions are not applied, and listaExcluido keeps them for the next
                    ' attempt.
                    Call supSMsgBox("Endereço de e-mail do assinante é obrigatório.", vbInformation)
                    Exit Sub
                End If

                If Not clsContratoAssinanteRepository.ExisteIntegrantePorContratoTermo(Contrato, TermoAditivo, glfAssinantes.FieldByName("IDIntegrante").AsInteger) Then
                    clsContratoAssinanteRepository.AdicionarAssinantePorContrato(Contrato, TermoAditivo, glfAssinantes.FieldByName("IDIntegrante").AsInteger, 0, 0)
                End If
            End If

            If glfAssinantes.FieldByName("IDOrdenador").AsInteger > 0 Then
                If Not clsContratoAssinanteRepository.OrdenadorEmailValido(glfAssinantes.FieldByName("IDOrdenador").AsInteger) Then
                    Call supSMsgBox("Endereço de e-mail do assinante é obrigatório.", vbInformation)
                    Exit Sub
                End If

                If Not clsContratoAssinanteRepository.ExisteOrdenadorPorContratoTermo(Contrato, TermoAditivo, glfAssinantes.FieldByName("IDOrdenador").AsInteger) Then
                    clsContratoAssinanteRepository.AdicionarAssinantePorContrato(Contrato, TermoAditivo, 0, glfAssinantes.FieldByName("IDOrdenador").AsInteger, 0)
                End If
            End If

            If glfAssinantes.FieldByName("IDRepresentante").AsInteger > 0 Then
                If Not clsContratoAssinanteRepository.RepresentanteEmailValido(glfAssinantes.FieldByName("CodigoRepresentante").AsInteger) Then
                    Call supSMsgBox("Endereço de e-mail do assinante é obrigatório.", vbInformation)
                    Exit Sub
                End If

                If Not clsContratoAssinanteRepository.ExisteRepresentantePorContratoTermo(Contrato, TermoAditivo, glfAssinantes.FieldByName("IDRepresentante").AsInteger) Then
                    clsContratoAssinanteRepository.AdicionarAssinantePorContrato(Contrato, TermoAditivo, 0, 0, glfAssinantes.FieldByName("IDRepresentante").AsInteger)
                End If
            End If

            glfAssinantes.MoveNext()
        End While

        ' Deletions run after all inserts and are keyed by the source ID stored in each
        ' AssinanteExcluido.
        If listaExcluido.Count > 0 Then
            For Each excluido In listaExcluido
                If excluido.Tipo = TipoAssinante.Integrante Then
                    clsContratoAssinanteRepository.ExcluirIntegrantePorContratoTermo(Contrato, TermoAditivo, excluido.ID)
                ElseIf excluido.Tipo = TipoAssinante.Ordenador Then
                    clsContratoAssinanteRepository.ExcluirOrdenadorPorContratoTermo(Contrato, TermoAditivo, excluido.ID)
                ElseIf excluido.Tipo = TipoAssinante.Representante Then
                    clsContratoAssinanteRepository.ExcluirRepresentantePorContratoTermo(Contrato, TermoAditivo, excluido.ID)
                End If
            Next
        End If

        listaExcluido.Clear()
        Call supSMsgBox("Assinantes gravados com sucesso.", vbInformation)
        Call mskcdAssinante.Clear()

    End Sub

    ''' <summary>
    ''' Sets up the generic table lookup through globals: a query over OrdenadorDespesa with three
    ''' columns sized 10, 35 and 35, returning cdOrdenador. The chosen code goes into the field, and
    ''' TAB is sent so MskOrdenador_Leave validates and adds it.
    ''' </summary>
    Private Sub MskOrdenador_ButtonClick() Handles mskcdOrdenador.ButtonClick
        Try

            glbTituloConsulta = "Ordenador"
            glbNomeTabela = "OrdenadorDespesa"
            glbCampo = "cdOrdenador nmOrdenador dsEmail"
            glbSQL = "SELECT cdOrdenador, nmOrdenador, dsEmail FROM OrdenadorDespesa"
            glbNomeColunas = "[Código] [Nome do Ordenador] [E-mail]"
            glbRetorno = "CdOrdenador"
            glbTamanhoColunas = "10 35 35"

            glbConnect = glbDataBaseODBC.Connect

            Call supConsultaTabela("")
            Call supVoltaCampo(mskcdOrdenador)

            If glbItemSelect <> "" Then
                mskcdOrdenador.Text = glbItemSelect
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Adds an ordenador as a signer. It checks that ProcuraOrdenador finds the code, that the code
    ''' is not already in the grid, and that the record has an e-mail and a CPF above 0, then
    ''' inserts a container row.
    ''' </summary>
    Private Sub MskOrdenador_Leave(sender As Object, e As EventArgs) Handles mskcdOrdenador.Leave
        Try

            If Not (supValidaCampo(mskcdOrdenador)) Then
                Exit Sub
            End If

            If Val(mskcdOrdenador.Text) Then

                ' An empty description returned by ProcuraOrdenador means the code was not found.
                mskcdOrdenador.Description = ProcuraOrdenador(mskcdOrdenador.Text)

                If mskcdOrdenador.Description = "" Then
                    Call supSMsgBox("Ordenador não cadastrado!", vbExclamation)
                    Call supVoltaCampo(mskcdOrdenador)
                    Exit Sub
                End If

            End If

            If Val(mskcdOrdenador.Text) Then

                If glfAssinantes.Locate("CodigoOrdenador", mskcdOrdenador.Text) Then
                    Call supSMsgBox("Assinante já está adicionando.", vbExclamation)
                    Call supVoltaCampo(mskcdOrdenador)
                    Exit Sub
                End If

                Dim objOrdenador As New clsOrdenador

                If objOrdenador.InicializaPorCodigo(mskcdOrdenador.Text) AndAlso String.IsNullOrEmpty(objOrdenador.Email.Trim()) Then
                    Call supSMsgBox(Replace(mskcdOrdenador.Caption, ":", "") + " não cadastrado ou sem e-mail válido.", vbExclamation)
                    Call supVoltaCampo(mskcdOrdenador)
                    Exit Sub
                End If

                ' A CPF of 0 or below counts as not registered.
                If objOrdenador.CPF <= 0 Then
                    Call supSMsgBox(Replace(mskcdOrdenador.Caption, ":", "") + " não possui CPF cadastrado.", vbExclamation)
                    Call supVoltaCampo(mskcdOrdenador)
                    Exit Sub
                End If

                glfAssinantes.Insert
                glfAssinantes.FieldByName("CONTRATO").AsInteger = Contrato
                glfAssinantes.FieldByName("IDOrdenador").AsString = CStr(objOrdenador.ID)
                glfAssinantes.FieldByName("CodigoOrdenador").AsString = CStr(objOrdenador.Codigo)
                glfAssinantes.FieldByName("NomeOrdenador").AsString = objOrdenador.Nome
                glfAssinantes.FieldByName("EmailOrdenador").AsString = objOrdenador.Email

                trgAssinantes.Rows = glfAssinantes.Count
                trgAssinantes.Refresh

                mskcdOrdenador.Clear()

            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' The lookup and this handler exchange values through glbItemSelect, which is set to
    ''' Fornecedor before the call and read back as '@'-separated text. An empty fourth field
    ''' rejects the choice. Otherwise the second field has its dots, dashes and slashes removed, so
    ''' '1.234-5/6' becomes '123456', and it goes into the field for the Leave handler to search.
    ''' </summary>
    Private Sub MskcdRepresentante_ButtonClick() Handles mskcdRepresentante.ButtonClick
        Try
            glbItemSelect = Fornecedor
            subConsultaTabelaRepresentanteEmail()
            If glbItemSelect <> "" Then
                If String.IsNullOrEmpty(glbItemSelect.ToString.Split("@")(3)) Then
                    Call supSMsgBox("Assinante não possui E-mail cadastrado.", vbExclamation)
                    Call supVoltaCampo(mskcdRepresentante)
                    Exit Sub
                End If
                mskcdRepresentante.Text = Replace(Replace(Replace(glbItemSelect.ToString.Split("@")(1), ".", ""), "-", ""), "/", "")
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the typed CPF or CNPJ in the repository and adds the first result unless its
    ''' cdRepresentante is already in the grid; the e-mail comes from dsNumDescContato. Unlike the
    ''' other Leave handlers, this one has no Try, so an exception here is not caught by the handler
    ''' itself.
    ''' </summary>
    Private Sub MskcdRepresentante_Leave(sender As Object, e As EventArgs) Handles mskcdRepresentante.Leave

        If Not supValidaCampo(mskcdRepresentante) Then
            Exit Sub
        End If

        If Val(mskcdRepresentante.Text) Then

            Dim qryRepresentante As clsQuery

            qryRepresentante = clsContratoAssinanteRepository.ConsultaRepresentantePorCPFCNPJ(mskcdRepresentante.Text)

            If Not qryRepresentante.EOF Then

                If glfAssinantes.Locate("CodigoRepresentante", qryRepresentante.Field("cdRepresentante").AsInteger) Then
                    Call supSMsgBox("Assinante já está adicionado.", vbExclamation)
                    Call supVoltaCampo(mskcdRepresentante)
                    Exit Sub
                End If

                glfAssinantes.Insert
                glfAssinantes.FieldByName("CONTRATO").AsInteger = Contrato
                glfAssinantes.FieldByName("IDRepresentante").AsString = CStr(qryRepresentante.Field("ID").AsInteger)
                glfAssinantes.FieldByName("CodigoRepresentante").AsString = CStr(qryRepresentante.Field("cdRepresentante").AsInteger)
                glfAssinantes.FieldByName("NomeRepresentante").AsString = qryRepresentante.Field("nmRepresentante").AsString
                glfAssinantes.FieldByName("EmailRepresentante").AsString = qryRepresentante.Field("dsNumDescContato").AsString

                trgAssinantes.Rows = glfAssinantes.Count
                trgAssinantes.Refresh

                mskcdRepresentante.Clear()

            Else
                Call supSMsgBox("Não foi encontrado um Representante.", vbExclamation)
                Call supVoltaCampo(mskcdRepresentante)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs FunTiraMascaraCPFCNPJ on entry so editing starts from the unmasked text; an empty field
    ''' is left alone.
    ''' </summary>
    Private Sub MskcdRepresentante_Enter(sender As Object, e As EventArgs) Handles mskcdRepresentante.Enter
        If mskcdRepresentante.Text <> "" Then
            mskcdRepresentante.Text = FunTiraMascaraCPFCNPJ(mskcdRepresentante.Text)
        End If
    End Sub

    Private Sub ofbnCadastroIntegranteResponsavel_Click() Handles ofbnCadastroIntegranteResponsavel.Click
        Try
            ChamaTelaIntegrante()
        Catch Ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the integrante registration screen without blocking this form, only when
    ''' fugInicializaFuncionalidade grants that menu functionality; both registration buttons use
    ''' it.
    ''' </summary>
    Private Sub ChamaTelaIntegrante()
        If fugInicializaFuncionalidade("mnuTABRSPResponsavel", "&Integrante") Then
            Dim frm As New frmIntegrante
            frm.Show()
            frm.ZOrder()
        End If
    End Sub

    Private Sub SuFocuslessButton1_Click() Handles fbnCadastroOrdenador.Click
        Try
            If fugInicializaFuncionalidade("mnuOrdenadorDespesa", "&Ordenador de Despesa") Then
                LCForms.frmOrdenadorDespesa.Show()
                LCForms.frmOrdenadorDespesa.ZOrder()
            End If
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other registration buttons, this one opens the representante form through
    ''' clsFormModalMdi with this form passed in, and it has no error handler.
    ''' </summary>
    Private Sub SuFocuslessButton2_Click() Handles SuFocuslessButton2.Click
        If fugInicializaFuncionalidade("mmnuRepresentante", "&Representante Legal/Comercial") Then
            Dim frmRepresentante As New frmCadastroRepresentante
            Call New clsFormModalMdi().ExibeFormulario(Me, frmRepresentante)
        End If
    End Sub

    Private Sub fbnCadastroResponsavel_Click() Handles fbnCadastroResponsavel.Click
        Try
            ChamaTelaIntegrante()
        Catch Ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' The responsável field reuses the integrante lookup and validation, so a responsável is
    ''' stored as an integrante signer row.
    ''' </summary>
    Private Sub mskcdResponsavel_ButtonClick() Handles mskcdResponsavel.ButtonClick
        Try
            ConsultaIntegrante(mskcdResponsavel)
        Catch Ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub mskcdResponsavel_Leave(sender As Object, e As EventArgs) Handles mskcdResponsavel.Leave
        Try
            ValidaIntegrante(mskcdResponsavel)
        Catch Ex As Exception
            ExibeException()
        End Try
    End Sub

#End Region

End Class

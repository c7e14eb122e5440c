' Maintains report signers in the Assinante table: each has a code, a name, an optional linked
' person and a few print lines stored as one pipe-separated string. Form_Load builds the lines
' grid and a container bound to Assinante. Leaving the code field either loads an existing signer
' or starts a blank record for insertion. Grava validates and then upserts inside a transaction.
' Exclui refuses to delete while a ConfiguracaoAssinaturaAssinante row still references the
' signer. The insert permission on the grid is recomputed after each cell edit and row deletion.
Option Explicit
Imports GARMETIX.Financeira.Aplicacao
Imports SUControls
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Public Class clrAssinanteRelatorio
    Inherits SUControlador

    ''' <summary>
    ''' Grid model holding one row per print line in its single column dsLinhaAssinatura; it is
    ''' rebuilt from the stored string on load and joined back on save.
    ''' </summary>
    Private glfGridLinhaAssinatura As clsGridData
    ''' <summary>
    ''' Shared by load, save and delete; each path sets Servico before calling Selecionar or
    ''' Executar.
    ''' </summary>
    Private glfDB As clsContainerDB

    ''' <summary>
    ''' Insertion stays allowed while Count &lt; 4, so a grid with 3 rows still accepts a new one
    ''' and a grid with 4 does not.
    ''' </summary>
    Const LIMITE_LINHA As Int16 = 4
    ''' <summary>
    ''' Used both to split on load and to join on save, so any line containing this character
    ''' returns as two lines after a reload.
    ''' </summary>
    Const SEPARADOR_LINHA As String = "|"

    Public WithEvents mskCdAssinante As SUControls.ISUMask
    Public WithEvents mskNmAssinante As SUControls.ISUMask
    Public WithEvents mskCdPessoa As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents lblInfoVar As SUControls.ISULabel

    Public WithEvents trgLinha As SUControls.ISUGrid

    Public Sub Form_Load()

        ' The global context ID is swapped to 5008 only while help IDs are assigned to this form's
        ' controls, then restored for whoever else relies on it.
        Dim ContextIDAntigo As Integer = glbContextIDFuncao
        glbContextIDFuncao = 5008
        Call subPoeHelpContexIdObjetos(Me.Form)
        glbContextIDFuncao = ContextIDAntigo

        Call supAtribuiPermissaoBotoes(Me.Form)
        Call supCentralizaForm(Me.Form)

        Call supTornaLabelTransparente(Me.Form)

        Call subMontaGrid()

        glfDB = New clsContainerDB

        Call glfDB.Inicializar("Assinante", enuBancoFinanceira.CONTABIL, TipoParametro.enuString)

        ' Key column the container uses to identify the Assinante record it updates or deletes.
        glfDB.CamposChave = "cdAssinante"

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        Call supFechaForm()

        glfGridLinhaAssinatura = Nothing
        glfDB = Nothing

    End Sub

    ''' <summary>
    ''' The lookup routine reads its title, SQL and column setup from globals, so these must be set
    ''' before supConsultaTabela2, which leaves the chosen code in glbItemSelect.
    ''' </summary>
    Public Sub mskCdAssinante_ButtonClick()

        glbConnect = glbDataBasePAODBC.Connect

        glbTituloConsulta = "Assinante de Relatórios"
        glbNomeTabela = ""
        glbCodigoConsulta = 1

        glbCampo = "[cdAssinante] [nmAssinante]"
        glbRetorno = "[cdAssinante]"
        glbNomeColunas = "[Código] [Nome]"

        glbSQL = "SELECT cdAssinante, " & _
                "       nmAssinante " & _
                "  FROM Assinante " & _
                " ORDER BY nmAssinante"


        Call supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

        If (glbItemSelect <> "") Then

            mskCdAssinante.Text = CStr(glbItemSelect)
            ' The selection is reset so a later lookup cannot reuse it, and the TAB moves focus
            ' out to trigger mskCdAssinante_Leave.
            glbItemSelect = VB6VariantMethods.Null6

            Call supSendKeys("{TAB}", False)

        End If

    End Sub

    ''' <summary>
    ''' With a code, the existing record is loaded or the user is sent back if none exists; with an
    ''' empty code, the container is emptied and given one blank row so the save inserts. In both
    ''' cases the code field locks and Grava is enabled until Limpa.
    ''' </summary>
    Public Sub mskCdAssinante_Leave()

        If supValidaCampo(mskCdAssinante) = True Then

            If mskCdAssinante.Text <> "" Then

                If supCampoPreenchido(mskCdAssinante) = False Then
                    Exit Sub
                End If

                glfDB.Servico = enumContainerDBServico.enuSelect

                ' Val then CLng turns the text into a bare number, so "12a" queries cdAssinante =
                ' 12 and non-numeric text queries 0.
                Call glfDB.Selecionar("cdAssinante = " & CStr(CLng(Val(mskCdAssinante.Text))), "")

                If glfDB.Data.EOF Then

                    Call supSMsgBox("Assinante não cadastrado.", MsgBoxStyle.Exclamation)
                    Call supVoltaCampo(mskCdAssinante)
                    Exit Sub

                End If

                mskNmAssinante.Text = glfDB.Campo("nmAssinante").AsString

                ' A stored cdPessoa of 0 means no person, matching the 0 that Val gives an empty
                ' field on save; a positive code is validated through the person Leave handler.
                If glfDB.Campo("cdPessoa").AsInteger > 0 Then
                    mskCdPessoa.Text = glfDB.Campo("cdPessoa").AsInteger
                    Call mskCdPessoa_Leave()
                End If

                Call subCarregaGridLinhaAssinatura(glfDB.Campo("dsLinhasAssinatura").AsString)

                ' Exclui is only enabled here, once an existing record has been found.
                sbbButtonBar.Buttons.Item("Exclui").Enabled = True

            Else

                glfDB.Data.DeleteAll()
                glfDB.Data.Insert()

            End If

            mskCdAssinante.Enabled = False

            sbbButtonBar.Buttons.Item("Grava").Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' The CPF is formatted in SQL: str pads it to 11 characters, spaces become zeros, and slices
    ''' make 3.3.3-2, so 1234567890 shows as 012.345.678-90.
    ''' </summary>
    Public Sub mskCdPessoa_ButtonClick()

        glbConnect = glbDataBasePAODBC.Connect

        glbTituloConsulta = "Pessoa"
        glbNomeTabela = ""
        glbCampo = "cdPessoa nrCPF nmPessoa"
        glbRetorno = "cdPessoa"

        glbSQL = "SELECT cdPessoa, "

        glbSQL = glbSQL & _
            "SUBSTRING(REPLACE(str(nrCPF,11,0),' ', '0'),1,3) + '.' + " & _
        "SUBSTRING(REPLACE(str(nrCPF,11,0),' ', '0'), 4,3) + '.' + " & _
        "SUBSTRING(REPLACE(str(nrCPF,11,0),' ', '0'), 7,3) + '-' + " & _
        "SUBSTRING(REPLACE(str(nrCPF,11,0),' ', '0'), 10,2) "
        glbSQL = glbSQL & "nrCPF, nmPessoa FROM PPAPessoa ORDER BY nmPessoa"
        glbNomeColunas = "[Código] [CPF] [Nome]"
        glbTamanhoColunas = "8 13 67"

        Call supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

        ' Unlike the signer lookup, glbItemSelect is not reset after use here.
        If (glbItemSelect <> "") Then

            mskCdPessoa.Text = CStr(glbItemSelect)

            Call supSendKeys("{TAB}", False)

        End If

    End Sub

    ''' <summary>
    ''' A person is required only when the document-management integration reports Integrado1Doc;
    ''' otherwise this always passes.
    ''' </summary>
    Private Function FunValidarIntegracao1Doc() As Boolean
        Dim integracao As IIntegracaoGestaoDocumentosServico = New IntegracaoGestaoDocumentosServico(False)

        If integracao.Integrado1Doc() Then
            If Not supCampoPreenchido(mskCdPessoa) Then
                Return False
            End If
        End If

        Return True

    End Function


    Public Sub mskCdPessoa_Leave()

        lblInfoVar.Visible = False

        If Not supValidaCampo(mskCdPessoa) Then
            Exit Sub
        End If

        ' The name lookup runs only when the integration check passes and the field has text, so
        ' an empty person code skips it and leaves the label hidden.
        If FunValidarIntegracao1Doc() AndAlso (Not String.IsNullOrWhiteSpace(mskCdPessoa.Text)) Then

            Dim Sql As String = "SELECT nmPessoa FROM PPAPessoa WHERE cdPessoa = " & CStr(CLng(Val(mskCdPessoa.Text)))
            mskCdPessoa.Description = CStr(supValorSQL(Sql, 512, glbDataBasePAODBC, "nmPessoa", ""))

            If String.IsNullOrWhiteSpace(mskCdPessoa.Description) Then
                Call supSMsgBox("Pessoa não cadastrada.", MsgBoxStyle.Exclamation)
                Call supVoltaCampo(mskCdPessoa)
                Exit Sub
            End If

            lblInfoVar.Visible = Not String.IsNullOrWhiteSpace(mskCdPessoa.Description)
        End If
    End Sub

    Public Sub mskNmAssinante_Leave()
        If Not supValidaCampo(mskNmAssinante) Then Exit Sub

        If Not supCampoPreenchido(mskNmAssinante) Then Exit Sub

    End Sub

    Private Sub subMontaGrid()

        ' The previous grid data object is handed in and a fresh one is returned, so calling this
        ' again starts over with no columns.
        glfGridLinhaAssinatura = fugLiberaCriaGridData(glfGridLinhaAssinatura)

        glfGridLinhaAssinatura.Grid = trgLinha
        glfGridLinhaAssinatura.Editavel = True
        glfGridLinhaAssinatura.ExcluirLinhaVaziaAoSair = True
        glfGridLinhaAssinatura.PermiteInserirRegistros = True
        glfGridLinhaAssinatura.PermiteExcluirRegistros = True

        glfGridLinhaAssinatura.AdicionaColuna("dsLinhaAssinatura", enuGridColumnType.enuString, "Informações para impressão")
        glfGridLinhaAssinatura.ColunaPorNome("dsLinhaAssinatura").Editavel = True
        glfGridLinhaAssinatura.ColunaPorNome("dsLinhaAssinatura").Obrigatorio = False
        glfGridLinhaAssinatura.ColunaPorNome("dsLinhaAssinatura").AlinhamentoConteudo = SUControls.SUGridAlignment.Left
        glfGridLinhaAssinatura.ColunaPorNome("dsLinhaAssinatura").Tamanho = 80

        glfGridLinhaAssinatura.MontaGrid()

    End Sub

    Private Sub subCarregaGridLinhaAssinatura(parDsAssinatura As String)

        ' A stored value "Nome|Cargo" yields two rows, "Nome" and "Cargo"; existing rows are
        ' cleared first.
        Dim Linhas As Object = VB6Methods.Split6(parDsAssinatura, SEPARADOR_LINHA, -1, CompareMethod.Binary)
        Dim Linha As Object = Nothing

        glfGridLinhaAssinatura.Dados.DeleteAll()

        For Each Linha In Linhas
            glfGridLinhaAssinatura.Dados.Insert()
            glfGridLinhaAssinatura.Dados.FieldByName("dsLinhaAssinatura").AsString = Linha
        Next

        glfGridLinhaAssinatura.Atualiza()

    End Sub

    ''' <summary>
    ''' Errors jump to TrataErro, which rolls back only if a transaction is open; both outcomes fall
    ''' through to SaiExclui, which clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo TrataErro

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        sbbButtonBar.Buttons.Item("Grava").Enabled = False

        glfDB.Servico = enumContainerDBServico.enuDelete

        If funVerificaAssinaturaExistente(mskCdAssinante.Text) Then

            Call supSMsgBox("Não é possível excluir o Assinante. Existe Configuração de Assinatura vinculada ao mesmo.", MsgBoxStyle.Exclamation)

        Else

            Call sugBeginTrans()

            If Not glfDB.Executar Then

                ' Raising here diverts to TrataErro, so the open transaction is rolled back
                ' instead of committed.
                Err.Raise(9999, vbEmpty, "Não foi possível excluir.")

            End If

            Call sugCommitTrans()

        End If

        GoTo SaiExclui

TrataErro:

        If glbInTransacao Then
            Call sugRollback()
        End If

        Call supSMsgBox("Erro ao excluir:" & vbNewLine & Err.Description, MsgBoxStyle.Critical)

SaiExclui:

        Call supLimpaForm(Me.Form)
        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Returns True when any configuration row references the signer; a failed query or an
    ''' exception returns False, which lets the deletion go ahead.
    ''' </summary>
    Private Function funVerificaAssinaturaExistente(parCodigoAssinante As Integer) As Boolean

        Try
            If Not supCreateRecordset(" SELECT 1 FROM ConfiguracaoAssinaturaAssinante Where cdAssinante = " & parCodigoAssinante, 0, Nothing, glbDataBasePAODBC, TipoRecordset.enuSnapshot, glbPlataforma) Then
                Return False
            End If

            If Not glbSnapShot.EOF Then
                Return True
            End If

            Return False

        Catch ex As Exception
            supSMsgBox(Err.Description, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function


    Private Function FunPodeGravar() As Boolean

        ' A single blank row counts as no lines at all, since the grid keeps an empty row for
        ' editing.
        If glfGridLinhaAssinatura.Dados.Count = 1 AndAlso String.IsNullOrWhiteSpace(glfGridLinhaAssinatura.Dados.FieldByName("dsLinhaAssinatura").AsString) Then
            Call supSMsgBox("Informe ao menos uma linha em 'Informações para impressão'.", MsgBoxStyle.Exclamation)
            Call supVoltaCampo(trgLinha)
            Return False
        End If

        Dim varChave As Object = Nothing

        ' Placeholders need a linked person; the check lowercases each line, so "@NOME" also
        ' matches, and the first offending row is selected before focus returns to the grid.
        If String.IsNullOrWhiteSpace(mskCdPessoa.Text) Then

            glfGridLinhaAssinatura.Dados.MoveFirst()

            Do While Not glfGridLinhaAssinatura.Dados.EOF
                For Each varChave In {"@nome", "@cpf", "@identidade", "@crc"}
                    If InStr(LCase(glfGridLinhaAssinatura.Dados.FieldByName("dsLinhaAssinatura").AsString), varChave) <> 0 Then
                        Call supSMsgBox("Para utilizar variáveis deve ser informada uma pessoa.", vbExclamation)
                        trgLinha.RowIndex = glfGridLinhaAssinatura.Dados.Index
                        Call supVoltaCampo(trgLinha)
                        Return False
                    End If
                Next

                glfGridLinhaAssinatura.Dados.MoveNext()
            Loop

        End If

        If Not FunValidarIntegracao1Doc() Then
            Return False
        End If

        Return True

    End Function

    Public Sub sbbButtonBar_Grava()

        If Not FunPodeGravar() Then
            Exit Sub
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False

        Call sugBeginTrans()

        Try

            glfDB.Servico = enumContainerDBServico.enuUpdateInsert

            ' Val on an empty person field stores cdPessoa 0, which the load path treats as no
            ' person.
            glfDB.Campo("cdAssinante").AsInteger = Val(mskCdAssinante.Text)
            glfDB.Campo("nmAssinante").AsString = mskNmAssinante.Text
            glfDB.Campo("cdPessoa").AsInteger = Val(mskCdPessoa.Text)
            ' Join concatenates every row of the column with "|", reversing
            ' subCarregaGridLinhaAssinatura: rows "A" and "B" become "A|B".
            glfDB.Campo("dsLinhasAssinatura").AsString = glfGridLinhaAssinatura.Dados.FieldByName("dsLinhaAssinatura").Join(SEPARADOR_LINHA)

            If Not glfDB.Executar Then

                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o registro.")

            End If

            Call sugCommitTrans()

            Call supLimpaForm(Me.Form)

        Catch ex As Exception
            ' Any failure after BeginTrans, including a failed Executar, lands here and undoes the
            ' transaction.
            Call sugRollback()
            Call sugTrataMensagensSistema(ex)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Returns the form to its starting state: the code field becomes editable again, the grid is
    ''' emptied and inserting is allowed.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        mskCdAssinante.Enabled = True
        mskCdAssinante.Clear()
        mskNmAssinante.Clear()
        mskCdPessoa.Clear()
        lblInfoVar.Visible = False

        glfGridLinhaAssinatura.Dados.DeleteAll()
        glfGridLinhaAssinatura.Atualiza()

        glfGridLinhaAssinatura.PermiteInserirRegistros = True

        Call supVoltaCampo(mskCdAssinante)

    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Select Case parEvento

            Case "Pessoa"
                Call subAbreFormularioBotao(glbSistema, enuFormulario.frmPessoa, True)

        End Select

    End Sub

    Public Sub trgLinha_RowDelete(Row As Integer)
        ' Recomputed after a deletion so that dropping below the limit enables insertion again.
        glfGridLinhaAssinatura.PermiteInserirRegistros = glfGridLinhaAssinatura.Dados.Count < LIMITE_LINHA
    End Sub

    Public Sub trgLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        ' Swallows key code 226 when Shift alone is held, so that keystroke never reaches the
        ' grid.
        If KeyCode = 226 And Shift = 1 Then KeyCode = 0
    End Sub

    Public Sub trgLinha_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLinha.CellValidate
        ' Recomputed after every cell validation, since an edit can add a row and reach the limit.
        glfGridLinhaAssinatura.PermiteInserirRegistros = glfGridLinhaAssinatura.Dados.Count < LIMITE_LINHA
    End Sub

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class

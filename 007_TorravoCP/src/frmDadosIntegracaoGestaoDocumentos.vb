' Shows, in a modal form, the document-management integration records of one commitment and lets
' the user cancel a record or open its integrated document. MostraTela stores the four key values
' from the caller's container, loads the form and shows it. Loading builds the empty grid, and the
' first paint closes the form if it still has no rows. subCarregaDadosGrid fetches the records
' through the integration service, fills the grid and refreshes the buttons. The cancel, view and
' tooltip handlers all act on whichever data row is current in glfClasseGrid.Dados, so each one
' first positions that index.
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core

Public Class frmDadosIntegracaoGestaoDocumentos
    ''' <summary>
    ''' Owns the grid's column layout and row data. Its Dados index is the current row used by every
    ''' button action.
    ''' </summary>
    Dim WithEvents glfClasseGrid As clsGridData
    Dim glfcdUG As Short
    Dim glfdtAnoEmissao As Short
    Dim glsnrEmpenho As String
    Dim glsnrSequenciaSubempenho As Short

    Private Const BOTAO_CANCELAR_DOCUMENTO As String = "Cancelar Documento"
    Private Const BOTAO_VISUALIZAR_DOCUMENTO As String = "Visualizar Documento Integrado"

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The key values must be stored before Load6, because the load and paint handlers may use
    ''' them. Errors are reported as a message, not rethrown.
    ''' </summary>
    Public Sub MostraTela(parParametros As clsContainer)
        Try
            subCarregaGlobais(parParametros)
            VBLibrary.VB6Methods.Load6(Me)

            Me.Caption = "Gestão de Documentos"
            Me.Show(vbModal, Nothing)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, False), vbExclamation)
        End Try
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        supTornaLabelTransparente(Me)

        subInicializaGrid()

        ' Marker that lets Form_Paint run its one-time clearing only on the first paint.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' Tag is emptied right away, so later repaints skip this block.
        If Tag.ToString = "#LIMPAR#" Then

            Tag = ""

            supLimpaForm(Me)

            KeyPreview = True

            ' If no rows have been loaded by the first paint, there is nothing to show and the
            ' form closes.
            If glfClasseGrid.Dados.Count = 0 Then


                Me.Close()
            End If

        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Hide()

        glfClasseGrid = Nothing

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(name As String) Handles sbbButtonBar.OutrosEventos
        Select Case name

            Case BOTAO_CANCELAR_DOCUMENTO
                Call subCancelaIntegracaoDocumento()

            Case BOTAO_VISUALIZAR_DOCUMENTO
                Call SubVisualizarDocumento()

        End Select
    End Sub

    ''' <summary>
    ''' These four values select the records to list. Cancelling reuses the unit, year and
    ''' commitment number, but takes the sequence from the selected row.
    ''' </summary>
    Private Sub subCarregaGlobais(parParametros As clsContainer)


        glfcdUG = CShort(parParametros.FieldByName("cdUnidadeGestora").AsInteger)
        glfdtAnoEmissao = parParametros.FieldByName("dtAnoEmissao").AsShort
        glsnrEmpenho = parParametros.FieldByName("nrEmpenho").AsString
        glsnrSequenciaSubempenho = parParametros.FieldByName("nrSequenciaSubempenho").AsShort

    End Sub

    Public Sub subInicializaGrid()

        ' The nrSequenciaSubEmpenho column is a string so it can hold zero-padded text, and an
        ' empty cell for records without a sequence.
        glfClasseGrid = fugLiberaCriaGridData(glfClasseGrid)

        glfClasseGrid.Grid = Me.trgDocumentos

        glfClasseGrid.AdicionaColuna("nrSequenciaSubEmpenho", enuGridColumnType.gcString, "Subempenho")

        glfClasseGrid.AdicionaColuna("dtInclusao", enuGridColumnType.gcDateTime, "Data de Inclusão")

        glfClasseGrid.AdicionaColuna("StatusGD", enuGridColumnType.gcString, "Status")

        glfClasseGrid.AdicionaColuna("dtCancelamento", enuGridColumnType.gcDateTime, "Data de Cancelamento")

        glfClasseGrid.AdicionaColuna("nmUsuario", enuGridColumnType.gcString, "Usuário")

        glfClasseGrid.AdicionaColuna("Chave", enuGridColumnType.gcString, "Chave")

        glfClasseGrid.AdicionaColuna("Mensagem", enuGridColumnType.gcString, "Mensagem")

        glfClasseGrid.ColunaPorNome("nrSequenciaSubEmpenho").Tamanho = 11
        glfClasseGrid.ColunaPorNome("StatusGD").Tamanho = 20
        glfClasseGrid.ColunaPorNome("dtInclusao").Tamanho = 16
        glfClasseGrid.ColunaPorNome("dtInclusao").Mascara = "dd/mm/yyyy hh:nn"
        glfClasseGrid.ColunaPorNome("dtCancelamento").Tamanho = 20
        glfClasseGrid.ColunaPorNome("dtCancelamento").Mascara = "dd/mm/yyyy hh:nn"
        glfClasseGrid.ColunaPorNome("nmUsuario").Tamanho = 15
        ' Chave stays hidden but is still read to open documents and to decide whether viewing is
        ' allowed.
        glfClasseGrid.ColunaPorNome("Chave").Visivel = False


        glfClasseGrid.MontaGrid()

    End Sub

    ''' <summary>
    ''' Returns False, after a message, when nothing is found or an error occurs. The grid is left
    ''' unchanged in both cases, because rows are built in a separate container with the same fields
    ''' and only then replace the grid's data.
    ''' </summary>
    Private Function subCarregaDadosGrid() As Boolean

        Try

            Dim integracaoGestaoDocumentos As ICollection(Of IntegracaoGestaoDocumentosViewModel)
            Dim integracaoGestaoDocumentosServico As IIntegracaoGestaoDocumentosServico = New IntegracaoGestaoDocumentosServico(False)
            integracaoGestaoDocumentos = integracaoGestaoDocumentosServico.ObterTodos(glfcdUG, glfdtAnoEmissao, glsnrEmpenho, glsnrSequenciaSubempenho, glbDatabaseMvtoODBC)

            ' Se não encontrou dados alerta o usuário
            If integracaoGestaoDocumentos Is Nothing OrElse integracaoGestaoDocumentos.Count = 0 Then
                supSMsgBox("Não foram localizadas informações da Gestão de Documentos.", vbInformation)
                Return False
            End If

            Dim usuarioServico As IUsuarioServico = New UsuarioServico(False)
            Dim usuarioSistema As UsuarioViewModel

            Dim vlItmDadosf As New clsContainer
            vlItmDadosf.LoadFieldsFromContainer(glfClasseGrid.Dados)

            For Each igd In integracaoGestaoDocumentos
                vlItmDadosf.Insert()
                vlItmDadosf.FieldByName("StatusGD").AsString = EnumHelper.GetEnumDescription(igd.StatusGD)
                vlItmDadosf.FieldByName("dtInclusao").AsDate = igd.dtInclusao
                vlItmDadosf.FieldByName("Chave").AsString = igd.Chave
                vlItmDadosf.FieldByName("Mensagem").AsString = igd.Mensagem

                ' Zero or less leaves the cell empty. A sequence of 7 becomes "007".
                If igd.nrSequenciaSubEmpenho > 0 Then
                    vlItmDadosf.FieldByName("nrSequenciaSubEmpenho").AsString = VBLibrary.VB6Methods.Format6(igd.nrSequenciaSubEmpenho, "000", 0, 0)
                End If

                ' Only dates after the day 12/30/1899 are written, so a default date value leaves
                ' the cancellation cell empty.
                If igd.dtCancelamento > #12/30/1899# Then
                    vlItmDadosf.FieldByName("dtCancelamento").AsDate = igd.dtCancelamento
                End If

                ' Caches the last user looked up, so runs of rows with the same user need one
                ' query. For users 5, 5, 7, 5 it queries three times. A failed lookup leaves the
                ' cache empty, so the next row queries again.
                If usuarioSistema Is Nothing OrElse usuarioSistema.cdUsuarioSistema <> igd.cdUsuario Then

                    usuarioSistema = usuarioServico.ObterPorCdUsuarioSistema(CInt(igd.cdUsuario), glbDatabaseMvtoODBC)

                End If

                If usuarioSistema IsNot Nothing Then
                    vlItmDadosf.FieldByName("nmUsuario").AsString = usuarioSistema.nmUsuario
                End If

            Next

            glfClasseGrid.Dados.DeleteAll()
            glfClasseGrid.Dados.LoadFromContainer(vlItmDadosf, "", False)
            glfClasseGrid.Atualiza()

            Call subHabilitaBotoes()

            Return True
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
            Return False
        End Try

    End Function

    Private Sub subCancelaIntegracaoDocumento()

        Dim vlStrRetorno As String

        ' No is the default button, so pressing Enter does not cancel.
        If supFMsgBox("Deseja cancelar documento selecionado?", vbYesNo + vbDefaultButton2, 0) = vbNo Then
            Exit Sub
        End If

        ' Reads the text sequence of the current row, for example "007", as 7.
        Dim nrSequenciaSubEmpenho As Short = CShort(glfClasseGrid.Dados.FieldByName("nrSequenciaSubEmpenho").Value)

        Dim integracaoGestaoDocumentosServico As IIntegracaoGestaoDocumentosServico = New IntegracaoGestaoDocumentosServico(False)

        ' On failure the service fills vlStrRetorno with the text shown to the user, and the grid
        ' is not reloaded.
        If integracaoGestaoDocumentosServico.Cancelar(glfcdUG, glfdtAnoEmissao, glsnrEmpenho, nrSequenciaSubEmpenho, glbcdUsuarioAutentica, glbDatabaseMvtoODBC, vlStrRetorno) = False Then
            supSMsgBox(vlStrRetorno, vbInformation)
            Exit Sub
        End If

        subCarregaDadosGrid()

        Call subHabilitaBotoes()
    End Sub

    Private Sub trgDocumentos_RowChange() Handles trgDocumentos.RowChange

        Call subHabilitaBotoes()

    End Sub

    Private Sub subHabilitaBotoes()

        ' Moves the data index to the grid's reference row before reading its fields.
        glfClasseGrid.Dados.Index = trgDocumentos.ReferenceRow

        ' Compares the enum descriptions, since the grid stores StatusGD as description text.
        ' Cancelling is allowed only for records that are in processing or in error.
        sbbButtonBar.ButtonEnabled(BOTAO_CANCELAR_DOCUMENTO) = glfClasseGrid.Dados.FieldByName("StatusGD").AsString = EnumHelper.GetEnumDescription(StatusIntegracaoSiteGDEnum.EmProcessamento) OrElse glfClasseGrid.Dados.FieldByName("StatusGD").AsString = EnumHelper.GetEnumDescription(StatusIntegracaoSiteGDEnum.Erro)
        ' Viewing needs a record that is not cancelled and has a non-blank key.
        sbbButtonBar.ButtonEnabled(BOTAO_VISUALIZAR_DOCUMENTO) = glfClasseGrid.Dados.FieldByName("StatusGD").AsString <> EnumHelper.GetEnumDescription(StatusIntegracaoSiteGDEnum.Cancelado) AndAlso Not String.IsNullOrWhiteSpace(glfClasseGrid.Dados.FieldByName("Chave").AsString)

    End Sub

    Private Sub glfClasseGrid_FetchToolTip(Row As Integer, Col As Short, ColumnName As String, ColumnText As String, ByRef Value As String) Handles glfClasseGrid.FetchToolTip

        ' The index is saved and restored so that a tooltip for another row does not change the
        ' current row the buttons act on.
        glfClasseGrid.Dados.SaveIndex()

        glfClasseGrid.Dados.Index = Row

        ' Only these three columns get a tooltip. For any other column, Value is left as it came
        ' in.
        Select Case ColumnName
            Case "StatusGD"
                Value = glfClasseGrid.Dados.FieldByName(ColumnName).AsString
            Case "nmUsuario"
                Value = glfClasseGrid.Dados.FieldByName(ColumnName).AsString
            Case "Mensagem"
                Value = glfClasseGrid.Dados.FieldByName(ColumnName).AsString
        End Select

        glfClasseGrid.Dados.LoadIndex()
    End Sub

    Private Sub SubVisualizarDocumento()

        Dim integracaoGestaoDocumentosServico As IIntegracaoGestaoDocumentosServico = New IntegracaoGestaoDocumentosServico(False)

        Try
            ' Uses the grid's RowIndex to choose the row whose Chave is opened.
            glfClasseGrid.Dados.Index = trgDocumentos.RowIndex

            integracaoGestaoDocumentosServico.AbrirDocumento1Doc(glfClasseGrid.Dados.FieldByName("Chave").AsString)
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
        End Try


    End Sub

    ''' <summary>
    ''' The button bar's clear action reloads the grid from the service, not just emptying it.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call subCarregaDadosGrid()
    End Sub

End Class

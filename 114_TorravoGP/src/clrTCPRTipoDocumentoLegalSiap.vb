' Drives a form that maps each local legal-document type (GP code and description) to a TCE-PR
' document type picked from a fixed combo list. The grid's Dados buffer is handed to
' clsTipoDocumentoLegalSiap, so its Carrega fills the rows the grid shows. Form_Load therefore
' creates the business object before subInicializaGrid assigns the buffer to it, and only then
' loads. Choosing a non-blank combo value enables Grava, which passes the buffer and button bar to
' a fresh business object inside a transaction.
Imports SULibrary
Imports VBLibrary.VB6Methods

Public Class clrTCPRTipoDocumentoLegalSiap
    Inherits SUControlador
    ''' <summary>
    ''' After subInicializaGrid, this object's Dados is the same buffer that glfGrid displays.
    ''' </summary>
    Private glfTpDocumentoLegalSiap As clsTipoDocumentoLegalSiap
    Public WithEvents trgTpDocumentoLegalSiap As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            glfTpDocumentoLegalSiap = New clsTipoDocumentoLegalSiap()

            subInicializaGrid()
            subCarregaGrid()
            ' Column 3 is the TCE-PR combo, the only editable column, so focus starts there on the
            ' first row.
            trgTpDocumentoLegalSiap.RowIndex = 1
            trgTpDocumentoLegalSiap.ColumnIndex = 3

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When Carrega returns False, the grid is not redrawn. When it returns True, the rows are
    ''' already in the shared buffer, so rebuilding and refreshing the grid is enough to show them.
    ''' </summary>
    Private Sub subCarregaGrid()
        If glfTpDocumentoLegalSiap.Carrega Then
            glfGrid.MontaGrid()
            glfGrid.Atualiza()
        End If
    End Sub

    Private Sub subInicializaGrid()

        trgTpDocumentoLegalSiap.Clear()

        glfGrid = New SULibrary.clsGridData
        ' A new buffer is created on each initialisation, so this assignment must follow the New
        ' clsGridData above.
        glfTpDocumentoLegalSiap.Dados = glfGrid.Dados
        With glfGrid
            .Grid = Me.trgTpDocumentoLegalSiap
            .PermiteInserirRegistros = False
            .PermiteExcluirRegistros = False
            .ExcluirLinhaVaziaAoSair = True
            .Editavel = True
            If SULibrary.modSULIB.supAmbienteDesktop() Then
                CObj(Me.trgTpDocumentoLegalSiap).ExitMode = SUControls.SUGridSelectionExitMode.Normal
            End If

            ' Both local columns are read-only and required; only the TCE-PR column can be
            ' changed.
            .AdicionaColuna("CD_TIPO_DOCUMENTO_LEGAL_GP", SULibrary.enuGridColumnType.CGTNumericoSemPonto, "Tipo do Documento Legal")
            With .ColunaPorNome("CD_TIPO_DOCUMENTO_LEGAL_GP")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = True
                .Tamanho = 23
                .AlinhamentoTitulo = SUControls.SUGridAlignment.AlignCenterCenter
                .AlinhamentoConteudo = SUControls.SUGridAlignment.AlignCenterCenter
            End With

            .AdicionaColuna("DsTipoDocumentoLegal", SULibrary.enuGridColumnType.CGTNumericoSemPonto, "Descrição")
            With .ColunaPorNome("DsTipoDocumentoLegal")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = True
                .Tamanho = 60
                .AlinhamentoTitulo = SUControls.SUGridAlignment.AlignLeftCenter
                .AlinhamentoConteudo = SUControls.SUGridAlignment.AlignLeftCenter
            End With

            ' The stored value is the numeric code and each display text starts with that same
            ' number. Codes have gaps (for example 14 and 19–49) and are not added in ascending
            ' order (114 before 113, 205 before 204). Item 0 with empty text lets a row stay
            ' unmapped, since the column is not required.
            .AdicionaColuna("CD_TIPO_DOCUMENTO_LEGAL_TC", SULibrary.enuGridColumnType.CGTCombo, "Tipo do Documento Legal do TCE-PR")
            With .ColunaPorNome("CD_TIPO_DOCUMENTO_LEGAL_TC")
                .Editavel = True
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .AdicionaItemCombo(0, "")
                .AdicionaItemCombo(1, "1 - Lei ordinária")
                .AdicionaItemCombo(2, "2 - Lei complementar")
                .AdicionaItemCombo(3, "3 - Decreto")
                .AdicionaItemCombo(4, "4 - Ato de consórcio")
                .AdicionaItemCombo(5, "5 - Resolução - tipo 5")
                .AdicionaItemCombo(6, "6 - Portaria - tipo 6")
                .AdicionaItemCombo(7, "7 - Instrução")
                .AdicionaItemCombo(8, "8 - Emenda à Lei Orgânica Municipal")
                .AdicionaItemCombo(9, "9 - Constituição Estadual")
                .AdicionaItemCombo(10, "10 - Lei Orgânica Municipal")
                .AdicionaItemCombo(11, "11 - Decreto Legislativo")
                .AdicionaItemCombo(12, "12 - Decreto-lei")
                .AdicionaItemCombo(13, "13 - Emenda à Constituição")
                .AdicionaItemCombo(15, "15 - Resolução Normativa - tipo 15")
                .AdicionaItemCombo(16, "16 - Resolução Normativa - tipo 16")
                .AdicionaItemCombo(17, "17 - Constituição Federal")
                .AdicionaItemCombo(18, "18 - Emenda à Constiuição Federal")
                .AdicionaItemCombo(50, "50 - Parecer")
                .AdicionaItemCombo(51, "51 - Despacho")
                .AdicionaItemCombo(52, "52 - Edital")
                .AdicionaItemCombo(53, "53 - Ata")
                .AdicionaItemCombo(55, "55 - Atos de Pessoal")
                .AdicionaItemCombo(59, "59 - Ato de Entidade de Dto. Privado da Adm. Indireta")
                .AdicionaItemCombo(60, "60 - Acórdão")
                .AdicionaItemCombo(61, "61 - Contrato")
                .AdicionaItemCombo(62, "62 - Decisão")
                .AdicionaItemCombo(63, "63 - Deliberação")
                .AdicionaItemCombo(64, "64 - Ofício")
                .AdicionaItemCombo(66, "66 - Instrução de Serviço")
                .AdicionaItemCombo(67, "67 - Instrução Normativa")
                .AdicionaItemCombo(68, "68 - Instrução Técnica")
                .AdicionaItemCombo(69, "69 - Ato")
                .AdicionaItemCombo(101, "101 - Contrato")
                .AdicionaItemCombo(112, "112 - Convite")
                .AdicionaItemCombo(114, "114 - Concorrência")
                .AdicionaItemCombo(113, "113 - Tomada de Preço")
                .AdicionaItemCombo(115, "115 - Concurso (modalidade Licitação)")
                .AdicionaItemCombo(116, "116 - Leilão")
                .AdicionaItemCombo(117, "117 - Pregão")
                .AdicionaItemCombo(118, "118 - Dispensa")
                .AdicionaItemCombo(119, "119 - Inexigibilidade")
                .AdicionaItemCombo(120, "120 - Registro de Preços (Concorrência)")
                .AdicionaItemCombo(121, "121 - Regime Diferenciado de Contratações")
                .AdicionaItemCombo(205, "205 - Aditivo de Contrato")
                .AdicionaItemCombo(204, "204 - Ordem de Serviço")
                .AdicionaItemCombo(203, "203 - Ordem de Fornecimento")
                .AdicionaItemCombo(206, "206 - Aditivo de Ordem de Fornecimento")
                .AdicionaItemCombo(207, "207 - Aditivo de Ordem de Serviço")
                .AdicionaItemCombo(208, "208 - Pregão Presencial")
                .AdicionaItemCombo(209, "209 - Pregão Eletrônico")
                .AdicionaItemCombo(210, "210 - Apostilamento")
                .Tamanho = 25
                .AlinhamentoTitulo = SUControls.SUGridAlignment.AlignLeftCenter
                .AlinhamentoConteudo = SUControls.SUGridAlignment.AlignLeftCenter
            End With
            .MontaGrid()
            .Atualiza()
        End With
    End Sub

    ''' <summary>
    ''' Declared WithEvents so that ValidateCell reaches glfGrid_CellValidate; the instance itself
    ''' is assigned in subInicializaGrid.
    ''' </summary>
    Private WithEvents glfGrid As SULibrary.clsGridData
    Public Sub glfGrid_CellValidate(ByVal Row As Integer, _
                        ByVal col As Short, _
                        ByVal ColumnName As String, _
                        ByVal Value As String, _
                        ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Try
            ' Because the buffer is shared, this moves the row cursor that the business object
            ' sees onto the edited row.
            Me.glfTpDocumentoLegalSiap.Dados.Index = Me.trgTpDocumentoLegalSiap.RowIndex
            Select Case ColumnName
                Case "CD_TIPO_DOCUMENTO_LEGAL_TC"
                    ' Choosing the blank item 0 does not enable Grava. Cancel is never set, so no
                    ' value is rejected here.
                    If Trim(Value) <> "" Then
                        Me.sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form)
                    End If
            End Select
            Me.glfGrid.AtualizaLinha(Row)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        ' A new instance is used rather than the field, and it gets the buffer and button bar
        ' explicitly.
        Dim objTpDocumentoLegal As clsTipoDocumentoLegalSiap = New clsTipoDocumentoLegalSiap()
        Try
            ' This pointer value is reset to 0 in Finally on every exit, including the
            ' authorisation return.
            Screen6.MousePointer = 11
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If
            ' The inner block rolls back on an exception and rethrows it to the outer handler. A
            ' False result from Grava rolls back without a message here.
            Try
                supBeginTrans()
                ' The buffer is positioned at its first row before being handed to Grava.
                Me.glfGrid.Dados.MoveFirst()
                If Not objTpDocumentoLegal.Grava(Me.glfGrid.Dados, Me.sbbButtonBar) Then
                    supRollback()
                    Exit Sub
                End If
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try
            ' The form is cleared only after a successful commit.
            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = 0
        End Try
    End Sub
    ''' <summary>
    ''' The form returns to the same state as after Form_Load, with Grava disabled until the combo
    ''' is changed again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            subCarregaGrid()
            supVoltaCampo(Me.trgTpDocumentoLegalSiap)
            Me.trgTpDocumentoLegalSiap.RowIndex = 1
            Me.trgTpDocumentoLegalSiap.ColumnIndex = 3
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Form_Load must run before any handler, since it creates the business object and the grid.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class

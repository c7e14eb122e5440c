' Turns a data-entry form into a thin shell around a clrCadastroRepresentante controller, which
' handles nearly every control event. The form creates the controller once, on first access, and
' gives it references to the form and to the controls it works on. Every event handler then
' forwards to the matching controller method, passing ByRef arguments through so the controller
' can change them. The form keeps a few layout adjustments of its own: colors, grid settings,
' widths and panel positions that are set on load and restored after a clear.
Imports SULibrary

Partial Public Class frmCadastroRepresentante
    Implements ISUFormControlado(Of clrCadastroRepresentante)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first read of that property, and
    ''' every later read returns this same instance.
    ''' </summary>
    Private _controlador As clrCadastroRepresentante

    ''' <summary>
    ''' The constructor only runs the overridden InitializeComponents, so all control setup happens
    ''' inside that base-class hook.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        ocxMask3 = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {ocxMask3_001})
        Label6 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label6_001})
        Label11 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label11_001})
        Label12 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label12_001})
        Label13 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label13_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Creates the controller lazily through CriaAssociaControlador on the first read. The control
    ''' references are therefore captured after construction, when InitializeComponents has already
    ''' built the controls.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrCadastroRepresentante Implements ISUFormControlado(Of clrCadastroRepresentante).Controlador
        Get
            If _controlador Is Nothing Then
                _controlador = CriaAssociaControlador()
            End If

            Return _controlador
        End Get
    End Property

    ''' <summary>
    ''' Holds no value in the form; reading or writing goes to the controller, so even setting this
    ''' before the form loads creates the controller.
    ''' </summary>
    Public Property cdFornecedorCredenciamento As Integer
        Get
            Return Controlador.cdFornecedorCredenciamento
        End Get
        Set(ByVal value As Integer)
            Controlador.cdFornecedorCredenciamento = value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object, so whatever is assigned reaches the controller unchanged and unconverted.
    ''' </summary>
    Public Property CdRepresentanteCredenciamento As Object
        Get
            Return Controlador.CdRepresentanteCredenciamento
        End Get
        Set(ByVal value As Object)
            Controlador.CdRepresentanteCredenciamento = value
        End Set
    End Property

    ''' <summary>
    ''' The controller handles the selection change first; the form then adjusts the layout based on
    ''' the selected item's ItemData.
    ''' </summary>
    Private Sub cboinPessoaFisicaJuridica_Click() Handles cboinPessoaFisicaJuridica.Click

        Controlador.cboinPessoaFisicaJuridica_Click()

        ' When the selected item's ItemData is 3 or 4, msknrDocumentoEstrangeiro is moved to
        ' mskNrCNPJ's vertical position, so the two fields occupy the same row.
        If cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.ListIndex) = 3 Or cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.ListIndex) = 4 Then
            msknrDocumentoEstrangeiro.Top = mskNrCNPJ.Top
        End If

    End Sub

    ''' <summary>
    ''' Colors and trgContato's grid settings are applied before the controller's load logic runs.
    ''' The state-dependent width and length changes and the panel positions are applied after it.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load

        panLogradouro.BackColor = System.Drawing.SystemColors.Control
        panLocalExtra.BackColor = System.Drawing.SystemColors.Control
        trgContato.Editable = True
        trgContato.VListColumn = 1
        trgContato.VListStyle = 17
        FraDadosCadastrais.BackColor = System.Drawing.SystemColors.Control
        FraEndereco.BackColor = System.Drawing.SystemColors.Control

        Controlador.Form_Load()

        ' The check uses glbPrefeitura.sgUF against both "RS" and "MG". The MaxLength check below
        ' uses glbUF.Value instead, so the two adjustments depend on different globals.
        If {"RS", "MG"}.Contains(glbPrefeitura.sgUF) Then 'TRATAMENTO PARA RS/MG 04/08/2014
            cboinPessoaFisicaJuridica.Width = 3070
        End If
        If glbUF.Value = "MG" Then
            msknrDocumentoEstrangeiro.MaxLength = 14
        End If

        ' Val parses each string to a number before it is assigned. sbbButtonBar_Limpa repeats the
        ' same four values, so a change to the panel layout must be made in both places.
        panLogradouro.Left = Val("360")
        panLocalExtra.Left = Val("260")
        panLogradouro.Top = Val("1600")
        panLocalExtra.Top = Val("1600")

    End Sub

    Private Sub mskcdLogradouro_ButtonClick() Handles mskcdLogradouro.ButtonClick
        Controlador.mskcdLogradouro_ButtonClick()
    End Sub

    Private Sub mskcdLogradouro_Leave() Handles mskcdLogradouro.Leave
        Controlador.mskcdLogradouro_Leave()
    End Sub

    Private Sub mskcdMunicipio_ButtonClick() Handles mskcdMunicipio.ButtonClick
        Controlador.mskcdMunicipio_ButtonClick()
    End Sub

    Private Sub mskcdMunicipio_Leave() Handles mskcdMunicipio.Leave
        Controlador.mskcdMunicipio_Leave()
    End Sub

    Private Sub mskcdPais_ButtonClick() Handles mskcdPais.ButtonClick
        Controlador.mskcdPais_ButtonClick()
    End Sub

    Private Sub mskcdPais_Leave() Handles mskcdPais.Leave
        Controlador.mskcdPais_Leave()
    End Sub

    Private Sub mskcdRepresentante_ButtonClick() Handles mskcdRepresentante.ButtonClick
        Controlador.mskcdRepresentante_ButtonClick()
    End Sub

    Private Sub mskcdRepresentante_Leave() Handles mskcdRepresentante.Leave
        Controlador.mskcdRepresentante_Leave()
    End Sub

    Private Sub mskcdUF_ButtonClick() Handles mskcdUF.ButtonClick
        Controlador.mskcdUF_ButtonClick()
    End Sub

    Private Sub mskcdUF_Leave() Handles mskcdUF.Leave
        Controlador.mskcdUF_Leave()
    End Sub

    Private Sub mskDsCargo_Leave() Handles mskdsCargo.Leave
        Controlador.mskDsCargo_Leave()
    End Sub

    Private Sub mskNrCNPJ_Leave() Handles mskNrCNPJ.Leave
        Controlador.mskNrCNPJ_Leave()
    End Sub

    Private Sub msknrCPF_Leave() Handles mskNrCPF.Leave
        Controlador.msknrCPF_Leave()
    End Sub

    Private Sub msknrDocumentoEstrangeiro_Leave() Handles msknrDocumentoEstrangeiro.Leave
        Controlador.msknrDocumentoEstrangeiro_Leave()
    End Sub

    Private Sub msknrIdentidade_Enter() Handles msknrIdentidade.Enter
        Controlador.msknrIdentidade_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef and is passed straight through, so any change the controller makes to the
    ''' key code reaches the control.
    ''' </summary>
    Private Sub msknrIdentidade_KeyPress(ByRef KeyAscii As Short) Handles msknrIdentidade.KeyPress
        Controlador.msknrIdentidade_KeyPress(KeyAscii)
    End Sub

    Private Sub msknrIdentidade_Leave() Handles msknrIdentidade.Leave
        Controlador.msknrIdentidade_Leave()
    End Sub

    Private Sub msknrImovel_Leave() Handles msknrImovel.Leave
        Controlador.msknrImovel_Leave()
    End Sub

    Private Sub msknrImovelExtra_Leave() Handles msknrImovelExtra.Leave
        Controlador.msknrImovelExtra_Leave()
    End Sub

    Private Sub msknrSegmento_ButtonClick() Handles msknrSegmento.ButtonClick
        Controlador.msknrSegmento_ButtonClick()
    End Sub

    Private Sub msknrSegmento_Leave() Handles msknrSegmento.Leave
        Controlador.msknrSegmento_Leave()
    End Sub

    Private Sub picLimpa_Click() Handles picLimpa.Click
        Controlador.picLimpa_Click()
    End Sub

    ''' <summary>
    ''' The button-bar delete, save and clear events are handled only by the controller; the form
    ''' adds layout work only on clear.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    ''' <summary>
    ''' After the controller clears the form, both panels go back to the positions set in Form_Load,
    ''' undoing any repositioning made since.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()

        panLogradouro.Left = Val("360")
        panLocalExtra.Left = Val("260")
        panLogradouro.Top = Val("1600")
        panLocalExtra.Top = Val("1600")
    End Sub

    Private Sub tabPrincipal_Enter() Handles tabPrincipal.Enter
        Controlador.tabPrincipal_Enter()
    End Sub

    Private Sub trgContato_CellChange() Handles trgContato.CellChange
        Controlador.trgContato_CellChange()
    End Sub

    ''' <summary>
    ''' Row, column and button are passed unchanged; how a click is interpreted is decided entirely
    ''' by the controller.
    ''' </summary>
    Private Sub trgContato_ClickExt(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short) Handles trgContato.ClickExt
        Controlador.trgContato_ClickExt(Row, col, Botao)
    End Sub

    Private Sub trgContato_RowDelete(ByVal Row As Integer) Handles trgContato.RowDelete
        Controlador.trgContato_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Value is ByRef; whatever text the controller writes into it becomes the tooltip shown for
    ''' the cell.
    ''' </summary>
    Private Sub trgContato_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgContato.FetchToolTip
        Controlador.trgContato_FetchToolTip(Row, col, ColumnText, Value)
    End Sub

    Private Sub trgContato_RowInsert(ByVal Row As Integer) Handles trgContato.RowInsert
        Controlador.trgContato_RowInsert(Row)
    End Sub

    Private Sub trgFornecedorRepresentante_CellChange() Handles trgFornecedorRepresentante.CellChange
        Controlador.trgFornecedorRepresentante_CellChange()
    End Sub

    Private Sub trgFornecedorRepresentante_ButtonClick() Handles trgFornecedorRepresentante.ButtonClick
        Controlador.trgFornecedorRepresentante_ButtonClick()
    End Sub

    Private Sub trgFornecedorRepresentante_RowDelete(ByVal Row As Integer) Handles trgFornecedorRepresentante.RowDelete
        Controlador.trgFornecedorRepresentante_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Same tooltip pass-through as trgContato, here for the supplier-link grid.
    ''' </summary>
    Private Sub trgFornecedorRepresentante_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgFornecedorRepresentante.FetchToolTip
        Controlador.trgFornecedorRepresentante_FetchToolTip(Row, col, ColumnText, Value)

    End Sub

    Private Sub trgFornecedorRepresentante_RowInsert(ByVal Row As Integer) Handles trgFornecedorRepresentante.RowInsert
        Controlador.trgFornecedorRepresentante_RowInsert(Row)
    End Sub

    Private Sub txtdsComplementoLogradouro_Leave() Handles txtdsComplementoLogradouro.Leave
        Controlador.txtdsComplementoLogradouro_Leave()
    End Sub

    Private Sub txtnmRepresentante_KeyPress(ByRef KeyAscii As Short) Handles txtnmRepresentante.KeyPress
        Controlador.txtnmRepresentante_KeyPress(KeyAscii)
    End Sub

    Private Sub txtnmRepresentante_Leave() Handles txtnmRepresentante.Leave
        Controlador.txtnmRepresentante_Leave()
    End Sub

    ''' <summary>
    ''' cancel is ByRef, so the controller can set it to stop validation from completing on
    ''' trgContato.
    ''' </summary>
    Private Sub trgContato_Validate(ByRef cancel As Boolean) Handles trgContato.Validate
        Controlador.trgContato_Validate(cancel)
    End Sub

    ''' <summary>
    ''' Builds a new controller from the form itself and sets each control property from the form's
    ''' live controls by an object initializer. Calling this directly creates an instance that is
    ''' not stored in _controlador; the form's handlers use the one from Controlador. Any control
    ''' the controller needs must be added to this list, or its property stays unset.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrCadastroRepresentante Implements ISUFormControlado(Of clrCadastroRepresentante).CriaAssociaControlador
        Return New clrCadastroRepresentante(Me) With {
            .cboinPessoaFisicaJuridica = cboinPessoaFisicaJuridica,
            .mskNrCNPJ = mskNrCNPJ,
            .msknrIdentidade = msknrIdentidade,
            .mskNrCPF = mskNrCPF,
            .msknrDocumentoEstrangeiro = msknrDocumentoEstrangeiro,
            .lblinPessoaFisicaJuricia = lblinPessoaFisicaJuricia,
            .panLocalExtra = panLocalExtra,
            .mskcdCepExtra = mskcdCepExtra,
            .mskdsLogradouroExtra = mskdsLogradouroExtra,
            .mskdsBairroExtra = mskdsBairroExtra,
            .msknrImovelExtra = msknrImovelExtra,
            .txtdsComplementoLogradouro = txtdsComplementoLogradouro,
            .trgContato = trgContato,
            .panLogradouro = panLogradouro,
            .msknrImovel = msknrImovel,
            .msknrSegmento = msknrSegmento,
            .lblCep = lblCep,
            .lblnmBairro = lblnmBairro,
            .lbldsSegmento = lbldsSegmento,
            .mskcdMunicipio = mskcdMunicipio,
            .mskcdLogradouro = mskcdLogradouro,
            .mskcdPais = mskcdPais,
            .mskcdUF = mskcdUF,
            .picLimpa = picLimpa,
            .fraFornecedoresVinculados = fraFornecedoresVinculados,
            .trgFornecedorRepresentante = trgFornecedorRepresentante,
            .sbbButtonBar = sbbButtonBar,
            .mskcdRepresentante = mskcdRepresentante,
            .txtnmRepresentante = txtnmRepresentante,
            .mskValidaCPFCNPJ = mskValidaCPFCNPJ,
            .mskdsCargo = mskdsCargo,
            .tabPrincipal = tabPrincipal
        }
    End Function

    End Class

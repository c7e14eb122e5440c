' Stand-in for the legal-texts module (TorravoTextoLegal), which is not to be had here: its window
' of a record's legal basis (kind, number and year), built in code.
Imports SULibrary

''' <summary>The legal basis of a record: its kind (from the kinds offered), number and year.
''' Edita answers "gravar", "excluir" or "" (closed); EscolheTipo only picks a kind.</summary>
Friend Class frmFundamentoLegal
    Inherits Form

    Private ReadOnly cboTipo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Left = 90, .Top = 12, .Width = 300}
    Private ReadOnly txtNumero As New TextBox With {.Left = 90, .Top = 44, .Width = 140}
    Private ReadOnly txtAno As New TextBox With {.Left = 90, .Top = 76, .Width = 60, .MaxLength = 4}
    Private ReadOnly lblNumero As New Label With {.Text = "Número:", .Left = 12, .Top = 47, .AutoSize = True}
    Private ReadOnly lblAno As New Label With {.Text = "Ano:", .Left = 12, .Top = 79, .AutoSize = True}
    Private ReadOnly cmdGravar As New Button With {.Text = "Gravar", .Left = 150, .Top = 112, .Width = 76}
    Private ReadOnly cmdExcluir As New Button With {.Text = "Excluir", .Left = 232, .Top = 112, .Width = 76}
    Private ReadOnly cmdCancelar As New Button With {.Text = "Cancelar", .Left = 314, .Top = 112, .Width = 76, .DialogResult = DialogResult.Cancel}
    Private ReadOnly _codigos As New List(Of Short)
    Private ReadOnly _nomes As New List(Of String)
    Private ReadOnly _mensagemObrigatorio As String
    Private _operacao As String = ""

    ''' <summary>The window on the kinds offered and, when given, the request's values; a warning
    ''' text (not Nothing) makes the legal basis obligatory.</summary>
    Public Sub New(ByVal parTipos As clsContainer, ByVal parPedido As clsContainer, ByVal parMensagemObrigatorio As String)
        Text = "Fundamento Legal"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(402, 146)
        Controls.AddRange({New Label With {.Text = "Tipo:", .Left = 12, .Top = 15, .AutoSize = True}, cboTipo, lblNumero, txtNumero, lblAno, txtAno, cmdGravar, cmdExcluir, cmdCancelar})
        AcceptButton = cmdGravar
        CancelButton = cmdCancelar
        _mensagemObrigatorio = parMensagemObrigatorio
        parTipos.MoveFirst()
        Do While Not parTipos.EOF
            _codigos.Add(CShort(parTipos.FieldByName("cdTipoFundamentoLegal").AsInteger))
            _nomes.Add(parTipos.FieldByName("nmTipoFundamentoLegal").AsString)
            cboTipo.Items.Add(_codigos.Last() & " - " & _nomes.Last())
            parTipos.MoveNext()
        Loop
        Dim codigo = TextoLegalServico.Valor(parPedido, "cdTipoFundamentoLegal")
        If codigo <> "" Then cboTipo.SelectedIndex = _codigos.IndexOf(CShort(Val(codigo)))
        Dim ano = Val(TextoLegalServico.Valor(parPedido, "anTipoFundamentoLegal"))
        txtAno.Text = If(ano = 0, "", ano.ToString())
        txtNumero.Text = TextoLegalServico.Valor(parPedido, "nrFundamentoLegal")
        cmdExcluir.Enabled = _mensagemObrigatorio Is Nothing
        AddHandler txtAno.KeyPress, Sub(s, e) e.Handled = Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar)
        AddHandler cmdGravar.Click, AddressOf cmdGravar_Click
        AddHandler cmdExcluir.Click, Sub()
                                         _operacao = "excluir"
                                         DialogResult = DialogResult.OK
                                     End Sub
    End Sub

    Public ReadOnly Property CodigoTipo As Short
        Get
            Return If(cboTipo.SelectedIndex < 0, 0S, _codigos(cboTipo.SelectedIndex))
        End Get
    End Property

    Public ReadOnly Property NomeTipo As String
        Get
            Return If(cboTipo.SelectedIndex < 0, "", _nomes(cboTipo.SelectedIndex))
        End Get
    End Property

    Public ReadOnly Property Ano As Short
        Get
            Return CShort(Val(txtAno.Text))
        End Get
    End Property

    Public ReadOnly Property Numero As String
        Get
            Return txtNumero.Text.Trim()
        End Get
    End Property

    ''' <summary>Shows the window: "gravar" with the values, "excluir", or "" when closed.</summary>
    Public Function Edita() As String
        _operacao = ""
        Return If(ShowDialog() = DialogResult.OK, _operacao, "")
    End Function

    ''' <summary>Shows only the kinds: True when one was picked (CodigoTipo).</summary>
    Public Function EscolheTipo() As Boolean
        Text = "Tipo do Fundamento Legal"
        For Each c As Control In {lblNumero, txtNumero, lblAno, txtAno, cmdExcluir}
            c.Visible = False
        Next
        cmdGravar.Text = "Selecionar"
        Return Edita() = "gravar"
    End Function

    ''' <summary>Gravar: a kind must be chosen; an obligatory legal basis needs its number and year too.</summary>
    Private Sub cmdGravar_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim falta = cboTipo.SelectedIndex < 0 OrElse (_mensagemObrigatorio IsNot Nothing AndAlso txtNumero.Visible AndAlso (Numero = "" OrElse Ano = 0))
        If falta Then
            MessageBox.Show(Me, If(String.IsNullOrEmpty(_mensagemObrigatorio), "Informe o tipo do fundamento legal.", _mensagemObrigatorio), Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        _operacao = "gravar"
        DialogResult = DialogResult.OK
    End Sub
End Class

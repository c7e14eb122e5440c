' Windows form for rural registration type parameters that centres itself on load, clears its
' fields and loads its data, then offers lookups. Two routines open modal picker dialogs, one for
' bulletin fields and one for registration types, and copy the chosen item's code and description
' into a masked text box and label pair. A third fills a label from a typed code. The bulletin
' field lookups read the type code from mskcdTipoCadastroRural, and the last picked items are kept
' in the form-level fields _campoboletim and _tipocad.
Imports Torravo.AdmDados.Common
Imports JALTENOR.AR.DAL.DTOs
Imports JALTENOR.AR.Aplicacao
Imports JALTENOR.AR.Transmissao
Imports JALTENOR.CP.Forms
Imports SUTransfer
Imports JALTENOR.AR.Repositorio
Imports VBLibrary

Partial Public Class frmParametroTipoCadastroRural
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filter buttons are declared WithEvents so that handlers elsewhere in the class can attach to
    ''' them with Handles clauses.
    ''' </summary>
    Private WithEvents btnFiltrarLogradouro As System.Windows.Forms.Button
    Private WithEvents btnFiltrarBairro As System.Windows.Forms.Button
    Private WithEvents btnFiltrarComplementoEndereco As System.Windows.Forms.Button
    Private WithEvents btnFiltrarNumeroImovel As System.Windows.Forms.Button
    Private WithEvents btnFiltrarTipoCadastroRural As System.Windows.Forms.Button

    Private Sub frmParametroTipoCadastroRural_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Colocar frm ao centro
        Me.CenterToScreen()
        LimparTela()
        carregarInformacoes()

    End Sub
    Private Sub ConsultaCampoBoletim(ByRef campoTexto As MaskedTextBox, ByRef descricao As Label)
        Dim frm As New frmConsultaCampoBoletim

        Try
            campoTexto.Focus()

            Dim Dados
            ' These two boxes use the overload that takes an integer and "A". Convert.ToInt32
            ' throws on empty or non-numeric type code text, and the Catch below shows that as an
            ' error box.
            If campoTexto.Name = "mskComplementoEndereco" Or campoTexto.Name = "mskEnviaCadastro" Then
                Dados = dadosCampoBoletim.ObterCampoBoletim(Convert.ToInt32(mskcdTipoCadastroRural.Text), "A")
            Else
                Dados = dadosCampoBoletim.ObterCampoBoletim(mskcdTipoCadastroRural.Text)
            End If

            If Dados IsNot Nothing Then
                frm.DataSource = Dados
                frm.ShowDialog()
                ' If the dialog closes with no selection, an existing code and description stay as
                ' they are; the pair is only blanked and refocused when the box was already empty.
                If frm.ItemSelecionado Is Nothing Then
                    If campoTexto.Text = String.Empty Then
                        descricao.Text = String.Empty
                        campoTexto.Text = String.Empty
                        campoTexto.Focus()
                    End If
                Else
                    ' The picked item is kept in the form-level field before its description and
                    ' code are copied into the label and box.
                    _campoboletim = frm.ItemSelecionado
                    descricao.Text = _campoboletim.Descricao
                    campoTexto.Text = _campoboletim.Codigo
                End If
            End If
        Catch exp As Exception
            MessageBox.Show(exp.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

            frm = Nothing
        End Try

    End Sub
    Private Sub ConsultaTipoCadastro(ByRef campoTexto As MaskedTextBox, ByRef descricao As Label)
        Dim frm As New frmConsultaTipoCadastro

        Try
            campoTexto.Focus()

            ' Unlike the bulletin field lookup, this list does not depend on the rural type code.
            Dim Dados = dadosTipoCadastro.ObterTipoCadastro()
            If Dados IsNot Nothing Then
                frm.DataSource = Dados
                frm.ShowDialog()
                If frm.ItemSelecionado Is Nothing Then
                    If campoTexto.Text = String.Empty Then
                        descricao.Text = String.Empty
                        campoTexto.Text = String.Empty
                        campoTexto.Focus()
                    End If
                Else
                    _tipocad = frm.ItemSelecionado
                    descricao.Text = _tipocad.DESCRICAO_TIPO_CADASTRO
                    campoTexto.Text = _tipocad.CODIGO_TIPO_CADASTRO
                End If
            End If
        Catch exp As Exception
            MessageBox.Show(exp.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            frm = Nothing
        End Try

    End Sub
    Private Sub PreencheDescricaoCampoBoletim(ByRef campoTexto As MaskedTextBox, ByRef descricao As Label)
        Try
            ' Val reads only the leading number, so empty, "0" or non-numeric text gives 0 and
            ' clears the label without a query, while "12A" gives 12 and is looked up.
            If Val(campoTexto.Text) > 0 Then
                Dim Dados = dadosCampoBoletim.ObterDescricaoCampoBoletim(mskcdTipoCadastroRural.Text, campoTexto.Text)
                descricao.Text = Dados.Descricao
            Else
                descricao.Text = String.Empty
            End If
        Catch
            campoTexto.Text = String.Empty
            descricao.Text = String.Empty
        End Try
    End Sub
End Class

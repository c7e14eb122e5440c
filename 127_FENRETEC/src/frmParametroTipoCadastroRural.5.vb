' Validates the parameters entered on the rural registration type form and limits keyboard input
' on four of its masked fields. The main validation function first requires the type code, then
' checks the tab 0 fields for presence and, through dadosCampoBoletim, for the expected data type,
' then scans three grids on tabs 1 to 3 and checks each row's code against a fixed range. On the
' first failure it shows a warning, switches tabParametros to the tab holding the offending
' control, focuses that control and returns False; if nothing fails it returns True. The KeyDown
' and KeyPress handlers keep Logradouro, Número do Imóvel, Complemento and Bairro to short
' digit-only entries.
Imports Torravo.AdmDados.Common
Imports System.Data.SqlClient
Imports Dapper
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms.Control
Imports System.Text

Partial Public Class frmParametroTipoCadastroRural
    Inherits System.Windows.Forms.Form

#Region "---[ METODOS ]---"
    ''' <summary>
    ''' Returns True only when every check passes. Checks run in a fixed order and stop at the first
    ''' failure, so the user sees one message at a time and lands on the tab and control that hold
    ''' the problem. Reordering the branches changes which problem is reported first.
    ''' </summary>
    Private Function validaParametrosInformados() As Boolean
        ' The result starts as True. Each failing branch sets it to False before leaving, so
        ' reaching the end of the function means every check passed.
        validaParametrosInformados = True

        ' The type code must be present before anything else runs, because the later
        ' RetornaTipoDeDado lookups take it as their first argument.
        If Not validaTipoCadastroRural() Then
            validaParametrosInformados = False
            Exit Function
        Else
            ' Multi-character input is round-tripped through Int16 and back to text, which strips
            ' leading zeros: "05" becomes "5" and then passes the length test below.
            If Val(mskcdTipoCadastroRural.TextLength) > 1 Then
                mskcdTipoCadastroRural.Text = System.Convert.ToInt16(mskcdTipoCadastroRural.Text)
            End If

            ' After normalisation, only a single digit from 3 to 9 is accepted. 0, 1 and 2 are
            ' rejected by value, and anything still longer than one character, such as "12", is
            ' rejected by length.
            If Val(mskcdTipoCadastroRural.Text) = 0 Or _
              Val(mskcdTipoCadastroRural.Text) = 1 Or _
              Val(mskcdTipoCadastroRural.Text) = 2 Or _
              Val(mskcdTipoCadastroRural.TextLength) > 1 Then
                MsgBox("Informe apenas tipo de cadastro rural superior a 2 e inferior a 10.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                tabParametros.SelectedIndex = 0
                mskcdTipoCadastroRural.Select()
                validaParametrosInformados = False
                Exit Function
            ElseIf mskAreaEdif.Text = String.Empty Or Val(mskAreaEdif.Text) = 0 Then
                MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                tabParametros.SelectedIndex = 0
                mskAreaEdif.Select()
                validaParametrosInformados = False
                Exit Function
            ElseIf mskAreaTerritTot.Text = String.Empty Or Val(mskAreaTerritTot.Text) = 0 Then
                MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                tabParametros.SelectedIndex = 0
                mskAreaTerritTot.Select()
                validaParametrosInformados = False
                Exit Function
            ElseIf mskFracaoIdeal.Text = String.Empty Or Val(mskFracaoIdeal.Text) = 0 Then
                MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                tabParametros.SelectedIndex = 0
                mskFracaoIdeal.Select()
                validaParametrosInformados = False
                Exit Function
            ElseIf mskEnviaCadastro.Text = String.Empty Or Val(mskEnviaCadastro.Text) = 0 Then
                MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                tabParametros.SelectedIndex = 0
                mskEnviaCadastro.Select()
                validaParametrosInformados = False
                Exit Function
            ElseIf mskLogradouro.Text = String.Empty Or Val(mskLogradouro.Text) = 0 Then
                MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                tabParametros.SelectedIndex = 0
                mskLogradouro.Select()
                validaParametrosInformados = False
                Exit Function
            ElseIf mskNumeroImovel.Text = String.Empty Or Val(mskNumeroImovel.Text) = 0 Then
                MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                tabParametros.SelectedIndex = 0
                mskNumeroImovel.Select()
                validaParametrosInformados = False
                Exit Function
            ElseIf mskComplementoEndereco.Text = String.Empty Or Val(mskComplementoEndereco.Text) = 0 Then
                MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                tabParametros.SelectedIndex = 0
                mskComplementoEndereco.Select()
                validaParametrosInformados = False
                Exit Function
            ElseIf mskBairro.Text = String.Empty Or Val(mskBairro.Text) = 0 Then
                MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                tabParametros.SelectedIndex = 0
                mskBairro.Select()
                validaParametrosInformados = False
                Exit Function
            Else
                ' Each tab 0 field holds a code that is checked against the selected type code.
                ' RetornaTipoDeDado returns a type letter, and the code compares it with "N" for
                ' fields that must be numeric. On a mismatch the field and its description label
                ' are both cleared, so no leftover description stays beside an empty code.
                If dadosCampoBoletim.RetornaTipoDeDado(mskcdTipoCadastroRural.Text, mskAreaEdif.Text) <> "N" Then
                    MsgBox("Campo Boletim informado (Área Edificada do Imóvel) é incompatível com o tipo de dado esperado (numérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    mskAreaEdif.Text = String.Empty
                    lblDescAreaEdif.Text = String.Empty
                    tabParametros.SelectedIndex = 0
                    mskAreaEdif.Select()
                    validaParametrosInformados = False
                    Exit Function
                End If

                If dadosCampoBoletim.RetornaTipoDeDado(mskcdTipoCadastroRural.Text, mskAreaTerritTot.Text) <> "N" Then
                    MsgBox("Campo Boletim informado (Área Territorial Total do Imóvel) é incompatível com o tipo de dado esperado (numérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    mskAreaTerritTot.Text = String.Empty
                    lblDescAreaTerritTot.Text = String.Empty
                    tabParametros.SelectedIndex = 0
                    mskAreaTerritTot.Select()
                    validaParametrosInformados = False
                    Exit Function
                End If

                If dadosCampoBoletim.RetornaTipoDeDado(mskcdTipoCadastroRural.Text, mskFracaoIdeal.Text) <> "N" Then
                    MsgBox("Campo Boletim informado (Fração Ideal) é incompatível com o tipo de dado esperado (numérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    mskFracaoIdeal.Text = String.Empty
                    lblDescFracaoIdeal.Text = String.Empty
                    tabParametros.SelectedIndex = 0
                    mskFracaoIdeal.Select()
                    validaParametrosInformados = False
                    Exit Function
                End If

                ' This field and the Complemento do Endereço check below expect "A"
                ' (alphanumeric). All the other fields expect "N".
                If dadosCampoBoletim.RetornaTipoDeDado(mskcdTipoCadastroRural.Text, mskEnviaCadastro.Text) <> "A" Then
                    MsgBox("Campo Boletim informado (Envia Cadastro ao TCE) é incompatível com o tipo de dado esperado (alfanumérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    mskEnviaCadastro.Text = String.Empty
                    lblDescEnviaCadastro.Text = String.Empty
                    tabParametros.SelectedIndex = 0
                    mskEnviaCadastro.Select()
                    validaParametrosInformados = False
                    Exit Function
                End If

                If dadosCampoBoletim.RetornaTipoDeDado(mskcdTipoCadastroRural.Text, mskLogradouro.Text) <> "N" Then
                    MsgBox("Campo Boletim informado (Logradouro) é incompatível com o tipo de dado esperado (numérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    mskLogradouro.Text = String.Empty
                    lblDescLogradouro.Text = String.Empty
                    tabParametros.SelectedIndex = 0
                    mskLogradouro.Select()
                    validaParametrosInformados = False
                    Exit Function
                End If

                If dadosCampoBoletim.RetornaTipoDeDado(mskcdTipoCadastroRural.Text, mskNumeroImovel.Text) <> "N" Then
                    MsgBox("Campo Boletim informado (Número do Imóvel) é incompatível com o tipo de dado esperado (numérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    mskNumeroImovel.Text = String.Empty
                    lblDescNumeroImovel.Text = String.Empty
                    tabParametros.SelectedIndex = 0
                    mskNumeroImovel.Select()
                    validaParametrosInformados = False
                    Exit Function
                End If

                If dadosCampoBoletim.RetornaTipoDeDado(mskcdTipoCadastroRural.Text, mskComplementoEndereco.Text) <> "A" Then
                    MsgBox("Campo Boletim informado (Complemento do Endereço) é incompatível com o tipo de dado esperado (alfanumérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    mskComplementoEndereco.Text = String.Empty
                    lblDescComplementoEndereco.Text = String.Empty
                    tabParametros.SelectedIndex = 0
                    mskComplementoEndereco.Select()
                    validaParametrosInformados = False
                    Exit Function
                End If

                If dadosCampoBoletim.RetornaTipoDeDado(mskcdTipoCadastroRural.Text, mskBairro.Text) <> "N" Then
                    MsgBox("Campo Boletim informado (Bairro) é incompatível com o tipo de dado esperado (numérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    mskBairro.Text = String.Empty
                    lblDescBairro.Text = String.Empty
                    tabParametros.SelectedIndex = 0
                    mskBairro.Select()
                    validaParametrosInformados = False
                    Exit Function
                End If

                ' Tab 1 needs a filled code box and at least one row in its grid. An empty grid is
                ' treated as an invalid code, so the box and its label are cleared for re-entry.
                If mskTipoUtilizImovel.Text = String.Empty Then
                    MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    tabParametros.SelectedIndex = 1
                    mskTipoUtilizImovel.Select()
                    validaParametrosInformados = False
                    Exit Function
                ElseIf dgvTipoUtilizacaoImovel.Rows.Count = 0 Then
                    MsgBox("Campo Boletim informado é inválido.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    tabParametros.SelectedIndex = 1
                    mskTipoUtilizImovel.Text = String.Empty
                    lblDescTipoUtilizImovel.Text = String.Empty
                    mskTipoUtilizImovel.Select()
                    validaParametrosInformados = False
                    Exit Function
                Else
                    ' Each grid row is read from column 3 through GetEditedFormattedValue, so an
                    ' edit still in progress is checked as the user sees it rather than as last
                    ' committed.
                    Dim intValor As Integer
                    For Each row As DataGridViewRow In dgvTipoUtilizacaoImovel.Rows
                        ' Non-numeric content is written back as 0 and the edit is refreshed. The
                        ' row then fails the range check below, and 0 is the value named in the
                        ' message.
                        If Not IsNumeric(row.Cells(3).GetEditedFormattedValue(row.Index, DataGridViewDataErrorContexts.Display).ToString) Then
                            row.Cells(3).Value = 0
                            dgvTipoUtilizacaoImovel.RefreshEdit()
                            intValor = 0
                        Else
                            ' The displayed string is converted implicitly to Integer before the
                            ' range test.
                            intValor = row.Cells(3).GetEditedFormattedValue(row.Index, DataGridViewDataErrorContexts.Display).ToString
                        End If

                        ' And binds tighter than Or. The test therefore rejects 0, and also
                        ' rejects any value of 7 or more except 97, 98 and 99. For example, 4
                        ' passes, 8 fails and 98 passes. Only the first bad row is reported before
                        ' leaving.
                        If (intValor) = 0 Or (intValor) >= 7 And (intValor <> 97) And (intValor <> 98) And (intValor <> 99) Then
                            MsgBox("Conteúdo (" & CStr(intValor) & ") inválido. Por favor, informe o valor correspondente à tabela do TCE: Tipo de Utilização do Imóvel.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                            tabParametros.SelectedIndex = 1
                            validaParametrosInformados = False
                            Exit Function
                        End If
                    Next row
                End If

                If mskTipoImovel.Text = String.Empty Then
                    MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    tabParametros.SelectedIndex = 2
                    mskTipoImovel.Select()
                    validaParametrosInformados = False
                    Exit Function
                ElseIf dgvTipoImovel.Rows.Count = 0 Then
                    MsgBox("Campo Boletim informado é inválido.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    tabParametros.SelectedIndex = 2
                    mskTipoImovel.Text = String.Empty
                    lblDescTipoImovel.Text = String.Empty
                    mskTipoImovel.Select()
                    validaParametrosInformados = False
                    Exit Function
                Else
                    ' Tab 2 uses the same presence check, empty-grid check and column 3 row scan
                    ' as tab 1. Only the accepted range differs.
                    Dim intValor As Integer
                    For Each row As DataGridViewRow In dgvTipoImovel.Rows
                        If Not IsNumeric(row.Cells(3).GetEditedFormattedValue(row.Index, DataGridViewDataErrorContexts.Display).ToString) Then
                            row.Cells(3).Value = 0
                            dgvTipoImovel.RefreshEdit()
                            intValor = 0
                        Else
                            intValor = row.Cells(3).GetEditedFormattedValue(row.Index, DataGridViewDataErrorContexts.Display).ToString
                        End If

                        ' Codes from 1 to 7 are accepted here. 0 fails, and so does anything from
                        ' 8 upward; for example, 7 passes and 8 fails.
                        If (intValor) = 0 Or (intValor) >= 8 Then
                            MsgBox("Conteúdo (" & CStr(intValor) & ") inválido. Por favor, informe o valor correspondente à tabela do TCE: Tipo de Imóvel.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                            tabParametros.SelectedIndex = 2
                            validaParametrosInformados = False
                            Exit Function
                        End If
                    Next row
                End If

                If mskTipoCondicaoContribuinte.Text = String.Empty Then
                    MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    tabParametros.SelectedIndex = 3
                    mskTipoCondicaoContribuinte.Select()
                    validaParametrosInformados = False
                    Exit Function
                ElseIf dgvTipoCondicaoContribuinte.Rows.Count = 0 Then
                    MsgBox("Campo Boletim informado é inválido.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    tabParametros.SelectedIndex = 3
                    mskTipoCondicaoContribuinte.Text = String.Empty
                    lblDescTipoCondicaoContribuinte.Text = String.Empty
                    mskTipoCondicaoContribuinte.Select()
                    validaParametrosInformados = False
                    Exit Function
                Else
                    ' Tab 3 repeats the same scan over the contributor-condition grid.
                    Dim intValor As Integer
                    For Each row As DataGridViewRow In dgvTipoCondicaoContribuinte.Rows
                        If Not IsNumeric(row.Cells(3).GetEditedFormattedValue(row.Index, DataGridViewDataErrorContexts.Display).ToString) Then
                            row.Cells(3).Value = 0
                            dgvTipoCondicaoContribuinte.RefreshEdit()
                            intValor = 0
                        Else
                            intValor = row.Cells(3).GetEditedFormattedValue(row.Index, DataGridViewDataErrorContexts.Display).ToString
                        End If

                        ' Codes from 1 to 4 are accepted. 0 and anything from 5 upward fail; for
                        ' example, 4 passes and 5 is reported.
                        If (intValor) = 0 Or (intValor) >= 5 Then
                            MsgBox("Conteúdo (" & CStr(intValor) & ") inválido. Por favor, informe o valor correspondente à tabela do TCE: Tipo de Condição do Contribuinte.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                            tabParametros.SelectedIndex = 3
                            validaParametrosInformados = False
                            Exit Function
                        End If
                    Next row
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Only checks that the type code box is not empty, then switches to tab 0 and focuses the box.
    ''' The range of the code is checked afterwards in validaParametrosInformados. The result stays
    ''' True when the box has text.
    ''' </summary>
    Private Function validaTipoCadastroRural() As Boolean
        validaTipoCadastroRural = True
        If mskcdTipoCadastroRural.Text = String.Empty Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 0
            mskcdTipoCadastroRural.Select()
            Return False
        End If
    End Function
#End Region

#Region "---[ EVENTOS ]---"
    ''' <summary>
    ''' Because And binds tighter than Or, the Space key always sets SuppressKeyPress here.
    ''' Suppressing the key also keeps it from reaching the KeyPress handler.
    ''' </summary>
    Private Sub MskLogradouro_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskLogradouro.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And e.Modifiers <> Keys.Shift Or e.KeyValue = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Handles Space in the same way as the Logradouro KeyDown handler.
    ''' </summary>
    Private Sub MskNumeroImovel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskNumeroImovel.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And e.Modifiers <> Keys.Shift Or e.KeyValue = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Handles Space in the same way as the Logradouro KeyDown handler.
    ''' </summary>
    Private Sub MskComplementoEndereco_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskComplementoEndereco.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And e.Modifiers <> Keys.Shift Or e.KeyValue = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Handles Space in the same way as the Logradouro KeyDown handler.
    ''' </summary>
    Private Sub MskBairro_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskBairro.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And e.Modifiers <> Keys.Shift Or e.KeyValue = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Backspace always gets through. Any other character is kept only if it is a digit and the box
    ''' holds fewer than four characters. For example, "123" followed by "4" is accepted, but a
    ''' fifth digit is dropped. Setting Handled stops the character from being inserted.
    ''' </summary>
    Private Sub MskLogradouro_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mskLogradouro.KeyPress
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) Or mskLogradouro.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the same four-digit, digits-only rule as Logradouro, with Backspace still allowed.
    ''' </summary>
    Private Sub MskNumeroImovel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mskNumeroImovel.KeyPress
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) Or mskNumeroImovel.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the same four-digit rule, so this field's code stays numeric while the validation
    ''' expects type "A" from RetornaTipoDeDado.
    ''' </summary>
    Private Sub MskComplementoEndereco_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mskComplementoEndereco.KeyPress
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) Or mskComplementoEndereco.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the same four-digit, digits-only rule to Bairro, with Backspace still allowed.
    ''' </summary>
    Private Sub MskBairro_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mskBairro.KeyPress
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) Or mskBairro.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub
#End Region

End Class

' Code-behind for a liquidation document form that lets the user pick a commitment from a lookup
' screen and copies the chosen row into the form's fields. The button handler branches on the
' municipality's state code: "RO" and "PA" use glfDoctoLiquidacao.subTelaConsultaEmpenhos, and any
' other state uses subConsultarEmpenhos driven by glfTipoLiquidacao. In each branch the selection
' is read back through successive supRetiraRetorno calls, so the order of reads must match the
' order of the lookup's columns. Shared globals carry the selection (glbItemSelect) and the totals
' (glfVlLiquidado), and the form-level loc* fields keep the year and amount of the liquidation
' being reversed.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls.SUMessageBox
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm
    Implements IPesquisaOpenForm

    ''' <summary>
    ''' Handed to supValidaData together with mskdtLiquidacao in the "PA" branch, where the
    ''' liquidation date typed into the form is checked.
    ''' </summary>
    Private locDtLiquidacao As Object
    ''' <summary>
    ''' Each supRetiraRetorno call below takes the next field of the selected row, so reordering or
    ''' removing a read shifts every later field into the wrong control.
    ''' </summary>
    Private Sub txtNrEmpenho_ButtonClick() Handles txtNrEmpenho.ButtonClick
        Dim objMvto As GARMETIX.Financeira.Aplicacao.MovimentoServico
        objMvto = New GARMETIX.Financeira.Aplicacao.MovimentoServico(False)

        ' Points the global connection at the movement database and clears the database name
        ' before any lookup or query runs.
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeDatabase = ""

        ' The "RO" branch resets the restos flag and the selection marker, so values left over
        ' from an earlier pick cannot carry into this one.
        If glbUFPrefeitura = "RO" Then
            locinMovimentoRestos = False
            locSelecionouLiquidacao = 0

            glfDoctoLiquidacao.subTelaConsultaEmpenhos(
                glbDatabaseMvtoODBC,
                Val(mskcdUG.Text),
                Val(mskdtAnoEmissao.Text),
                cboEstorno.ListIndex)

            ' An empty glbItemSelect means the lookup was closed without a choice, and the form is
            ' left unchanged.
            If glbItemSelect <> "" Then
                ' ListIndex 0 and 1 return rows without an emission year; 2 and 3 return the year
                ' as their first column.
                If cboEstorno.ListIndex = 0 OrElse cboEstorno.ListIndex = 1 Then
                    txtNrEmpenho.Text = supRetiraRetorno()
                    mskNrSubempenho.Text = supRetiraRetorno()
                    ' Index 0 has no reversal column, so the reversal number is forced to "0" and
                    ' the next value read is the liquidation number.
                    If cboEstorno.ListIndex = 0 Then
                        txtnrEstorno.Text = "0"
                    Else
                        txtnrEstorno.Text = supRetiraRetorno()
                    End If
                    txtnrLiquidacao.Text = supRetiraRetorno()
                    mskdtLiquidacao.Text = supRetiraRetorno()

                    txtValor.Text = CDec(supRetiraRetorno())
                    glbItemSelect = Null6
                    supProximoCampo(Me)

                ElseIf cboEstorno.ListIndex = 2 OrElse cboEstorno.ListIndex = 3 Then
                    ' For indexes 2 and 3 the first column is read into the emission year, which
                    ' overwrites what the user typed.
                    mskdtAnoEmissao.Text = supRetiraRetorno()
                    txtNrEmpenho.Text = supRetiraRetorno()
                    mskNrSubempenho.Text = supRetiraRetorno()

                    If cboEstorno.ListIndex = 2 Then
                        txtnrEstorno.Text = "0"
                    Else
                        txtnrEstorno.Text = supRetiraRetorno()
                    End If

                    txtnrLiquidacao.Text = supRetiraRetorno()
                    mskdtLiquidacao.Text = supRetiraRetorno()
                    txtValor.Text = CDec(supRetiraRetorno())
                    glbItemSelect = Null6
                    supProximoCampo(Me)

                    ' A sub-commitment number above zero moves the focus one more field forward.
                    If Val(mskNrSubempenho.Text) > 0 Then
                        supProximoCampo(Me)
                    End If
                End If

                ' The whole selected value starts as both liquidated and still to be proven. The
                ' proven total is reset to 0, so an earlier document's proofs never count toward
                ' this one.
                glfVlLiquidado = CDec(txtValor.Text)
                lblVlLiquidado.Caption = Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)
                lblVlaComprovar.Caption = Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)
                locTotalComprovado = 0
                lblVlComprovado.Caption = Format6(locTotalComprovado, "#,###,###,###,##0.00", 0, 0)

                If cboEstorno.ListIndex = 2 Then 'Estorno mesmo exericio

                    ' Index 2 reverses a liquidation from the same year, so it looks up the
                    ' movement by its liquidation number.
                    If supConsultaSQL(
                        objMvto.ObterSQLMovimentos(
                            Val(mskcdUG.Text),
                            Val(mskdtAnoEmissao.Text),
                            txtNrEmpenho.Text,
                            Val(mskNrSubempenho.Text),
                            Val(txtnrLiquidacao.Text),
                            0,
                            "",
                            "",
                            0),
                        0,
                        glbDatabaseMvtoODBC,
                        snpMovimentoLiquidacao) = True Then
                        'Este movimento é a liquidação a ser estornada (Mesmo exercício)
                        If Not (snpMovimentoLiquidacao.EOF) Then
                            locdtAnoLiquidacao = Year(snpMovimentoLiquidacao!dtMovimento.Value)
                            locvlLiquidacao = snpMovimentoLiquidacao!vlMovimento.Value
                        Else
                            ' If no movement row is found, the year falls back to the movement
                            ' date's year and the amount to the selected value.
                            locdtAnoLiquidacao = Year(glbDtMovimento)
                            locvlLiquidacao = CDec(txtValor.Text)
                        End If

                        snpMovimentoLiquidacao.Close()
                    End If
                ElseIf cboEstorno.ListIndex = 3 Then 'Estorno exercício diferente
                    ' Index 3 reverses a liquidation from another year. The movement is searched
                    ' by reversal number with the liquidation number set to 0, and the label
                    ' changes to show a reversed amount.
                    lblLiquidado.Caption = "Estornado:"

                    'Obter a liquidação original
                    If supConsultaSQL(
                       objMvto.ObterSQLMovimentos(
                       Val(mskcdUG.Text),
                       Val(mskdtAnoEmissao.Text),
                       txtNrEmpenho.Text,
                       Val(mskNrSubempenho.Text),
                       0,
                       Val(txtnrEstorno.Text),
                       "",
                       "",
                       0),
                       0,
                       glbDatabaseMvtoODBC,
                       snpMovimentoLiquidacao) = True Then
                        'Este movimento é a liquidação a ser estornada (Exercicio diferente)
                        If Not (snpMovimentoLiquidacao.EOF) Then
                            locdtAnoLiquidacao = Year(snpMovimentoLiquidacao!dtMovimento.Value)
                            locvlLiquidacao = snpMovimentoLiquidacao!vlMovimento.Value

                            ' A restos-a-pagar movement uses the commitment number as its
                            ' liquidation number and the emission year as its year, and it sets
                            ' the restos flag that later steps use.
                            If snpMovimentoLiquidacao!inMovimentoRestos.Value Then
                                'é liquidação de restos a pagar
                                txtnrLiquidacao.Text = txtNrEmpenho.Text
                                locdtAnoLiquidacao = Val(mskdtAnoEmissao.Text)
                                locinMovimentoRestos = True
                            End If
                        Else
                            locdtAnoLiquidacao = Year(glbDtMovimento)
                            locvlLiquidacao = CDec(txtValor.Text)
                            locinMovimentoRestos = False
                        End If
                        snpMovimentoLiquidacao.Close()
                    End If
                End If
            End If

        ElseIf glbUFPrefeitura = "PA" Then
            ' The "PA" lookup reads no year column, and only index 0 lacks a reversal number.
            ' Every other index reads one.
            glfDoctoLiquidacao.subTelaConsultaEmpenhos(
                glbDatabaseMvtoODBC,
                Val(mskcdUG.Text),
                Val(mskdtAnoEmissao.Text),
                cboEstorno.ListIndex)

            If glbItemSelect <> "" Then
                If cboEstorno.ListIndex = 0 Then
                    txtNrEmpenho.Text = supRetiraRetorno()
                    mskNrSubempenho.Text = supRetiraRetorno()
                    txtnrEstorno.Text = "0"
                    txtnrLiquidacao.Text = supRetiraRetorno()
                    mskdtLiquidacao.Text = supRetiraRetorno()

                    ' An invalid date ends the handler right here. The value field and totals are
                    ' left unchanged, and glbItemSelect is not cleared.
                    If supValidaData(mskdtLiquidacao, locDtLiquidacao) = False Then
                        Exit Sub
                    End If

                    ' The value is formatted as text and then turned back into a number by CDec
                    ' below, so Format6's output must be something CDec can parse.
                    txtValor.Text = Format6(supRetiraRetorno(), "#,###,###,###,##0.00", 0, 0)
                    glbItemSelect = Null6
                    supProximoCampo(Me)
                Else
                    txtNrEmpenho.Text = supRetiraRetorno()
                    mskNrSubempenho.Text = supRetiraRetorno()
                    txtnrEstorno.Text = supRetiraRetorno()
                    txtnrLiquidacao.Text = supRetiraRetorno()
                    mskdtLiquidacao.Text = supRetiraRetorno()

                    If supValidaData(mskdtLiquidacao, locDtLiquidacao) = False Then
                        Exit Sub
                    End If

                    txtValor.Text = Format6(supRetiraRetorno(), "#,###,###,###,##0.00", 0, 0)
                    glbItemSelect = Null6
                    supProximoCampo(Me)
                End If

                glfVlLiquidado = CDec(txtValor.Text)
                lblVlLiquidado.Caption = Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)
                lblVlaComprovar.Caption = Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)
                locTotalComprovado = 0
                lblVlComprovado.Caption = Format6(locTotalComprovado, "#,###,###,###,##0.00", 0, 0)
            End If
        Else
            ' Other states reset the sequence number and set the form up for the commitment type
            ' before the lookup opens.
            glfNrSequencia = 0
            Call subSetFormByTipoEmpenho()

            ' For the plain commitment type the lookup needs a commitment id, and an empty
            ' cboIdEmpenho stops the handler before any lookup opens.
            Select Case glfTipoLiquidacao
                Case TipoLiquidacaoEnum.Empenho
                    glfinMovimentoRestos = False
                    glfSelecionouLiquidacao = False

                    If supCampoPreenchido(cboIdEmpenho) = False Then
                        Exit Sub
                    End If
            End Select

            glfDoctoLiquidacao.subConsultarEmpenhos(
                  glfTipoLiquidacao,
                  glbUFPrefeitura,
                  mskcdUG,
                  glbDtMovimento,
                  mskdtAnoEmissao.Text,
                  glfDoctoLiquidacao.funGetIdEmpenho(glfTipoLiquidacao),
                  glbDatabaseMvtoODBC,
                  Nothing,
                  "",
                  0)

            If glbItemSelect <> "" Then
                ' The sub-commitment box starts disabled once a row is picked.
                mskNrSubempenho.Enabled = False

                If glfTipoLiquidacao = TipoLiquidacaoEnum.Empenho Then
                    ' Only the commitment type returns the emission year as its first column.
                    mskdtAnoEmissao.Text = supRetiraRetorno()
                End If

                ' The next column holds a "Sim" flag, and a true comparison is passed to
                ' subSetOperacaoLiquidacao.
                Call subSetOperacaoLiquidacao(supRetiraRetorno() = "Sim")

                txtNrEmpenho.Text = supRetiraRetorno()
                ' Contract rows carry no sub-commitment or sequence columns, so the form stops
                ' reading after the commitment number.
                If glfTipoLiquidacao <> TipoLiquidacaoEnum.Contrato Then
                    mskNrSubempenho.Text = supRetiraRetorno()
                    ' The box can be edited only when the returned sub-commitment is 0. For
                    ' example, "0" enables it and "2" keeps it locked.
                    mskNrSubempenho.Enabled = (Val(mskNrSubempenho.Text) = 0)
                    glfNrSequencia = supRetiraRetorno()
                End If

                supProximoCampo(Me)
            Else
                ' With no selection, the focus goes back to the commitment number box.
                supVoltaCampo(txtNrEmpenho)
            End If
            ' The selection is cleared in both outcomes, so a later lookup never reads a stale
            ' row.
            glbItemSelect = Null6
        End If
    End Sub

    ''' <summary>
    ''' Double-quote (34) and single-quote (39) keystrokes are set to 0, so those characters never
    ''' reach the commitment number field.
    ''' </summary>
    Private Sub txtnrEmpenho_KeyPress(ByRef KeyAscii As Short) Handles txtNrEmpenho.KeyPress
        If Chr6(KeyAscii) = Chr(34) Then
            KeyAscii = 0
        End If
        If Chr6(KeyAscii) = Chr(39) Then
            KeyAscii = 0
        End If
    End Sub
End Class

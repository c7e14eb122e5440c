' Prints the bank-account history for the record selected by glbCdMatricula and glbSqContrato, and
' drives the option checkboxes and the export/print panel of this controller. The history routine
' reads FichaFinanceiraHeader rows and writes each report line through the shared glfLinha field
' and supImprimeLinha. The button-bar and click handlers call trataPanelExporta to place and show
' panExporta before making either the export frame or the print frame visible. Any exception in a
' handler is passed to supTrataErro.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrHistoricoRegistro

    Inherits SUControlador







    ''' <summary>
    ''' Prints one line per run of consecutive rows with the same bank data, not one line per row,
    ''' so the report shows only the points where the account details changed.
    ''' </summary>
    Private Sub HistoricoBancarioImprime()

        Dim verrs As DAORecordset
        Dim verHist As String
        Dim verStr As String

        verHist = ""
        verStr = ""

        ' Rows come newest competence first, and the whole method depends on that order. The
        ' recordset is only read when supCreateRecordset returns 0.
        If supCreateRecordset(String.Format("SELECT dtCompetencia, nrBancoCC, nrAgenciaCC, nrContaCC, dgContaCC, tpContaCC" & vbNewLine &
                              "                                   FROM FichaFinanceiraHeader" & vbNewLine &
                              "                                  WHERE cdMatricula = {0}" & vbNewLine &
                              "                                    AND sqContrato  = {1}" & vbNewLine &
                              "                                    AND tpRegistro  = 0" & vbNewLine &
                              "                               ORDER BY dtCompetencia DESC", glbCdMatricula, glbSqContrato),
                              False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, verrs) = 0 Then

            verHist = ""

            If Not verrs.EOF Then

                ' The blank line, title and column heading are printed only when at least one row
                ' exists.
                supImprimeLinha("")

                glfLinha = "Histórico Bancário"
                supImprimeLinha(glfLinha)

                glfLinha = "Dt. Histórico " & Space(5) & "Banco " & Space(5) & "Agência " & Space(5) & "Conta/Digito" & Space(5) & "Tipo Conta"
                supImprimeLinha(glfLinha)

                ' The key joins bank, agency, account, digit and account type with "|". A change
                ' in any one of these fields starts a new run.
                verHist = verrs![nrbancocc].Value & "|" &
                          verrs![nragenciacc].Value & "|" &
                          verrs![nrContaCC].Value & "|" &
                          verrs![dgContaCC].Value & "|" &
                          verrs![tpContaCC].Value

                ' This builds the pending line for the first row. Each field is followed by spaces
                ' derived from a fixed width (18, 13, 10, then 12 plus 5) minus the field's
                ' length, which keeps the columns under the heading.
                verStr = Space(2) & verrs![DtCompetencia].Value & Space(Abs6(18 - Len6(verrs![DtCompetencia].Value)))
                verStr = verStr & Format6(Trim(verrs![nrbancocc].Value), "0000") & Space(Abs6(13 - Len6(Format6(Trim(verrs![nrbancocc].Value), "0000"))))
                verStr = verStr & Format6(Trim(verrs![nragenciacc].Value), "0000") & Space(Abs6(10 - Len6(Format6(Trim(verrs![nragenciacc].Value), "0000"))))
                verStr = verStr & Trim(verrs![nrContaCC].Value) & " - " & Trim(verrs![dgContaCC].Value) & Space(Abs6(12 - Len6(Trim(verrs![nrContaCC].Value)))) & Space(Abs6(5 - Len6(Trim(verrs![dgContaCC].Value))))
                verStr = verStr & Format6(verrs![tpContaCC].Value, "0000")

                Do While Not verrs.EOF

                    ' On the first pass the key always matches, so nothing prints. Take rows r1
                    ' and r2 with account A, then r3 and r4 with account B. At r3 the key differs,
                    ' and the pending line, built from r2, is printed. That is the oldest date A
                    ' was in effect.
                    If verHist <> verrs![nrbancocc].Value & "|" &
                                  verrs![nragenciacc].Value & "|" &
                                  verrs![nrContaCC].Value & "|" &
                                  verrs![dgContaCC].Value & "|" &
                                  verrs![tpContaCC].Value Then

                        verHist = verrs![nrbancocc].Value & "|" &
                                  verrs![nragenciacc].Value & "|" &
                                  verrs![nrContaCC].Value & "|" &
                                  verrs![dgContaCC].Value & "|" &
                                  verrs![tpContaCC].Value

                        glfLinha = verStr
                        supImprimeLinha(glfLinha)

                    End If

                    ' The pending line is rebuilt from every row, so when a change is detected it
                    ' still holds the previous row, the last one of the finished run.
                    verStr = Space(2) & verrs![DtCompetencia].Value & Space(Abs6(18 - Len6(verrs![DtCompetencia].Value)))
                    verStr = verStr & Format6(Trim(verrs![nrbancocc].Value), "0000") & Space(Abs6(13 - Len6(Format6(Trim(verrs![nrbancocc].Value), "0000"))))
                    verStr = verStr & Format6(Trim(verrs![nragenciacc].Value), "0000") & Space(Abs6(10 - Len6(Format6(Trim(verrs![nragenciacc].Value), "0000"))))
                    verStr = verStr & Trim(verrs![nrContaCC].Value) & " - " & Trim(verrs![dgContaCC].Value) & Space(Abs6(12 - Len6(Trim(verrs![nrContaCC].Value)))) & Space(Abs6(5 - Len6(Trim(verrs![dgContaCC].Value))))
                    verStr = verStr & Format6(verrs![tpContaCC].Value, "0000")

                    verrs.MoveNext()

                Loop

            End If

            ' The final run never meets a differing key inside the loop, so its pending line is
            ' flushed here. When there are no rows, verStr is still empty and an empty line is
            ' printed.
            glfLinha = verStr
            supImprimeLinha(glfLinha)

            verrs.Close()

        End If

    End Sub

    Public Sub chkGuiaTodos_Click()

        Try

            ' Checking the "all" box disables and clears each of the eight individual options, so
            ' no specific option stays selected alongside it.
            If chkGuiaTodos.Value = 1 Then
                chkGuiaBancario.Enabled = False
                chkGuiaCargaHor.Enabled = False
                chkGuiaDependente.Enabled = False
                chkGuiaEventos.Enabled = False
                chkGuiaSindicato.Enabled = False
                chkGuiaTempoAnterior.Enabled = False
                chkIndicadorFuncional.Enabled = False
                chkTempoServico.Enabled = False

                chkGuiaBancario.Value = 0
                chkGuiaCargaHor.Value = 0
                chkGuiaDependente.Value = 0
                chkGuiaEventos.Value = 0
                chkGuiaSindicato.Value = 0
                chkGuiaTempoAnterior.Value = 0
                chkIndicadorFuncional.Value = 0
                chkTempoServico.Value = 0
            Else
                ' Unchecking only re-enables the options. Their values stay cleared.
                chkGuiaBancario.Enabled = True
                chkGuiaCargaHor.Enabled = True
                chkGuiaDependente.Enabled = True
                chkGuiaEventos.Enabled = True
                chkGuiaSindicato.Enabled = True
                chkGuiaTempoAnterior.Enabled = True
                chkIndicadorFuncional.Enabled = True
                chkTempoServico.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try

            ' Unknown event names match no case and are ignored.
            Select Case parEvento
                Case "Layout" : cmdLayout_Click()
                Case "Exporta"
                    cmdExporta_Click()
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdCancelexporta_Click()

        Try

            Me.panExporta.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdExporta_Click()

        Try

            'Trata posição do panel de exportar
            trataPanelExporta()

            ' The export and print choices share panExporta, and only the matching inner frame is
            ' shown.
            Me.fraExporta.Visible = True
            Me.fraImprime.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Imprime()

        Try

            'Trata posição do panel de exportar
            trataPanelExporta()

            Me.fraExporta.Visible = False
            Me.fraImprime.Visible = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trataPanelExporta()

        'Trata posição do panel de exportar
        If supAmbienteDesktop() Then
            ' Centering happens only on the desktop. With a form height of 600 and a panel height
            ' of 200, Top becomes 200.
            CObj(panExporta).Top = (Me.Form.Height - CObj(panExporta).Height) / 2
            CObj(panExporta).Left = (Me.Form.Width - CObj(panExporta).Width) / 2
        End If

        ' The panel is made visible in every environment, centered or not.
        panExporta.Visible = True

    End Sub

End Class

' Prints a supplier's monthly balance block and keeps this supplier-listing form's filter controls
' consistent. buscaSaldoMensal reads the snpSaldoFornecedor rows twice, once for committed amounts
' and once for paid amounts. It lays twelve monthly values out six to a 132-character line and
' calls completaSaldoMesAnterior to write zeros for months with no row. Both routines share the
' form-level fields locLinha, locMes, locColuna, LocControle and locMesSaldo. Form_Load sets the
' report defaults and tags the form so that the first Paint clears it.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmRelacaoFornecedor
    Inherits SUControls.SUForm

    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraBanco As SUControls.SUFrame
    Public WithEvents mskcdAgencia As SUControls.SUMask
    Public WithEvents mskcdBanco As SUControls.SUMask
    Public WithEvents lbldsAgencia As SUControls.SULabel
    Public WithEvents lbldsBanco As SUControls.SULabel
    Public WithEvents fraAtividade As SUControls.SUFrame
    Public WithEvents mskcdAtividade As SUControls.SUMask
    Public WithEvents lbldsAtividade As SUControls.SULabel
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents Frame3D1 As SUControls.SUFrame
    ''' <summary>
    ''' The chkCredorSaldo handlers clear and disable this box when that option is checked in the
    ''' cadastral listing.
    ''' </summary>
    Public WithEvents chkSaldo As SUControls.SUCheckBox
    Public WithEvents chkCredorSaldo As SUControls.SUCheckBox
    Public WithEvents chkTipo As SUControls.SUCheckBox
    Public WithEvents fraCredor As SUControls.SUFrame
    Public WithEvents mskcdCredorFinal As SUControls.SUMask
    Public WithEvents mskcdCredorInicial As SUControls.SUMask
    ''' <summary>
    ''' The chkCredorSaldo handlers change other controls only while this text reads "Relação
    ''' Cadastral".
    ''' </summary>
    Public WithEvents txtTipoOpcao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    ''' <summary>
    ''' Expects snpSaldoFornecedor at its first row, with dtMesMovimento read as month numbers in
    ''' ascending order. Value slots start at column 12 and step by 20 up to 112, each right-aligned
    ''' in 19 characters. LocControle counts the filled slots.
    ''' </summary>
    Private Sub buscaSaldoMensal()
        locLinha = Space(132)
        supMontaLinha(locLinha, "Empenhado", 9, "E", 1)
        locMes = 1
        locColuna = 12
        LocControle = 1
        Do While Not snpSaldoFornecedor.EOF
            ' A cancelled report stops the pass early, but the zero padding below still fills the
            ' months not reached.
            If glbRelatorioCancelado Then
                Exit Do
            End If
            ' Example: with month 1 expected and a row for month 3, zeros are written for months 1
            ' and 2, so the row lands in slot 3 at column 52.
            If snpSaldoFornecedor("dtMesMovimento").Value > locMes Then
                locMesSaldo = snpSaldoFornecedor("dtMesMovimento").Value
                Call completaSaldoMesAnterior()
            End If
            ' Steps the start back one slot when it has run past the last value column, 112.
            If locColuna > 112 Then
                locColuna -= 20
            End If
            supMontaLinha(locLinha, Format(snpSaldoFornecedor("vlEmpenhado").Value, "####,###,###,##0.00"), 19, "D", locColuna)
            locMes += 1
            LocControle += 1
            locColuna += 20
            ' Six values fill a line, so twelve months give two printed lines.
            If LocControle = 7 Then
                LocControle = 1
                locColuna = 12
                supImprimeLinha(locLinha)
                locLinha = Space(132)
            End If
            snpSaldoFornecedor.MoveNext()
        Loop
        ' Rows that end before month 12 are padded with zeros and the partial line is printed.
        ' When all twelve months were written, both lines were already printed inside the loop.
        If locMes <= 12 Then
            locMesSaldo = 13
            Call completaSaldoMesAnterior()
            supImprimeLinha(locLinha)
        End If

        locLinha = Space(132)
        supMontaLinha(locLinha, "Pago     ", 9, "E", 1)
        locMes = 1
        locColuna = 12
        LocControle = 1
        ' Rewinds the same rows to print vlPago in the same layout under the "Pago" label.
        snpSaldoFornecedor.MoveFirst()
        Do While Not snpSaldoFornecedor.EOF
            If glbRelatorioCancelado Then
                Exit Do
            End If
            If snpSaldoFornecedor("dtMesMovimento").Value > locMes Then
                locMesSaldo = snpSaldoFornecedor("dtMesMovimento").Value
                Call completaSaldoMesAnterior()
            End If
            If locColuna > 112 Then
                locColuna -= 20
            End If
            supMontaLinha(locLinha, Format(snpSaldoFornecedor("vlPago").Value, "####,###,###,##0.00"), 19, "D", locColuna)
            locMes += 1
            LocControle += 1
            locColuna += 20
            If LocControle = 7 Then
                LocControle = 1
                locColuna = 12
                supImprimeLinha(locLinha)
                locLinha = Space(132)
            End If
            snpSaldoFornecedor.MoveNext()
        Loop
        If locMes <= 12 Then
            locMesSaldo = 13
            Call completaSaldoMesAnterior()
            supImprimeLinha(locLinha)
        End If
    End Sub

    ''' <summary>
    ''' Checking the box disables the activity code and clears and disables chkTipo and chkSaldo.
    ''' Unchecking re-enables them, but chkTipo stays cleared and disabled while optOpcao(1) is
    ''' selected.
    ''' </summary>
    Private Sub chkCredorSaldo_Click() Handles chkCredorSaldo.Click

        If txtTipoOpcao.Text = "Relação Cadastral" Then
            If chkCredorSaldo.Value = 1 Then
                mskcdAtividade.Enabled = False
                chkTipo.Value = 0
                chkTipo.Enabled = False
                chkSaldo.Value = 0
                chkSaldo.Enabled = False
            Else
                mskcdAtividade.Enabled = True
                If optOpcao(1).Value Then
                    chkTipo.Value = 0
                    chkTipo.Enabled = False
                Else
                    chkTipo.Enabled = True
                End If
                chkSaldo.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Repeats the Click logic when focus leaves the box, so the dependent controls match its final
    ''' value.
    ''' </summary>
    Private Sub chkCredorSaldo_Leave() Handles chkCredorSaldo.Leave

        If txtTipoOpcao.Text = "Relação Cadastral" Then
            If chkCredorSaldo.Value = 1 Then
                mskcdAtividade.Enabled = False
                chkTipo.Value = 0
                chkTipo.Enabled = False
                chkSaldo.Value = 0
                chkSaldo.Enabled = False
            Else
                mskcdAtividade.Enabled = True
                If optOpcao(1).Value Then
                    chkTipo.Value = 0
                    chkTipo.Enabled = False
                Else
                    chkTipo.Enabled = True
                End If
                chkSaldo.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the shared report variables, then sets the report code and both titles, each paired
    ''' with 40. It then opens the configuration dialog modally with annual period selection.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 40
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 40
        Dim oConfiguracao As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        oConfiguracao.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelAnual
        supAbreFormModal(CType(oConfiguracao, SUControlador), "", True)

    End Sub

    ''' <summary>
    ''' Writes "0,00" into successive slots until locMes reaches locMesSaldo, printing and
    ''' restarting the line whenever six slots are full. With locMesSaldo 13 it pads to the end of
    ''' the year.
    ''' </summary>
    Private Sub completaSaldoMesAnterior()

        Do While True
            supMontaLinha(locLinha, "0,00", 19, "D", locColuna)
            locMes += 1
            LocControle += 1
            locColuna += 20
            ' Exit Sub skips the post-loop check, so a line filled at month 12 is printed by the
            ' caller's supImprimeLinha.
            If locMes = 13 Then
                Exit Sub
            End If

            If locMesSaldo <= locMes Then
                Exit Do
            End If

            If LocControle = 7 Then
                LocControle = 1
                locColuna = 12
                supImprimeLinha(locLinha)
                locLinha = Space(132)
            End If
        Loop


        ' Example: after month 5, a row for month 7 puts a zero in slot 6 at column 112 and makes
        ' LocControle 7. This prints that full line, so month 7 starts a fresh line at column 12.
        If locMesSaldo = locMes Then
            If LocControle = 7 Then
                LocControle = 1
                locColuna = 12
                supImprimeLinha(locLinha)
                locLinha = Space(132)
            End If
        End If
    End Sub


    Private Sub Form_Load() Handles MyBase.Load

        Call subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        ' Report code that cmdConfigura_Click passes on.
        loccdRelatorio = 44

        locCidade = glbParametroDTO.nmCidadePrefeitura
        locEstado = glbParametroDTO.sgUFPrefeitura
        ' Joins the movement date's day, the month name from funMesExtenso and the year with " de
        ' ".
        locExercicio = Format(VariaveisGlobais.glbDtMovimento, "dd") & " de " & Trim(funMesExtenso(CType(Month(VariaveisGlobais.glbDtMovimento), Short))) & " de " & Year(VariaveisGlobais.glbDtMovimento)

        Me.Tag = "#LIMPAR#" ' só para disparar o Paint

    End Sub

    ''' <summary>
    ''' Clearing Tag limits supLimpaForm to the first paint after load. KeyPreview lets the form see
    ''' key presses before its controls do.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint

        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

End Class

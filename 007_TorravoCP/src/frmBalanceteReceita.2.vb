' Declares the balance-sheet form's controls and a routine that prints the heading for a
' revenue-deduction block on the report. The heading text is chosen from the shared
' locContaRedutora code, written into the shared locLinha buffer with supMontaLinha, and then
' printed with supImprimeLinha.
Imports SULibrary.modSUPRINT
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmBalanceteReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Every control is declared WithEvents so that handlers elsewhere in the partial class can
    ''' bind to its events with Handles clauses.
    ''' </summary>
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chkNaturezaReceita As SUControls.SUCheckBox
    Public WithEvents chkListarDeducoesSTN As SUControls.SUCheckBox
    Public WithEvents chkListarRestituicao As SUControls.SUCheckBox
    Public WithEvents chkIntra As SUControls.SUCheckBox
    Public WithEvents chkListaCodigoAplicacao As SUControls.SUCheckBox
    Public WithEvents mskcdFonteRecurso As SUControls.SUMask
    Public WithEvents chkListaFonteRecurso As SUControls.SUCheckBox
    Public WithEvents mskcdAplicacao As SUControls.SUMask
    Public WithEvents chkFUNDEFSeparado As SUControls.SUCheckBox
    Public WithEvents txtTipoOpcao As SUControls.SUMask
    Public WithEvents mskdtTrabalho As SUControls.SUMask
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents mskdtMes As SUControls.SUMask
    Public WithEvents mskdtDia As SUControls.SUMask
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents spndtDia As VBLibrary.VB6UpDown
    Public WithEvents lbldtMes As SUControls.SULabel
    Public WithEvents lbldtDia As SUControls.SULabel
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblDescricao As SUControls.SULabel

#Region "Metodos"
    '+++++++++++ Utilizada na Dedutora +++++ 28/08/2008 ++++

    Private Sub ImprimeCabecalhoDedutora()
        ' Codes 592, 593 and any code not listed add no text, yet the line is still printed at the
        ' end.
        Select Case locContaRedutora
            Case 2
                ' The year of glbDtMovimento picks the label. A 2006 movement date prints the
                ' FUNDEF text with 15 as the last argument, and a 2007 date prints the FUNDEB text
                ' with 8.
                If Year(glbDtMovimento) < 2007 Then
                    supMontaLinha(locLinha, "(-) Dedução de Receita para formação do FUNDEF", 46, "E", 15)
                Else
                    supMontaLinha(locLinha, "(-) Dedução de Receita para formação do FUNDEB", 46, "E", 8)
                End If

            ' Each pair of codes shares one label and one layout. Renúncia, Restituição, Desconto,
            ' Compensação and Outras all use 50, "E" and 8.
            Case 582, 583
                supMontaLinha(locLinha, "(-) Dedução da Receita por Renúncia", 50, "E", 8)

            Case 584, 585
                supMontaLinha(locLinha, "(-) Dedução da Receita por Restituição", 50, "E", 8)

            Case 586, 587
                supMontaLinha(locLinha, "(-) Dedução da Receita por Desconto Concedido", 50, "E", 8)

            Case 588, 589
                supMontaLinha(locLinha, "(-) Dedução da Receita por Compensação", 50, "E", 8)

            Case 590, 591
                supMontaLinha(locLinha, "(-) Outras Deduções da Receita", 50, "E", 8)

            Case 594
                supMontaLinha(locLinha, "(-) Dedução por Retificação", 46, "E", 8)

            Case 592
                '...Não tem conta definida

            Case 593
                '...Não tem conta definida
        End Select
        ' This runs for every case, including those that wrote nothing, so it prints whatever
        ' locLinha holds at that point.
        supImprimeLinha(locLinha, "")
    End Sub
#End Region

End Class

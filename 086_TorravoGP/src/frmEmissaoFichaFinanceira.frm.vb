' Form that collects the parameters for a month-by-month report and prints its headers. On load it
' finds the main organization chart and its mask, names two work tables, sets the period to the
' reference month and fills the calculation type list. The selection button opens the employee
' selection screen and copies the chosen date range back into the date fields. Unloading closes
' the calculation type snapshot and drops a work table.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SUControls
Imports SULibrary
Imports GP.DAO

Partial Public Class frmEmissaoFichaFinanceira
    Inherits frmBase

  'VARIAVEIS PARA A ROTINA DE SELECAO


  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

    Try

      Limpa_form()

      supVoltaCampo(sbbButtonBar)

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub cmdSeleciona_Click()

    Try

      ' These flags are set before Show so the selection screen can read them from the shared
      ' dadosSelecaoFuncionario.
      dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
      dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
      dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
      dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

      dadosSelecaoFuncionario.inHabilitaDadosAlterados = True 'Input para exibir ou não o FormLoad
      GPForms.frmSeleciona.Show(dadosSelecaoFuncionario) 'Apresenta a tela de seleção

      ' The dates are read back after Show returns, so they hold whatever the selection screen
      ' left in dadosSelecaoFuncionario.
      mskDtDe.Text = dadosSelecaoFuncionario.dtDe
      mskDtAte.Text = dadosSelecaoFuncionario.dtAte

      supVoltaCampo(sbbButtonBar)

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub Form_Load()

    Dim lngIndex As Short

    Try

      ajustaPropriedadesPadrao(Me)

      Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      LoccdOrganograma = ProcuraOrganogramaPrincipal()
      LocMascara = modComum.ProcuraMascaraLotacao(LoccdOrganograma)

      ' The names come from Timer seconds padded to six digits, e.g. 3600.4 gives WK_TMP003600
      ' and, with the +10 offset, WK_TMP003610, so the two names differ.
      locNomeTabela = "WK_TMP" & Format6(Timer6(), "000000", 0, 0)
      locNomeTabelaWork = "WK_TMP" & Format6(Timer6() + 10, "000000", 0, 0)

      Limpa_form()

      Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      dadosSelecaoFuncionario.inAnalitico = -1

      dadosSelecaoFuncionario.dtDe = Format6(modComum.glbDtRef, "dd/mm/yyyy", 0, 0)
      ' One month is added and one day subtracted, so a reference date on the first of March gives
      ' the 31st of March.
      dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, modComum.glbDtRef)), "dd/mm/yyyy", 0, 0)

      mskDtDe.Text = modComum.glbDtRef
      mskDtAte.Text = DateAdd6("d", -1, DateAdd6("m", 1, modComum.glbDtRef))

      cboTpCalculoCarregarTabela(lstTpCalculo, locTpCalculo, lngIndex, False)

      lstTpCalculo.ListIndex = lngIndex

      dadosSelecaoFuncionario.inOrganogramaQuebra = -1 'Exibe o organograma para quebra

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub Form_Unload(ByRef Cancel As Short)

    ' Errors are ignored so unloading finishes even if the snapshot or table is missing.
    On Error Resume Next

    snpTipoCalculo.Close()

    dadosSelecaoFuncionario.inOrganogramaQuebra = 0

    glbSQL = "Drop Table " & locTabelaWorkDadosCadastrais

    ' The result of the drop is not checked.
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
    End If


  End Sub

  Private Sub ImprimeCabecalhoMes(ByVal Pano As Short, ByVal PQuadro As Short, ByVal parTotal As Short)

    Dim locLinha As String

    locLinha = String6(135, "-")
    supImprimeLinha(locLinha, "")

    If PQuadro = 1 Then
      ' Pano is 1-based, so Pano 1 prints the start year and Pano 2 the next year. PQuadro 1 gives
      ' January–April, 5 gives May–August, and any other value gives September–December.
      locLinha = String6(39, " ") & Format6(DateAdd6("yyyy", Pano - 1, mskDtDe.FormattedText), "yyyy", 0, 0) & " Janeiro" & String6(15, " ") & "Fevereiro" & String6(16, " ") & "Março" & String6(16, " ") & "Abril"
    ElseIf PQuadro = 5 Then
      locLinha = String6(36, " ") & Format6(DateAdd6("yyyy", Pano - 1, mskDtDe.FormattedText), "yyyy", 0, 0) & " Maio   " & String6(15, " ") & "Junho    " & String6(13, " ") & "Julho" & String6(16, " ") & "Agosto"
    Else
      locLinha = String6(34, " ") & Format6(DateAdd6("yyyy", Pano - 1, mskDtDe.FormattedText), "yyyy", 0, 0) & " Setembro" & String6(14, " ") & "Outubro" & String6(15, " ") & "Novembro" & String6(14, " ") & "Dezembro"
    End If

    ' parTotal is a Short, so any nonzero value adds the totals label.
    If parTotal Then
      locLinha = locLinha & String6(10, " ") & "*TOTAIS*"
    End If

    supImprimeLinha(locLinha, "<N>")


  End Sub

End Class

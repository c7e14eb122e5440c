' Marks or unmarks employee Fgts records for one competence month and prints a listing of marked
' records with their Fgts amounts. Form_Load resolves eight verba codes and fills the
' calculation-type combo. Leaving the combo sets locTpCalculo, and the Seleciona dialog fills
' dadosSelecaoFuncionario and the competence date, so both must happen before sbbButtonBar_Grava
' or cmdOK_Click read them. Grava reads qualifying contracts and, inside one transaction, updates,
' inserts or deletes Fgts rows; cmdOK_Click joins FichaFinanceira with marked Fgts rows and prints
' per-competence and per-employee totals. Both build SQL in the shared glbSQL, may read from a
' temporary Work table instead of Funcionario, and drop that table on the way out.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls
Public Class clrControleFgts
    Inherits SUControlador

    ''' <summary>
    ''' Filter and period chosen in the Seleciona dialog; its dtDe, dtAte, organograma, ordering and
    ''' analytic flag drive every query and the report layout in this class.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Used by Grava for the Fgts rows of the current contract and competence. cmdOK_Click declares
    ''' a local with the same name for its report rows, so the report never touches this field.
    ''' </summary>
    Private snpFGTS As DAORecordset
    Private snpWork As DAORecordset

    ''' <summary>
    ''' Competence date matched exactly against DtCompetencia in every Grava statement. Form_Load
    ''' sets it to glbDtRef, and cmdSeleciona_Click replaces it with the first day of dtDe's month;
    ''' it is always written into SQL as mm/dd/yyyy.
    ''' </summary>
    Dim locDtCompetencia As Object
    Dim locnmTabela As String = ""
    Dim LocDsTituloRelatorio As String = ""
    Dim LocDtNumerica As Double
    Dim LocVlMaxRecolher As Double
    ''' <summary>
    ''' Per-competence accumulators for the report. LocVlMensal and locVlDecimo collect the four
    ''' plain Fgts verbas, while LocVlMensalNovo and LocVlDecimoNovo collect the four porcento
    ''' verbas. When a Novo bucket is nonzero it is printed and totalled instead of its plain
    ''' counterpart.
    ''' </summary>
    Dim LocVlMensal, LocVlMensalNovo, LocVlDecimoNovo As Object
    Dim locVlDecimo As Object
    ''' <summary>
    ''' Report totals: LocVlTotalF sums the folha column, LocVlTotalD the décimo column and
    ''' LocVlTotal both. All three are printed on the Total Geral line; LocVlFunc is the
    ''' per-employee total and is reset at each new contract.
    ''' </summary>
    Dim LocVlTotal, LocVlTotalF, LocVlTotalD As Object
    Dim LocVlFunc As Double
    Dim locContador As Short
    ''' <summary>
    ''' Contracts read by Grava's main query. Rows come ordered by matricula and contract, so
    ''' repeats can be skipped by comparing each row with the previous one.
    ''' </summary>
    Dim snpFuncionario As DAORecordset
    Dim locMascara As String = ""
    Dim LocTamanhoMascara As Object
    Dim LocCdMatriculaAnterior As Short
    ''' <summary>
    ''' Previous row's key (matricula here, contract in locSeqAnt), used by both loops to detect a
    ''' new contract. Starting both at 0 makes the first row always count as new, provided no real
    ''' matricula is 0.
    ''' </summary>
    Dim locMatriculaAnt As Double
    Dim locSeqAnt, locNivelCabecalho As Short
    ''' <summary>
    ''' Calculation-type code, set only by TesteTpCalculo from the combo text. Until the combo has
    ''' been left once, it holds 0 and the type filters in both queries use that.
    ''' </summary>
    Dim locTpCalculo As Short
    ''' <summary>
    ''' Either "Funcionario" or the name of a temporary work table. Grava declares a local with the
    ''' same name, so only cmdOK_Click uses this field.
    ''' </summary>
    Dim locTabelaWork As Object
    ''' <summary>
    ''' These eight verba codes are resolved once in Form_Load. They restrict FichaFinanceira to
    ''' Fgts verbas in both queries and decide which report column a value goes to. If Val cannot
    ''' read the text returned for a code, that code is 0.
    ''' </summary>
    Dim LocCdVerbaFgtsEfetFolha As Short
    Dim LocCdVerbaFgtsEfet13Slr As Short
    Dim LocCdVerbaFgtsTempFolha As Short
    Dim LocCdVerbaFgtsTemp13Slr As Short
    Dim LocCdVerbaFgtsEfetFolha8porcento As Short
    Dim LocCdVerbaFgtsEfet13Slr8porcento As Short
    Dim LocCdVerbaFgtsTempFolha2porcento As Short
    Dim LocCdVerbaFgtsTemp13Slr2porcento As Short
    Dim loccancela As Short
    ''' <summary>
    ''' Competence of the previous report row. When it changes within the same contract, one detail
    ''' line is closed and another opened.
    ''' </summary>
    Dim locDtAnt As Object
    ''' <summary>
    ''' The 135-character print line, assembled piece by piece with supMontaLinha and printed by
    ''' supImprimeLinha. Cabecalho also resets it.
    ''' </summary>
    Dim locLinha As String = ""

    Public WithEvents mskDtRecolhimento As SUControls.ISUMask
    Public WithEvents cboTipoCalculo As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdcancelaImprime As SUControls.ISUCommandButton
    Public WithEvents MskDtAte As SUControls.ISUMask
    Public WithEvents MskDtDe As SUControls.ISUMask
    Public WithEvents mskDtRecAteImprime As SUControls.ISUMask
    Public WithEvents mskDtRecDeImprime As SUControls.ISUMask
    Public WithEvents OptInMarca As SUControls.ISUOptionButton
    Public WithEvents OptInDesmarca As SUControls.ISUOptionButton
    Public WithEvents panImpressao As SUControls.ISUPictureBox
    Public WithEvents PanControle As SUControls.ISUPictureBox
    Public WithEvents mskDtCompDeImprime As SUControls.ISUMask
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents cmdOK As SUControls.ISUCommandButton
    Public WithEvents mskDtCompAteImprime As SUControls.ISUMask

    ''' <summary>
    ''' Hands the owning form to SUControlador; the Form property used throughout this class comes
    ''' from that base.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Called when the mark option is chosen. It clears and enables the recolhimento date, so
    ''' MskDtRecolhimento_Enter can fill it with today's date on the next entry.
    ''' </summary>
    Private Sub AtivaBotoes()
        mskDtRecolhimento.Clear()
        mskDtRecolhimento.Enabled = True

    End Sub

    ''' <summary>
    ''' Prints the column headings only when glbSaltouPagina is True. cmdOK_Click calls it right
    ''' after supInicializaRelatorio and again whenever that flag is set during the loop. The
    ''' spacing in the heading text lines the titles up with the positions used in cmdOK_Click: name
    ''' at 1, identification block from 32, then values at 94, 108 and 122.
    ''' </summary>
    Private Sub Cabecalho()
        If glbSaltouPagina Then
            Dim LongoEh As Double

            Dim C4 As String = "Nome" & Space(27) & "Matricula" & Space(3) & "Admissão" & Space(6) & "Rescisão" & Space(4) & "Dt.Compet." & Space(2) & "Dt.Recolh." & Space(2) & "  Valor Folha" & Space(2) & "Valor Décimo" & Space(10) & "Total"
            supImprimeLinha(C4, "")

            locLinha = Space(135)
            C4 = ""
            supImprimeLinha(C4, "")
        End If
    End Sub

    ''' <summary>
    ''' Fills the combo with the descriptions of TipoCalculo codes 5, 6, 9 and 10, in ascending code
    ''' order. Only descriptions are stored, so TesteTpCalculo later maps the chosen text back to a
    ''' code. If the query fails, the combo stays empty.
    ''' </summary>
    Private Sub carregaTpCalculo()

        Dim snp As DAORecordset

        glbSQL = "select * from TipoCalculo "
        glbSQL = glbSQL & " where cdTipoCalculo = 9  or cdTipoCalculo = 10"
        glbSQL = glbSQL & " or cdTipoCalculo = 5 or cdTipoCalculo = 6 "
        glbSQL = glbSQL & " order by cdtipoCalculo ASC"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, snp) Then Exit Sub

        While Not snp.EOF
            cboTipoCalculo.AddItem(CStr(snp("dsTipoCalculo").Value), -1)
            snp.MoveNext()
        End While
        snp.Close()
        ' Example: when all four codes exist the list reads 5, 6, 9, 10, so index 2 selects code
        ' 9, the same code TesteTpCalculo falls back to.
        If cboTipoCalculo.ListIndex = -1 Then cboTipoCalculo.ListIndex = 2

    End Sub

    ''' <summary>
    ''' F2 opens the combo's drop-down list by sending F4.
    ''' </summary>
    Public Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        On Error GoTo TrataErro

        If KeyCode = System.Windows.Forms.Keys.F2 Then
            SendKeys("{F4}", False)
        End If

        Exit Sub


TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' supValidaCampo runs first. Only when it passes is locTpCalculo refreshed, which makes this
    ''' Leave event the only path that sets the calculation type for Grava and the report.
    ''' </summary>
    Public Sub cboTipoCalculo_Leave()

        On Error GoTo TrataErro

        Dim EncontrouItem As Object

        If supValidaCampo(cboTipoCalculo) = False Then Exit Sub

        TesteTpCalculo()

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Routes button-bar events that have no dedicated handler. Only "Seleciona" is acted on; any
    ''' other event name falls through and does nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        On Error GoTo TrataErro

        Select Case parEvento
            Case "Seleciona"
                cmdSeleciona_Click()

        End Select

        Exit Sub

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Public Sub cmdCancelaImprime_Click()

        On Error GoTo TrataErro

        supLimpaForm(Form)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' On the desktop the calendar popup is placed at the mask's position, then shown modally, and
    ''' the chosen glbdtCalendario is written as dd/mm/yyyy. The TAB moves focus on, which fires the
    ''' mask's Leave validation. The four handlers below repeat this flow for their own masks.
    ''' </summary>
    Public Sub MskDtAte_ButtonClick()

        On Error GoTo TrataErro

        If supAmbienteDesktop Then
            glbTopCalendario = CObj(Form).Top + CObj(MskDtAte).Top
            glbLeftCalendario = CObj(Form).Left + CObj(MskDtAte).Left
        End If

        CType(GPForms.frmCalendario, frmBase).Show(vbModal)
        MskDtAte.Text = Format6(glbdtCalendario, "dd/mm/yyyy")

        SendKeys("{TAB}", False)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Same calendar flow, for the De date of the Grava filter.
    ''' </summary>
    Public Sub MskDtDe_ButtonClick()

        On Error GoTo TrataErro

        If supAmbienteDesktop Then
            glbTopCalendario = CObj(Form).Top + CObj(MskDtDe).Top
            glbLeftCalendario = CObj(Form).Left + CObj(MskDtDe).Left
        End If

        CType(GPForms.frmCalendario, frmBase).Show(vbModal)
        MskDtDe.Text = Format6(glbdtCalendario, "dd/mm/yyyy")

        SendKeys("{TAB}", False)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Same calendar flow, for the upper recolhimento date of the report.
    ''' </summary>
    Public Sub mskDtRecAteImprime_ButtonClick()

        On Error GoTo TrataErro

        If supAmbienteDesktop Then
            glbTopCalendario = CObj(Form).Top + CObj(mskDtRecAteImprime).Top
            glbLeftCalendario = CObj(Form).Left + CObj(mskDtRecAteImprime).Left
        End If

        CType(GPForms.frmCalendario, frmBase).Show(vbModal)
        mskDtRecAteImprime.Text = Format6(glbdtCalendario, "dd/mm/yyyy")

        SendKeys("{TAB}", False)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Same calendar flow, for the lower recolhimento date of the report.
    ''' </summary>
    Public Sub mskDtRecDeImprime_ButtonClick()

        On Error GoTo TrataErro

        If supAmbienteDesktop Then
            glbTopCalendario = CObj(Form).Top + CObj(mskDtRecDeImprime).Top
            glbLeftCalendario = CObj(Form).Left + CObj(mskDtRecDeImprime).Left
        End If

        CType(GPForms.frmCalendario, frmBase).Show(vbModal)
        mskDtRecDeImprime.Text = Format6(glbdtCalendario, "dd/mm/yyyy")

        SendKeys("{TAB}", False)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Same calendar flow, for the recolhimento date written by Grava.
    ''' </summary>
    Public Sub mskDtRecolhimento_ButtonClick()

        On Error GoTo TrataErro

        If supAmbienteDesktop Then
            glbTopCalendario = CObj(Form).Top + CObj(mskDtRecolhimento).Top
            glbLeftCalendario = CObj(Form).Left + CObj(mskDtRecolhimento).Left
        End If

        CType(GPForms.frmCalendario, frmBase).Show(vbModal)
        mskDtRecolhimento.Text = Format6(glbdtCalendario, "dd/mm/yyyy")

        SendKeys("{TAB}", False)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Marks, creates or deletes Fgts rows for locDtCompetencia for every selected contract. It
    ''' validates the filter, builds the contract list, then walks it inside one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        On Error GoTo TrataErro

        Dim locAbreFolha, LocAbreFerias, LocAbre13 As Short
        Dim locVerba As Short
        Dim locNovoValor As Double
        Dim locTabelaWork As Object
        Dim locNulo As Object

        locTabelaWork = Nothing

        ' The De and Ate fields filter on the existing DtRecolhimento and must be both filled or
        ' both empty. An invalid date, or only one of the pair filled, returns focus to the field
        ' and aborts before any database work.
        If MskDtDe.Text <> "" Then
            If IsDate6((MskDtDe.FormattedText)) = False Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(MskDtDe)
                Exit Sub
            End If
        Else
            If MskDtAte.Text <> "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(MskDtDe)
                Exit Sub
            End If
        End If

        If MskDtAte.Text <> "" Then
            If IsDate6((MskDtAte.FormattedText)) = False Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(MskDtAte)
                Exit Sub
            End If
        Else
            If MskDtDe.Text <> "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(MskDtAte)
                Exit Sub
            End If
        End If

        ' In mark mode the recolhimento date must be valid because it is written to every updated
        ' or inserted row.
        If OptInMarca.Value = True Then
            If IsDate6((mskDtRecolhimento.FormattedText)) = False Then
                supSMsgBox("Data de Recolhimento inválida.", vbExclamation)
                supVoltaCampo(mskDtRecolhimento)
                Exit Sub
            End If
        End If

        If OptInMarca.Value = False And OptInDesmarca.Value = False Then
            supSMsgBox("Opção de marca/desmarca deve ser selecionada!", vbExclamation)
            supVoltaCampo(OptInMarca)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        loccancela = 0

        ' Grava, Seleciona and Imprime are disabled for the run; sbbButtonBar_Limpa is what
        ' re-enables them.
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
        sbbButtonBar.Buttons.Item("Imprime").Enabled = False

        'Demonstrar mensagem descritiva enquanto a seleção de funcionários não está carregada.
        InstanciaProgressoCria("", 1, True, "Aguarde... Selecionando Funcionários.", " ", " ", " ", False)

        ' An organograma of 0 means none was chosen in Seleciona, so the main organograma is used.
        ' Every query below filters Lotacao by this value.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the deeper of the totalization and page-break levels; for example,
        ' totalization 2 and page break 3 give 3. LocTamanhoMascara becomes the length of the
        ' lotação code built to that level, or stays 0 when the level is 0.
        locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        If dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If
        locTabelaWork = "Funcionario"

        ' A temporary work table is built when dtAte's month differs from glbDtRef's, or when
        ' cedência or função selection is on. Its name is Work plus Timer's seconds as six digits,
        ' so Timer 45296 gives Work045296. The table is substituted into the SQL below and dropped
        ' at Continua.
        If CStr(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")) <> CStr(Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If


        ' Mark query: returns contracts with FichaFinanceira entries at locDtCompetencia on the
        ' eight Fgts verbas, for vínculos with CdCategoriaTrabalhador above 0 and tpFGTS other
        ' than 'N'. DISTINCT still yields several rows per contract when tpCalculo or VlMensal
        ' differ, and the loop collapses them.
        If OptInMarca.Value = True Then
            glbSQL = "SELECT DISTINCT Funcionario.CdMatricula, Funcionario.SqContrato, FichaFinanceira.TpCalculo, "
            glbSQL = glbSQL & "Funcionario.CdLocal, Funcionario.cdFilial, Lotacao.cdLotacao, Funcionario.SqContrato, FichaFinanceira.VlMensal, "
            glbSQL = glbSQL & "Funcionario.CdVinculoEmpregaticio, VinculoEmpregaticio.cdVinculoEmpregaticio,  Funcionario.dtRescisao "
            glbSQL = glbSQL & " FROM Funcionario, FichaFinanceira, Lotacao, VinculoEmpregaticio"
            glbSQL = glbSQL & " WHERE FichaFinanceira.cdMatricula = Funcionario.CdMatricula"
            glbSQL = glbSQL & " AND   FichaFinanceira.sqContrato = Funcionario.SqContrato"
            glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
            glbSQL = glbSQL & " AND   Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio"
            glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL & " AND   FichaFinanceira.DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " AND   VinculoEmpregaticio.CdCategoriaTrabalhador > " & 0
            glbSQL = glbSQL & " AND   VinculoEmpregaticio.tpFGTS <> 'N'"

            ' Code 10 and any other code match only themselves, while 9 also accepts tpCalculo 1.
            ' Rows are ordered by tpCalculo within a contract, so for code 9 a contract with both
            ' 1 and 9 rows is handled using its tpCalculo 1 row, and the later row is skipped.
            If locTpCalculo = 10 Then
                glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = 10)"
            Else
                If locTpCalculo = 9 Then
                    glbSQL = glbSQL & " AND ((FichaFinanceira.tpCalculo = 9) or (FichaFinanceira.tpCalculo = 1)) "
                Else
                    glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = " & locTpCalculo & ") "
                End If
            End If

            glbSQL = glbSQL & " AND   (FichaFinanceira.CdVerba = " & LocCdVerbaFgtsTempFolha
            glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsTemp13Slr
            glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsEfetFolha
            glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsEfet13Slr
            glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsTempFolha2porcento
            glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsTemp13Slr2porcento
            glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsEfetFolha8porcento
            glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsEfet13Slr8porcento & ")"

            ' funSQLSelecao appends the conditions from dadosSelecaoFuncionario. When a work table
            ' is in use, subTabWorkFuncionarioSubstituicao rewrites the statement to read from it
            ' instead of Funcionario.
            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            glbSQL = glbSQL & " ORDER BY Funcionario.CdMatricula, Funcionario.SqContrato, FichaFinanceira.tpCalculo"

            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If
        Else
            ' Unmark query: there is no FichaFinanceira join, so every contract in the organograma
            ' that passes the selection is visited, whether or not it has Fgts values this month.
            ' It also returns no tpCalculo column, and the unmark branches below never read one.
            glbSQL = "SELECT DISTINCT Funcionario.CdMatricula, Funcionario.SqContrato, "
            glbSQL = glbSQL & "Funcionario.CdLocal, Funcionario.cdFilial, Lotacao.cdLotacao, Funcionario.SqContrato, "
            glbSQL = glbSQL & "Funcionario.CdVinculoEmpregaticio, VinculoEmpregaticio.cdVinculoEmpregaticio,  Funcionario.dtRescisao "
            glbSQL = glbSQL & " FROM Funcionario, Lotacao, VinculoEmpregaticio"
            glbSQL = glbSQL & " WHERE   Funcionario.CdLocal = Lotacao.cdLocal"
            glbSQL = glbSQL & " AND   Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio"
            glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL & " AND   VinculoEmpregaticio.CdCategoriaTrabalhador > " & 0

            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            glbSQL = glbSQL & " ORDER BY Funcionario.CdMatricula, Funcionario.SqContrato"

            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If
        End If
        'Permitir o Acesso ao Arquivo FGTS para a empresa teste.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma, snpFuncionario) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' With no rows, the message names the competence as mm/yyyy, and the cleanup at Continua
        ' still runs.
        If snpFuncionario.EOF Then
            If OptInMarca.Value = True Then
                supSMsgBox("Não há movimento a marcar para competência: " & Format6(locDtCompetencia, "mm/yyyy") & ".", vbExclamation)
            Else
                supSMsgBox("Não há movimento a desmarcar para competência: " & Format6(locDtCompetencia, "mm/yyyy") & ".", vbExclamation)
            End If
            GoTo Continua
        End If

        Dim locTotal As Double = 0

        locTotal = 100 / snpFuncionario.RecordCount

        ' This local counter shadows the field of the same name, and it is the one that feeds the
        ' progress display.
        Dim locContador As Short = 0

        locMatriculaAnt = 0
        locSeqAnt = 0

        ' A cancel requested while the contract query ran is honoured before any write. Answering
        ' No carries on.
        If glbInstanciaProgresso.Cancelado = True Then
            If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                GoTo Continua
            End If
        End If

        LocVlMaxRecolher = 0
        '***************************************************************************************
        ' Dados não serão alterados - chamada de tela com mdi form - sem botões inclui/exclui *
        '***************************************************************************************
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub

        ' Every update, insert and delete in the loop shares this transaction. A failed statement
        ' rolls everything back and jumps to Continua; supCommitTrans is reached only after the
        ' last row.
        supBeginTrans()

        Do While Not snpFuncionario.EOF

            If glbInstanciaProgresso.Cancelado = True Then
                If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                    GoTo Continua
                End If
            End If

            ' Consecutive rows with the same matricula and contract are skipped, which relies on
            ' the ORDER BY. Skipped rows still advance the progress count.
            If snpFuncionario("cdMatricula").Value = locMatriculaAnt And snpFuncionario("sqContrato").Value = locSeqAnt Then
                GoTo ProximoReg
            End If

            locMatriculaAnt = snpFuncionario("cdMatricula").Value
            locSeqAnt = snpFuncionario("sqContrato").Value

            ' Looks up the existing Fgts rows for the contract and competence. In mark mode the
            ' lookup is narrowed to the row's tpCalculo.
            glbSQL = " SELECT * FROM Fgts"
            glbSQL = glbSQL & " WHERE Fgts.cdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " AND   Fgts.sqContrato = " & snpFuncionario("sqContrato").Value

            If OptInMarca.Value = True Then
                glbSQL = glbSQL & " AND   Fgts.TpCalculo = " & snpFuncionario("tpCalculo").Value
            End If



            glbSQL = glbSQL & " AND   Fgts.DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma, snpFGTS) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Mark with an existing row updates it, mark without a row inserts one at DB8, unmark
            ' with a row deletes at DB7, and unmark without a row does nothing. Every path except
            ' a failed statement ends at DB9, which closes snpFGTS.
            If OptInMarca.Value = True Then

                If snpFGTS.EOF = False Then

                    ' When De holds a date, Ate was also validated above. Rows whose current
                    ' DtRecolhimento lies outside De–Ate are left untouched, and rows inside the
                    ' range get InMarcaFGTS 'S' and the new date.
                    If IsDate6(MskDtDe.FormattedText) = True Then
                        If (CDate6((MskDtDe.FormattedText)) <= CDate6((snpFGTS("DtRecolhimento").Value))) And (CDate6((MskDtAte.FormattedText)) >= CDate6((snpFGTS("DtRecolhimento").Value))) Then

                            glbSQL = "UPDATE FGTS SET "
                            glbSQL = glbSQL & "InMarcaFGTS = 'S', "
                            ' Uses the mask's date when it is valid, otherwise today's date,
                            ' written as a #mm/dd/yyyy# literal.
                            glbSQL = glbSQL & "DtRecolhimento = " & (If(IsDate6((mskDtRecolhimento.FormattedText)), "#" & Format6((mskDtRecolhimento.FormattedText), "mm/dd/yyyy") & "#", "#" & Format6(Now, "mm/dd/yyyy") & "#"))
                            glbSQL = glbSQL & "WHERE "
                            glbSQL = glbSQL & "CdMatricula = " & snpFuncionario("cdMatricula").Value & " AND "
                            glbSQL = glbSQL & "SqContrato = " & snpFuncionario("sqContrato").Value & " AND "
                            glbSQL = glbSQL & "DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "# and "
                            glbSQL = glbSQL & "TpCalculo = " & snpFuncionario("tpCalculo").Value

                            ' supCreateRecordset is used here to run the UPDATE. A False return
                            ' rolls back the whole run.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eDynaset, glbPlataforma) Then
                                supRollback()
                                GoTo Continua
                            End If
                            GoTo DB9
                        Else
                            GoTo DB9
                        End If
                    Else
                        ' With no date range filled, the existing row is marked whatever its
                        ' current DtRecolhimento.
                        glbSQL = "UPDATE FGTS SET "
                        glbSQL = glbSQL & "InMarcaFGTS = 'S', "
                        glbSQL = glbSQL & "DtRecolhimento = " & (If(IsDate6((mskDtRecolhimento.FormattedText)), "#" & Format6((mskDtRecolhimento.FormattedText), "mm/dd/yyyy") & "#", "#" & Format6(Now, "mm/dd/yyyy") & "#"))
                        glbSQL = glbSQL & "WHERE "
                        glbSQL = glbSQL & "CdMatricula = " & snpFuncionario("cdMatricula").Value & " AND "
                        glbSQL = glbSQL & "SqContrato = " & snpFuncionario("sqContrato").Value & " AND "
                        glbSQL = glbSQL & "DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "# and "
                        glbSQL = glbSQL & "TpCalculo = " & snpFuncionario("tpCalculo").Value

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eDynaset, glbPlataforma) Then
                            supRollback()
                            GoTo Continua
                        End If
                        GoTo DB9
                    End If
                Else
                    GoTo DB8
                End If
            Else
                If snpFGTS.EOF = False Then
                    GoTo DB7
                End If
                GoTo DB9
            End If
DB7:

            ' DB7 removes every Fgts row of the contract for the competence, whatever its
            ' tpCalculo.
            glbSQL = "DELETE FROM FGTS "
            glbSQL = glbSQL & "WHERE "
            glbSQL = glbSQL & "CdMatricula = " & snpFuncionario("cdMatricula").Value & " AND "
            glbSQL = glbSQL & "SqContrato = " & snpFuncionario("sqContrato").Value & " AND "
            glbSQL = glbSQL & "DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eDynaset, glbPlataforma) Then
                supRollback()
                GoTo Continua
            End If
            GoTo DB9

DB8:

            ' DB8 creates the row already marked 'S', with the tpCalculo taken from the contract
            ' row.
            glbSQL = "INSERT INTO FGTS ("

            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "SqContrato, "
            glbSQL = glbSQL & "DtCompetencia, "
            glbSQL = glbSQL & "TpCalculo, "
            glbSQL = glbSQL & "InMarcaFGTS, "
            glbSQL = glbSQL & "DtRecolhimento) VALUES ("

            glbSQL = glbSQL & snpFuncionario("cdMatricula").Value & ", "
            glbSQL = glbSQL & snpFuncionario("sqContrato").Value & ", "
            glbSQL = glbSQL & "#" & Format6(locDtCompetencia, "mm/dd/yyyy") & "#, "
            glbSQL = glbSQL & snpFuncionario("tpCalculo").Value & ", "
            glbSQL = glbSQL & "'S', "
            glbSQL = glbSQL & (If(IsDate6((mskDtRecolhimento.FormattedText)), "#" & Format6((mskDtRecolhimento.FormattedText), "mm/dd/yyyy") & "#", "#" & Format6(Now, "mm/dd/yyyy") & "#") & ")")

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eDynaset, glbPlataforma) Then
                supRollback()
                GoTo Continua
            End If

DB9:

            snpFGTS.Close()

ProximoReg:

            ' Progress shows the position against RecordCount, so skipped duplicate rows count
            ' too.
            locContador = locContador + 1
            InstanciaProgressoAtualiza("Gerando", locContador, " de ", CStr(snpFuncionario.RecordCount), 0)


            ' Lets the progress window repaint and its cancel request register between rows.
            DoEvents6()

            snpFuncionario.MoveNext()

        Loop

        supCommitTrans()

' Reached on normal end, on an empty selection, on cancel and after a rollback. From here the work
' table is dropped, the progress window closed, the form cleared and the pointer restored.
Continua:


        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        InstanciaProgressoDestroi()
        supLimpaForm(Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

        Select Case supVerificaErro(Err)
            Case TratamentoErro.Retomar
                Resume
            Case TratamentoErro.Cancelar
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Case Else
                Exit Sub
        End Select

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Shows the print panel in place of the control panel and presets the selection flags. With
    ''' these flags Seleciona offers terminated employees, the date range and the other screens,
    ''' matching the print branch of cmdSeleciona_Click.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        On Error GoTo TrataErro

        If supAmbienteDesktop Then
            CObj(panImpressao).Top = 800
            CObj(panImpressao).Left = 1400
        End If
        panImpressao.Visible = True
        PanControle.Visible = False
        sbbButtonBar.Buttons.Item("Imprime").Enabled = False
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        supVoltaCampo(mskDtCompDeImprime)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Returns to the control panel with every button enabled and the mark option selected. The
    ''' competence field is disabled and shows dtDe's month, so the competence can only change
    ''' through Seleciona.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo TrataErro
        panImpressao.Visible = False
        PanControle.Visible = True
        sbbButtonBar.Buttons.Item("Grava").Enabled = True
        sbbButtonBar.Buttons.Item("Imprime").Enabled = True
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

        LimpaFormNovo(Form)

        OptInMarca.Value = True

        If cboTipoCalculo.ListIndex = -1 Then cboTipoCalculo.ListIndex = 0

        mskdtCompetencia.Enabled = False

        mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
        supVoltaCampo(cboTipoCalculo)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Prints the listing of marked Fgts records. It groups rows by contract and competence,
    ''' putting each verba value into a folha or décimo column, and totals per employee and overall.
    ''' </summary>
    Public Sub cmdOK_Click()


        On Error GoTo TrataErro

        Dim locCdVerba As Short
        Dim locCdTipoValor As Short
        Dim locAbreFolha, LocAbre13 As Short
        Dim LocAbreFerias As Short
        Dim locAbreCalFeria, locAbre13Resc As Short
        Dim locVerba As Short
        Dim snpFGTS As DAORecordset = Nothing

        ' Returns at once unless cmdOK holds focus, so the handler does nothing when it is raised
        ' while another control is active.
        If Form.ActiveControl6 IsNot cmdOK Then
            Exit Sub
        End If

        ' The competence and recolhimento ranges each accept blank fields. When both ends of a
        ' range are filled, an Ate earlier than its De is rejected.
        If mskDtCompDeImprime.Text <> "" Then
            If IsDate6((mskDtCompDeImprime.FormattedText)) = False Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskDtCompDeImprime)
                Exit Sub
            End If
        End If

        If mskDtCompAteImprime.Text <> "" Then
            If IsDate6((mskDtCompAteImprime.FormattedText)) = False Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskDtCompAteImprime)
                Exit Sub
            End If
        End If

        If mskDtCompDeImprime.Text <> "" And mskDtCompAteImprime.Text <> "" Then
            If CDate6((mskDtCompAteImprime.FormattedText)) < CDate6((mskDtCompDeImprime.FormattedText)) Then
                supSMsgBox("Data DE maior que data ATÉ!", vbExclamation)
                supVoltaCampo(mskDtCompDeImprime)
                Exit Sub
            End If
        End If

        If mskDtRecDeImprime.Text <> "" Then
            If IsDate6((mskDtRecDeImprime.FormattedText)) = False Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(mskDtRecDeImprime)
                Exit Sub
            End If
        End If

        If mskDtRecAteImprime.Text <> "" Then
            If IsDate6((mskDtRecAteImprime.FormattedText)) = False Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(mskDtRecAteImprime)
                Exit Sub
            End If
        End If

        If mskDtRecDeImprime.Text <> "" And mskDtRecAteImprime.Text <> "" Then
            If CDate6((mskDtRecAteImprime.FormattedText)) < CDate6((mskDtRecDeImprime.FormattedText)) Then
                supSMsgBox("Data DE maior que data ATÉ!", vbExclamation)
                supVoltaCampo(mskDtRecDeImprime)
                Exit Sub
            End If
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        If dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If

        LocDsTituloRelatorio = "Relação Funcionários com Fgts Recolhido"

        locTabelaWork = "Funcionario"

        ' Same work-table rule as in Grava.
        If CStr(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")) <> CStr(Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & Format6(Timer6(), "000000")
            Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If


        ' Report query: one row per verba per Fgts record. FichaFinanceira is joined to Fgts on
        ' matricula, contract, competence and tpCalculo, so only values that have an Fgts row
        ' appear.
        glbSQL = "SELECT  Funcionario.CdMatricula, Funcionario.SqContrato,Pessoa.Nmfuncionario, FichaFinanceira.dtCompetencia,"
        glbSQL = glbSQL & "FichaFinanceira.TpCalculo, FichaFinanceira.CdVerba, FichaFinanceira.VlMensal, "
        glbSQL = glbSQL & "Fgts.DtRecolhimento, Funcionario.dtRescisao, Funcionario.dtAdmissao, "
        glbSQL = glbSQL & "Funcionario.CdLocal, Funcionario.cdFilial, Lotacao.cdLotacao "
        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Lotacao, FichaFinanceira, Fgts"
        glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND   FichaFinanceira.cdMatricula = Funcionario.CdMatricula"
        glbSQL = glbSQL & " AND   FichaFinanceira.sqContrato = Funcionario.SqContrato"
        glbSQL = glbSQL & " AND   FichaFinanceira.cdMatricula = Fgts.cdMatricula"
        glbSQL = glbSQL & " AND   FichaFinanceira.sqContrato = Fgts.sqContrato"
        glbSQL = glbSQL & " AND   FichaFinanceira.dtCompetencia = Fgts.dtCompetencia"
        glbSQL = glbSQL & " AND   FichaFinanceira.tpCalculo = Fgts.tpCalculo"


        ' Unlike Grava, code 10 goes through the generic branch here; code 9 again also accepts
        ' tpCalculo 1.
        If locTpCalculo = 9 Then
            glbSQL = glbSQL & " AND ((FichaFinanceira.tpCalculo = 9) or (FichaFinanceira.tpCalculo = 1)) "
        Else
            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = " & locTpCalculo & ") "
        End If

        glbSQL = glbSQL & " AND   (FichaFinanceira.CdVerba = " & LocCdVerbaFgtsTempFolha
        glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsTemp13Slr
        glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsEfetFolha
        glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsEfet13Slr
        glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsTempFolha2porcento
        glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsTemp13Slr2porcento
        glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsEfetFolha8porcento
        glbSQL = glbSQL & " OR FichaFinanceira.CdVerba = " & LocCdVerbaFgtsEfet13Slr8porcento & ")"

        '***********************************************************************************************************
        '* Ini - Manutenção 68538 - Relação de Fgts Recolhimento                                                   *
        If mskDtCompDeImprime.Text <> "" And mskDtCompAteImprime.Text <> "" Then
            ' Both print fields filled gives their range. Otherwise the whole dtDe–dtAte period
            ' from Seleciona applies, so a single filled field is ignored.
            glbSQL = glbSQL & " AND   Fgts.dtCompetencia Between #" & Format6(CDate6(mskDtCompDeImprime.FormattedText), "mm/dd/yyyy") & "# And #" & Format6(CDate6(mskDtCompAteImprime.FormattedText), "mm/dd/yyyy") & "#"
        Else
            glbSQL = glbSQL & " AND   Fgts.dtCompetencia Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# And #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"

        End If
        '* Fim - Manutenção 68538                                                                         *
        '***********************************************************************************************************

        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        ' Only rows marked 'S' are listed.
        glbSQL = glbSQL & " AND   (Fgts.inMarcaFgts = """ & "S" & """)"

        ' Both recolhimento fields filled gives a between filter, only De gives exactly that date,
        ' and only Ate gives on or before that date. With neither filled, recolhimento is not
        ' filtered.
        If mskDtRecDeImprime.Text <> "" And mskDtRecAteImprime.Text <> "" Then
            glbSQL = glbSQL & " AND   Fgts.dtRecolhimento Between #" & Format6(CDate6(mskDtRecDeImprime.FormattedText), "mm/dd/yyyy") & "# And #" & Format6(CDate6(mskDtRecAteImprime.FormattedText), "mm/dd/yyyy") & "#"
        Else
            If mskDtRecDeImprime.Text <> "" Then
                glbSQL = glbSQL & " AND   Fgts.dtRecolhimento = #" & Format6(CDate6(mskDtRecDeImprime.FormattedText), "mm/dd/yyyy") & "#"
            Else
                If mskDtRecAteImprime.Text <> "" Then
                    glbSQL = glbSQL & " AND   Fgts.dtRecolhimento <= #" & Format6(CDate6(mskDtRecAteImprime.FormattedText), "mm/dd/yyyy") & "#"
                End If
            End If
        End If

        glbSQL = glbSQL & " ORDER BY "
        ' Order "A" sorts by name first. Either way the rows of one contract stay together, sorted
        ' by competence, tpCalculo and verba, and the grouping loop depends on that.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato, FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo,  "
        Else
            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo, "
        End If
        glbSQL = glbSQL & " FichaFinanceira.CdVerba "


        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma, snpFGTS) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' With no rows, control goes to Sai, which still drops the work table.
        If snpFGTS.EOF = True Then
            supSMsgBox("Não há dados a processar.", vbExclamation)
            GoTo Sai
        End If

        ' Zeroed keys make the first report row open a new employee line without closing a
        ' previous one.
        locMatriculaAnt = 0
        locSeqAnt = 0
        locDtAnt = 0

        Dim LongoEh As Short

        LongoEh = 40 - Len6(glbNomeEmpresa)

        ' supInicializaRelatorio gets 151 and a title made of the company name, a fixed caption
        ' and the reference month. When it returns False nothing is printed, and control falls
        ' through to Sai.
        If supInicializaRelatorio(151, "<@" & glbNomeEmpresa & "@><@" & "Relação de Funcionário com FGTS recolhido " & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy") & "@>", Nothing) Then
            LocVlMensal = 0
            LocVlMensalNovo = 0
            locVlDecimo = 0
            LocVlDecimoNovo = 0
            LocVlTotal = 0
            LocVlTotalF = 0
            LocVlTotalD = 0
            LocVlFunc = 0
            locContador = 0
            Call Cabecalho()
            If Not glbRelatorioCancelado Then

                locLinha = Space(135)

                ' Each row falls into one of three cases. Same contract and competence: its value
                ' is added to a bucket. Same contract with a new competence: the previous
                ' competence is flushed. New contract: the previous employee line is closed and a
                ' new one started.
                Do While snpFGTS.EOF = False
                    If snpFGTS("cdMatricula").Value = locMatriculaAnt And snpFGTS("sqContrato").Value = locSeqAnt Then
                        If CDate6(locDtAnt) = CDate6((snpFGTS("DtCompetencia").Value)) Then
                            ' EfetFolha and TempFolha go to LocVlMensal, and Efet13Slr and
                            ' Temp13Slr go to locVlDecimo. EfetFolha8porcento and
                            ' TempFolha2porcento go to LocVlMensalNovo, and any other code goes to
                            ' LocVlDecimoNovo. For example, folha 80.00 and folha 8porcento 96.00
                            ' in one competence print 96.00 in the folha column.
                            If snpFGTS("cdverba").Value = LocCdVerbaFgtsEfetFolha Or snpFGTS("cdverba").Value = LocCdVerbaFgtsEfet13Slr Or snpFGTS("cdverba").Value = LocCdVerbaFgtsTempFolha Or snpFGTS("cdverba").Value = LocCdVerbaFgtsTemp13Slr Then
                                If snpFGTS("cdverba").Value = LocCdVerbaFgtsEfetFolha Or snpFGTS("cdverba").Value = LocCdVerbaFgtsTempFolha Then
                                    LocVlMensal = LocVlMensal + snpFGTS("VlMensal").Value
                                Else
                                    locVlDecimo = locVlDecimo + snpFGTS("VlMensal").Value
                                End If
                            Else
                                If snpFGTS("cdverba").Value = LocCdVerbaFgtsEfetFolha8porcento Or snpFGTS("cdverba").Value = LocCdVerbaFgtsTempFolha2porcento Then
                                    LocVlMensalNovo = LocVlMensalNovo + snpFGTS("VlMensal").Value
                                Else
                                    LocVlDecimoNovo = LocVlDecimoNovo + snpFGTS("VlMensal").Value
                                End If
                            End If
                        Else

                            ' Flushes the finished competence: the Novo bucket wins when it is
                            ' nonzero. The chosen value is written to the folha column and added
                            ' to LocVlTotalF, LocVlTotal and LocVlFunc; the décimo column follows
                            ' at 108.
                            If LocVlMensalNovo = 0 Then
                                supMontaLinha(locLinha, Format6(LocVlMensal, "##,###,##0.00"), 13, "D", 94)
                                LocVlTotalF = LocVlTotalF + LocVlMensal
                                LocVlTotal = LocVlTotal + LocVlMensal
                                LocVlFunc = LocVlFunc + LocVlMensal
                            Else
                                supMontaLinha(locLinha, Format6(LocVlMensalNovo, "##,###,##0.00"), 13, "D", 94)
                                LocVlTotalF = LocVlTotalF + LocVlMensalNovo
                                LocVlTotal = LocVlTotal + LocVlMensalNovo
                                LocVlFunc = LocVlFunc + LocVlMensalNovo
                            End If


                            If LocVlDecimoNovo = 0 Then
                                supMontaLinha(locLinha, Format6(locVlDecimo, "#,###,##0.00"), 12, "D", 108)
                                LocVlTotalD = LocVlTotalD + locVlDecimo
                                LocVlTotal = LocVlTotal + locVlDecimo
                                LocVlFunc = LocVlFunc + locVlDecimo
                            Else
                                supMontaLinha(locLinha, Format6(LocVlDecimoNovo, "#,###,##0.00"), 12, "D", 108)
                                LocVlTotalD = LocVlTotalD + LocVlDecimoNovo
                                LocVlTotal = LocVlTotal + LocVlDecimoNovo
                                LocVlFunc = LocVlFunc + LocVlDecimoNovo
                            End If

                            ' A finished competence line is printed only in analytic mode.
                            If dadosSelecaoFuncionario.inAnalitico = True Then
                                supImprimeLinha(locLinha, "")
                            End If

                            locDtAnt = (snpFGTS("DtCompetencia").Value)

                            ' In analytic mode the next line starts with the competence (mm/yyyy)
                            ' and recolhimento (dd/mm/yyyy) at 73, and the buckets are reseeded
                            ' with the current row.
                            If dadosSelecaoFuncionario.inAnalitico = True Then

                                locLinha = Space(135)
                                supMontaLinha(locLinha, Format6(snpFGTS("DtCompetencia").Value, "mm/yyyy") & "  " & Format6(snpFGTS("DtRecolhimento").Value, "dd/mm/yyyy") & "  ", 24, "E", 73)

                                LocVlMensal = 0
                                LocVlMensalNovo = 0
                                locVlDecimo = 0
                                LocVlDecimoNovo = 0
                                If (snpFGTS("cdverba").Value = LocCdVerbaFgtsEfetFolha Or snpFGTS("cdverba").Value = LocCdVerbaFgtsEfet13Slr) Or (snpFGTS("cdverba").Value = LocCdVerbaFgtsTempFolha Or snpFGTS("cdverba").Value = LocCdVerbaFgtsTemp13Slr) Then
                                    If snpFGTS("cdverba").Value = LocCdVerbaFgtsEfetFolha Or snpFGTS("cdverba").Value = LocCdVerbaFgtsTempFolha Then
                                        LocVlMensal = snpFGTS("VlMensal").Value
                                    Else
                                        locVlDecimo = snpFGTS("VlMensal").Value
                                    End If
                                Else

                                    If snpFGTS("cdverba").Value = LocCdVerbaFgtsEfetFolha8porcento Or snpFGTS("cdverba").Value = LocCdVerbaFgtsTempFolha2porcento Then
                                        LocVlMensalNovo = snpFGTS("VlMensal").Value
                                    Else
                                        LocVlDecimoNovo = snpFGTS("VlMensal").Value
                                    End If
                                End If
                            End If

                        End If
                    Else

                        ' At a new contract, the previous one is closed unless this is the first
                        ' row. Analytic mode adds the last competence's values and prints the
                        ' employee total at 122. Otherwise the competence and value fields are
                        ' blanked and only LocVlFunc is printed.
                        If locMatriculaAnt > 0 Then
                            If dadosSelecaoFuncionario.inAnalitico = True Then

                                If LocVlMensalNovo = 0 Then
                                    supMontaLinha(locLinha, Format6(LocVlMensal, "##,###,##0.00"), 13, "D", 94)
                                    LocVlTotalF = LocVlTotalF + LocVlMensal
                                    LocVlTotal = LocVlTotal + LocVlMensal
                                    LocVlFunc = LocVlFunc + LocVlMensal
                                Else
                                    supMontaLinha(locLinha, Format6(LocVlMensalNovo, "##,###,##0.00"), 13, "D", 94)
                                    LocVlTotalF = LocVlTotalF + LocVlMensalNovo
                                    LocVlTotal = LocVlTotal + LocVlMensalNovo
                                    LocVlFunc = LocVlFunc + LocVlMensalNovo
                                End If


                                If LocVlDecimoNovo = 0 Then
                                    supMontaLinha(locLinha, Format6(locVlDecimo, "#,###,##0.00"), 12, "D", 108)
                                    LocVlTotalD = LocVlTotalD + locVlDecimo
                                    LocVlTotal = LocVlTotal + locVlDecimo
                                    LocVlFunc = LocVlFunc + locVlDecimo
                                Else
                                    supMontaLinha(locLinha, Format6(LocVlDecimoNovo, "#,###,##0.00"), 12, "D", 108)
                                    LocVlTotalD = LocVlTotalD + LocVlDecimoNovo
                                    LocVlTotal = LocVlTotal + LocVlDecimoNovo
                                    LocVlFunc = LocVlFunc + LocVlDecimoNovo
                                End If


                                supMontaLinha(locLinha, Format6(LocVlFunc, "###,###,##0.00"), 14, "D", 122)
                                supImprimeLinha(locLinha, "")
                            Else
                                supMontaLinha(locLinha, Space(24), 24, "E", 73)

                                supMontaLinha(locLinha, Space(13), 13, "E", 94)
                                supMontaLinha(locLinha, Space(12), 12, "E", 108)

                                supMontaLinha(locLinha, Format6(LocVlFunc, "###,###,##0.00"), 14, "D", 122)
                                supImprimeLinha(locLinha, "")
                            End If
                        End If


                        ' Stores the new contract's key and competence for comparison with the
                        ' following rows.
                        locMatriculaAnt = snpFGTS("cdMatricula").Value
                        locSeqAnt = snpFGTS("sqContrato").Value
                        locDtAnt = (snpFGTS("DtCompetencia").Value)

                        locLinha = Space(135)


                        ' The name is cut to 30 characters.
                        supMontaLinha(locLinha, Mid(snpFGTS("nmFuncionario").Value, 1, 30), 30, "E", 1)

                        ' glbSQL is used as scratch text for the identification block. Example:
                        ' cdMatricula 123456 formats as " 123456" with @ placeholders, whose first
                        ' six characters are " 12345"; the seventh digit of "0123456" is 6, giving
                        ' " 12345/6". Contract, admission, termination (or 10 spaces), competence
                        ' and recolhimento follow, and the block is cut to 62 characters at 32.
                        glbSQL = Mid((Format6(snpFGTS("cdMatricula").Value, "@@@@@@@")), 1, 6) & "/" & Mid((Format6(snpFGTS("cdMatricula").Value, "0000000")), 7, 1) & " " & Format6(snpFGTS("sqContrato").Value, "#0") & "  " & Format6(snpFGTS("dtAdmissao").Value, "dd/mm/yyyy") & "  " & (If(IsDate6(snpFGTS("dtRescisao").Value), Format6(snpFGTS("dtRescisao").Value, "dd/mm/yyyy"), Space(10))) & "       " & Format6(snpFGTS("DtCompetencia").Value, "mm/yyyy") & "  " & Format6(snpFGTS("DtRecolhimento").Value, "dd/mm/yyyy") & "  "

                        supMontaLinha(locLinha, Mid(glbSQL, 1, 62), 62, "E", 32)

                        locContador = locContador + 1

                        ' Per-employee buckets and total restart, then the first row's value seeds
                        ' its bucket with the same mapping as above.
                        LocVlMensal = 0
                        LocVlMensalNovo = 0
                        locVlDecimo = 0
                        LocVlDecimoNovo = 0
                        LocVlFunc = 0
                        If (snpFGTS("cdverba").Value = LocCdVerbaFgtsEfetFolha Or snpFGTS("cdverba").Value = LocCdVerbaFgtsEfet13Slr) Or (snpFGTS("cdverba").Value = LocCdVerbaFgtsTempFolha Or snpFGTS("cdverba").Value = LocCdVerbaFgtsTemp13Slr) Then
                            If snpFGTS("cdverba").Value = LocCdVerbaFgtsEfetFolha Or snpFGTS("cdverba").Value = LocCdVerbaFgtsTempFolha Then
                                LocVlMensal = snpFGTS("VlMensal").Value
                            Else
                                locVlDecimo = snpFGTS("VlMensal").Value
                            End If
                        Else
                            If snpFGTS("cdverba").Value = LocCdVerbaFgtsEfetFolha8porcento Or snpFGTS("cdverba").Value = LocCdVerbaFgtsTempFolha2porcento Then
                                LocVlMensalNovo = snpFGTS("VlMensal").Value
                            Else
                                LocVlDecimoNovo = snpFGTS("VlMensal").Value
                            End If
                        End If

                    End If


                    ' After a page break the headings are printed again before the next row.
                    If glbSaltouPagina Then
                        Call Cabecalho()
                    End If

                    snpFGTS.MoveNext()
                    ' On cancel the recordset is closed and the loop left; the block below is then
                    ' skipped, so no final lines are printed.
                    If glbRelatorioCancelado Then
                        snpFGTS.Close()
                        Exit Do
                    End If
                Loop

                ' After the last row, the last employee is closed the same way as at a contract
                ' change. A blank line then follows, and the Total Geral line shows the three
                ' totals at 94, 108 and 122.
                If Not glbRelatorioCancelado Then

                    If dadosSelecaoFuncionario.inAnalitico = True Then

                        If LocVlMensalNovo = 0 Then
                            supMontaLinha(locLinha, Format6(LocVlMensal, "##,###,##0.00"), 13, "D", 94)
                            LocVlTotalF = LocVlTotalF + LocVlMensal
                            LocVlTotal = LocVlTotal + LocVlMensal
                            LocVlFunc = LocVlFunc + LocVlMensal
                        Else
                            supMontaLinha(locLinha, Format6(LocVlMensalNovo, "##,###,##0.00"), 13, "D", 94)
                            LocVlTotalF = LocVlTotalF + LocVlMensalNovo
                            LocVlTotal = LocVlTotal + LocVlMensalNovo
                            LocVlFunc = LocVlFunc + LocVlMensalNovo
                        End If


                        If LocVlDecimoNovo = 0 Then
                            supMontaLinha(locLinha, Format6(locVlDecimo, "#,###,##0.00"), 12, "D", 108)
                            LocVlTotalD = LocVlTotalD + locVlDecimo
                            LocVlTotal = LocVlTotal + locVlDecimo
                            LocVlFunc = LocVlFunc + locVlDecimo
                        Else
                            supMontaLinha(locLinha, Format6(LocVlDecimoNovo, "#,###,##0.00"), 12, "D", 108)
                            LocVlTotalD = LocVlTotalD + LocVlDecimoNovo
                            LocVlTotal = LocVlTotal + LocVlDecimoNovo
                            LocVlFunc = LocVlFunc + LocVlDecimoNovo
                        End If

                        supMontaLinha(locLinha, Format6(LocVlFunc, "###,###,##0.00"), 14, "D", 122)
                        supImprimeLinha(locLinha, "")
                    Else
                        supMontaLinha(locLinha, Space(24), 24, "E", 73)

                        supMontaLinha(locLinha, Space(13), 13, "E", 94)
                        supMontaLinha(locLinha, Space(12), 12, "E", 108)

                        supMontaLinha(locLinha, Format6(LocVlFunc, "###,###,##0.00"), 14, "D", 122)
                        supImprimeLinha(locLinha, "")
                    End If

                    supImprimeLinha(" ", "")
                    locLinha = Space(135)
                    supMontaLinha(locLinha, "Total Geral:", 12, "E", 82)
                    supMontaLinha(locLinha, Format6(LocVlTotalF, "##,###,##0.00"), 13, "D", 94)
                    supMontaLinha(locLinha, Format6(LocVlTotalD, "#,###,##0.00"), 12, "D", 108)
                    supMontaLinha(locLinha, Format6(LocVlTotal, "###,###,##0.00"), 14, "D", 122)
                    supImprimeLinha(locLinha, "")
                End If

            End If

            ' Runs whenever initialization succeeded, including after a cancel.
            supFinalizaRelatorio(Nothing)

        End If
' Sai is reached after an empty result or a failed report start as well as at normal end.
Sai:

        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(Form)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Which panel is visible decides the Seleciona flags. Afterwards the print panel gets dtDe and
    ''' dtAte in all four date fields. The control panel instead gets the competence month, and
    ''' locDtCompetencia with its day forced to 01, so Grava's exact DtCompetencia match targets the
    ''' first of the month.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        On Error GoTo TrataErro

        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        If panImpressao.Visible = True Then
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        Else
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        End If

        Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
        If panImpressao.Visible = True Then
            mskDtCompDeImprime.Text = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
            mskDtCompAteImprime.Text = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
            mskDtRecDeImprime.Text = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
            mskDtRecAteImprime.Text = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
            supVoltaCampo(mskDtCompDeImprime)
        Else
            mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
            ' Builds the text "01/" followed by dtDe's mm/yyyy, for example 01/mm/yyyy whatever
            ' dtDe's day was.
            locDtCompetencia = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Unmark mode writes no date, so the recolhimento field is cleared and disabled.
    ''' </summary>
    Private Sub DesativaBotoes()

        mskDtRecolhimento.Clear()
        mskDtRecolhimento.Enabled = False
    End Sub

    ''' <summary>
    ''' Loads the screen: resolves the eight Fgts verba codes, fills the combo, and starts the
    ''' period and competence at glbDtRef.
    ''' </summary>
    Public Sub Form_Load()

        On Error GoTo TrataErro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Call ajustaPropriedadesPadrao(Form)

        ' Each code comes from funVerbaPersonalizada under its own key.
        LocCdVerbaFgtsEfetFolha = Val(funVerbaPersonalizada("P", 117, "V"))
        LocCdVerbaFgtsEfet13Slr = Val(funVerbaPersonalizada("P", 118, "V"))
        LocCdVerbaFgtsTempFolha = Val(funVerbaPersonalizada("P", 129, "V"))
        LocCdVerbaFgtsTemp13Slr = Val(funVerbaPersonalizada("P", 130, "V"))

        LocCdVerbaFgtsEfetFolha8porcento = Val(funVerbaPersonalizada("P", 382, "V"))
        LocCdVerbaFgtsEfet13Slr8porcento = Val(funVerbaPersonalizada("P", 383, "V"))
        LocCdVerbaFgtsTempFolha2porcento = Val(funVerbaPersonalizada("P", 384, "V"))
        LocCdVerbaFgtsTemp13Slr2porcento = Val(funVerbaPersonalizada("P", 385, "V"))

        carregaTpCalculo()

        ' locDtCompetencia keeps glbDtRef's full date until Seleciona replaces it with a
        ' first-of-month date.
        dadosSelecaoFuncionario.dtDe = glbDtRef
        dadosSelecaoFuncionario.dtAte = glbDtRef

        locDtCompetencia = glbDtRef

        mskdtCompetencia.Text = Format6(CDate6(glbDtRef), "mm/yyyy")

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' supValidaCampo runs first. A blank value is allowed here, since Grava enforces that De and
    ''' Ate are filled together.
    ''' </summary>
    Public Sub MskDtAte_Leave()

        On Error GoTo TrataErro

        Dim locLastState As Short

        If supValidaCampo(MskDtAte) = False Then
            Exit Sub
        End If

        If MskDtAte.Text <> "" Then
            If IsDate6((MskDtAte.FormattedText)) = False Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(MskDtAte)
            End If
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' On entry an empty Ate is filled with De when De is a valid date, otherwise with the
    ''' selection's dtAte.
    ''' </summary>
    Public Sub mskDtCompAteImprime_Enter()

        On Error GoTo TrataErro

        If mskDtCompAteImprime.Text = "" Or mskDtCompAteImprime.Text = "" Then
            If IsDate6((mskDtCompDeImprime.FormattedText)) = True Then
                mskDtCompAteImprime.Text = mskDtCompDeImprime.Text
            Else
                mskDtCompAteImprime.Text = dadosSelecaoFuncionario.dtAte
            End If
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub mskDtCompAteImprime_Leave()

        On Error GoTo TrataErro

        If supValidaCampo(mskDtCompAteImprime) = False Then
            Exit Sub
        End If

        If mskDtCompAteImprime.Text <> "" Then
            If IsDate6((mskDtCompAteImprime.FormattedText)) = False Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(mskDtCompAteImprime)
            End If
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' On entry an empty De is filled with the selection's dtDe.
    ''' </summary>
    Public Sub mskDtCompDeImprime_Enter()

        On Error GoTo TrataErro

        If mskDtCompDeImprime.Text = "" Or mskDtCompDeImprime.Text = "" Then
            mskDtCompDeImprime.Text = dadosSelecaoFuncionario.dtDe
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub mskDtCompDeImprime_Leave()

        On Error GoTo TrataErro

        If supValidaCampo(mskDtCompDeImprime) = False Then
            Exit Sub
        End If
        If mskDtCompDeImprime.Text <> "" Then
            If IsDate6((mskDtCompDeImprime.FormattedText)) = False Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(mskDtCompDeImprime)
            End If
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub MskDtDe_Leave()

        On Error GoTo TrataErro

        Dim locLastState As Short
        If supValidaCampo(MskDtDe) = False Then
            Exit Sub
        End If

        If MskDtDe.Text <> "" Then
            If IsDate6((MskDtDe.FormattedText)) = False Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(MskDtDe)
            End If
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' On entry an empty recolhimento Ate copies De when De is a valid date, otherwise it takes the
    ''' selection's dtAte.
    ''' </summary>
    Public Sub mskDtRecAteImprime_Enter()

        On Error GoTo TrataErro

        If mskDtRecAteImprime.Text = "" Or mskDtRecAteImprime.Text = "" Then
            If IsDate6((mskDtRecDeImprime.FormattedText)) = True Then
                mskDtRecAteImprime.Text = mskDtRecDeImprime.Text
            Else
                mskDtRecAteImprime.Text = dadosSelecaoFuncionario.dtAte
            End If
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub mskDtRecAteImprime_Leave()

        On Error GoTo TrataErro

        If supValidaCampo(mskDtRecAteImprime) = False Then
            Exit Sub
        End If
        If mskDtRecAteImprime.Text <> "" Then
            If IsDate6((mskDtRecAteImprime.FormattedText)) = False Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(mskDtRecAteImprime)
            End If
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' On entry an empty recolhimento De is filled with the selection's dtDe.
    ''' </summary>
    Public Sub mskDtRecDeImprime_Enter()

        On Error GoTo TrataErro

        If mskDtRecDeImprime.Text = "" Or mskDtRecDeImprime.Text = "" Then
            mskDtRecDeImprime.Text = dadosSelecaoFuncionario.dtDe
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub mskDtRecDeImprime_Leave()

        On Error GoTo TrataErro

        If supValidaCampo(mskDtRecDeImprime) = False Then
            Exit Sub
        End If
        If mskDtRecDeImprime.Text <> "" Then
            If IsDate6((mskDtRecDeImprime.FormattedText)) = False Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(mskDtRecDeImprime)
            End If
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' On entry an empty field defaults to today's date.
    ''' </summary>
    Public Sub MskDtRecolhimento_Enter()

        On Error GoTo TrataErro

        If mskDtRecolhimento.Text = "" Then
            mskDtRecolhimento.Text = Format6(Now, "dd/mm/yyyy")
        End If
        If mskDtRecolhimento.Text = "" Then
            mskDtRecolhimento.Text = Format6(Now, "dd/mm/yyyy")
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' A blank value passes here. Grava rechecks the date when the mark option is on.
    ''' </summary>
    Public Sub MskDtRecolhimento_Leave()

        On Error GoTo TrataErro

        If supValidaCampo(mskDtRecolhimento) = False Then
            Exit Sub
        End If

        If mskDtRecolhimento.Text <> "" Then
            If IsDate6((mskDtRecolhimento.FormattedText)) = False Then
                supSMsgBox("Data de Recolhimento inválida!", vbExclamation)
                supVoltaCampo(mskDtRecolhimento)
            End If
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Choosing unmark clears and disables the recolhimento date.
    ''' </summary>
    Public Sub OptInDesmarca_Click()

        On Error GoTo TrataErro

        Call DesativaBotoes()

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub OptInDesmarca_Leave()

        On Error GoTo TrataErro

        If supValidaCampo(OptInDesmarca) = False Then Exit Sub

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Choosing mark re-enables the recolhimento date.
    ''' </summary>
    Public Sub OptInMarca_Click()

        On Error GoTo TrataErro

        Call AtivaBotoes()

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub OptInMarca_Leave()

        On Error GoTo TrataErro

        If supValidaCampo(OptInMarca) = False Then Exit Sub

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Maps the combo's description back to its code. An unknown description sets 9, and a failed
    ''' query leaves locTpCalculo unchanged.
    ''' </summary>
    Private Sub TesteTpCalculo()

        ' Single quotes are doubled so a description containing one stays inside the SQL literal.
        glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"

        Dim snpTpCalculo As DAORecordset


        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, snpTpCalculo) Then
            Exit Sub
        End If

        If Not snpTpCalculo.EOF Then
            locTpCalculo = snpTpCalculo("cdTipoCalculo").Value
        Else
            locTpCalculo = 9
        End If

        snpTpCalculo.Close()


    End Sub
End Class

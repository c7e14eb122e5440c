' Drives a report of functional indicator movements by job and organisational level, plus the
' screen that selects and fills those movements. While records are read, Analisar_Quebra_De_Cargo
' prints a quantity total and flags a page break whenever the job code changes.
' Analisar_Quebra_De_Nivel keeps a stack of per-level slots in glfTabNiveis and
' glfArraycdIndicador, indexed by glfIndNivel, rolling child totals into parents before printing
' them. Both read the current record from snpControleQuebra. The remaining handlers toggle the
' value field, highlight grid rows, restore the entry view, raise the cancel flag and open
' sequence lookups for the indicator typed in mskcdIndicador.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic.Constants
Imports VBLibrary
Imports SULibrary.modSUGRID
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports GP.Comum
Imports GP.Dominio
Imports GP.DAO
Imports System.Drawing
Imports LayoutsESocial.DAO
Imports LayoutsESocial.Dominio
Imports System.Data.SqlClient
Imports GP.RescisaoProcessamento
Imports LayoutsESocial.Mensageria
Imports GP.LayoutsESocial

Partial Public Class clrMovimentoIndicadorFuncional
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Job code of the previous record; a break is detected only when the code read differs from
    ''' it.
    ''' </summary>
    Dim glfCdCargoAnterior As Short
    ''' <summary>
    ''' Reset to Nada after every job break, and printed only when greater than Nada, so jobs with
    ''' nothing accumulated print no total block.
    ''' </summary>
    Dim glfVlrTotalCargo As Double
    ''' <summary>
    ''' Raised to Sim on a job break that qualifies for a new page, unless glbSaltouPagina shows a
    ''' page was already skipped.
    ''' </summary>
    Dim glfSaltarDePagina As Short
    Dim glfQuebrouCargo As Short

    ''' <summary>
    ''' One slot per open level; Analisar_Quebra_De_Nivel compares the slot at glfIndNivel by its
    ''' Nivel and cdLotacao against the record read.
    ''' </summary>
    Dim glfTabNiveis() As GlbTotais
    ''' <summary>
    ''' Current slot; it rises by one for a deeper level and falls back when a shallower level is
    ''' read.
    ''' </summary>
    Dim glfIndNivel As Short
    Dim glfImprimeCabecalho As Short
    Dim glfPrimeiraVez As Short
    'Array das competencias já utilizadas a serem substituidas.
    'Descrição dos Indicadores
    Dim glfCdMatricula As Integer
    Dim glfRetorno As Short
    Dim glfTamanhoMascara As Short
    Dim glfNivelCabecalho As Short

    'Descrição dos indicadores
    Dim glfArrayDescricaoIndicador() As VB6FixedString_20
    'Array dos indicadores cadastrados para o Funcionário        
    Dim glfArraycdIndicador(,) As typQualquer

    ''' <summary>
    ''' Raised by cmdCancelaProcesso_Click; clicking does nothing else, so cancellation takes effect
    ''' only where this flag is checked.
    ''' </summary>
    Dim glfCancelaProcesso As Short
    Dim glfViaRegContrato As Short
    ''' <summary>
    ''' Supplies nrNivel and cdLotacao of the record under analysis to both break routines.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    Dim snpMovimento As DAORecordset
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents chkGera As SUControls.ISUCheckBox
    Public WithEvents txtValor As SUControls.ISUMask
    Public WithEvents chkSubstitui As SUControls.ISUCheckBox
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents pnlImprime As SUControls.ISUPictureBox
    Public WithEvents fraInformar As SUControls.ISUFrame
    Public WithEvents fraGera As SUControls.ISUFrame
    Public WithEvents fraDados As SUControls.ISUFrame
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents mskcdIndicador As SUControls.ISUMask

    Public WithEvents txtValorAte As SUControls.ISUMask

    Public WithEvents txtValorDe As SUControls.ISUMask

    ''' <summary>
    ''' Closes the previous job when the job code changes: prints its total if any, decides on a
    ''' page break, then starts counting for the new job.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(CargoLido As Short)
        Dim NomeCargo As String
        'Se for diferente, então quebrou de cargo
        If (glfCdCargoAnterior <> CargoLido) Then
            'Imprime total do cargo, somente se tiver Qtde ou Vlr, em Valor
            'não tem 000
            If (glfVlrTotalCargo > Nada) Then
                ' Marked only when a total block is actually printed.
                glfQuebrouCargo = Sim
                NomeCargo = ""
                Call supImprimeLinha(NomeCargo, "")
                NomeCargo = "                   Total do Cargo "
                Call supImprimeLinha(NomeCargo, "<CR>")
                ' Sixty-one spaces align the label, and the "@@@@" mask right-aligns the total in
                ' four positions, so a total of 7 prints as three spaces then 7.
                NomeCargo = VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(glfVlrTotalCargo, "@@@@", 0, 0)
                Call supImprimeLinha(NomeCargo, "")
            End If
            ' A page break is wanted when the record's level is at or above the configured break
            ' level (number not greater) or when every job change should break.
            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina OrElse dadosSelecaoFuncionario.inCargoSaltaPagina Then
                If glbSaltouPagina = Falso Then
                    glfSaltarDePagina = Sim            'Salto de página
                End If
            End If
            ' Storing the new code means the next call breaks only on a further change.
            glfCdCargoAnterior = CargoLido
            glfVlrTotalCargo = Nada
        End If
    End Sub


    ''' <summary>
    ''' Three cases against the current slot: a deeper level opens a new slot, the same level with
    ''' another lotação closes the slot and reuses it, and a shallower level closes every slot down
    ''' to the level read.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(NivelLido As Short)
        Dim indz As Short, indx As Short
        ' Deeper level: just push a fresh slot; nothing is printed.
        If (glfTabNiveis(glfIndNivel).Nivel < NivelLido) Then
            glfIndNivel += 1

            Inicializar_Array_De_Niveis(glfIndNivel, Nada)
            Exit Sub

        ElseIf (glfTabNiveis(glfIndNivel).Nivel = NivelLido) Then
            ' Same level but a different lotação means the sibling group ended, so its totals go
            ' to the parent before printing.
            If glfTabNiveis(glfIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                'Soma a qtde e valor do nivel lido sobre o nivel anterior
                For indx = 1 To VB6ArrayMethods.UBound6(glfArraycdIndicador, 2)
                    ' Each of the five accumulators is added into the parent slot (one index
                    ' lower) for every indicator column from 1 up, converting both sides with
                    ' CDbl.
                    glfArraycdIndicador(glfIndNivel - 1, indx).campo1 = CDbl(glfArraycdIndicador(glfIndNivel - 1, indx).campo1) + CDbl(glfArraycdIndicador(glfIndNivel, indx).campo1)
                    glfArraycdIndicador(glfIndNivel - 1, indx).campo2 = CDbl(glfArraycdIndicador(glfIndNivel - 1, indx).campo2) + CDbl(glfArraycdIndicador(glfIndNivel, indx).campo2)
                    glfArraycdIndicador(glfIndNivel - 1, indx).campo3 = CDbl(glfArraycdIndicador(glfIndNivel - 1, indx).campo3) + CDbl(glfArraycdIndicador(glfIndNivel, indx).campo3)
                    glfArraycdIndicador(glfIndNivel - 1, indx).campo4 = CDbl(glfArraycdIndicador(glfIndNivel - 1, indx).campo4) + CDbl(glfArraycdIndicador(glfIndNivel, indx).campo4)
                    glfArraycdIndicador(glfIndNivel - 1, indx).campo5 = CDbl(glfArraycdIndicador(glfIndNivel - 1, indx).campo5) + CDbl(glfArraycdIndicador(glfIndNivel, indx).campo5)
                Next
                'Imprime totais por nivel
                Imprimir_Totais_Por_Nivel(glfIndNivel)
                Inicializar_Array_De_Niveis(glfIndNivel, Nada)
                Exit Sub
            End If
        Else
            'Soma a qtde e valor do nivel lido sobre o nivel anterior
            For indz = glfIndNivel To NivelLido Step -1
                ' Slot 0 has no parent, so it is printed without a roll-up.
                If indz > 0 Then
                    For indx = 1 To VB6ArrayMethods.UBound6(glfArraycdIndicador, 2)
                        glfArraycdIndicador(indz - 1, indx).campo1 = CDbl(glfArraycdIndicador(indz - 1, indx).campo1) + CDbl(glfArraycdIndicador(indz, indx).campo1)
                        glfArraycdIndicador(indz - 1, indx).campo2 = CDbl(glfArraycdIndicador(indz - 1, indx).campo2) + CDbl(glfArraycdIndicador(indz, indx).campo2)
                        glfArraycdIndicador(indz - 1, indx).campo3 = CDbl(glfArraycdIndicador(indz - 1, indx).campo3) + CDbl(glfArraycdIndicador(indz, indx).campo3)
                        glfArraycdIndicador(indz - 1, indx).campo4 = CDbl(glfArraycdIndicador(indz - 1, indx).campo4) + CDbl(glfArraycdIndicador(indz, indx).campo4)
                        glfArraycdIndicador(indz - 1, indx).campo5 = CDbl(glfArraycdIndicador(indz - 1, indx).campo5) + CDbl(glfArraycdIndicador(indz, indx).campo5)
                    Next
                End If
                'Imprime totais por nivel
                Imprimir_Totais_Por_Nivel(indz)
                ' Slots above the level read are cleared with -1, the slot for the level read
                ' itself with Nada.
                If indz > NivelLido Then
                    Inicializar_Array_De_Niveis(indz, -1)
                Else
                    Inicializar_Array_De_Niveis(indz, Nada)
                End If
            Next indz
            ' After a full loop indz is one below the level read, so the current slot becomes that
            ' level, or 0 when level 0 was read.
            If indz < 0 Then
                glfIndNivel = 0
            Else
                glfIndNivel = indz + 1
            End If
        End If
    End Sub

    'UPGRADE_WARNING: Event chkGera.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub chkGera_Click()
        Try
            'Inserido para mostrar o campo de valor caso seja informado apenas no gerar
            Me.txtValor.Visible = Me.chkSubstitui.Value Or Me.chkGera.Value
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'UPGRADE_WARNING: Event chkSubstitui.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub chkSubstitui_Click()
        Try
            'Inserido para mostrar o campo de valor caso seja informado apenas no gerar
            Me.txtValor.Visible = Me.chkSubstitui.Value Or Me.chkGera.Value
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try
            ' Only "Seleciona" is routed; any other event name is ignored.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select


        Catch e As Exception
            ' Errors here appear as a translated message box instead of passing through
            ' supTrataErro as the other handlers do.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    'UPGRADE_WARNING: Event trgMovimento.FetchAttributes has new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
    Public Sub trgMovimento_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short, Row As Integer, col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
        ' The reference row is set to the row being painted before its data is examined.
        trgMovimento.ReferenceRow = Row


        ' Rows whose entry at index 11 of glfMovimento is not Nada are painted black on a fixed
        ' background color; other rows keep the grid defaults.
        If glfMovimento(11, Row) <> Nada Then
            FgColor = Preto
            BgColor = &HE0FFFF
        End If

    End Sub

    Public Sub cmdCancela_Click()
        Try
            ' Hides the print panel and shows the entry frames and grid again, returning to the
            ' editing view.
            Me.pnlImprime.Visible = Falso

            Me.fraInformar.Visible = Verdadeiro
            Me.fraGera.Visible = Verdadeiro
            Me.fraDados.Visible = Verdadeiro
            Me.trgMovimento.Visible = Verdadeiro
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdCancelaProcesso_Click()
        Try
            glfCancelaProcesso = Sim
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'UPGRADE_WARNING: Event cmdCancelaProcesso.MouseMove has new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
    Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Resets the screen pointer to the default (0).
            VB6Methods.Screen6.MousePointer = 0
            Call supVoltaCampo(Me.cmdCancelaProcesso)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtValor_Click()
        Try

            ' Sets all shared lookup globals immediately before supConsultaTabela, which receives
            ' no other description of the query.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Sequência Indicador Funcional"
            glbNomeTabela = "IndicadorFuncionalSequencia"
            glbCampo = "[nrSequencia][dsSequencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "nrSequencia"

            glbSQL = "Select * from IndicadorFuncionalSequencia "
            ' Val turns the indicator text into a number, so empty or non-numeric text filters on
            ' indicator 0.
            glbSQL = glbSQL & " where cdIndicador =" & Val(mskcdIndicador.Text)
            glbSQL = glbSQL & " order by dsSequencia"

            Call supConsultaTabela("", Nothing)

            Call supVoltaCampo(Me.txtValor)

            ' An empty selection leaves the field unchanged.
            If glbItemSelect <> "" Then
                'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Me.txtValor.Text = glbItemSelect
                ' Tab moves focus on as if the user had confirmed the chosen sequence.
                Call SendKeys("{TAB}", False)
            End If
            VB6Methods.Screen6.MousePointer = 0
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup as txtValor_Click but fills the upper bound of the range; changes to the query
    ''' must be made in all three handlers.
    ''' </summary>
    Public Sub txtValorAte_Click()

        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Sequência Indicador Funcional"
            glbNomeTabela = "IndicadorFuncionalSequencia"
            glbCampo = "[nrSequencia][dsSequencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "nrSequencia"

            glbSQL = "Select * from IndicadorFuncionalSequencia "
            glbSQL = glbSQL & " where cdIndicador =" & Val(mskcdIndicador.Text)
            glbSQL = glbSQL & " order by dsSequencia"

            Call supConsultaTabela("", Nothing)

            Call supVoltaCampo(Me.txtValorAte)

            If glbItemSelect <> "" Then
                'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Me.txtValorAte.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If
            VB6Methods.Screen6.MousePointer = 0
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as txtValor_Click but fills the lower bound of the range.
    ''' </summary>
    Public Sub txtValorDe_Click()
        Try

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Sequência Indicador Funcional"
            glbNomeTabela = "IndicadorFuncionalSequencia"
            glbCampo = "[nrSequencia][dsSequencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "nrSequencia"

            glbSQL = "Select * from IndicadorFuncionalSequencia "
            glbSQL = glbSQL & " where cdIndicador =" & Val(mskcdIndicador.Text)
            glbSQL = glbSQL & " order by dsSequencia"

            Call supConsultaTabela("", Nothing)

            Call supVoltaCampo(Me.txtValorDe)

            If glbItemSelect <> "" Then
                'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Me.txtValorDe.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If
            VB6Methods.Screen6.MousePointer = 0
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class

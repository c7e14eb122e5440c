' Drives the work-schedule form's button and panel actions. The print button saves the Grava,
' Exclui and Limpa button states into locBotaoGrava, locBotaoExclui and locBotaoLimpa, disables
' those buttons and swaps the main panel for the print panel; the print OK and Cancel handlers
' restore the saved states. Because of that shared state, sbbButtonBar_Imprime must run before
' either handler, or the restore uses values saved earlier. Loading the first schedule fills every
' control from one Escala row, then reloads the day array and marks the selected day. Moving to
' the next month redraws the calendar and the grid using the same day-marking steps.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.Utilitarios
Imports SULibrary.UtilWeb
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrEscala
    Inherits SULibrary.SUControlador


    Public WithEvents pnlGeral As SUControls.ISUPictureBox
    Public WithEvents panImpressao As SUControls.ISUPictureBox
    Public WithEvents cboMes As SUControls.ISUComboBox
    Public WithEvents cmdPrimeiroEscala As SUControls.ISUCommandButton


    ''' <summary>
    ''' The progress window is closed in Finally, so it also closes when ObtemFuncionario throws;
    ''' with no Catch, the exception then goes on to the caller.
    ''' </summary>
    Private Sub EnviaeSocial(parCdEscala As Integer)
        Try
            InstanciaProgressoCria("Aguarde...", 3, False, "Gerando informações para o eSocial...", "", "", "", False)

            Dim oLayoutS2200 As New clseSocialLayoutS2200

            oLayoutS2200.ObtemFuncionario("CdEscalaTrabalho", parCdEscala, "")
        Finally
            InstanciaProgressoDestroi()
        End Try
    End Sub

    ''' <summary>
    ''' Restores the button states saved by sbbButtonBar_Imprime and shows the main panel again,
    ''' without printing.
    ''' </summary>
    Public Sub cmdImpressaoCancel_Click()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = locBotaoGrava
            sbbButtonBar.Buttons("Exclui").Enabled = locBotaoExclui
            sbbButtonBar.Buttons("Limpa").Enabled = locBotaoLimpa
            pnlGeral.Visible = True
            panImpressao.Visible = False
            supVoltaCampo(sbbButtonBar)
            ' Runs after the restore, so any button change it makes is not undone by the three
            ' assignments above.
            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
        Catch excptErros As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints first, then does the same restore as Cancel; if ImprimeEscala throws, control jumps
    ''' to the handler, so the print panel stays open and the buttons stay disabled.
    ''' </summary>
    Public Sub cmdImpressaoOK_Click()
        Try
            ImprimeEscala()
            sbbButtonBar.Buttons("Grava").Enabled = locBotaoGrava
            sbbButtonBar.Buttons("Exclui").Enabled = locBotaoExclui
            sbbButtonBar.Buttons("Limpa").Enabled = locBotaoLimpa
            panImpressao.Visible = False
            pnlGeral.Visible = True
            supVoltaCampo(sbbButtonBar)
            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
        Catch excptErros As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Prepares and opens the print panel: fills the month list, saves the button states and then
    ''' disables them.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            'Habilitar a combobox meses
            Dim Cont As Short
            cboMes.Clear()

            ' Each name fills a 9-character slot, so Cont selects start (Cont*9)-8; Cont=1 reads
            ' positions 1 to 9 ("Janeiro  "), and Cont=3 starts at 19 ("Março    ").
            For Cont = 1 To 12
                ' Verificando o Mês para correção da acentuação
                cboMes.AddItem(Mid$("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (Cont * 9) - 8, 9), -1)
            Next Cont

            ' Month runs 1 to 12 and ListIndex runs 0 to 11, so the current month is preselected;
            ' in March it is index 2.
            cboMes.ListIndex = Month(Now) - 1

            'desabilita os botões
            'grava exclui e limpa
            'Salvando(desabilitando) o estado dos botões (grava, etc)
            locBotaoGrava = sbbButtonBar.Buttons("Grava").Enabled
            locBotaoExclui = sbbButtonBar.Buttons("Exclui").Enabled
            locBotaoLimpa = sbbButtonBar.Buttons("Limpa").Enabled

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Limpa").Enabled = False
            'Trecho novo, retirado de supAbreFormulario
            If supAmbienteDesktop() Then panImpressao.Move(pnlGeral.Location.X, pnlGeral.Location.Y)
            pnlGeral.Visible = False
            panImpressao.Visible = True

            supVoltaCampo(mskcdEscalaImp)

        Catch excptErros As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form and redraws the calendar, then shows the main panel even if the print panel
    ''' was open.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_Form()
            sequencia()
            Atualiza_Calendario()

            pnlGeral.Visible = True
            panImpressao.Visible = False

            supVoltaCampo(mskCdEscala)
        Catch excptErros As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the schedule with the lowest CdEscala into the form. The button is enabled again only
    ''' on the empty-table and success paths, and stays disabled if the query call fails or an error
    ''' is caught.
    ''' </summary>
    Public Sub cmdPrimeiroEscala_Click()
        Try
            cmdPrimeiroEscala.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass 'Converteu MousePointer

            If Not supCreateRecordset("SELECT TOP 1 * FROM Escala ORDER BY CdEscala", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csOpenSnapshot, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault 'Converteu MousePointer
                Exit Sub
            End If

            ' EOF means the table has no schedules, so the form is left as it is.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskCdEscala)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault 'Converteu MousePointer
                cmdPrimeiroEscala.Enabled = True
                Exit Sub
            End If

            ' SnpEscala takes over the result so glbSnapShot can be closed here; every field below
            ' is read from SnpEscala.
            SnpEscala = glbSnapShot.Clone
            glbSnapShot.Close()
            mskCdEscala.Text = SnpEscala("cdEscala").Value
            mskData.Text = SnpEscala("DtEscala").Value

            ' This date marks a schedule with no start month: the month/year field is cleared and
            ' the number of days can be edited. Otherwise the month is shown as mm/yyyy and the
            ' number of days is locked.
            If SnpEscala("DtEscala").Value = "01/01/1900" Then
                mskDtEscala.Clear()
                mskNrDias.Enabled = True
            Else
                mskDtEscala.Text = Format6(SnpEscala("DtEscala").Value, "mm/yyyy", 0, 0)
                mskNrDias.Enabled = False
            End If

            txtDsEscala.Text = SnpEscala("DsEscala").Value
            mskNrDias.Text = SnpEscala("NrDias").Value

            LocDsConteudo = SnpEscala("dsConteudo").Value & ""

            If SnpEscala("InAjusteMes30Dias").Value = True Then
                chkInAjusteMes30Dias.Value = 1
            Else
                chkInAjusteMes30Dias.Value = 0
            End If

            ' Values 1, 2 and 3 select the three horario options; any other value leaves them as
            ' they were.
            If SnpEscala("InHorario").Value = 1 Then
                optHorario0.Value = True
            ElseIf SnpEscala("InHorario").Value = 2 Then
                optHorario1.Value = True
            ElseIf SnpEscala("InHorario").Value = 3 Then
                optHorario2.Value = True
            End If

            If SnpEscala("InAjusteFev30Dias").Value = True Then
                chkinAjusteFev30Dias.Value = 1
            Else
                chkinAjusteFev30Dias.Value = 0
            End If

            If SnpEscala("InJornadaMensal").Value Then
                optInJornadaCiclo.Value = True
            Else
                optInJornadaMovtoEscala.Value = True
            End If

            If SnpEscala("InAjusteHorasJornada").Value = True Then
                chkInAjusteHorasJornada.Value = 1
            Else
                chkInAjusteHorasJornada.Value = 0
            End If

            msknrDiaInicioFalta.Text = SnpEscala("NrDiaInicioFalta").Value

            If SnpEscala("InMesAntFalta").Value = True Then
                chkInMesAntFalta.Value = 1
            Else
                chkInMesAntFalta.Value = 0
            End If

            msknrDiaInicioPonto.Text = SnpEscala("NrDiaInicioPonto").Value
            If SnpEscala("InMesAntPonto").Value = True Then
                chkInMesAntPonto.Value = 1
            Else
                chkInMesAntPonto.Value = 0
            End If

            ' Joins four parameters as text; for example 21, 1, 16 and 0 give "211160".
            LocStringParametrosEscala = SnpEscala("NrDiaInicioFalta").Value & chkInMesAntFalta.Value & SnpEscala("NrDiaInicioPonto").Value & chkInMesAntPonto.Value

            ' Both branches give the same text when the value is blank; a non-blank value is kept
            ' untrimmed.
            If Trim(SnpEscala("dsRevezamento").Value) = "" Then
                txtdsRevezamento.Text = Trim(SnpEscala("dsRevezamento").Value)
            Else
                txtdsRevezamento.Text = SnpEscala("dsRevezamento").Value
            End If

            If SnpEscala("inContaDiasNaoTrabalhados").Value = True Then
                chkContaDiasNaoTrabalhados.Value = 1
            Else
                chkContaDiasNaoTrabalhados.Value = 0
            End If

            ' -1 is the VB True value; any other value selects the standard-hours option.
            If SnpEscala("InRegraFaltasDias").Value = -1 Then
                optHorasEscalaFalta.Value = True
            Else
                optHorasPadraoDiaFalta.Value = True
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault 'Converteu MousePointer

            'Habilitando o botão grava
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            'Habilitando o botão exclui
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            'onde atribui reg hora a datagrid
            cboRegimeJornada.ListIndex = -1
            ' Both combos are cleared first, so a code of 0, empty or not numeric (Val gives 0)
            ' leaves them unselected instead of keeping an earlier choice.
            cboTipoJornada.ListIndex = -1

            If Val(SnpEscala("CdRegimeJornada").Value) > 0 Then
                glfClsSocialValida.DefinirComboBoxIndexPorItemData(cboRegimeJornada, Val(SnpEscala("CdRegimeJornada").Value))
            End If

            If Val(SnpEscala("CdTpRegJor").Value) > 0 Then
                glfClsSocialValida.DefinirComboBoxIndexPorItemData(cboTipoJornada, Val(SnpEscala("CdTpRegJor").Value))
            End If


            cbotmpParc.ListIndex = -1

            ' A null tmpParc leaves the combo cleared by the line above.
            If Not IsNull(SnpEscala("tmpParc").Value) Then
                glfClsSocialValida.DefinirComboBoxIndexPorItemData(cbotmpParc, Val(SnpEscala("tmpParc").Value))
            End If

            ' Closed only after every field is read; CarregaArray then loads the day data
            ' separately.
            SnpEscala.Close()

            NumDia = 0 ' Descarrega a marcação do dia correntemente marcado
            CarregaArray() 'Carrega o Array com os dados do banco
            cmdPrimeiroEscala.Enabled = True
            trgEscala.Enabled = True
            supVoltaCampo(trgEscala)

            ' A nonzero RowIndex means a grid row is current; row n is read from LocEscala(n - 1).
            ' A cdDia containing "/" is not a day number, so no day is marked; otherwise that day
            ' is marked.
            If trgEscala.RowIndex Then

                If InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") > 0 Then
                    NumDia = 0
                Else
                    NumDia = LocEscala(trgEscala.RowIndex - 1).cdDia
                    MarcaDia(NumDia)
                    'Desabilita alguns botões
                    Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
                End If

            End If

        Catch excptErros As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the calendar forward one month and rebuilds it from locDataCalendario. NumMes and
    ''' NumAno are taken from the new date before the drawing calls.
    ''' </summary>
    Public Sub cmdProximo_Click()
        Try
            'Incrementa o proximo mes e manda atualizar o calendario
            locDataCalendario = DateAdd6("m", 1, locDataCalendario) 'aumenta mes
            Me.lblMesAno.Caption = DescricaoMesAno() ' atualiza descrição mes no panel
            NumMes = VB.Month(locDataCalendario)
            NumAno = VB.Year(locDataCalendario)
            ' The old picture is cleared so DesenhaLinhas and EncheCal draw on an empty surface.
            Fig0.Picture = Nothing
            DesenhaLinhas()
            EncheCal()
            EscalaGridCalendario(0)
            ' The marked day is reset before the grid is resized to UBound6(LocEscala, 1) and
            ' refreshed; the current row then picks the day to mark, as in the first-schedule
            ' load.
            NumDia = 0  ' Descarrega a marcação do dia correntemente marcado
            trgEscala.Rows = UBound6(LocEscala, 1)
            trgEscala.Refresh(0)
            If trgEscala.RowIndex Then

                If InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") > 0 Then
                    NumDia = 0
                Else
                    NumDia = LocEscala(trgEscala.RowIndex - 1).cdDia
                    MarcaDia(NumDia)
                End If

            End If

        Catch excptErros As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class

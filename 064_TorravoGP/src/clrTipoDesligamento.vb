' Maintains termination types (TipoDesligamento) and, for each type, a set of month ranges
' (IntervaloDesligamento). Each range carries flags, average-type codes and percentages for salary
' balance, vacations, 13º and 14º salário and FGTS. A type is brought onto the screen by typing
' its code or by the first/previous/next/last buttons, which open snpTipoDesligamento and call
' MontaTela. An interval is then loaded by its minimum months through Leitura_Intervalo into
' SnpIntervaloDesligamento and MontaTela_Intervalo. Saving writes the type and, when a minimum is
' on screen, that interval in one transaction; deleting removes either the shown interval or the
' type with all its intervals. Whether mskvlMesesMinimo is blank decides throughout whether an
' action concerns the whole type or only its interval, and lookups and navigation exchange data
' through module globals such as glbSQL, glbItemSelect and glbSnapShot.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.SUControlador
Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modRotinasForms
Imports Torravo.GP.modSIND
Imports Torravo.GP.modeSocial
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modFILTRO

''' <summary>
''' Controller for the termination type screen. The ISU control fields are public and assigned from
''' outside, and the Public Subs named control_Event serve as its event handlers; they carry no
''' Handles clauses here.
''' </summary>
Public Class clrTipoDesligamento
    Inherits SUControlador

    ''' <summary>
    ''' Current TipoDesligamento row, opened by Leitura and by the type navigation buttons and read
    ''' by MontaTela, so it must be open and positioned on a row before MontaTela runs. Grava
    ''' reopens it by code and uses its EOF to choose between INSERT and UPDATE.
    ''' </summary>
    Dim snpTipoDesligamento As DAORecordset
    ''' <summary>
    ''' Current IntervaloDesligamento rows. Leitura_Intervalo opens it for MontaTela_Intervalo,
    ''' Grava uses its EOF to choose INSERT or UPDATE for the interval, sbbButtonBar_Exclui counts
    ''' the type's intervals with it, and the interval navigation buttons reuse it for their one-row
    ''' queries.
    ''' </summary>
    Private SnpIntervaloDesligamento As DAORecordset
    ''' <summary>
    ''' Set to -1 by Leitura when the typed code has no row (a new type) and to 0 whenever an
    ''' existing type is loaded; it is only assigned within this class.
    ''' </summary>
    Dim LocInIncluir As Short
    ''' <summary>
    ''' True from Form_Load until the first Form_Paint; while it is set, SSTab_Click returns without
    ''' moving focus.
    ''' </summary>
    Dim locPrimeiraVez As Boolean

    ''' <summary>
    ''' Tab pages as used by TrocaTab and SSTab_Click: 0 salary balance, 1 overdue vacations, 2
    ''' proportional vacations, 3 13º salário, 4 FGTS, 5 14º salário, which Form_Load may hide.
    ''' </summary>
    Public WithEvents SSTab As ISUSSTab
    Public WithEvents chkin13Salario As ISUCheckBox
    Public WithEvents fra13Salario As ISUFrame
    ''' <summary>
    ''' Average-type masks map to columns by suffix in Grava: _001 is the 13º salário, _002 overdue
    ''' vacations, _003 proportional vacations and _004 the 14º salário.
    ''' </summary>
    Public WithEvents mskcdTipoMedia_001 As ISUMask
    Public WithEvents chkinFeriasVencidas As ISUCheckBox
    Public WithEvents fraFeriasVencidas As ISUFrame
    Public WithEvents mskcdTipoMedia_002 As ISUMask
    ''' <summary>
    ''' Percentage masks map by suffix in Grava: _000 and _001 are the overdue vacation one-third
    ''' and one-third-average, and _002 and _003 are the same pair for proportional vacations.
    ''' </summary>
    Public WithEvents mskpcFerias_000 As ISUMask
    Public WithEvents mskpcFerias_001 As ISUMask
    Public WithEvents chkinFeriasProporcionais As ISUCheckBox
    Public WithEvents fraFeriasProporcionais As ISUFrame
    Public WithEvents mskcdTipoMedia_003 As ISUMask
    Public WithEvents mskpcFerias_002 As ISUMask
    Public WithEvents mskpcFerias_003 As ISUMask
    Public WithEvents chkin14Salario As ISUCheckBox
    Public WithEvents fra14Salario As ISUFrame
    Public WithEvents mskcdTipoMedia_004 As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents chkinAvisoPrevio As ISUCheckBox
    Public WithEvents chkinRecolheGrfp As ISUCheckBox
    Public WithEvents chkinSaldoSalario As ISUCheckBox
    Public WithEvents chkinSaldoSalarioAnalitico As ISUCheckBox
    Public WithEvents mskTipoMedias As ISUMask
    Public WithEvents mskMotivoDesligamento As ISUMask
    Public WithEvents txtDsMotivoDesligamento As ISUMask
    Public WithEvents mskvlMesesMaximo As ISUMask
    Public WithEvents mskCdDesligamento As ISUMask
    Public WithEvents mskvlMesesMinimo As ISUMask
    Public WithEvents txtdsDesligamento As ISUMask
    Public WithEvents mskpcFGTSMulta As ISUMask
    Public WithEvents mskCdRais As ISUMask
    Public WithEvents msknrDiasAvisoPrevio As ISUMask
    Public WithEvents mskpcMultaAtraso As ISUMask
    Public WithEvents mskcdCAGED As ISUMask
    Public WithEvents TxtCdMovimentacaoFgts As ISUMask
    Public WithEvents txtcdSaqueFGTS As ISUMask
    Public WithEvents cmdIntervaloAnterior As ISUCommandButton
    Public WithEvents cmdPrimeiroIntervalo As ISUCommandButton
    Public WithEvents cmdPrimeiroTipoDesl As ISUCommandButton
    Public WithEvents cmdProximoIntervalo As ISUCommandButton
    Public WithEvents cmdProximoTipoDesl As ISUCommandButton
    Public WithEvents cmdTipoDeslAnterior As ISUCommandButton
    Public WithEvents cmdUltimoIntervalo As ISUCommandButton
    Public WithEvents cmdUltimoTipoDesl As ISUCommandButton

    ''' <summary>
    ''' Only hands the form to SUControlador; all screen setup happens later in Form_Load.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Keeps each optional frame in step with its check box and blanks the fields inside a hidden
    ''' frame, so Grava saves zero codes and zero percentages for that section instead of values
    ''' typed before it was unchecked. Example: unchecking 13º salário hides fra13Salario and
    ''' empties mskcdTipoMedia_001, so the interval is saved with in13Salario 'N' and
    ''' CdtipoMedia13Salario Val("") = 0. It is also called after every interval load or clear so
    ''' visibility matches the loaded flags.
    ''' </summary>
    Private Sub AlteraVisibleCampos()
        '==================================================
        'Finalidade: Habilita e desabilita campos das abas

        fra13Salario.Visible = chkin13Salario.Value <> 0
        ' The check box value is compared as a number, so any nonzero state counts as checked.
        If chkin13Salario.Value = 0 Then
            mskcdTipoMedia_001.Text = ""
            mskcdTipoMedia_001.Description = ""
        End If

        fraFeriasVencidas.Visible = chkinFeriasVencidas.Value <> 0
        If chkinFeriasVencidas.Value = 0 Then
            mskcdTipoMedia_002.Text = ""
            mskcdTipoMedia_002.Description = ""
            mskpcFerias_000.Text = ""
            mskpcFerias_001.Text = ""
        End If

        fraFeriasProporcionais.Visible = chkinFeriasProporcionais.Value <> 0
        If chkinFeriasProporcionais.Value = 0 Then
            mskcdTipoMedia_003.Text = ""
            mskcdTipoMedia_003.Description = ""
            mskpcFerias_002.Text = ""
            mskpcFerias_003.Text = ""
        End If

        fra14Salario.Visible = chkin14Salario.Value <> 0
        If chkin14Salario.Value = 0 Then
            mskcdTipoMedia_004.Text = ""
            mskcdTipoMedia_004.Description = ""
        End If

    End Sub

    ''' <summary>
    ''' Every check box Click handler just reruns AlteraVisibleCampos, which reevaluates all four
    ''' frames at once rather than only the clicked one.
    ''' </summary>
    Public Sub chkin13Salario_Click()

        Try

            AlteraVisibleCampos()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Entering a control that sits on a tab page brings that page forward; tab 3 holds the 13º
    ''' salário fields.
    ''' </summary>
    Public Sub chkin13Salario_Enter()

        Try

            TrocaTab(SSTab, 3)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkin13Salario_Leave()

        Try

            supValidaCampo(chkin13Salario)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkin14Salario_Click()

        Try

            AlteraVisibleCampos()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Tab 5 (14º salário) is hidden by Form_Load when the installation setting in14Sal is "0"; in
    ''' that case focus goes to the button bar instead of switching to a page that is not shown.
    ''' </summary>
    Public Sub chkin14Salario_Enter()

        Try
            If SSTab.TabVisible(5) Then
                TrocaTab(SSTab, 5)
            Else
                supVoltaCampo(sbbButtonBar)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkin14Salario_Leave()

        Try

            supValidaCampo(chkin14Salario)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' chkinAvisoPrevio has no frame of its own in AlteraVisibleCampos, so this click only
    ''' refreshes the four interval frames.
    ''' </summary>
    Public Sub chkinAvisoPrevio_Click()

        Try

            AlteraVisibleCampos()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkinAvisoPrevio_Leave()

        Try

            supValidaCampo(chkinAvisoPrevio)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkinFeriasProporcionais_Click()

        Try
            AlteraVisibleCampos()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Tab 2 holds the proportional vacation fields.
    ''' </summary>
    Public Sub chkinFeriasProporcionais_Enter()

        Try

            TrocaTab(SSTab, 2)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkinFeriasProporcionais_Leave()

        Try

            supValidaCampo(chkinFeriasProporcionais)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkinFeriasVencidas_Click()

        Try

            AlteraVisibleCampos()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Tab 1 holds the overdue vacation fields.
    ''' </summary>
    Public Sub chkinFeriasVencidas_Enter()

        Try

            TrocaTab(SSTab, 1)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkinFeriasVencidas_Leave()

        Try

            supValidaCampo(chkinFeriasVencidas)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkinRecolheGrfp_Leave()
        Try

            supValidaCampo(chkinRecolheGrfp)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub


    ''' <summary>
    ''' The detailed salary balance option is offered only while the salary balance option itself is
    ''' checked; any nonzero Value counts as checked.
    ''' </summary>
    Public Sub chkinSaldoSalario_Click()
        Try

            If chkinSaldoSalario.Value Then
                chkinSaldoSalarioAnalitico.Visible = True
            Else
                chkinSaldoSalarioAnalitico.Visible = False
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Tab 0 holds the salary balance options, and both of its check boxes bring it forward on
    ''' Enter.
    ''' </summary>
    Public Sub chkinSaldoSalario_Enter()

        Try

            TrocaTab(SSTab, 0)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkinSaldoSalarioAnalitico_Enter()

        Try

            TrocaTab(SSTab, 0)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' On the first paint only, forces tab 0 to the front; clearing locPrimeiraVez afterwards lets
    ''' SSTab_Click start moving focus on later tab changes.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If locPrimeiraVez Then
                TrocaTab(SSTab, 0)
            End If
            locPrimeiraVez = False

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' The four average-type lookups share one routine and differ only in the mask that receives
    ''' the chosen code.
    ''' </summary>
    Public Sub mskcdTipoMedia_001_ButtonClick()

        mskcdTipoMedia_ButtonClick(mskcdTipoMedia_001)

    End Sub

    Public Sub mskcdTipoMedia_002_ButtonClick()

        mskcdTipoMedia_ButtonClick(mskcdTipoMedia_002)

    End Sub


    Public Sub mskcdTipoMedia_003_ButtonClick()

        mskcdTipoMedia_ButtonClick(mskcdTipoMedia_003)

    End Sub


    Public Sub mskcdTipoMedia_004_ButtonClick()

        mskcdTipoMedia_ButtonClick(mskcdTipoMedia_004)

    End Sub

    ''' <summary>
    ''' Opens the generic lookup over TipoMedia in the company database (glbDatabaseEmpresaODBC),
    ''' configured entirely through the glb* globals that supConsultaTabela reads. An empty
    ''' glbItemSelect means nothing was chosen: focus returns to the mask and the hourglass is reset
    ''' before leaving. On a choice the code goes into Text and BuscaTipoMedia fills Description.
    ''' </summary>
    Private Sub mskcdTipoMedia_ButtonClick(ByVal mskcdTipoMedia As ISUMask)

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' These globals are shared by every lookup on the screen, so each handler sets all of
            ' them before calling supConsultaTabela rather than relying on values left by an
            ' earlier lookup.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Média"
            glbNomeTabela = "TipoMedia"
            glbCampo = "[cdTipoMedia] [DsTipoMedia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoMedia"
            glbSQL = "SELECT cdTipoMedia, " & _
                         "DsTipoMedia FROM TipoMedia ORDER BY DsTipoMedia"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdTipoMedia.Text = glbItemSelect
                mskcdTipoMedia.Description = BuscaTipoMedia(mskcdTipoMedia.Text)

            Else
                supVoltaCampo(mskcdTipoMedia)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' Guards the case where a selection still leaves the mask blank; focus is kept on it.
            If mskcdTipoMedia.Text = "" Then
                supVoltaCampo(mskcdTipoMedia)
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Tab 3 holds the 13º salário average type, so entering the mask brings that page forward.
    ''' </summary>
    Public Sub mskcdTipoMedia_001_Enter()

        Try

            TrocaTab(SSTab, 3)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Lookup over the eSocial termination motive table in the main database (glbDataBaseODBC).
    ''' Unlike the other lookups it calls supConsultaTabela2, which is given glbSQL directly
    ''' together with the column widths in glbTamanhoColunas. The chosen code's description is
    ''' fetched again through BuscaMotivoDesligamento rather than taken from the grid.
    ''' </summary>
    Public Sub mskMotivoDesligamento_ButtonClick()

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            glbTituloConsulta = "Motivo do Desligamento para o eSocial"
            glbNomeTabela = "eSocial_Motivo_Desligamento"
            glbCampo = "[CD_MOTIVO_Desligamento] [DS_DESCRICAO]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 @300"
            glbRetorno = "CD_MOTIVO_Desligamento"
            glbSQL = "SELECT CD_MOTIVO_Desligamento, " &
                     "DS_DESCRICAO " &
                     "FROM eSocial_Motivo_Desligamento " &
                     "ORDER BY DS_DESCRICAO"
            SULibrary.modSULIB.supConsultaTabela2("", glbSQL, 10000, Nothing)

            If glbItemSelect <> "" Then
                mskMotivoDesligamento.Text = glbItemSelect
                txtDsMotivoDesligamento.Text = BuscaMotivoDesligamento(mskMotivoDesligamento.Text)
            Else
                supVoltaCampo(mskMotivoDesligamento)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If mskMotivoDesligamento.Text = "" Then
                supVoltaCampo(mskMotivoDesligamento)
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving toward the button bar skips every check, so toolbar actions are not held up by this
    ''' field; Grava repeats the motive check for that reason. The description is cleared first, so
    ''' a code of 0 leaves it blank without error, while a nonzero code with no row in
    ''' eSocial_Motivo_Desligamento shows a warning and keeps focus here.
    ''' </summary>
    Public Sub mskMotivoDesligamento_Leave()

        Try
            ' In a Leave handler ActiveControl6 is the control that is receiving focus.
            If Me.Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If
            If Not supValidaCampo(mskMotivoDesligamento) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskMotivoDesligamento) Then
                Exit Sub
            End If
            txtDsMotivoDesligamento.Text = ""
            If Val(mskMotivoDesligamento.Text) = 0 Then
                Exit Sub
            End If
            txtDsMotivoDesligamento.Text = BuscaMotivoDesligamento(mskMotivoDesligamento.Text)
            If txtDsMotivoDesligamento.Text = "" Then
                ' 48 is the exclamation style, the same value written elsewhere as vbExclamation +
                ' vbOKOnly.
                supSMsgBox("Motivo de  Desligamento para o eSocial inválido.", 48)
                supVoltaCampo(mskMotivoDesligamento)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Same TipoMedia lookup as mskcdTipoMedia_ButtonClick, but it fills mskTipoMedias, the average
    ''' type used for the notice period and stored in CdTipoMediaAvisoPrevio.
    ''' </summary>
    Public Sub mskTipoMedias_ButtonClick()

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Media"
            glbNomeTabela = "TipoMedia"
            glbCampo = "[cdTipoMedia] [DsTipoMedia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoMedia"
            glbSQL = "SELECT cdTipoMedia, " & _
                         "DsTipoMedia FROM TipoMedia ORDER BY DsTipoMedia"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskTipoMedias.Text = glbItemSelect
                mskTipoMedias.Description = BuscaTipoMedia(mskTipoMedias.Text)
            Else
                supVoltaCampo(mskTipoMedias)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If mskTipoMedias.Text = "" Then
                supVoltaCampo(mskTipoMedias)
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' A blank or 0 code clears the description and is accepted, since the average type is
    ''' optional; any other code must exist in TipoMedia or focus stays here with a warning.
    ''' </summary>
    Public Sub mskTipoMedias_Leave()

        Try

            If Not supValidaCampo(mskTipoMedias) Then Exit Sub
            mskTipoMedias.Description = ""
            If Val(mskTipoMedias.Text) = 0 Then
                Exit Sub
            End If

            mskTipoMedias.Description = BuscaTipoMedia(mskTipoMedias.Text)
            If mskTipoMedias.Description = "" Then
                supSMsgBox("Tipo de média não cadastrada.", 48)
                supVoltaCampo(mskTipoMedias)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Lists the intervals already saved for the current type code and returns the chosen minimum.
    ''' Leitura_Intervalo is then called directly to load that interval, glbItemSelect is reset to
    ''' Null6 after use, and the queued TAB moves focus onward from the field.
    ''' </summary>
    Public Sub mskvlMesesMaximo_ButtonClick()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            glbTituloConsulta = "Intervalo Desligamento (meses)"
            glbNomeTabela = "IntervaloDesligamento"
            glbCampo = "[vlMesesMinimo] [vlMesesMaximo]"
            glbNomeColunas = "[Mínimo] [Máximo]"
            glbRetorno = "vlMesesMinimo"
            glbSQL = "select vlMesesMinimo, vlMesesMaximo from IntervaloDesligamento "
            ' Val turns a blank code into 0, so the query stays valid and simply lists the
            ' intervals stored under code 0.
            glbSQL = glbSQL & " where cdDesligamento = " & Val(mskCdDesligamento.Text)
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskvlMesesMinimo.Text = glbItemSelect
                Leitura_Intervalo()
                glbItemSelect = Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Type lookup over TipoDesligamento; a chosen code is loaded at once through Leitura, which
    ''' locks the code field, and focus moves to the description.
    ''' </summary>
    Public Sub mskCdDesligamento_ButtonClick()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            glbTituloConsulta = "Tipo Desligamento"
            glbNomeTabela = "TipoDesligamento"
            glbCampo = "[cdDesligamento] [DsDesligamento]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdDesligamento"
            glbSQL = "SELECT CdDesligamento, " & _
                         "DsDesligamento FROM TipoDesligamento ORDER BY DsDesligamento"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskCdDesligamento.Text = glbItemSelect
            Else
                supVoltaCampo(mskCdDesligamento)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If mskCdDesligamento.Text = "" Then
                supVoltaCampo(mskCdDesligamento)
            Else
                Leitura()
                supVoltaCampo(txtdsDesligamento)

            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Same TipoMedia lookup as mskTipoMedias_ButtonClick, except that focus returns to
    ''' mskTipoMedias in both outcomes.
    ''' </summary>
    Private Sub ocxMask1_ButtonClick()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo Media"
            glbNomeTabela = "TipoMedia"
            glbCampo = "[cdTipoMedia] [DsTipoMedia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoMedia"
            glbSQL = "SELECT cdTipoMedia, " & _
                         "DsTipoMedia FROM TipoMedia ORDER BY DsTipoMedia"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskTipoMedias.Text = glbItemSelect
                mskTipoMedias.Description = BuscaTipoMedia(mskTipoMedias.Text)
            Else
                supVoltaCampo(mskTipoMedias)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If mskTipoMedias.Text = "" Then
                supVoltaCampo(mskTipoMedias)
            Else
                supVoltaCampo(mskTipoMedias)

            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Delete action. Guards run in order: exclusion permission, employees still using the code,
    ''' the eSocial payroll block, then a count of the type's intervals. With at least one interval
    ''' and a minimum on screen, only that interval is deleted after supConfirmaExclusao; otherwise
    ''' the user confirms deletion of the type together with all its intervals. Each deletion runs
    ''' between supBeginTrans and supCommitTrans and is written to both supLogAtualizacao and the
    ''' eSocial parameter log.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim snpTempoDeslig As DAORecordset
        Dim intSaldoSalario As Short
        Dim strSQL As String

        If Not supPermiteExclusao(Me.Form, False, True) Then Exit Sub
        Try
            ' The helper converts the screen code with Val and searches Funcionario in the company
            ' database; any match blocks the delete.
            If procuraTipoDesligamento(mskCdDesligamento.Text) Then
                supSMsgBox("Existe funcionário cadastrado com este tipo de desligamento!", 48)

                supVoltaCampo(txtdsDesligamento)
                Exit Sub

            End If
            'INICIO eSocial
            If eSocial_TemFichaFinanceira_FolhaPagamento() Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            'FIM eSocial

            If Not supCreateRecordset("SELECT * FROM IntervaloDesligamento WHERE CdDesligamento = " & Val(mskCdDesligamento.Text), _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.dbOpenDynaset, _
                                  glbPlataforma, _
                                  SnpIntervaloDesligamento) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            intSaldoSalario = 0

            ' Counts rows by walking the recordset; only the count decides the branch below.
            ' Example: intervals starting at 1 and 13 give intSaldoSalario = 2.
            Do Until SnpIntervaloDesligamento.EOF
                intSaldoSalario = intSaldoSalario + 1
                SnpIntervaloDesligamento.MoveNext()
            Loop
            SnpIntervaloDesligamento.Close()

            ' Example: type 3 with intervals starting at 1 and 13, and 13 shown on screen, deletes
            ' only the row with CdDesligamento 3 and VlMesesMinimo 13. With the minimum blank, or
            ' when the type has no interval at all, the whole type is deleted instead.
            If intSaldoSalario > 0 And mskvlMesesMinimo.Text <> "" Then
                If supConfirmaExclusao() Then

                    ' Authorization is checked only after the user confirms; a refusal exits
                    ' before any change is made.
                    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
                    strSQL = "DELETE * FROM IntervaloDesligamento " &
                                          "WHERE CdDesligamento = " & Val(mskCdDesligamento.Text) & " AND " &
                                                "VlMesesMinimo = " & Val(mskvlMesesMinimo.Text)
                    Try
                        ' The DELETE is executed through supCreateRecordset like a query; a False
                        ' return rolls the transaction back and leaves.
                        supBeginTrans()

                        'INICIO eSocial
                        If Not supCreateRecordset(strSQL,
                                              0,
                                              glbDatabase,
                                              glbDataBaseODBC,
                                              TipoRecordset.dbOpenSnapshot,
                                              glbPlataforma,
                                              snpTempoDeslig) Then
                            supRollback()
                            Exit Sub
                        Else
                            eSocial_LogParametrosCalculo_GPG_Grava("Tipo Desligamento", "EXC INTERVALODESLIGAMENTO " & _
                                                                       "- CdDesligamento:" & mskCdDesligamento.Text & " VlMesesMinimo = " & mskvlMesesMinimo.Text)
                            supLogAtualizacao(sbbButtonBar.Menu, "EXC IntervaloDesligamento" & _
                                              "-cdDesligamento:" & mskCdDesligamento.Text & _
                                              "-vlMesesMinimo:" & mskvlMesesMinimo.Text)
                        End If
                        supCommitTrans()
                    Catch ex As Exception
                        ' Any exception rolls the transaction back and is rethrown to the outer
                        ' Catch, which reports it through supTrataErro, while the outer Finally
                        ' still resets the pointer.
                        supRollback()
                        Throw
                    End Try
                    'FIM eSocial

                    supLimpaForm(Me.Form)
                Else

                    ' Declining the interval deletion keeps the record on screen and moves focus
                    ' to the maximum field.
                    supVoltaCampo(mskvlMesesMaximo)

                End If
            Else
                ' 36 is the Yes/No style with the question icon, as in MsgBox, so only a Yes
                ' answer proceeds.
                If supFMsgBox("Confirma a exclusão do tipo de desligamento e seus intervalos?", 36, 0) = vbYes Then

                    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
                    Try
                        ' Intervals are deleted before the type row inside the same transaction,
                        ' so a failure on the type deletion rolls the interval deletion back as
                        ' well.
                        supBeginTrans()

                        'INICIO eSocial
                        If Not supCreateRecordset("DELETE * FROM IntervaloDesligamento " & _
                        "WHERE CdDesligamento = " & Val(mskCdDesligamento.Text), 0, _
                              glbDatabase, _
                              glbDataBaseODBC, _
                              TipoRecordset.dbOpenSnapshot, _
                              glbPlataforma, _
                              snpTempoDeslig) Then
                            supRollback()
                            Exit Sub
                        End If

                        supLogAtualizacao(sbbButtonBar.Menu, "EXC IntervaloDesligamento" & _
                                          "-cdDesligamento:" & mskCdDesligamento.Text)

                        ' Log eSocial de parametrização - EXCLUSÃO INTERVALO DESLIGAMENTO
                        eSocial_LogParametrosCalculo_GPG_Grava("Tipo Desligamento", "EXC INTERVALODESLIGAMENTO " & _
                                                                   "- CdDesligamento:" & mskCdDesligamento.Text)

                        If Not supCreateRecordset("DELETE * FROM TipoDesligamento " & _
                        "WHERE CdDesligamento = " & Val(mskCdDesligamento.Text), _
                        0, _
                        glbDatabase, _
                        glbDataBaseODBC, _
                        TipoRecordset.dbOpenSnapshot, _
                        glbPlataforma, _
                        snpTempoDeslig) Then
                            supRollback()
                            Exit Sub
                        Else
                            eSocial_LogParametrosCalculo_GPG_Grava("Tipo Desligamento", "EXC TIPODESLIGAMENTO " & _
                                                                   "- CdDesligamento:" & mskCdDesligamento.Text)
                        End If
                        'FIM eSocial

                        supLogAtualizacao(sbbButtonBar.Menu, "EXC TipoDesligamento" & _
                                          "-cdDesligamento:" & mskCdDesligamento.Text)

                        ' Runs inside the transaction after the type row is gone; Grava makes the
                        ' same call before its commit.
                        Call DeletaFiltroResultadoCod(0, 0, 15)
                        supCommitTrans()
                    Catch ex As Exception
                        supRollback()
                        Throw
                    End Try

                    ' Blanking the minimum before supLimpaForm makes the sbbButtonBar_Limpa call
                    ' below perform a full clear and propose a new code.
                    mskvlMesesMinimo.Text = ""
                    supLimpaForm(Me.Form)
                End If
            End If
            ' Reached after either branch, including a declined whole-type deletion; it resets the
            ' screen according to whether the minimum field still holds a value.
            sbbButtonBar_Limpa()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            If snpTempoDeslig IsNot Nothing Then
                snpTempoDeslig.Close()
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Save action. It validates the type fields and then, when an interval is being entered, its
    ''' range plus the percentages and average types on each checked tab, switching to the tab of
    ''' the first failing field. INSERT or UPDATE is chosen for TipoDesligamento by whether the code
    ''' exists, and for IntervaloDesligamento by whether the code and minimum pair exists. Both
    ''' statements run in one transaction, after which sbbButtonBar_Limpa prepares the screen for
    ''' the next interval or type.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim snpIntervaloDesl As DAORecordset
        Dim strSQL, strInControle As String

        Dim intInserir, intInseriuInterv As Short

        ' INICIO eSocial
        ' Desabilita alterações de tabelas externas ao eSocial quando 
        ' o respectivo mês tiver ficha financeira ou folha de pagamento 
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' FIM eSocial

        If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub
        ' Blank vacation percentages become "0" so the numeric conversions used in the SQL below
        ' always receive a number.
        If mskpcFerias_000.Text = "" Then mskpcFerias_000.Text = "0"
        If mskpcFerias_001.Text = "" Then mskpcFerias_001.Text = "0"
        If mskpcFerias_002.Text = "" Then mskpcFerias_002.Text = "0"
        If mskpcFerias_003.Text = "" Then mskpcFerias_003.Text = "0"


        Try

            ' Strips display formatting from the FGTS percentage before Val reads it for the range
            ' check and the SQL.
            supTiraFormatoNumerico(mskpcFGTSMulta)

            ' Description, RAIS code, eSocial motive and both month limits are mandatory;
            ' supCampoPreenchido shows its own message and moves focus, so each failure just
            ' exits.
            If Not supCampoPreenchido(txtdsDesligamento) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskCdRais) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskMotivoDesligamento) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskvlMesesMinimo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskvlMesesMaximo) Then
                Exit Sub
            End If

            ' With the notice period checked, the number of days must be positive and any nonzero
            ' average type must exist. Example: 30 days passes; blank or 0 stops the save with
            ' focus on the days field.
            If chkinAvisoPrevio.Value Then
                If Val(msknrDiasAvisoPrevio.Text) <= 0 Then
                    supSMsgBox("O número de dias de aviso prévio deve ser maior que 0!", vbExclamation + vbOKOnly)
                    supVoltaCampo(msknrDiasAvisoPrevio)
                    Exit Sub
                End If
                If Val(mskTipoMedias.Text) > 0 Then
                    mskTipoMedias.Description = BuscaTipoMedia(mskTipoMedias.Text)
                    If mskTipoMedias.Description = "" Then
                        supSMsgBox("Tipo de média não cadastrada!", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskTipoMedias)
                        Exit Sub
                    End If
                End If
            End If

            ' The motive is checked again here because its Leave handler skips validation when
            ' focus moves to the button bar.
            If Val(mskMotivoDesligamento.Text) > 0 Then

                txtDsMotivoDesligamento.Text = BuscaMotivoDesligamento(mskMotivoDesligamento.Text)
                If txtDsMotivoDesligamento.Text = "" Then
                    supSMsgBox("Motivo de  Desligamento para o eSocial inválido.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskMotivoDesligamento)
                    Exit Sub
                End If

            End If

            If chkinAvisoPrevio.Value = 1 And Val(msknrDiasAvisoPrevio.Text) <= 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation + vbOKOnly)
                supVoltaCampo(msknrDiasAvisoPrevio)
                Exit Sub
            End If

            ' intInserir is -1 (True) when deletion is not enabled or a minimum is on screen.
            ' Otherwise it comes from whether the type has no interval yet, so a saved type
            ' without any interval still goes through the interval checks below.
            If Not sbbButtonBar.Buttons("Exclui").Enabled Or mskvlMesesMinimo.Text <> "" Then
                intInserir = -1

            Else
                strInControle = "SELECT TOP 1 * FROM IntervaloDesligamento WHERE CdDesligamento = " &
                                Val(mskCdDesligamento.Text)
                If Not supCreateRecordset(strInControle, 0,
                                      glbDatabase,
                                      glbDataBaseODBC,
                                      TipoRecordset.dbOpenDynaset, glbPlataforma,
                                      snpIntervaloDesl) Then

                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub

                End If
                ' Assigning the Boolean EOF to a Short gives -1 when no interval exists and 0 when
                ' one does.
                intInserir = snpIntervaloDesl.EOF
            End If

            ' An enabled minimum field means no interval has been confirmed through
            ' Leitura_Intervalo, which disables it, so focus goes back there and the save stops
            ' until the minimum is accepted.
            If intInserir Then
                If mskvlMesesMinimo.Enabled Then
                    supVoltaCampo(mskvlMesesMinimo)
                    Exit Sub
                Else
                    If Not supNumericoPreenchido(mskvlMesesMinimo, True) Then
                        Exit Sub
                    End If

                    If Not supNumericoPreenchido(mskvlMesesMaximo, True) Then
                        Exit Sub
                    End If

                    ' Compared as numbers: a minimum of 13 with a maximum of 12 is refused, while
                    ' 13 to 13, a one-month range, is accepted.
                    If Val(mskvlMesesMinimo.Text) > Val(mskvlMesesMaximo.Text) Then
                        supSMsgBox("O limite máximo do intervalo deve ser maior ou igual ao mínimo.", 48)
                        supVoltaCampo(mskvlMesesMaximo)
                        Exit Sub
                    End If

                    ' Each percentage is stripped of formatting before its range check; 0 and 100
                    ' are both allowed, and a failure shows tab 1.
                    If chkinFeriasVencidas.Value Then
                        supTiraFormatoNumerico(mskpcFerias_000)
                        If Val(mskpcFerias_000.Text) < 0 Or Val(mskpcFerias_000.Text) > 100 Then
                            supSMsgBox("O percentual para 1/3 de férias vencidas deve ser entre 0% e 100%.", 48)
                            TrocaTab(SSTab, 1)
                            supVoltaCampo(mskpcFerias_000)
                            Exit Sub
                        End If
                        supTiraFormatoNumerico(mskpcFerias_001)
                        If Val(mskpcFerias_001.Text) < 0 Or Val(mskpcFerias_001.Text) > 100 Then
                            supSMsgBox("O percentual para média de 1/3 de férias vencidas deve ser entre 0% e 100%.", 48)
                            TrocaTab(SSTab, 1)
                            supVoltaCampo(mskpcFerias_001)
                            Exit Sub
                        End If
                        If Val(mskcdTipoMedia_002.Text) > 0 Then
                            mskcdTipoMedia_002.Description = BuscaTipoMedia(mskcdTipoMedia_002.Text)
                            If mskcdTipoMedia_002.Description = "" Then
                                supSMsgBox("Tipo de média não cadastrada!", 48)
                                TrocaTab(SSTab, 1)
                                supVoltaCampo(mskcdTipoMedia_002)
                                Exit Sub
                            End If
                        End If
                    End If


                    ' Same checks for proportional vacations, reported on tab 2.
                    If chkinFeriasProporcionais.Value Then
                        supTiraFormatoNumerico(mskpcFerias_002)
                        If Val(mskpcFerias_002.Text) < 0 Or Val(mskpcFerias_002.Text) > 100 Then
                            supSMsgBox("O percentual para 1/3 de férias proporcionais deve ser entre 0% e 100%.", 48)
                            TrocaTab(SSTab, 2)
                            supVoltaCampo(mskpcFerias_002)
                            Exit Sub
                        End If
                        supTiraFormatoNumerico(mskpcFerias_003)
                        If Val(mskpcFerias_003.Text) < 0 Or Val(mskpcFerias_003.Text) > 100 Then
                            supSMsgBox("O percentual para média de 1/3 de férias proporcionais deve ser entre 0% e 100%.", 48)
                            TrocaTab(SSTab, 2)
                            supVoltaCampo(mskpcFerias_003)
                            Exit Sub
                        End If
                        If Val(mskcdTipoMedia_003.Text) > 0 Then
                            mskcdTipoMedia_003.Description = BuscaTipoMedia(mskcdTipoMedia_003.Text)
                            If mskcdTipoMedia_003.Description = "" Then
                                supSMsgBox("Tipo de média não cadastrada!", 48)
                                TrocaTab(SSTab, 2)
                                supVoltaCampo(mskcdTipoMedia_003)
                                Exit Sub
                            End If
                        End If
                    End If

                    ' Only the average type is checked for the 13º salário, reported on tab 3.
                    If chkin13Salario.Value Then
                        If Val(mskcdTipoMedia_001.Text) > 0 Then
                            mskcdTipoMedia_001.Description = BuscaTipoMedia(mskcdTipoMedia_001.Text)
                            If mskcdTipoMedia_001.Description = "" Then
                                supSMsgBox("Tipo de média não cadastrada!", 48)
                                TrocaTab(SSTab, 3)
                                supVoltaCampo(mskcdTipoMedia_001)
                                Exit Sub
                            End If
                        End If

                    End If
                    ' Checked on every interval save whatever the check boxes say; a failure shows
                    ' the FGTS tab 4.
                    If Val(mskpcFGTSMulta.Text) < 0 Or Val(mskpcFGTSMulta.Text) > 100 Then
                        supSMsgBox("O percentual dos depósitos devidos deve ser entre 0% e 100%.", 48)
                        TrocaTab(SSTab, 4)
                        supVoltaCampo(mskpcFGTSMulta)
                        Exit Sub

                    End If

                End If
            End If

            ' A blank delay fine is stored as 0.
            If Trim(mskpcMultaAtraso.Text) = "" Then
                mskpcMultaAtraso.Text = "0"
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Authorization is checked just before any database work; the Finally block resets the
            ' hourglass if this exits.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
            ' Whether this returns a row decides INSERT or UPDATE for the type below.
            strInControle = "SELECT TOP 1 * FROM TipoDesligamento WHERE CdDesligamento = " &
                            Val(mskCdDesligamento.Text)
            If Not supCreateRecordset(strInControle, _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.dbOpenDynaset, _
                                  glbPlataforma, _
                                  snpTipoDesligamento) Then
                Exit Sub
            End If


            ' The interval row is looked up only when a minimum is on screen; otherwise
            ' SnpIntervaloDesligamento is left as it was and is not read below.
            If mskvlMesesMinimo.Text <> "" Then
                strInControle = "SELECT TOP 1 * FROM IntervaloDesligamento WHERE "
                strInControle = strInControle & _
                                 "cdDesligamento = " & Val(mskCdDesligamento.Text) & _
                                 " and vlMesesMinimo = " & Val(mskvlMesesMinimo.Text)

                If Not supCreateRecordset(strInControle, 0, _
                              glbDatabase, _
                              glbDataBaseODBC, _
                              TipoRecordset.dbOpenDynaset, _
                              glbPlataforma, _
                              SnpIntervaloDesligamento) Then
                    snpTipoDesligamento.Close()
                    Exit Sub
                End If
            End If

            Try
                supBeginTrans()
                ' intInseriuInterv records INC (0) or ALT (-1) for the type's log entry and is
                ' reused the same way for the interval further down.
                If snpTipoDesligamento.EOF Then
                    intInseriuInterv = 0
                    strSQL = "INSERT INTO TipoDesligamento ("
                    strSQL = strSQL & "CdDesligamento, "
                    strSQL = strSQL & "DsDesligamento, "
                    strSQL = strSQL & "CdRais, "
                    strSQL = strSQL & "CdCaged, "
                    strSQL = strSQL & "cdMtvDeslig_eSocial, "
                    strSQL = strSQL & "InAvisoPrevio, "
                    strSQL = strSQL & "CdTipoMediaAvisoPrevio, "
                    strSQL = strSQL & "NrDiasAvisoPrevio,"
                    strSQL = strSQL & "InRecolheGrfp) VALUES ("
                    strSQL = strSQL & Val(mskCdDesligamento.Text) & ", "
                    ' The description is wrapped in double quotes after supDuplicaAspas; the RAIS
                    ' code goes in single quotes with apostrophes doubled, and a blank RAIS code
                    ' is sent as one space, so '' becomes ' '.
                    strSQL = strSQL & """" & supDuplicaAspas(txtdsDesligamento.Text) & """" & ", "
                    strSQL = strSQL & "'" & Replace(If(mskCdRais.Text = "", " ", mskCdRais.Text), "'", "''") & "', "
                    strSQL = strSQL & Val(mskcdCAGED.Text) & ", "
                    strSQL = strSQL & Val(mskMotivoDesligamento.Text) & ", "
                    ' Check boxes are stored as 'S' or 'N', with any nonzero value saved as 'S'.
                    strSQL = strSQL & "'" & If(chkinAvisoPrevio.Value, "S", "N") & "', "
                    strSQL = strSQL & Val(mskTipoMedias.Text) & ", "
                    strSQL = strSQL & Val(msknrDiasAvisoPrevio.Text) & ", "
                    strSQL = strSQL & "'" & If(chkinRecolheGrfp.Value, "S", "N") & "')"
                    ' INICIO eSocial
                    eSocial_LogParametrosCalculo_GPG_Grava("Tipo Desligamento", "INC TIPODESLIGAMENTO " & _
                                                               "- CdDesligamento:" & mskCdDesligamento.Text)
                    'FIM eSocial
                Else
                    intInseriuInterv = -1
                    strSQL = "UPDATE TipoDesligamento SET "
                    strSQL = strSQL + "DsDesligamento = """ & supDuplicaAspas(txtdsDesligamento.Text) & """, "
                    strSQL = strSQL + "CdRais = '" & Replace(If(mskCdRais.Text = "", " ", mskCdRais.Text), "'", "''") & "', "
                    strSQL = strSQL + "CdCaged = " & Val(mskcdCAGED.Text) & ", "
                    strSQL = strSQL + "cdMtvDeslig_eSocial = " & Val(mskMotivoDesligamento.Text) & ", "

                    strSQL = strSQL + "InAvisoPrevio = '" & If(chkinAvisoPrevio.Value, "S", "N") & "', "
                    strSQL = strSQL + "CdTipoMediaAvisoPrevio = " & Val(mskTipoMedias.Text) & ", "
                    strSQL = strSQL + "nrDiasAvisoPrevio = " & Val(msknrDiasAvisoPrevio.Text) & ", "
                    strSQL = strSQL + "InRecolheGrfp = '" & If(chkinRecolheGrfp.Value, "S", "N") & "'"
                    strSQL = strSQL + " WHERE CdDesligamento = " & Val(mskCdDesligamento.Text)

                    ' INICIO eSocial
                    eSocial_LogParametrosCalculo_GPG_Grava("Tipo Desligamento", "ALT TIPODESLIGAMENTO " & _
                                                               "- CdDesligamento:" & mskCdDesligamento.Text)
                    'FIM eSocial
                End If

                ' The INSERT or UPDATE is executed through supCreateRecordset; a False return
                ' rolls back and leaves without writing the interval.
                If Not supCreateRecordset(strSQL, _
                                      0, _
                                      glbDatabase, _
                                      glbDataBaseODBC, _
                                      TipoRecordset.dbOpenSnapshot, _
                                      glbPlataforma, _
                                      snpIntervaloDesl) Then
                    supRollback()
                    Exit Sub
                End If
                supLogAtualizacao(sbbButtonBar.Menu,
                                  If(intInseriuInterv = 0, "INC ", "ALT ") &
                                  "TipoDesligamento" &
                                  "-cdDesligamento:" &
                                  mskCdDesligamento.Text)

                ' The interval is written only when a minimum is on screen. Its key is the code
                ' plus the minimum, so the UPDATE never changes a minimum; a different minimum is
                ' saved as a new row.
                If mskvlMesesMinimo.Text <> "" Then
                    If SnpIntervaloDesligamento.EOF Then
                        intInseriuInterv = 0
                        strSQL = "INSERT INTO IntervaloDesligamento ("
                        strSQL = strSQL & "CdDesligamento, "
                        strSQL = strSQL & "VlMesesMinimo, "
                        strSQL = strSQL & "VlMesesMaximo, "
                        strSQL = strSQL & "CdMovimentacaoFGTS, "
                        strSQL = strSQL & "pcFGTSMulta, "
                        strSQL = strSQL & "pcMultaAtraso, "
                        strSQL = strSQL & "CdSaqueFGTS, "
                        strSQL = strSQL & "InSaldoSalario, "
                        strSQL = strSQL & "InSaldoSalarioAnalitico, "
                        strSQL = strSQL & "In13Salario, "
                        strSQL = strSQL & "CdtipoMedia13Salario, "
                        strSQL = strSQL & "InFeriasVencidas, "
                        strSQL = strSQL & "CdTipoMediaFeriasVencidas, "
                        strSQL = strSQL & "pcFeriasVencidas1Terco, "
                        strSQL = strSQL & "pcFeriasVencidas1TercoMedia, "
                        strSQL = strSQL & "InFeriasProporcionais, "
                        strSQL = strSQL & "pcFeriasProporcionais1Terco, "
                        strSQL = strSQL & "pcFeriasProporcionaisTercoMed, "
                        strSQL = strSQL & "CdtipoMediaFeriasProporcionais,"
                        strSQL = strSQL & "in14Salario,"
                        strSQL = strSQL & "CdtipoMedia14Salario) VALUES ("
                        strSQL = strSQL & Val(mskCdDesligamento.Text) & ", "
                        strSQL = strSQL & Val(mskvlMesesMinimo.Text) & ", "
                        strSQL = strSQL & Val(mskvlMesesMaximo.Text) & ", "
                        strSQL = strSQL & "'" & Replace(If(TxtCdMovimentacaoFgts.Text = "", " ", TxtCdMovimentacaoFgts.Text), "'", "''") & "', "
                        strSQL = strSQL & Val(mskpcFGTSMulta.Text) & ", "
                        ' The delay fine and the vacation percentages go through
                        ' supConverteNumeroFormatoAmericano before they are embedded in the
                        ' statement.
                        strSQL = strSQL & supConverteNumeroFormatoAmericano(mskpcMultaAtraso.Text) & ", "
                        strSQL = strSQL & """" & supDuplicaAspas(CStr(TrataNulo(txtcdSaqueFGTS.Text, "S"))) & """" & ", "
                        strSQL = strSQL & "'" & If(chkinSaldoSalario.Value, "S", "N") & "', "
                        strSQL = strSQL & "'" & If(chkinSaldoSalarioAnalitico.Value, "S", "N") & "', "
                        strSQL = strSQL & "'" & If(chkin13Salario.Value, "S", "N") & "', "
                        strSQL = strSQL & Val(mskcdTipoMedia_001.Text) & ", "
                        strSQL = strSQL & "'" & If(chkinFeriasVencidas.Value, "S", "N") & "', "
                        strSQL = strSQL & Val(mskcdTipoMedia_002.Text) & ", "
                        strSQL = strSQL & supConverteNumeroFormatoAmericano(mskpcFerias_000.Text) & ", "
                        strSQL = strSQL & supConverteNumeroFormatoAmericano(mskpcFerias_001.Text) & ", "
                        strSQL = strSQL & "'" & If(chkinFeriasProporcionais.Value, "S", "N") & "', "
                        strSQL = strSQL & supConverteNumeroFormatoAmericano(mskpcFerias_002.Text) & ", "
                        strSQL = strSQL & supConverteNumeroFormatoAmericano(mskpcFerias_003.Text) & ", "
                        strSQL = strSQL & Val(mskcdTipoMedia_003.Text) & ","
                        strSQL = strSQL & "'" & If(chkin14Salario.Value, "S", "N") & "', "
                        strSQL = strSQL & Val(mskcdTipoMedia_004.Text) & ")"

                        ' INICIO eSocial
                        eSocial_LogParametrosCalculo_GPG_Grava("Tipo Desligamento", "INC INTERVALODESLIGAMENTO " & _
                                                                   "- CdDesligamento:" & mskCdDesligamento.Text & _
                                                                   " VlMesesMinimo : " & mskvlMesesMinimo.Text)
                        'FIM eSocial
                    Else
                        intInseriuInterv = -1
                        strSQL = "UPDATE IntervaloDesligamento SET "

                        strSQL = strSQL & "VlMesesMaximo = " & Val(mskvlMesesMaximo.Text) & ", "
                        strSQL = strSQL & "CdMovimentacaoFGTS = '" & Replace(If(TxtCdMovimentacaoFgts.Text = "", " ", TxtCdMovimentacaoFgts.Text), "'", "''") & "', "
                        strSQL = strSQL & "pcFGTSmulta = " & supConverteNumeroFormatoAmericano(mskpcFGTSMulta.Text) & ", "
                        strSQL = strSQL & "pcMultaAtraso = " & supConverteNumeroFormatoAmericano(mskpcMultaAtraso.Text) & ", "
                        strSQL = strSQL & "CdSaqueFgts = """ & supDuplicaAspas(CStr(TrataNulo(txtcdSaqueFGTS.Text, "S"))) & """" & ", "
                        strSQL = strSQL & "inSaldoSalario = '" & If(chkinSaldoSalario.Value, "S", "N") & "', "
                        strSQL = strSQL & "inSaldoSalarioAnalitico = '" & If(chkinSaldoSalarioAnalitico.Value, "S", "N") & "', "
                        strSQL = strSQL & "in13Salario = '" & If(chkin13Salario.Value, "S", "N") & "', "
                        strSQL = strSQL & "cdTipoMedia13Salario = " & Val(mskcdTipoMedia_001.Text) & ", "
                        strSQL = strSQL & "inFeriasVencidas = '" & If(chkinFeriasVencidas.Value, "S", "N") & "', "
                        strSQL = strSQL & "cdTipoMediaFeriasVencidas = " & Val(mskcdTipoMedia_002.Text) & ", "
                        strSQL = strSQL & "pcFeriasVencidas1Terco = " & supConverteNumeroFormatoAmericano(mskpcFerias_000.Text) & ", "
                        strSQL = strSQL & "pcFeriasVencidas1TercoMedia = " & supConverteNumeroFormatoAmericano(mskpcFerias_001.Text) & ", "
                        strSQL = strSQL & "inFeriasProporcionais = '" & If(chkinFeriasProporcionais.Value, "S", "N") & "', "
                        strSQL = strSQL & "pcFeriasProporcionais1Terco = " & supConverteNumeroFormatoAmericano(mskpcFerias_002.Text) & ", "
                        strSQL = strSQL & "pcFeriasProporcionaisTercoMed = " & supConverteNumeroFormatoAmericano(mskpcFerias_003.Text) & ", "
                        strSQL = strSQL & "cdTipoMediaFeriasProporcionais = " & Val(mskcdTipoMedia_003.Text) & ", "
                        strSQL = strSQL & "in14Salario = '" & If(chkin14Salario.Value, "S", "N") & "', "
                        strSQL = strSQL & "CdtipoMedia14Salario = " & Val(mskcdTipoMedia_004.Text) & " "
                        ' The UPDATE targets exactly one range, selected by code and minimum.
                        strSQL = strSQL & " WHERE cdDesligamento = " & Val(mskCdDesligamento.Text) & _
                            " and vlMesesMinimo = " & Val(mskvlMesesMinimo.Text)

                        ' INICIO eSocial
                        eSocial_LogParametrosCalculo_GPG_Grava("Tipo Desligamento", "ALT INTERVALODESLIGAMENTO " & _
                                                                   "- CdDesligamento:" & mskCdDesligamento.Text & _
                                                                   " VlMesesMinimo : " & mskvlMesesMinimo.Text)
                        'FIM eSocial
                    End If
                    If Not supCreateRecordset(strSQL, 0, _
                                          glbDatabase, _
                                          glbDataBaseODBC, _
                                          TipoRecordset.dbOpenSnapshot, _
                                          glbPlataforma, _
                                          snpIntervaloDesl) Then
                        supRollback()
                        Exit Sub
                    End If
                    supLogAtualizacao(sbbButtonBar.Menu,
                                      If(intInseriuInterv = 0, "INC ", "ALT ") &
                                      "IntervaloDesligamento" &
                                      "-cdDesligamento:" &
                                      mskCdDesligamento.Text &
                                      "-VlMesesMinimo:" &
                                      Val(mskvlMesesMinimo.Text))
                End If

                ' Runs inside the transaction just before the commit, as in the type deletion.
                Call DeletaFiltroResultadoCod(0, 0, 15)
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try
            ' Recordsets opened before the transaction are closed after the commit; the interval
            ' recordset only when it was opened.
            snpTipoDesligamento.Close()

            If mskvlMesesMinimo.Text <> "" Then
                SnpIntervaloDesligamento.Close()
            End If

            ' With the minimum still filled, Limpa clears only the interval part and returns focus
            ' to the minimum, keeping the type on screen for its next range.
            sbbButtonBar_Limpa()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            If snpIntervaloDesl IsNot Nothing Then
                snpIntervaloDesl.Close()
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Prints every type ordered by code and, under each, its intervals ordered by minimum on a
    ''' 132-column layout. The local snpTipoDesligamento hides the field of the same name, so the
    ''' screen's recordset is left alone. The screen is cleared before and after printing, and focus
    ''' returns to the code field in Finally.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim snpTipoDesligamento As DAORecordset, snpInterDesligamento As DAORecordset
        Dim strLine As String = ""

        Try

            mskvlMesesMinimo.Text = ""
            Call supLimpaForm(Me.Form)
            If Not supCreateRecordset("SELECT * FROM TipoDesligamento ORDER BY CdDesligamento", _
                0, _
                glbDatabase, _
                glbDataBaseODBC, _
                TipoRecordset.dbOpenDynaset, _
                glbPlataforma, _
                snpTipoDesligamento) Then
                Exit Sub
            End If
            ' An empty table gives a message and no report.
            If snpTipoDesligamento.EOF Then
                supSMsgBox("Tabela vazia!", 48)
                snpTipoDesligamento.Close()
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' Report 14 receives the company name and the reference month formatted as mm/yyyy as
            ' header parameters; a False return aborts before anything is printed.
            If Not supInicializaRelatorio(14, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                snpTipoDesligamento.Close()
                Exit Sub

            End If

            Do While Not snpTipoDesligamento.EOF
                ' glbRelatorioCancelado is checked before each type and each interval; leaving
                ' either loop still closes the recordsets and reaches supFinalizaRelatorio.
                If glbRelatorioCancelado Then Exit Do
                If Not supCreateRecordset("SELECT * FROM IntervaloDesligamento WHERE CdDesligamento = " &
                                CInt(snpTipoDesligamento("cdDesligamento").Value) & " ORDER BY CdDesligamento, VlMesesMinimo", _
                                0, _
                                glbDatabase, _
                                glbDataBaseODBC, _
                                TipoRecordset.dbOpenDynaset, _
                                glbPlataforma, _
                                snpInterDesligamento) Then
                    Exit Sub
                End If
                ' A form feed (character 12) is printed before a type header when fewer than 3
                ' lines remain, or fewer than 12 while the type has intervals to print, unless
                ' glbSaltouPagina is already set.
                If Not glbSaltouPagina And (glbLinhasRestantes < 3 Or (glbLinhasRestantes < 12 And Not snpInterDesligamento.EOF)) Then
                    strLine = CStr(Chr6(CShort(12)))
                    supImprimeLinha(strLine, "")
                    glbSaltouPagina = True
                End If
                ' Each line starts as 132 spaces and supMontaLinha places each text at a starting
                ' column with a width and an alignment letter.
                strLine = Space(132)
                supMontaLinha(strLine, "Cód. Descrição", 14, "E", 1)
                supMontaLinha(strLine, "Cód. RAIS  Cód. CAGED", 21, "E", 59)
                supImprimeLinha(strLine, "")

                strLine = Space(132)
                supMontaLinha(strLine, Format6(snpTipoDesligamento("cdDesligamento").Value, "##", 0, 0), 2, "E", 2)
                supMontaLinha(strLine, CStr(snpTipoDesligamento("DsDesligamento").Value), 50, "E", 6)
                supMontaLinha(strLine, Format6(snpTipoDesligamento("CdRais").Value, "##", 0, 0), 2, "E", 62)
                supMontaLinha(strLine, Format6(snpTipoDesligamento("CdCaged").Value, "##", 0, 0), 2, "E", 74)

                supImprimeLinha(strLine, "")
                strLine = ""
                supImprimeLinha(strLine, "")
                Do While Not snpInterDesligamento.EOF
                    If glbRelatorioCancelado Then Exit Do
                    'imprimir linha
                    If Not glbSaltouPagina And glbLinhasRestantes < 14 Then
                        strLine = CStr(Chr6(CShort(12)))
                        supImprimeLinha(strLine, "")
                        glbSaltouPagina = True
                        strLine = Space(132)
                        supMontaLinha(strLine, "Cód. Descrição", 14, "E", 1)
                        supMontaLinha(strLine, "Cód. RAIS  Cód. CAGED", 21, "E", 59)
                        supImprimeLinha(strLine, "")

                        strLine = Space(132)
                        supMontaLinha(strLine, Format6(snpTipoDesligamento("cdDesligamento").Value, "##", 0, 0), 2, "E", 2)
                        supMontaLinha(strLine, CStr(snpTipoDesligamento("DsDesligamento").Value), 50, "E", 6)
                        supMontaLinha(strLine, Format6(snpTipoDesligamento("CdRais").Value, "##", 0, 0), 2, "E", 62)
                        supMontaLinha(strLine, Format6(snpTipoDesligamento("CdCaged").Value, "##", 0, 0), 2, "E", 74)

                        supImprimeLinha(strLine, "")
                        strLine = ""
                        supImprimeLinha(strLine, "")
                    End If


                    ' Example: an interval from 13 to 24 prints "  Período: 13 a 24 meses ".
                    strLine = "  Período: " & Format6(snpInterDesligamento("VLMESESMINIMO").Value, "##0", 0, 0) & _
                        " a " & Format6(snpInterDesligamento("vlMesesMaximo").Value, "##0", 0, 0) & " meses "
                    supImprimeLinha(strLine, "")
                    strLine = ""
                    supImprimeLinha(strLine, "")
                    strLine = Space(132)
                    supMontaLinha(strLine, "-- Salario --", 13, "E", 3)
                    supMontaLinha(strLine, "---------------- Aviso Previo --------------------", 50, "E", 18)
                    supMontaLinha(strLine, "------------ 13o Salario -----------", 36, "E", 70)
                    supMontaLinha(strLine, "------ Recolhe GRFP ------", 26, "E", 107)
                    supImprimeLinha(strLine, "")
                    strLine = Space(132)
                    supMontaLinha(strLine, "Trata Saldo", 11, "E", 4)
                    supMontaLinha(strLine, "Trata  Dias Duracao Tipo de Média", 50, "E", 18)
                    supMontaLinha(strLine, "Trata Tipo de Média", 35, "E", 70)
                    supImprimeLinha(strLine, "")

                    strLine = Space(132)
                    ' Notice period and GRFP come from the type row but are printed inside every
                    ' interval block of that type.
                    supMontaLinha(strLine, If(snpInterDesligamento("inSaldoSalario").Value = "S", "Sim", "Não"), 3, "E", 8)
                    supMontaLinha(strLine, If(snpTipoDesligamento("inAvisoPrevio").Value = "S", "Sim", "Não"), 3, "E", 19)
                    supMontaLinha(strLine, Format6(snpTipoDesligamento("nrDiasAvisoPrevio").Value, "##0", 0, 0), 3, "D", 28)
                    supMontaLinha(strLine, BuscaTipoMedia(CStr(snpTipoDesligamento("cdTipoMediaAvisoPrevio").Value)), 30, "E", 38)

                    supMontaLinha(strLine, If(snpInterDesligamento("in13Salario").Value = "S", "Sim", "Não"), 3, "E", 71)
                    supMontaLinha(strLine, BuscaTipoMedia(CStr(snpInterDesligamento("cdTipoMedia13Salario").Value)), 30, "E", 76)
                    supMontaLinha(strLine, If(snpTipoDesligamento("inRecolheGrfp").Value = "S", "Sim", "Não"), 3, "E", 119)
                    supImprimeLinha(strLine, "")
                    strLine = ""
                    supImprimeLinha(strLine, "")
                    strLine = Space(132)
                    supMontaLinha(strLine, "---------------------- Ferias Vencidas -------------------------", 64, "E", 3)
                    supMontaLinha(strLine, "-------------------- Ferias Proporcionais ----------------------", 64, "E", 69)
                    supImprimeLinha(strLine, "")
                    strLine = Space(132)

                    supMontaLinha(strLine, "Trata  Adic. 1/3  Adic.1/3 Média  Tipo de Media", 64, "E", 3)
                    supMontaLinha(strLine, "Trata  Adic. 1/3  Adic.1/3 Média  Tipo de Media", 64, "E", 69)
                    supImprimeLinha(strLine, "")
                    strLine = Space(132)
                    supMontaLinha(strLine, If(snpInterDesligamento("inFeriasVencidas").Value = "S", "Sim", "Não"), 3, "E", 4)
                    ' Percentages are printed with four decimals and a literal percent sign; a
                    ' stored 33.3333 prints as "33.3333%".
                    supMontaLinha(strLine, Format6(snpInterDesligamento("pcFeriasVencidas1Terco").Value, "##0.0000\%", 0, 0), 9, "D", 10)
                    supMontaLinha(strLine, Format6(snpInterDesligamento("pcFeriasVencidas1TercoMedia").Value, "##0.0000\%", 0, 0), 9, "D", 26)
                    supMontaLinha(strLine, BuscaTipoMedia(CStr(snpInterDesligamento("cdTipoMediaFeriasVencidas").Value)), 30, "E", 37)

                    supMontaLinha(strLine, If(snpInterDesligamento("inFeriasProporcionais").Value = "S", "Sim", "Não"), 3, "E", 70)
                    supMontaLinha(strLine, Format6(snpInterDesligamento("pcFeriasProporcionais1Terco").Value, "##0.0000\%", 0, 0), 9, "D", 76)
                    supMontaLinha(strLine, Format6(snpInterDesligamento("pcFeriasProporcionaisTercoMed").Value, "##0.0000\%", 0, 0), 9, "D", 92)
                    supMontaLinha(strLine, BuscaTipoMedia(CStr(snpInterDesligamento("cdTipoMediaFeriasProporcionais").Value)), 30, "E", 103)
                    supImprimeLinha(strLine, "")
                    strLine = ""
                    supImprimeLinha(strLine, "")
                    strLine = Space(132)
                    supMontaLinha(strLine, "------------ FGTS ------------", 30, "E", 3)
                    supImprimeLinha(strLine, "")

                    strLine = Space(132)
                    supMontaLinha(strLine, "Depositos    Codigo     Codigo", 30, "E", 3)
                    supImprimeLinha(strLine, "")

                    strLine = Space(132)
                    supMontaLinha(strLine, "Devidos  Movimentacao  Saque", 28, "E", 4)
                    supImprimeLinha(strLine, "")

                    strLine = Space(132)
                    ' The FGTS percentage is printed as a whole number, e.g. 40 as "40%".
                    supMontaLinha(strLine, Format6(snpInterDesligamento("pcFGTSmulta").Value, "##0\%", 0, 0), 4, "D", 5)
                    supMontaLinha(strLine, Format6(snpInterDesligamento("CdMovimentacaoFGTS").Value, "&&&", 0, 0), 3, "E", 18)
                    supMontaLinha(strLine, Format6(snpInterDesligamento("CdSaqueFgts").Value, "###", 0, 0), 3, "E", 28)
                    supImprimeLinha(strLine, "")
                    strLine = ""
                    supImprimeLinha(strLine, "")
                    snpInterDesligamento.MoveNext()
                Loop
                snpInterDesligamento.Close()
                strLine = ""
                supImprimeLinha(strLine, "")
                snpTipoDesligamento.MoveNext()
            Loop
            snpTipoDesligamento.Close()

            supFinalizaRelatorio(Nothing)
            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supVoltaCampo(mskCdDesligamento)
        End Try
    End Sub


    ''' <summary>
    ''' Moves to the interval just below the shown minimum. A blank minimum becomes 0, so the query
    ''' asks only for minimums below 0. Example: minimums 1, 13 and 25 with 25 shown, the descending
    ''' order puts 13 first.
    ''' </summary>
    Public Sub cmdIntervaloAnterior_Click()

        Dim intIntervalo As Short

        Try
            cmdIntervaloAnterior.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            If mskvlMesesMinimo.Text = "" Then
                intIntervalo = 0
            Else
                intIntervalo = Val(mskvlMesesMinimo.Text)
            End If

            If Not supCreateRecordset("SELECT * FROM IntervaloDesligamento WHERE CdDesligamento = " &
                                  Val(mskCdDesligamento.Text) & " AND vlMesesMinimo < " & intIntervalo & " " &
                                  "ORDER BY CdDesligamento, VlMesesMinimo DESC",
                                  0,
                                  glbDatabase,
                                  glbDataBaseODBC,
                                  TipoRecordset.dbOpenDynaset,
                                  glbPlataforma,
                                  SnpIntervaloDesligamento) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not SnpIntervaloDesligamento.EOF Then
                Limpa_form_Intervalo()
                SnpIntervaloDesligamento.MoveFirst()
                ' Only the minimum is copied; focus is put on it and the TAB triggers
                ' mskvlMesesMinimo_Leave, which checks it and calls Leitura_Intervalo to fill the
                ' rest. Limpa_form_Intervalo runs first and reenables the field so it can take
                ' focus.
                mskvlMesesMinimo.Text = SnpIntervaloDesligamento("VLMESESMINIMO").Value
                SnpIntervaloDesligamento.Close()
                supVoltaCampo(mskvlMesesMinimo)
                modRotinas.SendKeys("{TAB}", False)
            Else
                SnpIntervaloDesligamento.Close()
            End If

            cmdIntervaloAnterior.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault


        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub


    ''' <summary>
    ''' Clears at one of two levels: with the minimum blank it clears the whole form, proposes the
    ''' next free code and focuses the code; otherwise it clears only the interval fields and
    ''' focuses the minimum. In both cases tab 0 is brought forward.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            If mskvlMesesMinimo.Text = "" Then
                Call Limpa_Form()
                sequencia()
                TrocaTab(SSTab, 0)
                supVoltaCampo(mskCdDesligamento)
                Exit Sub
            End If
            Call Limpa_form_Intervalo()
            TrocaTab(SSTab, 0)
            supVoltaCampo(mskvlMesesMinimo)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' First interval: the lowest minimum of the current code, then loaded through the same TAB to
    ''' mskvlMesesMinimo_Leave path.
    ''' </summary>
    Public Sub cmdPrimeiroIntervalo_Click()

        Try
            cmdPrimeiroIntervalo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            If Not supCreateRecordset("SELECT TOP 1 * FROM IntervaloDesligamento WHERE CdDesligamento = " &
                                  Val(mskCdDesligamento.Text) & " " &
                                  "ORDER BY CdDesligamento, VlMesesMinimo",
                                  0,
                                  glbDatabase,
                                  glbDataBaseODBC,
                                  TipoRecordset.dbOpenDynaset,
                                  glbPlataforma,
                                  SnpIntervaloDesligamento) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not SnpIntervaloDesligamento.EOF Then
                Limpa_form_Intervalo()
                mskvlMesesMinimo.Text = SnpIntervaloDesligamento("VLMESESMINIMO").Value
                SnpIntervaloDesligamento.Close()
                supVoltaCampo(mskvlMesesMinimo)
                modRotinas.SendKeys("{TAB}", False)
            Else
                SnpIntervaloDesligamento.Close()
            End If

            cmdPrimeiroIntervalo.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try


    End Sub

    ''' <summary>
    ''' First type. Called without a recordset argument, supCreateRecordset leaves its result in
    ''' glbSnapShot, which is cloned into snpTipoDesligamento and then closed. After MontaTela the
    ''' code is locked, Exclui and Grava follow the user's permissions, and the eSocial call runs
    ''' last so it can override the button states just set.
    ''' </summary>
    Public Sub cmdPrimeiroTipoDesl_Click()

        Try
            cmdPrimeiroTipoDesl.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoDesligamento " & _
                                  "ORDER BY CdDesligamento", _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.dbOpenDynaset, _
                                  glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskCdDesligamento)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdPrimeiroTipoDesl.Enabled = True
                Exit Sub
            End If


            snpTipoDesligamento = glbSnapShot.Clone
            glbSnapShot.Close()

            mskCdDesligamento.Text = snpTipoDesligamento("cdDesligamento").Value

            MontaTela()
            snpTipoDesligamento.Close()

            LocInIncluir = 0
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            HabilitacdDesligamento(0)

            supVoltaCampo(txtdsDesligamento)
            cmdPrimeiroTipoDesl.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' Rotina eSocial a fim de bloquear uso de botões de inclusão, alteração e exclusão caso 
            ' cálculo esteja fechado 
            'INICIO - eSocial
            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
            'FIM- eSocial

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub
    ''' <summary>
    ''' Next interval. A blank minimum becomes -1, so the query returns the lowest minimum of 0 or
    ''' more. Example: minimums 1 and 13: blank gives 1, 1 gives 13, and 13 finds nothing and keeps
    ''' the screen as it is.
    ''' </summary>
    Public Sub cmdProximoIntervalo_Click()

        Dim intIntervalo As Short
        Try
            cmdProximoIntervalo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If mskvlMesesMinimo.Text = "" Then
                intIntervalo = -1
            Else
                intIntervalo = Val(mskvlMesesMinimo.Text)

            End If

            If Not supCreateRecordset("SELECT TOP 1 * FROM IntervaloDesligamento WHERE CdDesligamento = " &
                                  Val(mskCdDesligamento.Text) & " AND vlMesesMinimo > " & intIntervalo & " " &
                                  "ORDER BY CdDesligamento, VlMesesMinimo ",
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.dbOpenDynaset, _
                                  glbPlataforma, _
                                  SnpIntervaloDesligamento) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not SnpIntervaloDesligamento.EOF Then
                SnpIntervaloDesligamento.MoveFirst()
                Limpa_form_Intervalo()
                mskvlMesesMinimo.Text = SnpIntervaloDesligamento("VLMESESMINIMO").Value
                SnpIntervaloDesligamento.Close()
                supVoltaCampo(mskvlMesesMinimo)
                modRotinas.SendKeys("{TAB}", False)
            Else
                SnpIntervaloDesligamento.Close()
            End If

            cmdProximoIntervalo.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Next type by code. A blank code converts to 0 and so yields the lowest code. When none is
    ''' higher, focus goes to the code if it is still editable, otherwise to the description.
    ''' </summary>
    Public Sub cmdProximoTipoDesl_Click()

        Try
            cmdProximoTipoDesl.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoDesligamento " & _
                                  "WHERE CdDesligamento > " & CInt(Val(mskCdDesligamento.Text)) & " " & _
                                  "ORDER BY CdDesligamento ", _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.dbOpenDynaset, _
                                  glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdProximoTipoDesl.Enabled = True

                If mskCdDesligamento.Enabled Then
                    supVoltaCampo(mskCdDesligamento)
                Else
                    supVoltaCampo(txtdsDesligamento)
                End If
                Exit Sub
            End If

            snpTipoDesligamento = glbSnapShot.Clone
            glbSnapShot.Close()

            mskCdDesligamento.Text = snpTipoDesligamento("cdDesligamento").Value

            MontaTela()
            snpTipoDesligamento.Close()

            LocInIncluir = 0

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            HabilitacdDesligamento(0)

            supVoltaCampo(txtdsDesligamento)
            cmdProximoTipoDesl.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' Rotina eSocial a fim de bloquear uso de botões de inclusão, alteração e exclusão caso 
            ' cálculo esteja fechado 
            'INICIO - eSocial
            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
            'FIM- eSocial

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Previous type: selects every lower code in descending order and takes the first row, the
    ''' nearest lower one. Example: codes 2, 5 and 9 with 9 shown loads 5.
    ''' </summary>
    Public Sub cmdTipoDeslAnterior_Click()

        Try
            cmdTipoDeslAnterior.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            If Not supCreateRecordset("SELECT * FROM TipoDesligamento " & _
                                  "WHERE CdDesligamento < " & CInt(Val(mskCdDesligamento.Text)) & " " & _
                                  "ORDER BY CdDesligamento DESC", _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.dbOpenDynaset, _
                                  glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdTipoDeslAnterior.Enabled = True
                If mskCdDesligamento.Enabled Then
                    supVoltaCampo(mskCdDesligamento)
                Else
                    supVoltaCampo(txtdsDesligamento)
                End If
                Exit Sub
            End If
            glbSnapShot.MoveFirst()

            snpTipoDesligamento = glbSnapShot.Clone
            glbSnapShot.Close()

            mskCdDesligamento.Text = snpTipoDesligamento("cdDesligamento").Value
            MontaTela()
            snpTipoDesligamento.Close()

            LocInIncluir = 0
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            HabilitacdDesligamento(0)

            supVoltaCampo(txtdsDesligamento)
            cmdTipoDeslAnterior.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' Rotina eSocial a fim de bloquear uso de botões de inclusão, alteração e exclusão caso 
            ' cálculo esteja fechado 
            'INICIO - eSocial
            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
            'FIM- eSocial


        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Last interval: all intervals of the code in descending minimum order, taking the first row.
    ''' </summary>
    Public Sub cmdUltimoIntervalo_Click()

        Try
            cmdUltimoIntervalo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * FROM IntervaloDesligamento WHERE CdDesligamento = " &
                                  Val(mskCdDesligamento.Text) & " " &
                                  "ORDER BY CdDesligamento, VlMesesMinimo DESC",
                                  0,
                                  glbDatabase,
                                  glbDataBaseODBC,
                                  TipoRecordset.dbOpenDynaset,
                                  glbPlataforma,
                                  SnpIntervaloDesligamento) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If


            If Not SnpIntervaloDesligamento.EOF Then
                Limpa_form_Intervalo()
                SnpIntervaloDesligamento.MoveFirst()
                mskvlMesesMinimo.Text = SnpIntervaloDesligamento("VLMESESMINIMO").Value
                SnpIntervaloDesligamento.Close()
                supVoltaCampo(mskvlMesesMinimo)
                modRotinas.SendKeys("{TAB}", False)
            Else
                SnpIntervaloDesligamento.Close()
            End If

            cmdUltimoIntervalo.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub


    ''' <summary>
    ''' Last type: the highest code, loaded the same way as the other type buttons.
    ''' </summary>
    Public Sub cmdUltimoTipoDesl_Click()
        Try
            cmdUltimoTipoDesl.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass


            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoDesligamento " & _
                                  "ORDER BY CdDesligamento DESC", _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.dbOpenDynaset, _
                                  glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()

                supVoltaCampo(mskCdDesligamento)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdUltimoTipoDesl.Enabled = True
                Exit Sub
            Else

                snpTipoDesligamento = glbSnapShot.Clone
                glbSnapShot.Close()
            End If

            mskCdDesligamento.Text = snpTipoDesligamento("cdDesligamento").Value

            MontaTela()
            snpTipoDesligamento.Close()

            LocInIncluir = 0

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            HabilitacdDesligamento(0)

            supVoltaCampo(txtdsDesligamento)
            cmdUltimoTipoDesl.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' Rotina eSocial a fim de bloquear uso de botões de inclusão, alteração e exclusão caso 
            ' cálculo esteja fechado 
            'INICIO - eSocial
            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
            'FIM- eSocial


        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Screen setup: default properties, the 14º salário tab hidden by installation setting,
    ''' normalization of zero minimums, then a full clear and a proposed code. Clearing depends on
    ''' mskvlMesesMinimo being blank, which it is at load.
    ''' </summary>
    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Me.Form)
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            locPrimeiraVez = True

            If BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "in14Sal") = "0" Then
                SSTab.TabVisible(5) = False
                ' With tab 5 hidden, the desktop SSTab gets five tabs per row to match the five
                ' remaining pages.
                If supAmbienteDesktop() Then CObj(SSTab).TabsPerRow = 5


            End If

            ' A minimum of 0 is rewritten as 1, in line with mskvlMesesMinimo_Leave, which rejects
            ' 0. Both statements run unconditionally at every load and their results are not
            ' checked.
            supCreateRecordset("Update IntervaloDesligamento " &
                               " set vlMesesMinimo = 1 " &
                               " WHERE vlMesesMinimo = 0 ",
                               128,
                               glbDatabase,
                               glbDataBaseODBC,
                               TipoRecordset.dbOpenSnapshot,
                               glbPlataforma)
            ' Any zero-minimum rows still present after the update are deleted when the same code
            ' already has a row with minimum 1.
            supCreateRecordset("DELETE FROM INTERVALODESLIGAMENTO" &
                               " WHERE VLMESESMINIMO = 0" &
                               " AND CDDESLIGAMENTO IN" &
                               " (SELECT CDDESLIGAMENTO FROM INTERVALODESLIGAMENTO" &
                               " WHERE VLMESESMINIMO = 1)",
                               128,
                               glbDatabase,
                               glbDataBaseODBC,
                               TipoRecordset.dbOpenSnapshot,
                               glbPlataforma)
            Call Limpa_Form()
            sequencia()

            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' Rotina eSocial a fim de bloquear uso de botões de inclusão, alteração e exclusão caso 
            ' cálculo esteja fechado 
            'INICIO - eSocial
            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
            'FIM- eSocial

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' parValor is a Short: 0 disables the code field and -1, or any nonzero value, enables it.
    ''' </summary>
    Private Sub HabilitacdDesligamento(ByVal parValor As Short)

        mskCdDesligamento.Enabled = parValor

    End Sub

    Private Sub HabilitaVlMesesMinimo(ByVal parValor As Short)

        mskvlMesesMinimo.Enabled = parValor

    End Sub

    ''' <summary>
    ''' Loads the type for the typed code. Found: MontaTela fills the header and Exclui follows the
    ''' permission; not found: LocInIncluir becomes -1 and the fields keep what was typed, so Grava
    ''' will insert. The code field is locked and Grava follows the permission in both cases.
    ''' </summary>
    Private Sub Leitura()

        LocInIncluir = 0

        If Not supCreateRecordset("SELECT TOP 1 * FROM TipoDesligamento " & _
                              "WHERE CdDesligamento = " & CInt(Val(mskCdDesligamento.Text)), _
                              0, _
                              glbDatabase, _
                              glbDataBaseODBC, _
                              TipoRecordset.dbOpenDynaset, _
                              glbPlataforma, _
                              snpTipoDesligamento) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub

        End If

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        HabilitacdDesligamento(0)

        If Not snpTipoDesligamento.EOF Then
            MontaTela()
            snpTipoDesligamento.Close()
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        Else
            LocInIncluir = -1
        End If
        ' Rotina eSocial a fim de bloquear uso de botões de inclusão, alteração e exclusão caso 
        ' cálculo esteja fechado 
        'INICIO - eSocial
        Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
        'FIM- eSocial


    End Sub

    ''' <summary>
    ''' Loads the interval for the code and minimum on screen. The minimum field is locked whether
    ''' or not a row exists, so a new minimum becomes the key of a new interval that Grava will
    ''' insert. AlteraVisibleCampos runs at the end so the frames match the loaded flags, or the
    ''' cleared ones for a new interval.
    ''' </summary>
    Private Sub Leitura_Intervalo()

        Try
            If Not supCreateRecordset("SELECT TOP 1 * FROM IntervaloDesligamento " & _
                                  "WHERE CdDesligamento = " & CInt(Val(mskCdDesligamento.Text)) & " and vlMesesMinimo = " & Val(mskvlMesesMinimo.Text), _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.dbOpenDynaset, _
                                  glbPlataforma, _
                                  SnpIntervaloDesligamento) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub

            End If

            HabilitaVlMesesMinimo(0)
            If Not SnpIntervaloDesligamento.EOF Then
                MontaTela_Intervalo()
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                SnpIntervaloDesligamento.Close()

            End If
            AlteraVisibleCampos()

            ' Rotina eSocial a fim de bloquear uso de botões de inclusão, alteração e exclusão caso 
            ' cálculo esteja fechado 
            'INICIO - eSocial
            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
            'FIM- eSocial

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Clears the type header only when the minimum is blank; the interval part is cleared in every
    ''' case through Limpa_form_Intervalo, which also reenables the minimum.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            If mskvlMesesMinimo.Text = "" Then
                mskCdDesligamento.Text = ""
                txtdsDesligamento.Text = ""
                mskCdRais.Text = ""
                mskcdCAGED.Text = ""
                chkinAvisoPrevio.Value = False
                msknrDiasAvisoPrevio.Text = ""
                mskTipoMedias.Text = ""
                mskTipoMedias.Description = ""
                mskMotivoDesligamento.Text = ""
                txtDsMotivoDesligamento.Text = ""
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                msknrDiasAvisoPrevio.Enabled = True
                chkinRecolheGrfp.Value = False
                HabilitacdDesligamento(-1)

            End If
            Call Limpa_form_Intervalo()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Clears every interval field, including the minimum, reenables the minimum so a new one can
    ''' be typed, and resyncs the frames.
    ''' </summary>
    Private Sub Limpa_form_Intervalo()


        mskvlMesesMinimo.Text = ""
        mskvlMesesMaximo.Text = ""
        chkinSaldoSalario.Value = False
        chkinSaldoSalarioAnalitico.Value = False

        chkin13Salario.Value = False
        mskcdTipoMedia_001.Text = ""
        mskcdTipoMedia_001.Description = ""
        chkinFeriasVencidas.Value = False
        mskpcFerias_000.Text = ""
        mskpcFerias_001.Text = ""
        mskcdTipoMedia_002.Text = ""
        mskcdTipoMedia_002.Description = ""
        chkinFeriasProporcionais.Value = False
        mskpcFerias_002.Text = ""
        mskpcFerias_003.Text = ""
        mskcdTipoMedia_003.Text = ""
        mskcdTipoMedia_003.Description = ""
        TxtCdMovimentacaoFgts.Text = ""
        txtcdSaqueFGTS.Text = ""
        mskpcFGTSMulta.Text = ""
        mskpcMultaAtraso.Text = ""
        chkin14Salario.Value = False
        mskcdTipoMedia_004.Text = ""
        mskcdTipoMedia_004.Description = ""

        HabilitaVlMesesMinimo(-1)
        Call AlteraVisibleCampos()
    End Sub


    ''' <summary>
    ''' Copies the type row into the header fields; a stored 'S' sets a check box to 1 and anything
    ''' else to 0. Descriptions for the average type and the eSocial motive are looked up again from
    ''' their codes. snpTipoDesligamento must already be positioned on a row.
    ''' </summary>
    Private Sub MontaTela()

        txtdsDesligamento.Text = snpTipoDesligamento("DsDesligamento").Value
        mskCdRais.Text = snpTipoDesligamento("CdRais").Value
        mskcdCAGED.Text = snpTipoDesligamento("CdCaged").Value
        chkinAvisoPrevio.Value = If(snpTipoDesligamento("inAvisoPrevio").Value = "S", 1, 0)
        mskTipoMedias.Text = snpTipoDesligamento("cdTipoMediaAvisoPrevio").Value
        mskTipoMedias.Description = BuscaTipoMedia(mskTipoMedias.Text)

        mskMotivoDesligamento.Text = snpTipoDesligamento("cdMtvDeslig_eSocial").Value

        txtDsMotivoDesligamento.Text = BuscaMotivoDesligamento(mskMotivoDesligamento.Text)
        chkinRecolheGrfp.Value = If(snpTipoDesligamento("inRecolheGrfp").Value = "S", 1, 0)
        msknrDiasAvisoPrevio.Text = snpTipoDesligamento("nrDiasAvisoPrevio").Value

    End Sub


    ''' <summary>
    ''' Copies the interval row into the tabs; the minimum is not copied because it is already on
    ''' screen as the key. SnpIntervaloDesligamento must be positioned on a row.
    ''' </summary>
    Private Sub MontaTela_Intervalo()
        Try

            mskvlMesesMaximo.Text = SnpIntervaloDesligamento("vlMesesMaximo").Value
            chkinSaldoSalario.Value = If(SnpIntervaloDesligamento("inSaldoSalario").Value = "S", 1, 0)
            chkinSaldoSalarioAnalitico.Value = If(SnpIntervaloDesligamento("inSaldoSalarioAnalitico").Value = "S", 1, 0)
            chkin13Salario.Value = If(SnpIntervaloDesligamento("in13Salario").Value = "S", 1, 0)
            mskcdTipoMedia_001.Text = SnpIntervaloDesligamento("cdTipoMedia13Salario").Value
            mskcdTipoMedia_001.Description = BuscaTipoMedia(mskcdTipoMedia_001.Text)
            chkinFeriasVencidas.Value = If(SnpIntervaloDesligamento("inFeriasVencidas").Value = "S", 1, 0)
            mskpcFerias_000.Text = SnpIntervaloDesligamento("pcFeriasVencidas1Terco").Value
            mskpcFerias_001.Text = SnpIntervaloDesligamento("pcFeriasVencidas1TercoMedia").Value
            mskcdTipoMedia_002.Text = SnpIntervaloDesligamento("cdTipoMediaFeriasVencidas").Value
            mskcdTipoMedia_002.Description = BuscaTipoMedia(mskcdTipoMedia_002.Text)
            chkinFeriasProporcionais.Value = If(SnpIntervaloDesligamento("inFeriasProporcionais").Value = "S", 1, 0)
            mskpcFerias_002.Text = SnpIntervaloDesligamento("pcFeriasProporcionais1Terco").Value
            mskpcFerias_003.Text = SnpIntervaloDesligamento("pcFeriasProporcionaisTercoMed").Value
            mskcdTipoMedia_003.Text = SnpIntervaloDesligamento("cdTipoMediaFeriasProporcionais").Value
            mskcdTipoMedia_003.Description = BuscaTipoMedia(mskcdTipoMedia_003.Text)
            TxtCdMovimentacaoFgts.Text = SnpIntervaloDesligamento("CdMovimentacaoFGTS").Value
            txtcdSaqueFGTS.Text = SnpIntervaloDesligamento("CdSaqueFgts").Value
            mskpcFGTSMulta.Text = SnpIntervaloDesligamento("pcFGTSmulta").Value
            ' The delay fine is shown with two decimals, e.g. 2.5 as "2.50".
            mskpcMultaAtraso.Text = Format6(SnpIntervaloDesligamento("pcMultaAtraso").Value, "0.00", 0, 0)
            chkin14Salario.Value = If(SnpIntervaloDesligamento("in14Salario").Value = "S", 1, 0)
            mskcdTipoMedia_004.Text = SnpIntervaloDesligamento("cdTipoMedia14Salario").Value
            mskcdTipoMedia_004.Description = BuscaTipoMedia(mskcdTipoMedia_004.Text)

            Call AlteraVisibleCampos()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' A blank CAGED code becomes "0" after validation.
    ''' </summary>
    Public Sub MskCdCAGED_Leave()
        Try
            If Not supValidaCampo(mskcdCAGED) Then
                Exit Sub
            End If
            If mskcdCAGED.Text = "" Then
                mskcdCAGED.Text = "0"

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Leaving toward a type navigation button or the button bar skips the load, so those actions
    ''' run without first loading a half-typed code. Otherwise a valid, filled code is loaded
    ''' through Leitura.
    ''' </summary>
    Public Sub mskcdDesligamento_Leave()
        Try

            If Me.Form.ActiveControl6 Is cmdProximoTipoDesl Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdTipoDeslAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroTipoDesl Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoTipoDesl Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub

            If Not supValidaCampo(mskCdDesligamento) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskCdDesligamento) Then Exit Sub
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' The RAIS code is mandatory as soon as the field is left, not only at save.
    ''' </summary>
    Public Sub MskCdRais_Leave()
        Try

            If Not supValidaCampo(mskCdRais) Then
                Exit Sub
            End If
            If mskCdRais.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdRais)

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub MskCdTipoMedia_001_Leave()

        MskCdTipoMedia_Leave(mskcdTipoMedia_001)

    End Sub
    Public Sub MskCdTipoMedia_002_Leave()

        MskCdTipoMedia_Leave(mskcdTipoMedia_002)

    End Sub

    Public Sub MskCdTipoMedia_003_Leave()

        MskCdTipoMedia_Leave(mskcdTipoMedia_003)

    End Sub

    Public Sub MskCdTipoMedia_004_Leave()

        MskCdTipoMedia_Leave(mskcdTipoMedia_004)

    End Sub

    ''' <summary>
    ''' Shared Leave check for the four average-type masks: blank or 0 is accepted with an empty
    ''' description, and any other code must exist in TipoMedia.
    ''' </summary>
    Private Sub MskCdTipoMedia_Leave(ByVal mskcdTipoMedia As ISUMask)

        Try
            If Not supValidaCampo(mskcdTipoMedia) Then Exit Sub
            mskcdTipoMedia.Description = ""
            If Val(mskcdTipoMedia.Text) = 0 Then
                Exit Sub
            End If

            mskcdTipoMedia.Description = BuscaTipoMedia(mskcdTipoMedia.Text)
            If mskcdTipoMedia.Description = "" Then
                supSMsgBox("Tipo de média não cadastrada.", 48)
                supVoltaCampo(mskcdTipoMedia)

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub
    ''' <summary>
    ''' The days are checked only while the notice period is checked; with it unchecked any value is
    ''' left as typed.
    ''' </summary>
    Public Sub msknrDiasAvisoPrevio_Leave()

        Try

            If Not supValidaCampo(msknrDiasAvisoPrevio) Then
                Exit Sub
            End If
            If chkinAvisoPrevio.Value = 1 Then
                If Not supNumericoPreenchido(msknrDiasAvisoPrevio, False) Then
                    Exit Sub
                End If
                If Val(msknrDiasAvisoPrevio.Text) <= 0 Then
                    supSMsgBox("O número de dias para aviso prévio deve ser maior que zero.", vbExclamation + vbOKOnly)
                    supVoltaCampo(msknrDiasAvisoPrevio)

                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Each percentage Enter removes the display formatting for editing and brings its vacation tab
    ''' forward.
    ''' </summary>
    Public Sub mskpcFerias_000_Enter()

        supTiraFormatoNumerico(mskpcFerias_000)
        TrocaTab(SSTab, 1)

    End Sub
    Public Sub mskpcFerias_001_Enter()

        supTiraFormatoNumerico(mskpcFerias_001)
        TrocaTab(SSTab, 1)

    End Sub

    Public Sub mskpcFerias_002_Enter()

        supTiraFormatoNumerico(mskpcFerias_002)
        TrocaTab(SSTab, 2)

    End Sub

    Public Sub mskpcFerias_003_Enter()

        supTiraFormatoNumerico(mskpcFerias_003)
        TrocaTab(SSTab, 2)

    End Sub

    Public Sub mskpcFerias_000_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        mskpcFerias_KeyDown(mskpcFerias_000, KeyCode)
    End Sub

    Public Sub mskpcFerias_001_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        mskpcFerias_KeyDown(mskpcFerias_001, KeyCode)
    End Sub

    Public Sub mskpcFerias_002_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        mskpcFerias_KeyDown(mskpcFerias_002, KeyCode)
    End Sub

    Public Sub mskpcFerias_003_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        mskpcFerias_KeyDown(mskpcFerias_003, KeyCode)
    End Sub

    ''' <summary>
    ''' supVerificaTeclasEspeciais receives KeyCode ByRef, so it can change or cancel the key for
    ''' the mask.
    ''' </summary>
    Private Sub mskpcFerias_KeyDown(ByVal mskpcFerias As ISUMask, ByRef KeyCode As Short)

        Try
            supVerificaTeclasEspeciais(mskpcFerias, KeyCode)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub mskpcFerias_000_Leave()

        mskpcFerias_Leave(mskpcFerias_000)

    End Sub
    Public Sub mskpcFerias_001_Leave()

        mskpcFerias_Leave(mskpcFerias_001)

    End Sub
    Public Sub mskpcFerias_002_Leave()

        mskpcFerias_Leave(mskpcFerias_002)

    End Sub
    Public Sub mskpcFerias_003_Leave()

        mskpcFerias_Leave(mskpcFerias_003)

    End Sub
    ''' <summary>
    ''' A blank value becomes "0" before validation so CDec never receives empty text. The range is
    ''' 0 to 100 inclusive: 100 is accepted and 100.5 is refused.
    ''' </summary>
    Private Sub mskpcFerias_Leave(ByVal mskpcFerias As ISUMask)

        Try

            If mskpcFerias.Text = "" Then
                mskpcFerias.Text = "0"
            End If
            If Not supValidaCampo(mskpcFerias) Then
                Exit Sub
            End If
            If CDec(mskpcFerias.Text) < 0 Or CDec(mskpcFerias.Text) > 100 Then
                supSMsgBox("O percentual deve ser entre 0% e 100%.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskpcFerias)

            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub mskpcFGTSMulta_Enter()

        Try

            supTiraFormatoNumerico(mskpcFGTSMulta)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub mskpcFGTSMulta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(mskpcFGTSMulta, KeyCode)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Blank becomes "0"; the 0 to 100 range for this field is enforced only in Grava.
    ''' </summary>
    Public Sub mskpcFGTSMulta_Leave()

        Try

            If mskpcFGTSMulta.Text = "" Then
                mskpcFGTSMulta.Text = "0"
            End If
            supValidaCampo(mskpcFGTSMulta)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub mskpcMultaAtraso_Enter()

        Try

            supTiraFormatoNumerico(mskpcMultaAtraso)
            TrocaTab(SSTab, 4)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub mskpcMultaAtraso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(mskpcMultaAtraso, KeyCode)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Same blank-to-zero and 0 to 100 rule as the vacation percentages.
    ''' </summary>
    Public Sub mskpcMultaAtraso_Leave()

        Try

            If mskpcMultaAtraso.Text = "" Then
                mskpcMultaAtraso.Text = "0"
            End If

            If Not supValidaCampo(mskpcMultaAtraso) Then
                Exit Sub
            End If

            If CDec(mskpcMultaAtraso.Text) < 0 Or CDec(mskpcMultaAtraso.Text) > 100 Then
                supSMsgBox("O percentual deve ser entre 0% e 100%.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskpcMultaAtraso)

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' After the minimum-not-above-maximum check, searches the same type for another interval that
    ''' would clash with the new range and reports the first one found.
    ''' </summary>
    Public Sub mskvlMesesMaximo_Leave()

        Try

            If Not supValidaCampo(mskvlMesesMaximo) Then
                Exit Sub
            End If

            If Not supNumericoPreenchido(mskvlMesesMaximo, False) Then
                Exit Sub
            End If

            If Val(mskvlMesesMinimo.Text) > Val(mskvlMesesMaximo.Text) Then
                supSMsgBox("O limite máximo do intervalo deve ser maior ou igual ao mínimo!", 48)
                supVoltaCampo(mskvlMesesMaximo)
                Exit Sub

            Else
                ' AND binds tighter than OR, so this is two alternatives: another interval that
                ' starts at or below the new maximum and ends at or after it, or one lying within
                ' the new minimum and maximum. Example: new range 13 to 24 with 1–12 and 25–36
                ' saved finds nothing; a saved 20–30 matches the first alternative.
                If Not supCreateRecordset("SELECT TOP 1 * FROM IntervaloDesligamento " & _
                                       " WHERE cdDesligamento = " & Val(mskCdDesligamento.Text) & _
                                       " and vlMesesMinimo <> " & Val(mskvlMesesMinimo.Text) & _
                                       " and (vlMesesMinimo < " & Val(mskvlMesesMaximo.Text) & _
                                       " or vlMesesMinimo = " & Val(mskvlMesesMaximo.Text) & ")" & _
                                       " and vlMesesMaximo >= " & Val(mskvlMesesMaximo.Text) & _
                                       " or (vlMesesMaximo <= " & Val(mskvlMesesMaximo.Text) & _
                                       " and vlMesesMinimo >= " & Val(mskvlMesesMinimo.Text) & _
                                       " and vlMesesMinimo <> " & Val(mskvlMesesMinimo.Text) & _
                                       " and cdDesligamento = " & Val(mskCdDesligamento.Text) & ")",
                                       0,
                                       glbDatabase,
                                       glbDataBaseODBC,
                                       TipoRecordset.dbOpenDynaset,
                                       glbPlataforma) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If


                If Not glbSnapShot.EOF Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    supSMsgBox("Intervalo inválido. Existe um intervalo de " & glbSnapShot("VLMESESMINIMO").Value & " a " & _
                                glbSnapShot("vlMesesMaximo").Value & " meses cadastrado!", 48)
                    glbSnapShot.Close()

                    supVoltaCampo(mskvlMesesMaximo)
                    Exit Sub
                Else
                    glbSnapShot.Close()
                End If

            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub
    ''' <summary>
    ''' After the navigation-button exceptions, rejects a minimum of 0 and one that falls inside a
    ''' saved interval of the same type.
    ''' </summary>
    Public Sub mskvlMesesMinimo_Leave()
        ' quando acontecer de o usuário trocar de tela, o form ficará vazio, não 
        'permitindo a mudança para o próximo intervalo de rubricas.

        Try
            If Me.Form.ActiveControl6 Is cmdProximoIntervalo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdIntervaloAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroIntervalo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoIntervalo Then Exit Sub
            ' Leaving toward the maximum field is also skipped, so the minimum is not checked or
            ' loaded on that move.
            If Me.Form.ActiveControl6 Is mskvlMesesMaximo Then Exit Sub

            If Not supValidaCampo(mskvlMesesMinimo) Then
                Exit Sub

            End If
            If Val(mskvlMesesMinimo.Text) = 0 Then
                supSMsgBox("Informe o intervalo de meses mínimo!", 48)
                supVoltaCampo(mskvlMesesMinimo)
                Exit Sub
            Else
                Screen6.MousePointer = MousePointerConstants.vbHourglass
                ' Example: with 1–12 saved, a minimum of 6 matches (1 < 6 and 12 >= 6) and is
                ' refused; 13 finds nothing. The interval starting at the typed minimum itself is
                ' excluded by the strict "<".
                If Not supCreateRecordset("SELECT TOP 1 * FROM IntervaloDesligamento " & _
                                       " WHERE cdDesligamento = " & Val(mskCdDesligamento.Text) & _
                                       " and vlMesesMinimo < " & Val(mskvlMesesMinimo.Text) & _
                                       " and vlMesesMaximo >= " & Val(mskvlMesesMinimo.Text),
                                       0,
                                       glbDatabase,
                                       glbDataBaseODBC,
                                       TipoRecordset.dbOpenDynaset,
                                       glbPlataforma) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault

                    supSMsgBox("Intervalo inválido. Existe um intervalo de " & glbSnapShot("VLMESESMINIMO").Value & " a " & _
                                glbSnapShot("vlMesesMaximo").Value & " meses cadastrado!", 48)

                    glbSnapShot.Close()
                    supVoltaCampo(mskvlMesesMinimo)
                    Exit Sub

                Else
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                End If
                glbSnapShot.Close()
            End If
            ' Reached only when no saved interval covers the minimum; loads the existing interval
            ' or prepares a new one.
            Leitura_Intervalo()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' True when any employee in the company database has this termination code.
    ''' </summary>
    Private Function procuraTipoDesligamento(ByVal mskCdDesligamento As Object) As Boolean
        Return supExisteSQL("SELECT cdDesligamento from Funcionario where cdDesligamento = " & Val(mskCdDesligamento), 0, glbDatabaseEmpresaODBC)
    End Function

    ''' <summary>
    ''' Returns the eSocial motive description, or "" for a 0 code, a failed query or a missing row.
    ''' </summary>
    Private Function BuscaMotivoDesligamento(ByVal parMotivoDesligamento As Object) As String
        Dim rcDadosSnapShot As DAORecordset
        '===========================================================
        'Finalidade: buscar o motivo de desligamento do eSocial
        '            e retornar a sua descrição
        '===========================================================
        BuscaMotivoDesligamento = ""
        If Val(parMotivoDesligamento) = 0 Then
            Exit Function
        End If
        If Not supCreateRecordset("Select DS_DESCRICAO from eSocial_Motivo_Desligamento WHERE CD_MOTIVO_Desligamento = " & Val(parMotivoDesligamento),
                              0,
                              glbDatabase,
                              glbDataBaseODBC,
                              TipoRecordset.dbOpenDynaset,
                              glbPlataforma,
                              rcDadosSnapShot) Then
            Exit Function
        End If
        If Not rcDadosSnapShot.EOF Then
            BuscaMotivoDesligamento = rcDadosSnapShot("DS_DESCRICAO").Value
        End If
        rcDadosSnapShot.Close()
    End Function
    ''' <summary>
    ''' Proposes the first free code. The first SELECT returns 1 when code 1 is missing, and the
    ''' second returns one more than the lowest code whose successor is missing; the first row
    ''' returned is used. Example: codes 1, 2, 3 and 5 give 4; an empty table gives NULL from MIN,
    ''' so "1" is used.
    ''' </summary>
    Private Sub sequencia()
        If Not supCreateRecordset(" Select 1 AS UltimoDesligamento " &
                             "FROM TipoDesligamento " &
                             "WHERE NOT EXISTS (SELECT 1 FROM TipoDesligamento WHERE CdDesligamento = 1)" &
                             " UNION" &
                             " Select MIN(CdDesligamento)+1 as UltimoDesligamento" &
                             " From TipoDesligamento H1" &
                             " Where Not Exists (Select 1 From TipoDesligamento H2 Where (H1.CdDesligamento+1) = H2.CdDesligamento)",
                                0,
                               glbDatabase,
                                glbDataBaseODBC,
                                TipoRecordset.dbOpenDynaset,
                                glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not IsNull(glbSnapShot("UltimoDesligamento").Value) Then
            mskCdDesligamento.Text = glbSnapShot("UltimoDesligamento").Value
        Else
            mskCdDesligamento.Text = "1"
        End If
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Puts focus on the first control of the tab just shown; index 4 goes to the FGTS movement
    ''' code.
    ''' </summary>
    Public Sub SSTab_Click(ByRef PreviousTab As Short)
        Try
            If locPrimeiraVez Then
                Exit Sub
            End If
            If SSTab.Tab = 0 Then
                supVoltaCampo(chkinSaldoSalario)
            ElseIf SSTab.Tab = 1 Then
                supVoltaCampo(chkinFeriasVencidas)
            ElseIf SSTab.Tab = 2 Then
                supVoltaCampo(chkinFeriasProporcionais)
            ElseIf SSTab.Tab = 3 Then
                supVoltaCampo(chkin13Salario)
            ElseIf SSTab.Tab = 4 Then
                supVoltaCampo(TxtCdMovimentacaoFgts)
            ElseIf SSTab.Tab = 5 Then
                supVoltaCampo(chkin14Salario)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try


    End Sub
    Public Sub TxtCdMovimentacaoFgts_Enter()
        Try
            TrocaTab(SSTab, 4)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Turns each typed character into upper case, e.g. 'a' becomes 'A'.
    ''' </summary>
    Public Sub TxtCdMovimentacaoFgts_KeyPress(ByRef KeyAscii As Short)
        Try
            KeyAscii = Asc(UCase(Chr6(KeyAscii)))

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub
    Public Sub TxtCdMovimentacaoFgts_Leave()
        Try

            supValidaCampo(TxtCdMovimentacaoFgts)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub
    Public Sub txtcdSaqueFGTS_Leave()
        Try

            supValidaCampo(txtcdSaqueFGTS)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' The description is checked for content on leave after the standard validation.
    ''' </summary>
    Public Sub txtDsDesligamento_Leave()

        Try

            If Not supValidaCampo(txtdsDesligamento) Then
                Exit Sub

            End If
            supCampoPreenchido(txtdsDesligamento)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Setting Cancel keeps the current tab when ValidaTab rejects the fields on it.
    ''' </summary>
    Public Sub SSTab_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        ' disparado quando o usuário for alterar de tab

        Try
            If Not ValidaTab(Me.Form, SSTab) Then
                Cancel = True
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

End Class

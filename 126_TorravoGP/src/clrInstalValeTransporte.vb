' Manages the transport-voucher discount setup screen in one of two modes. In company mode, a
' single row with a one-space lotação code goes to InstalacaoValeTransporte, and the trip-count
' ranges go to InstalacaoValeTranspPercursos. In per-level mode,
' InstalacaoGeral.InQuebraValeTransporte holds an organograma level, and each lotação at that
' level gets its own percentage row. Form_Load fills the combos and calls Limpa_Form, which resets
' everything and ends in CarregarDados; that reads the stored mode and loads the grids through
' PercentualPercursos or PercentualFilial. Both grids are virtual: Fetch reads the 1-based arrays,
' CellValidate writes them back, and Grava rebuilds the tables from them in one transaction
' together with the InstalacaoValeTranspDistinto row.
Imports SUControls
Imports SULibrary
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Public Class clrInstalValeTransporte : Inherits SUControlador

    ''' <summary>
    ''' Percentage text per lotação, kept at the same index as LocLotacao and starting at 1 (index 0
    ''' is never filled). Column 3 of trgPercentual shows it, and Grava inserts it.
    ''' </summary>
    Private LocPcValeTransporte() As String
    ''' <summary>
    ''' Lotações of the chosen level: campo1 is the code with the lotação mask applied, campo2 the
    ''' name. PercentualFilial sizes it to the record count, so its upper bound is the row count of
    ''' trgPercentual.
    ''' </summary>
    Private LocLotacao() As typQualquer
    ''' <summary>
    ''' Trip-count ranges: campo1 is "De", campo2 "Até" and campo3 the percentage text, starting at
    ''' index 1. Its upper bound sets trgPercursos.Rows, so every insert or delete must resize it
    ''' before the grid is refreshed.
    ''' </summary>
    Private locPercurso() As typQualquer
    ''' <summary>
    ''' One recordset field reused for several tables (InstalacaoValeTransporte,
    ''' InstalacaoValeTranspDistinto and the per-lotação lookups). Each method closes it in Finally
    ''' or before opening the next table.
    ''' </summary>
    Private snpInstalacaoValeTransporte As DAORecordset
    Private snpInstalacaoGeral As DAORecordset
    ''' <summary>
    ''' Loop counter shared by several methods, so no two of those loops may nest. Being Short, it
    ''' caps every loop at 32767 rows.
    ''' </summary>
    Private locContador As Short
    ''' <summary>
    ''' Unmasked lotação code used as the lookup key in PercentualFilial. A blank code becomes a
    ''' single space, the same key the company-mode row uses.
    ''' </summary>
    Private locTeste As String
    Private LocMascara As String
    ''' <summary>
    ''' With locInFilial, records the mode as last loaded or saved; True is stored as -1. Grava
    ''' compares these with the option buttons to see whether the calculation criterion changed.
    ''' </summary>
    Private LocInEmpresa As Short
    Private locInFilial As Short
    ''' <summary>
    ''' Level count derived from LocMascara by ProcuraNumerodeNiveis (dots plus one).
    ''' </summary>
    Private locNrNiveisMascara As Short
    ''' <summary>
    ''' Level number read from InstalacaoGeral.InQuebraValeTransporte; 0 means company mode, any
    ''' other value is the level whose lotações get their own percentage.
    ''' </summary>
    Private locInQuebraVale As Short 'inQuebraValeTransporte
    ''' <summary>
    ''' Organograma used for the level lookup and the lotação query. Limpa_Form resets it to
    ''' glbcdOrganogramaPrincipal, and PercentualFilial replaces it with the value from the Empresa
    ''' table.
    ''' </summary>
    Private locCdOrganograma As Short
    Private locRetorno As Short
    ''' <summary>
    ''' Set to True (-1) only when company-mode data already existed at load; a nonzero value makes
    ''' the log entries written by Grava read "ALT" instead of "INC".
    ''' </summary>
    Private StatusLog As Short 'Define se é incluir ou alterar

    Public WithEvents cboDtAfastamento As ISUComboBox
    Public WithEvents cboDtFalta As ISUComboBox
    Public WithEvents cboDtFeriado As ISUComboBox
    Public WithEvents cboDtFerias As ISUComboBox
    Public WithEvents chkAfastMesAnt As ISUCheckBox
    Public WithEvents chkAfastMesSeg As ISUCheckBox
    Public WithEvents chkDistinto As ISUCheckBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents fraDistinto As ISUFrame
    Public WithEvents chkFaltasMesAnt As ISUCheckBox
    Public WithEvents chkFaltasMesSeg As ISUCheckBox
    Public WithEvents chkFeriadoMesAnt As ISUCheckBox
    Public WithEvents chkFeriadoMesSeg As ISUCheckBox
    Public WithEvents chkFeriasMesAnt As ISUCheckBox
    Public WithEvents chkFeriasMesSeg As ISUCheckBox
    Public WithEvents chkInAfastamento As ISUCheckBox
    Public WithEvents chkInFerias As ISUCheckBox
    Public WithEvents chkInFalta As ISUCheckBox
    Public WithEvents chkInFeriado As ISUCheckBox
    Public WithEvents mskCdNivel As ISUMask
    Public WithEvents lblDsNivel As ISULabel
    Public WithEvents mskDiaInicioAfastamento As ISUMask
    Public WithEvents mskDiaInicioFaltas As ISUMask
    Public WithEvents mskDiaInicioFeriado As ISUMask
    Public WithEvents mskDiaInicioFerias As ISUMask
    Public WithEvents optEmpresa As ISUOptionButton
    Public WithEvents trgPercursos As ISUGrid
    Public WithEvents optFilial As ISUOptionButton
    Public WithEvents picPercentual As ISUPictureBox
    Public WithEvents picDistinto As ISUPictureBox
    Public WithEvents picTabs As ISUSSTab
    Public WithEvents trgPercentual As ISUGrid

    ''' <summary>
    ''' Picks the first entry when the combo is entered with nothing selected. A combo the user has
    ''' visited therefore never reaches Grava's ListIndex = -1 check.
    ''' </summary>
    Public Sub cboDtAfastamento_Enter()
        Try
            If cboDtAfastamento.ListIndex = -1 Then cboDtAfastamento.ListIndex = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The result of supValidaCampo is not used here; the handler only triggers the shared field
    ''' validation.
    ''' </summary>
    Public Sub cboDtAfastamento_Leave()
        Try
            Call supValidaCampo(cboDtAfastamento)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cboDtFalta_Enter()
        Try
            If cboDtFalta.ListIndex = -1 Then cboDtFalta.ListIndex = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cboDtFalta_Leave()
        Try
            Call supValidaCampo(cboDtFalta)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cboDtFeriado_Enter()
        Try
            If cboDtFeriado.ListIndex = -1 Then cboDtFeriado.ListIndex = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cboDtFeriado_Leave()
        Try
            Call supValidaCampo(cboDtFeriado)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cboDtFerias_Enter()
        Try
            If cboDtFerias.ListIndex = -1 Then cboDtFerias.ListIndex = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cboDtFerias_Leave()
        Try
            Call supValidaCampo(cboDtFerias)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Each "previous month" / "following month" pair is mutually exclusive: checking one clears
    ''' its partner. Any nonzero Value counts as checked.
    ''' </summary>
    Public Sub chkAfastMesAnt_Click()
        Try
            If chkAfastMesAnt.Value Then chkAfastMesSeg.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same exclusion once the field passes supValidaCampo; a failed validation leaves
    ''' both boxes untouched.
    ''' </summary>
    Public Sub chkAfastMesAnt_Leave()
        Try
            If supValidaCampo(chkAfastMesAnt) = False Then Exit Sub
            If chkAfastMesAnt.Value Then chkAfastMesSeg.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkAfastMesSeg_Click()
        Try
            If chkAfastMesSeg.Value Then chkAfastMesAnt.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkAfastMesSeg_Leave()
        Try
            If supValidaCampo(chkAfastMesSeg) = False Then Exit Sub
            If chkAfastMesSeg.Value Then chkAfastMesAnt.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes whether Grava may be enabled, and enables the frame of distinct-period settings
    ''' only when the box Value is exactly 1.
    ''' </summary>
    Public Sub chkDistinto_Click()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            If chkDistinto.Value = 1 Then
                fraDistinto.Enabled = True
            Else
                fraDistinto.Enabled = False
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same as the click handler, but only after supValidaCampo accepts the field.
    ''' </summary>
    Public Sub chkDistinto_Leave()
        Try
            If supValidaCampo(chkDistinto) = False Then Exit Sub
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            If chkDistinto.Value = 1 Then
                fraDistinto.Enabled = True
            Else
                fraDistinto.Enabled = False
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFaltasMesAnt_Click()
        Try
            If chkFaltasMesAnt.Value Then chkFaltasMesSeg.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFaltasMesAnt_Leave()
        Try
            If supValidaCampo(chkFaltasMesAnt) = False Then Exit Sub
            If chkFaltasMesAnt.Value Then chkFaltasMesSeg.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFaltasMesSeg_Click()
        Try
            If chkFaltasMesSeg.Value Then chkFaltasMesAnt.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFaltasMesSeg_Leave()
        Try
            If supValidaCampo(chkFaltasMesSeg) = False Then Exit Sub
            If chkFaltasMesSeg.Value Then chkFaltasMesAnt.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFeriadoMesAnt_Click()
        Try
            If chkFeriadoMesAnt.Value Then chkFeriadoMesSeg.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFeriadoMesAnt_Leave()
        Try
            If supValidaCampo(chkFeriadoMesAnt) = False Then Exit Sub
            If chkFeriadoMesAnt.Value Then chkFeriadoMesSeg.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFeriadoMesSeg_Click()
        Try
            If chkFeriadoMesSeg.Value Then chkFeriadoMesAnt.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFeriadoMesSeg_Leave()
        Try
            If supValidaCampo(chkFeriadoMesSeg) = False Then Exit Sub
            If chkFeriadoMesSeg.Value Then chkFeriadoMesAnt.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFeriasMesAnt_Click()
        Try
            If chkFeriasMesAnt.Value Then chkFeriasMesSeg.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFeriasMesAnt_Leave()
        Try
            If supValidaCampo(chkFeriasMesAnt) = False Then Exit Sub
            If chkFeriasMesAnt.Value Then chkFeriasMesSeg.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFeriasMesSeg_Click()
        Try
            If chkFeriasMesSeg.Value Then chkFeriasMesAnt.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFeriasMesSeg_Leave()
        Try
            If supValidaCampo(chkFeriasMesSeg) = False Then Exit Sub
            If chkFeriasMesSeg.Value Then chkFeriasMesAnt.Value = 0
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The four per-category flags (férias, falta, feriado, afastamento) are kept in step: leaving
    ''' any one copies its value to the other three, so after a leave they are all on or all off.
    ''' </summary>
    Public Sub chkInAfastamento_Leave()
        Try
            If supValidaCampo(chkInAfastamento) = False Then Exit Sub
            chkInFerias.Value = chkInAfastamento.Value
            chkInFalta.Value = chkInAfastamento.Value
            chkInFeriado.Value = chkInAfastamento.Value
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkInFalta_Leave()
        Try
            If supValidaCampo(chkInFalta) = False Then Exit Sub
            chkInFerias.Value = chkInFalta.Value
            chkInAfastamento.Value = chkInFalta.Value
            chkInFeriado.Value = chkInFalta.Value
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkInFeriado_Leave()
        Try
            If supValidaCampo(chkInFeriado) = False Then Exit Sub
            chkInFerias.Value = chkInFeriado.Value
            chkInAfastamento.Value = chkInFeriado.Value
            chkInFalta.Value = chkInFeriado.Value
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkInFerias_Leave()
        Try
            If supValidaCampo(chkInFerias) = False Then Exit Sub
            chkInFeriado.Value = chkInFerias.Value
            chkInAfastamento.Value = chkInFerias.Value
            chkInFalta.Value = chkInFerias.Value
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the glb* globals that supConsultaTabela reads (title, table, columns, return field and
    ''' SQL) to open a lookup of the Nivel rows of the current organograma. The chosen code lands in
    ''' mskCdNivel and its description in lblDsNivel.
    ''' </summary>
    Public Sub mskCdNivel_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Nível"
            glbNomeTabela = "Nivel"
            glbCampo = "[cdNivel][dsNivel]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdNivel"

            ' With no organograma chosen yet, the lookup uses the principal one, so the query
            ' never runs with cdOrganograma = 0.
            If locCdOrganograma = 0 Then locCdOrganograma = glbcdOrganogramaPrincipal

            glbSQL = "Select * from Nivel where cdOrganograma = "
            glbSQL &= CStr(locCdOrganograma)

            ' Platform 1 identifies the database by name; any other platform passes the ODBC
            ' connect string instead. The unused global of the pair is blanked.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            ' An empty selection means the lookup was cancelled: focus returns to the field and
            ' the pointer is restored before leaving.
            If glbItemSelect <> "" Then
                mskCdNivel.Text = glbItemSelect
                lblDsNivel.Caption = ProcuraNivel(CStr(locCdOrganograma), mskCdNivel.Text)
                supVoltaCampo(mskCdNivel)
            Else
                supVoltaCampo(mskCdNivel)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If mskCdNivel.Text = "" Then supVoltaCampo(mskCdNivel)
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Selects the existing text so typing replaces the day.
    ''' </summary>
    Public Sub mskDiaInicioAfastamento_Enter()
        Try
            supSelecionaCampo(mskDiaInicioAfastamento)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' A start day above zero turns on the afastamento flag. Zero or blank (Val("") is 0) clears
    ''' both month options for the category, since they only apply with a start day.
    ''' </summary>
    Public Sub mskDiaInicioAfastamento_Leave()
        Try
            If supValidaCampo(mskDiaInicioAfastamento) = False Then Exit Sub
            If Val(mskDiaInicioAfastamento.Text) > 0 Then
                chkInAfastamento.Value = 1
            Else
                chkAfastMesAnt.Value = 0
                chkAfastMesSeg.Value = 0
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskDiaInicioFaltas_Enter()
        Try
            supSelecionaCampo(mskDiaInicioFaltas)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskDiaInicioFaltas_Leave()
        Try
            If supValidaCampo(mskDiaInicioFaltas) = False Then Exit Sub
            If Val(mskDiaInicioFaltas.Text) > 0 Then
                chkInFalta.Value = 1
            Else
                chkFaltasMesAnt.Value = 0
                chkFaltasMesSeg.Value = 0
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskDiaInicioFeriado_Enter()
        Try
            supSelecionaCampo(mskDiaInicioFeriado)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskDiaInicioFeriado_Leave()
        Try
            If supValidaCampo(mskDiaInicioFeriado) = False Then Exit Sub
            If Val(mskDiaInicioFeriado.Text) > 0 Then
                chkInFeriado.Value = 1
            Else
                chkFeriadoMesAnt.Value = 0
                chkFeriadoMesSeg.Value = 0
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskDiaInicioFerias_Enter()
        Try
            supSelecionaCampo(mskDiaInicioFerias)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskDiaInicioFerias_Leave()
        Try
            If supValidaCampo(mskDiaInicioFerias) = False Then Exit Sub
            If Val(mskDiaInicioFerias.Text) > 0 Then
                chkInFerias.Value = 1
            Else
                chkFeriasMesAnt.Value = 0
                chkFeriasMesSeg.Value = 0
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks that a configuration row exists, asks for confirmation, checks "Exclui" rights, then
    ''' deletes the configuration and the ranges in one transaction. Any failed statement rolls
    ''' everything back.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If Not supCreateRecordset("InstalacaoValeTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoValeTransporte) Then Exit Sub
            If snpInstalacaoValeTransporte.EOF = False Then
                If supConfirmaExclusao() Then
                    If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub
                    snpInstalacaoValeTransporte.Close()
                    supBeginTrans()
                    If Not supCreateRecordset("DELETE * FROM InstalacaoValeTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
                        supRollBack()
                        Exit Sub
                    Else
                        'Log de Atualização 
                        supLogAtualizacao(sbbButtonBar.Menu, "EXC  INSTALACAOVALETRANSPORTE")

                    End If

                    If Not supCreateRecordset("DELETE * FROM InstalacaoValeTranspPercursos", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
                        supRollBack()
                        Exit Sub
                    Else
                        supLogAtualizacao(sbbButtonBar.Menu, "EXC  INSTALACAOVALETRANSPPERCURSOS")

                    End If
                    ' Clears stored filter results tied to menu code 39, the same call Grava makes
                    ' after saving.
                    DeletaFiltroResultadoCod(0, 0, 39) 'codigo do menu
                    ' Answering No keeps InstalacaoValeTranspDistinto, while the deletes already
                    ' done are still committed below.
                    If supFMsgBox("Excluir os Períodos Distintos?", 36, 0) = Windows.Forms.DialogResult.Yes Then
                        If Not supCreateRecordset("DELETE * FROM InstalacaoValeTranspDistinto", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
                            supRollBack()
                            Exit Sub
                        End If
                    End If
                    supCommitTrans()
                    ' Runs only after a successful commit; every failure path above leaves the
                    ' form as it was.
                    supLimpaForm(Form)
                Else
                    ' A declined confirmation changes no data and only returns focus to the mode
                    ' option.
                    supVoltaCampo(optEmpresa)
                    Exit Sub
                End If
            Else
                supSMsgBox("Registro não existe para exclusão", 0)
                supVoltaCampo(optEmpresa)
            End If
        Catch
            supTrataErro(Err, Nothing)
        Finally
            ' Runs on every exit path, including the early returns.
            If snpInstalacaoValeTransporte IsNot Nothing Then
                snpInstalacaoValeTransporte.Close()
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Validates the ranges and the distinct-period fields and asks before a criterion change. It
    ''' then replaces the configuration, ranges and distinct-period row inside one transaction.
    ''' Failed validation returns with focus on the offending cell or field.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try

            If Not supCreateRecordset("InstalacaoValeTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoValeTransporte) Then Exit Sub

            ' VB evaluates And before Or, so this reads: company mode and (focus not on the
            ' toolbar, or more than one range with a nonzero first Até). Saving from the toolbar
            ' with the single default empty row therefore skips range validation; the insert loop
            ' later drops rows whose Até is 0.
            If optEmpresa.Value AndAlso (Form.ActiveControl6 IsNot sbbButtonBar Or UBound6(locPercurso, 1) > 1 And Val(locPercurso(1).campo2) <> 0) Then
                ' Every range must have an Até. The first empty one puts focus on column 2 of that
                ' row.
                For locContador = 1 To UBound6(locPercurso, 1)
                    If locPercurso(locContador).campo2 = "" Then
                        supSMsgBox("Este campo tem conteudo obrigatorio.", MB_ICONEXCLAMATION)
                        supVoltaCampo(trgPercursos)
                        trgPercursos.ColumnIndex = 2
                        trgPercursos.RowIndex = locContador
                        Exit Sub
                    End If
                Next
                ' A missing percentage is saved as "0.00" rather than rejected.
                For locContador = 1 To UBound6(locPercurso, 1)
                    If locPercurso(locContador).campo3 = "" Then
                        locPercurso(locContador).campo3 = Format6(0, "0.00", 0, 0)
                    End If
                Next

                ' Até may equal De but not be below it; for example De 5 / Até 3 is refused with
                ' both numbers in the message.
                For locContador = 1 To UBound6(locPercurso, 1)
                    If Val(locPercurso(locContador).campo2) < Val(locPercurso(locContador).campo1) Then
                        supSMsgBox("Valor final (" & locPercurso(locContador).campo2 & ") não pode ser menor que valor inicial (" & locPercurso(locContador).campo1 & ") para o campo Até.", MB_ICONEXCLAMATION)
                        supVoltaCampo(trgPercursos)
                        trgPercursos.RowIndex = locContador
                        trgPercursos.ColumnIndex = 2
                        Exit Sub
                    End If
                Next
            End If

            ' When distinct periods are on: all four start days at zero gives "Informe o dia
            ' inicial". Otherwise Férias, Afastamento, Feriado and Faltas are checked in that
            ' order, each needing a day from 1 to 31 and a combo choice. So setting only Férias =
            ' 10 still stops at Afastamento with "Dia Inválido".
            If chkDistinto.Value = 1 Then
                If Val(mskDiaInicioFerias.Text) = 0 And Val(mskDiaInicioAfastamento.Text) = 0 And Val(mskDiaInicioFeriado.Text) = 0 And Val(mskDiaInicioFaltas.Text) = 0 Then
                    supSMsgBox("Informe o dia inicial", MB_ICONEXCLAMATION)
                    supSelecionaCampo(mskDiaInicioFerias)
                    supVoltaCampo(mskDiaInicioFerias)
                    Exit Sub
                ElseIf Not (Val(mskDiaInicioFerias.Text) > 0 And Val(mskDiaInicioFerias.Text) < 32) Then
                    supSMsgBox("Dia Inválido", MB_ICONEXCLAMATION)
                    supSelecionaCampo(mskDiaInicioFerias)
                    supVoltaCampo(mskDiaInicioFerias)
                    Exit Sub
                ElseIf cboDtFerias.ListIndex = -1 Then
                    supSMsgBox("Data utilização para Férias Inválido", MB_ICONEXCLAMATION)
                    supVoltaCampo(cboDtFerias)
                    Exit Sub
                ElseIf Not (Val(mskDiaInicioAfastamento.Text) > 0 And Val(mskDiaInicioAfastamento.Text) < 32) Then
                    supSMsgBox("Dia Inválido", MB_ICONEXCLAMATION)
                    supSelecionaCampo(mskDiaInicioAfastamento)
                    supVoltaCampo(mskDiaInicioAfastamento)
                    Exit Sub
                ElseIf cboDtAfastamento.ListIndex = -1 Then
                    supSMsgBox("Data utilização para Afastamento Inválido", MB_ICONEXCLAMATION)
                    supVoltaCampo(cboDtAfastamento)
                    Exit Sub
                ElseIf Not (Val(mskDiaInicioFeriado.Text) > 0 And Val(mskDiaInicioFeriado.Text) < 32) Then
                    supSMsgBox("Dia Inválido", MB_ICONEXCLAMATION)
                    supSelecionaCampo(mskDiaInicioFeriado)
                    supVoltaCampo(mskDiaInicioFeriado)
                    Exit Sub
                ElseIf cboDtFeriado.ListIndex = -1 Then
                    supSMsgBox("Data utilização Para Feriado Inválido", MB_ICONEXCLAMATION)
                    supVoltaCampo(cboDtFeriado)
                    Exit Sub
                ElseIf Not (Val(mskDiaInicioFaltas.Text) > 0 And Val(mskDiaInicioFaltas.Text) < 32) Then
                    supSMsgBox("Dia Inválido", MB_ICONEXCLAMATION)
                    supSelecionaCampo(mskDiaInicioFaltas)
                    supVoltaCampo(mskDiaInicioFaltas)
                    Exit Sub
                ElseIf cboDtFalta.ListIndex = -1 Then
                    supSMsgBox("Data utilização para Falta Inválido", MB_ICONEXCLAMATION)
                    supVoltaCampo(cboDtFalta)
                    Exit Sub
                End If
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' Detects a criterion change: mode flags differ from the stored ones (CShort(True) is
            ' -1, matching how they were stored), or the typed level differs from locInQuebraVale.
            ' A confirmed change runs GravaIndicador, which deletes the existing transport data in
            ' its own transaction and updates InstalacaoGeral.
            If LocInEmpresa <> CShort(optEmpresa.Value) Or locInFilial <> CShort(optFilial.Value) Or locInQuebraVale <> Val(mskCdNivel.Text) Then
                If supFMsgBox("Você mudou o critério de cálculo do Vale transporte, significa que as informações que estão armazenadas no sistema (com relação ao vale transporte) até o momento, não terão validade nenhuma, e que, serão todas excluidas. Confirma?", 36, 0) = Windows.Forms.DialogResult.Yes Then
                    Call GravaIndicador()
                Else
                    ' Declining leaves everything unsaved and restores the normal pointer.
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

            End If
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub
            ' From here on every statement runs inside one transaction; any failure rolls back and
            ' returns without clearing the form.
            supBeginTrans()
            ' The stored mode flags are updated first, so the next Grava compares against this
            ' save's choice.
            LocInEmpresa = CShort(optEmpresa.Value)
            locInFilial = CShort(optFilial.Value)

            ' Full replacement: every configuration row is deleted and then rebuilt from the
            ' arrays.
            If Not supCreateRecordset("DELETE * FROM InstalacaoValeTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
                supRollBack()
                Exit Sub
            End If

            ' Per-level mode writes one row per loaded lotação: the code unmasked with quotes
            ' doubled, and the percentage passed through supConverteNumeroFormatoAmericano before
            ' going into the SQL text.
            If optFilial.Value Then
                For locContador = 1 To UBound6(LocLotacao, 1)
                    If Not supCreateRecordset("INSERT INTO InstalacaoValeTransporte (" _
                                          & "cdLotacao, " _
                                          & "pcValeTransporte) " _
                                          & "VALUES (" _
                                          & """" & supDuplicaAspas(supTiraMascara(LocLotacao(locContador).campo1, locRetorno)) & """" _
                                          & ", " & supConverteNumeroFormatoAmericano(LocPcValeTransporte(locContador)) _
                                          & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
                        supRollBack()
                        Exit Sub
                    End If

                Next
            Else
                ' Company mode writes a single row with cdLotacao set to one space and percentage
                ' 0. The report prints such a code as "Todas as Lotações".
                If Not supCreateRecordset("INSERT INTO InstalacaoValeTransporte (" _
                                          & "cdLotacao, " _
                                          & "pcValeTransporte) " _
                                          & "VALUES (" _
                                          & """" & supDuplicaAspas(" ") & """" _
                                          & ", 0" _
                                          & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
                    supRollBack()
                    Exit Sub
                End If

                ' The ranges are rebuilt only in company mode. Rows with Até not above 0 are
                ' skipped, and De/Até are rounded to integers by CInt (Val("3.7") becomes 4).
                If Not supCreateRecordset("DELETE * FROM InstalacaoValeTranspPercursos", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
                    supRollBack()
                    Exit Sub
                End If

                For locContador = 1 To UBound6(locPercurso, 1)
                    If Val(locPercurso(locContador).campo2) > 0 Then
                        If Not supCreateRecordset("INSERT INTO InstalacaoValeTranspPercursos (NroPercursosDe, NroPercursosAte, PercLimiteDesconto)" _
                          & " VALUES (" _
                          & CStr(CInt(Val(locPercurso(locContador).campo1))) _
                          & ", " & CStr(CInt(Val(locPercurso(locContador).campo2))) _
                          & ", " & supConverteNumeroFormatoAmericano(locPercurso(locContador).campo3) _
                          & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
                            supRollBack()
                            Exit Sub
                        End If

                    End If
                Next
                ' StatusLog chooses the verb of the log text: nonzero gives "ALT", zero "INC".
                supLogAtualizacao(sbbButtonBar.Menu, If(StatusLog, "ALT", "INC") & "  INSTALACAOVALETRANSPPERCURSO")
            End If
            supLogAtualizacao(sbbButtonBar.Menu, If(StatusLog, "ALT", "INC") & "  INSTALACAOVALETRANSPORTE")

            ' The distinct-period row is always rewritten as one row, even when chkDistinto is
            ' off. Checkboxes are saved as -1/0, blank days through Val as 0, and combos as their
            ' ListIndex (0 to 2, in the order Form_Load added them).
            If Not supCreateRecordset("DELETE * FROM InstalacaoValeTranspDistinto", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
                supRollBack()
                Exit Sub
            End If
            If Not supCreateRecordset("INSERT INTO InstalacaoValeTranspDistinto (" _
                     & "inDistinto, " _
                     & "inFeriasDistinto, " _
                     & "inFeriasDistintoMesAnt, " _
                     & "inFeriasDistintoMesSeg, " _
                     & "NrDiaInicioFerias, " _
                     & "inFeriasDtDistinto, " _
                     & "inFeriadoDistinto, " _
                     & "inFeriadoDistintoMesAnt, " _
                     & "inFeriadoDistintoMesSeg, " _
                     & "NrDiaInicioFeriado, " _
                     & "inFeriadoDtDistinto, " _
                     & "inAfastamentoDistinto, " _
                     & "inAfastamentoDistintoMesAnt, " _
                     & "inAfastamentoDistintoMesSeg, " _
                     & "NrDiaInicioAfastamento, " _
                     & "inAfastamentoDtDistinto, " _
                     & "inFaltasDistinto, " _
                     & "inFaltasDistintoMesAnt, " _
                     & "inFaltasDistintoMesSeg, " _
                     & "NrDiaInicioFaltas, " _
                     & "inFaltasDtDistinto " _
                     & ") " _
                     & "VALUES (" _
                     & CStr(If(chkDistinto.Value = 1, -1, 0)) & ", " _
                     & CStr(If(chkInFerias.Value = 1, -1, 0)) & ", " _
                     & CStr(If(chkFeriasMesAnt.Value = 1, -1, 0)) & ", " _
                     & CStr(If(chkFeriasMesSeg.Value = 1, -1, 0)) & ", " _
                     & CStr(Val(mskDiaInicioFerias.Text)) & ", " _
                     & CStr(cboDtFerias.ListIndex) & ", " _
                     & CStr(If(chkInFeriado.Value = 1, -1, 0)) & ", " _
                     & CStr(If(chkFeriadoMesAnt.Value = 1, -1, 0)) & ", " _
                     & CStr(If(chkFeriadoMesSeg.Value = 1, -1, 0)) & ", " _
                     & CStr(Val(mskDiaInicioFeriado.Text)) & ", " _
                     & CStr(cboDtFeriado.ListIndex) & ", " _
                     & CStr(If(chkInAfastamento.Value = 1, -1, 0)) & ", " _
                     & CStr(If(chkAfastMesAnt.Value = 1, -1, 0)) & ", " _
                     & CStr(If(chkAfastMesSeg.Value = 1, -1, 0)) & ", " _
                     & CStr(Val(mskDiaInicioAfastamento.Text)) & ", " _
                     & CStr(cboDtAfastamento.ListIndex) & ", " _
                     & CStr(If(chkInFalta.Value = 1, -1, 0)) & ", " _
                     & CStr(If(chkFaltasMesAnt.Value = 1, -1, 0)) & ", " _
                     & CStr(If(chkFaltasMesSeg.Value = 1, -1, 0)) & ", " _
                     & CStr(Val(mskDiaInicioFaltas.Text)) & ", " _
                     & CStr(cboDtFalta.ListIndex) & ")" _
                    , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
                supRollBack()
                Exit Sub
            Else
                ' After the last insert succeeds, the change is logged, filter results for menu 39
                ' are cleared, the transaction is committed and both toolbar buttons are disabled
                ' before the form is cleared.
                supLogAtualizacao(sbbButtonBar.Menu, If(StatusLog, "ALT", "INC") & "  INSTALACAOVALETRANSPORTE")
                DeletaFiltroResultadoCod(0, 0, 39) 'codigo do menu

                supCommitTrans()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            supLimpaForm(Form)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Prints one of two reports. If InstalacaoValeTransporte joined with Lotacao returns rows, it
    ''' lists a percentage per lotação (layout 47). Otherwise it falls back to the range table
    ''' (layout 179), and shows "Tabela Vazia" when that is empty too.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim snpInstal As DAORecordset
        Try
            If Not supCreateRecordset("Select Lotacao.CdLotacao, Lotacao.NmLotacao, PcValeTransporte from InstalacaoValeTransporte, Lotacao" _
                           & " where Lotacao.CdLotacao = InstalacaoValeTransporte.CdLotacao " _
                           & " order by InstalacaoValeTransporte.CdLotacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstal) Then
                Exit Sub
            Else
                If snpInstal.EOF Then
                    If Not supCreateRecordset("Select * from InstalacaoValeTranspPercursos", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstal) Then
                        Exit Sub
                    Else
                        If snpInstal.EOF Then
                            supSMsgBox("Tabela Vazia", MB_ICONEXCLAMATION)
                            Exit Sub
                        End If
                        Screen6.MousePointer = MousePointerConstants.vbHourglass

                        ' Header segments are wrapped in <@ ... @>: company name, title, the
                        ' reference month as mm/yyyy, and the column captions aligned with the
                        ' line built below.
                        If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" _
                                      & "<@Percentual do Limite de Desconto no Vale Transporte@>" _
                                      & "<@" & Format6(glbdtRef, "mm/yyyy", 0, 0) & "@>" _
                                      & "<@Percursos De        Até                 Percentual@>", Nothing) = False Then Exit Sub
                        ' A cancelled report stops the loop, and the report is still finalised
                        ' below.
                        While snpInstal.EOF = False
                            If glbRelatorioCancelado Then Exit While
                            ' Fixed-width line: 10 spaces, De as two digits, 9 spaces, Até as two
                            ' digits, 23 spaces, percentage as 0.00. For example De 1, Até 5, 6
                            ' gives "01" and "05" in place and "6.00" at the end.
                            supImprimeLinha(Space(10) & Format6(snpInstal("NroPercursosDe").Value, "00", 0, 0) _
                                            & Space(9) & Format6(snpInstal("NroPercursosAte").Value, "00", 0, 0) _
                                            & Space(23) & Format6(snpInstal("PercLimiteDesconto").Value, "0.00", 0, 0), "")
                            snpInstal.MoveNext()
                        End While
                        supFinalizaRelatorio(Nothing)
                    End If
                Else
                    Screen6.MousePointer = MousePointerConstants.vbHourglass

                    If supInicializaRelatorio(47, "<@" & glbNomeEmpresa & "@>" _
                                      & "<@Data Ref. " & Format6(glbdtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then Exit Sub

                    While snpInstal.EOF = False
                        If glbRelatorioCancelado Then Exit While
                        ' A lotação code of a single space is the company-wide row, so it prints
                        ' "Todas as Lotações" with no code.
                        If (snpInstal("cdLotacao").Value) = " " Then
                            'GARANTIR QUE PARA REGISTRO CDLOTACAO = ' ' SEJA IMPRESSO SE LOTAÇÃO
                            glbColunas(1).dsTexto = " "
                            glbColunas(2).dsTexto = " "
                            glbColunas(3).dsTexto = "Todas as Lotações"
                            glbColunas(4).dsTexto = " "
                            glbColunas(5).dsTexto = Format6(snpInstal("PcValeTransporte").Value, "0.00", 0, 0)
                        Else
                            glbColunas(1).dsTexto = CStr(snpInstal("cdLotacao").Value)
                            glbColunas(2).dsTexto = " "
                            glbColunas(3).dsTexto = CStr(snpInstal("nmLotacao").Value)
                            glbColunas(4).dsTexto = " "
                            glbColunas(5).dsTexto = Format6(snpInstal("PcValeTransporte").Value, "0.00", 0, 0)
                        End If

                        ' supMontaImprimeLinhaDetalhe builds the printed line from the five
                        ' glbColunas texts set above.
                        supMontaImprimeLinhaDetalhe()
                        snpInstal.MoveNext()

                    End While
                    supFinalizaRelatorio(Nothing)
                End If
            End If
        Catch
            supTrataErro(Err, Nothing)
        Finally
            ' Runs for every exit, including "Tabela Vazia" and a failed report start, so the
            ' pointer always returns to normal.
            If snpInstal IsNot Nothing Then
                snpInstal.Close()
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try
    End Sub
    ''' <summary>
    ''' Limpa_Form ends by reloading the saved configuration, so "clear" shows the stored state
    ''' again rather than an empty screen.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_Form()
            supVoltaCampo(optEmpresa)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The four date-basis combos get the same three entries in the same order. Their ListIndex (0,
    ''' 1 or 2) is what Grava saves in the *DtDistinto columns, so reordering them changes the
    ''' meaning of stored data.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)
            picPercentual.Visible = True
            picDistinto.Visible = True
            TrocaTab(picTabs, 0)
            Call cboDtFerias.AddItem("Dt.Ref.Folha", -1)
            Call cboDtFerias.AddItem("Dt.Ref.Desconto", -1)
            Call cboDtFerias.AddItem("Dt.Apuração", -1)
            Call cboDtFeriado.AddItem("Dt.Ref.Folha", -1)
            Call cboDtFeriado.AddItem("Dt.Ref.Desconto", -1)
            Call cboDtFeriado.AddItem("Dt.Apuração", -1)
            Call cboDtAfastamento.AddItem("Dt.Ref.Folha", -1)
            Call cboDtAfastamento.AddItem("Dt.Ref.Desconto", -1)
            Call cboDtAfastamento.AddItem("Dt.Apuração", -1)
            Call cboDtFalta.AddItem("Dt.Ref.Folha", -1)
            Call cboDtFalta.AddItem("Dt.Ref.Desconto", -1)
            Call cboDtFalta.AddItem("Dt.Apuração", -1)

            Limpa_Form()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the mode from the first InstalacaoGeral record, loads the matching grid, records the
    ''' mode flags Grava compares against, and then fills the distinct-period controls from
    ''' InstalacaoValeTranspDistinto.
    ''' </summary>
    Private Sub CarregarDados()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            'Para não dar o erro que o recorset já foi criado deve se fecha-lo ao fim do seu uso.
            If Not supCreateRecordset("InstalacaoGeral", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoGeral) Then Throw New DataException(glbMensagemErroODBC)
            If Not supCreateRecordset("InstalacaoValeTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoValeTransporte) Then Throw New DataException(glbMensagemErroODBC)
            ' A null or blank InQuebraValeTransporte is read as 0, which selects company mode.
            If IsNull(snpInstalacaoGeral("InQuebraValeTransporte").Value) Then
                locInQuebraVale = 0
            ElseIf Trim(snpInstalacaoGeral("InQuebraValeTransporte").Value & "") = "" Then
                locInQuebraVale = 0
            Else
                locInQuebraVale = CShort(snpInstalacaoGeral("InQuebraValeTransporte").Value)
            End If
            ' StatusLog stays 0 in per-level mode. It becomes -1 only in company mode when
            ' configuration rows already exist, which makes later log entries say "ALT".
            StatusLog = 0
            If locInQuebraVale = 0 Then
                optEmpresa.Value = True
                trgPercursos.Visible = True
                If snpInstalacaoValeTransporte.EOF = False Then
                    StatusLog = True
                End If
                PercentualPercursos()
                LocInEmpresa = True
                locInFilial = False
            Else
                optFilial.Value = True
                ' The level must be in mskCdNivel before PercentualFilial runs, because that
                ' method queries lotações by Val(mskCdNivel.Text).
                mskCdNivel.Text = CStr(locInQuebraVale)
                PercentualFilial()
                LocInEmpresa = False
                locInFilial = True
            End If
            ' Closed here because the same field is reopened just below on another table.
            snpInstalacaoValeTransporte.Close()

            'Dados de Férias, Afastamento, Falta e Feriado
            If Not supCreateRecordset("InstalacaoValeTranspDistinto", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoValeTransporte) Then Throw New DataException(glbMensagemErroODBC)
            ' Only the first row is used, and -1 means true for every flag. With no row, the
            ' controls keep the cleared values Limpa_Form set before calling this method.
            If snpInstalacaoValeTransporte.EOF = False Then
                chkDistinto.Checked = (snpInstalacaoValeTransporte("inDistinto").Value = -1)
                fraDistinto.Enabled = (chkDistinto.Value = 1)
                chkInFerias.Checked = (snpInstalacaoValeTransporte("inFeriasDistinto").Value = -1)
                chkFeriasMesAnt.Checked = (snpInstalacaoValeTransporte("inFeriasDistintoMesAnt").Value = -1)
                chkFeriasMesSeg.Checked = (snpInstalacaoValeTransporte("inFeriasDistintoMesSeg").Value = -1)
                ' Text and ListIndex are assigned straight from the columns Grava writes, so a
                ' combo column holding -1 leaves that combo unselected.
                mskDiaInicioFerias.Text = snpInstalacaoValeTransporte("NrDiaInicioFerias").Value
                cboDtFerias.ListIndex = snpInstalacaoValeTransporte("inFeriasDtDistinto").Value
                chkInFeriado.Checked = (snpInstalacaoValeTransporte("inFeriadoDistinto").Value = -1)
                chkFeriadoMesAnt.Checked = (snpInstalacaoValeTransporte("inFeriadoDistintoMesAnt").Value = -1)
                chkFeriadoMesSeg.Checked = (snpInstalacaoValeTransporte("inFeriadoDistintoMesSeg").Value = -1)
                mskDiaInicioFeriado.Text = snpInstalacaoValeTransporte("NrDiaInicioFeriado").Value
                cboDtFeriado.ListIndex = snpInstalacaoValeTransporte("inFeriadoDtDistinto").Value
                chkInAfastamento.Checked = (snpInstalacaoValeTransporte("inAfastamentoDistinto").Value = -1)
                chkAfastMesAnt.Checked = (snpInstalacaoValeTransporte("inAfastamentoDistintoMesAnt").Value = -1)
                chkAfastMesSeg.Checked = (snpInstalacaoValeTransporte("inAfastamentoDistintoMesSeg").Value = -1)
                mskDiaInicioAfastamento.Text = snpInstalacaoValeTransporte("NrDiaInicioAfastamento").Value
                cboDtAfastamento.ListIndex = snpInstalacaoValeTransporte("inAfastamentoDtDistinto").Value

                chkInFalta.Checked = (snpInstalacaoValeTransporte("inFaltasDistinto").Value = -1)
                chkFaltasMesAnt.Checked = (snpInstalacaoValeTransporte("inFaltasDistintoMesAnt").Value = -1)
                chkFaltasMesSeg.Checked = (snpInstalacaoValeTransporte("inFaltasDistintoMesSeg").Value = -1)
                mskDiaInicioFaltas.Text = snpInstalacaoValeTransporte("NrDiaInicioFaltas").Value
                cboDtFalta.ListIndex = snpInstalacaoValeTransporte("inFaltasDtDistinto").Value
            End If

        Catch
            supTrataErro(Err, Nothing)
        Finally
            'fecha o recorset
            If snpInstalacaoValeTransporte IsNot Nothing Then
                snpInstalacaoValeTransporte.Close()
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Inside its own transaction, deletes the transport data tables (FuncionarioLinha,
    ''' LinhaPeriodo, PeriodoTransporte, LinhaTransporte, EmpresaTransporte,
    ''' EnderecoEmpresaTransporte, InstalacaoValeTransporte). It then stores the new level in
    ''' InstalacaoGeral: 0 in company mode, otherwise the typed level. A failed statement returns
    ''' before the commit.
    ''' </summary>
    Private Sub GravaIndicador()
        Dim locIndicador As String 'Para Criar Strings de indicadores
        Try
            supBeginTrans()
            locIndicador = "Delete * From FuncionarioLinha"
            If Not supCreateRecordset(locIndicador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then Exit Sub
            'EXCLUI DADOS DA TABELA
            locIndicador = "Delete * From LinhaPeriodo"
            If Not supCreateRecordset(locIndicador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then Exit Sub
            'EXCLUI DADOS DA TABELA
            locIndicador = "Delete * From PeriodoTransporte"
            If Not supCreateRecordset(locIndicador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then Exit Sub
            'EXCLUI DADOS DA TABELA
            locIndicador = "Delete * From LinhaTransporte"
            If Not supCreateRecordset(locIndicador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then Exit Sub
            'EXCLUI DADOS DA TABELA
            locIndicador = "Delete * From EmpresaTransporte"
            If Not supCreateRecordset(locIndicador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then Exit Sub
            'EXCLUI DADOS DA TABELA
            locIndicador = "Delete * From EnderecoEmpresaTransporte"
            If Not supCreateRecordset(locIndicador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then Exit Sub
            'EXCLUI DADOS DA TABELA
            locIndicador = "Delete * From InstalacaoValeTransporte"
            If Not supCreateRecordset(locIndicador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
                Exit Sub
            End If

            ' The UPDATE has no WHERE clause, so it sets the level on every InstalacaoGeral row.
            locIndicador = "UPDATE InstalacaoGeral SET "

            If optEmpresa.Value Then
                locIndicador &= "InQuebraValeTransporte = " & CStr(0)
                locInQuebraVale = 0
            Else
                locIndicador &= "InQuebraValeTransporte = " & CStr(Val(mskCdNivel.Text))
                ' locInQuebraVale is updated as well, so later comparisons in Grava and
                ' mskcdNivel_Leave see the new level.
                locInQuebraVale = Val(mskCdNivel.Text)
            End If
            If Not supCreateRecordset(locIndicador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
                Exit Sub
            End If
            supCommitTrans()
        Catch
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' A blank level becomes "0" and is rejected with "Informe o nível!"; a level with no
    ''' description gives "Nível não cadastrado". supVoltaCampo returns focus but the handler
    ''' continues, so the mode switch below can still run.
    ''' </summary>
    Public Sub mskcdNivel_Leave()
        Try
            If supValidaCampo(mskCdNivel) = False Then Exit Sub
            If mskCdNivel.Text = "" Then mskCdNivel.Text = "0"
            If Val(mskCdNivel.Text) = 0 Then
                supSMsgBox("Informe o nível!", MB_ICONEXCLAMATION)
                supVoltaCampo(mskCdNivel)
            End If
            lblDsNivel.Caption = ProcuraNivel(CStr(locCdOrganograma), mskCdNivel.Text)
            If LTrim(RTrim(lblDsNivel.Caption)) = "" Then
                supSMsgBox("Nível não cadastrado", MB_ICONEXCLAMATION)
                supVoltaCampo(mskCdNivel)
            End If
            ' Typing a level different from the stored one switches to per-level mode and reloads
            ' the lotações for that level. Because the mode flags are updated here, Grava then
            ' sees the change through the level comparison alone.
            If locInQuebraVale <> Val(mskCdNivel.Text) Then
                optFilial.Value = True
                PercentualFilial()
                LocInEmpresa = False
                locInFilial = True
                supVoltaCampo(trgPercentual)
            End If


        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the ranges grid and hides the level controls. Ranges are loaded only when the grid is
    ''' empty, so edits made before switching modes are kept.
    ''' </summary>
    Public Sub optEmpresa_Click()
        Try
            trgPercursos.Visible = True
            lblDsNivel.Visible = False
            mskCdNivel.Visible = False
            trgPercentual.Visible = False
            If trgPercursos.Rows = 0 Then PercentualPercursos()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optEmpresa_Leave()
        Try
            If supValidaCampo(optEmpresa) = False Then Exit Sub
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            If trgPercursos.Rows = 0 Then
                PercentualPercursos()
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the level field and lotação grid. The description label stays hidden until
    ''' PercentualFilial runs.
    ''' </summary>
    Public Sub optFilial_Click()
        Try
            lblDsNivel.Visible = False
            mskCdNivel.Visible = True
            trgPercentual.Visible = True
            trgPercursos.Visible = False
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads lotações only when a level greater than 0 is typed. Focus moves to the level field
    ''' unless the user is heading to optEmpresa.
    ''' </summary>
    Public Sub optFilial_Leave()
        Try
            If supValidaCampo(optFilial) = False Then Exit Sub
            If Val(mskCdNivel.Text) > 0 Then
                Call PercentualFilial()
            End If
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            If Form.ActiveControl6 IsNot optEmpresa And optFilial.Value Then
                supVoltaCampo(mskCdNivel)
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads every InstalacaoValeTranspPercursos row into locPercurso starting at index 1.
    ''' MoveLast/MoveFirst make the DAO RecordCount complete before the array is sized. With no rows
    ''' it creates one row with De "1", percentage "0" and an empty Até.
    ''' </summary>
    Private Sub PercentualPercursos()
        Dim snpInstal As DAORecordset
        Try
            trgPercursos.Visible = True
            trgPercentual.Visible = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            If Not supCreateRecordset("SELECT * FROM InstalacaoValeTranspPercursos", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstal) Then
                Exit Sub
            End If

            If snpInstal.EOF = False Then
                snpInstal.MoveLast(0)
                snpInstal.MoveFirst()
                ReDim locPercurso(snpInstal.RecordCount)
                For locContador = 1 To CShort(snpInstal.RecordCount)
                    locPercurso(locContador).campo1 = CStr(snpInstal("NroPercursosDe").Value)
                    locPercurso(locContador).campo2 = CStr(snpInstal("NroPercursosAte").Value)
                    ' Stored percentages of 10 or more are shown as 9.99; for example 12.5 loads
                    ' as "9.99".
                    If snpInstal("PercLimiteDesconto").Value < 10 Then
                        locPercurso(locContador).campo3 = CStr(snpInstal("PercLimiteDesconto").Value)
                    Else
                        locPercurso(locContador).campo3 = CStr(9.99)
                    End If
                    snpInstal.MoveNext()
                Next
            Else
                ReDim locPercurso(1)
                locPercurso(1).campo1 = "1"
                locPercurso(1).campo3 = CStr(0)
            End If
            ' Grid rows equal the upper bound, matching the 1-based array with slot 0 unused.
            trgPercursos.Rows = UBound6(locPercurso, 1)
            trgPercursos.Refresh(0)
        Catch
            supTrataErro(Err, Nothing)
        Finally
            If snpInstal IsNot Nothing Then
                snpInstal.Close()
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Takes the organograma from the Empresa table and the lotação mask for it. It then lists the
    ''' lotações at level Val(mskCdNivel.Text) ordered by code. For each one it looks up the saved
    ''' percentage in InstalacaoValeTransporte by unmasked code, using "0" when there is none.
    ''' </summary>
    Private Sub PercentualFilial()
        Dim snpInstal As DAORecordset
        Try
            Try
                lblDsNivel.Visible = True
                mskCdNivel.Visible = True
                trgPercursos.Visible = False
                trgPercentual.Visible = True
                Screen6.MousePointer = MousePointerConstants.vbHourglass
                locCdOrganograma = ProcuraOrganogramaPadrao()

                'Carrega a Máscara De Lotacao
                LocMascara = ProcuraMascaraLotacao(CStr(locCdOrganograma))
                If Not supCreateRecordset("Select * from Lotacao where cdOrganograma = " & CStr(locCdOrganograma) _
                                      & " and NrNivel = " & CStr(Val(mskCdNivel.Text)) _
                                      & " order by CdLotacao" _
                                      , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstal) Then
                    Exit Sub
                End If

                If snpInstal.EOF = False Then
                    snpInstal.MoveLast(0)
                    snpInstal.MoveFirst()
                    ReDim LocLotacao(snpInstal.RecordCount)
                    ReDim LocPcValeTransporte(snpInstal.RecordCount)
                    For locContador = 1 To CShort(snpInstal.RecordCount)
                        ' The displayed code gets the mask; the lookup key below and the value
                        ' Grava saves use the unmasked form.
                        LocLotacao(locContador).campo1 = supEditaMascara(CStr(snpInstal("cdLotacao").Value), LocMascara)
                        LocLotacao(locContador).campo2 = CStr(snpInstal("nmLotacao").Value)
                        locTeste = supTiraMascara(CStr(snpInstal("cdLotacao").Value), locRetorno)
                        ' A blank unmasked code becomes one space, the same key the company-wide
                        ' row uses.
                        If Trim(locTeste) = "" Then locTeste = Space(1)
                        ' Recomputes locNrNiveisMascara from LocMascara for each lotação; the
                        ' result depends only on the mask.
                        ProcuraNumerodeNiveis()

                        If Not supCreateRecordset("SELECT * from InstalacaoValeTransporte" _
                                        & " WHERE CdLotacao = " & "'" & Replace(locTeste, "'", "''") & "'", 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoValeTransporte) Then
                            Exit Sub
                        ElseIf snpInstalacaoValeTransporte.EOF = False Then
                            ' Found percentages are shown as 0.00; missing ones as "0".
                            LocPcValeTransporte(locContador) = Format6(snpInstalacaoValeTransporte("PcValeTransporte").Value, "0.00", 0, 0)
                        Else
                            LocPcValeTransporte(locContador) = "0"
                        End If
                        snpInstal.MoveNext()
                    Next
                End If
                trgPercentual.Rows = UBound6(LocLotacao, 1)
                trgPercentual.Refresh(0)

            Catch
                supTrataErro(Err, Nothing)
            End Try
        Finally
            If snpInstal IsNot Nothing Then
                snpInstal.Close()
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Shrinks all three arrays to bound 0 so both grids show zero rows. It then resets the option,
    ''' toolbar and distinct-period controls to their defaults and finishes with CarregarDados,
    ''' which refills them from the database.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            ReDim LocLotacao(0)
            ReDim LocPcValeTransporte(0)
            ReDim locPercurso(0)
            trgPercentual.Rows = UBound6(LocLotacao, 1)
            trgPercentual.Refresh(0)
            trgPercentual.Clear()
            trgPercursos.Rows = UBound6(locPercurso, 1)
            trgPercursos.Refresh(0)
            trgPercursos.Clear()
            trgPercursos.Visible = True
            optEmpresa.Value = False
            optEmpresa.Value = True
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            lblDsNivel.Visible = False
            mskCdNivel.Visible = False
            trgPercursos.Visible = True
            trgPercentual.Visible = False
            chkDistinto.Value = 0
            ' The organograma returns to the principal one; PercentualFilial will replace it when
            ' a level is loaded.
            locCdOrganograma = glbcdOrganogramaPrincipal
            fraDistinto.Enabled = False
            chkInFerias.Value = 0
            chkFeriasMesAnt.Value = 0
            chkFeriasMesSeg.Value = 0
            mskDiaInicioFerias.Clear()
            chkInFeriado.Value = 0
            chkFeriadoMesAnt.Value = 0
            chkFeriadoMesSeg.Value = 0
            mskDiaInicioFeriado.Clear()
            chkInAfastamento.Value = 0
            chkAfastMesAnt.Value = 0
            chkAfastMesSeg.Value = 0
            mskDiaInicioAfastamento.Clear()
            chkInFalta.Value = 0
            chkFaltasMesAnt.Value = 0
            chkFaltasMesSeg.Value = 0
            mskDiaInicioFaltas.Clear()
            CarregarDados()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Counts mask levels as dots plus one, after trimming trailing spaces and one trailing dot;
    ''' for example "99.99.999." becomes "99.99.999", giving 3. A mask with no dot gives 1. InStr
    ''' returns a position, and any nonzero position counts as true.
    ''' </summary>
    Private Sub ProcuraNumerodeNiveis()
        Dim locMascaraTemp As String
        Dim locPosicao As Short
        locMascaraTemp = LocMascara
        locNrNiveisMascara = 1
        If InStr(locMascaraTemp, ".") Then
            locMascaraTemp = RTrim(locMascaraTemp)
            If Mid(locMascaraTemp, Len6(locMascaraTemp), 1) = "." Then
                locMascaraTemp = Mid(locMascaraTemp, 1, Len6(locMascaraTemp) - 1)
            End If
            For locPosicao = 1 To Len6(locMascaraTemp)
                If Mid(locMascaraTemp, locPosicao, 1) = "." Then
                    locNrNiveisMascara += 1
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns cdOrganograma of the first Empresa row, or 0 when the table is empty or the
    ''' recordset cannot be created (the Function's default Short value).
    ''' </summary>
    Private Function ProcuraOrganogramaPadrao() As Short
        Dim snpEmpresa As DAORecordset
        Try
            If Not supCreateRecordset("Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEmpresa) Then
                Exit Function
            End If
            ProcuraOrganogramaPadrao = If(snpEmpresa.EOF, 0, snpEmpresa("cdOrganograma").Value)
        Catch
            supTrataErro(Err, Nothing)
        Finally
            snpEmpresa.Close()
        End Try
    End Function
    ''' <summary>
    ''' Deletes MovimentoTransporte plus the same transport tables GravaIndicador clears. It rolls
    ''' back on the first failure but neither begins nor commits a transaction, so the caller must
    ''' have begun one.
    ''' </summary>
    Private Sub RemoveDadosVale()
        If Not supCreateRecordset("Delete * From MovimentoTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If
        If Not supCreateRecordset("Delete * From FuncionarioLinha", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If
        If Not supCreateRecordset("Delete * From LinhaPeriodo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If
        If Not supCreateRecordset("Delete * From PeriodoTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If
        If Not supCreateRecordset("Delete * From LinhaTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If
        If Not supCreateRecordset("Delete * From EmpresaTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If
        If Not supCreateRecordset("Delete * From EnderecoEmpresaTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If
        If Not supCreateRecordset("Delete * From InstalacaoValeTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inconsistente, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The percentage column cannot be used until the row has a nonzero Até; the cursor is sent
    ''' back to column 2 of the same row.
    ''' </summary>
    Public Sub trgPercursos_Click()
        Try
            If trgPercursos.ColumnIndex = 3 AndAlso Val(locPercurso(trgPercursos.RowIndex).campo2) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório", MB_ICONEXCLAMATION)
                trgPercursos.ColumnIndex = 2
                trgPercursos.RowIndex = trgPercursos.RowIndex
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgPercursos_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaPercurso()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Virtual-grid read: the grid asks for each cell and gets the matching field of locPercurso.
    ''' Rows past the array leave Value unchanged.
    ''' </summary>
    Public Sub trgPercursos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgPercursos.Fetch
        Try
            If Row > UBound6(locPercurso, 1) Then Exit Sub
            Select Case Col
                Case 1
                    Value = locPercurso(Row).campo1
                Case 2
                    Value = locPercurso(Row).campo2
                Case 3
                    Value = locPercurso(Row).campo3
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgPercursos_RowInsert(ByVal Row As Integer)
        Try
            IncluiLinhaPercurso()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' No row is added once the last Até is 99 or more. A new row's De is the previous Até plus
    ''' one, so a previous Até of 10 gives De "11"; the first row starts at "1".
    ''' </summary>
    Private Sub IncluiLinhaPercurso()
        If trgPercursos.Rows > 0 And Val(locPercurso(trgPercursos.Rows).campo2) >= 99 Then Exit Sub
        ReDim Preserve locPercurso(UBound6(locPercurso, 1) + 1)
        trgPercursos.Rows = UBound6(locPercurso, 1)
        If trgPercursos.Rows > 1 Then
            locPercurso(trgPercursos.Rows).campo1 = CStr(Val(locPercurso(trgPercursos.Rows - 1).campo2) + 1)
        Else
            locPercurso(trgPercursos.Rows).campo1 = "1"
        End If

        trgPercursos.Refresh(0)
    End Sub
    ''' <summary>
    ''' Shifts every later row up over the current one, then shrinks the array by one. When the last
    ''' row is removed, a fresh single row with De "1" replaces it. Nothing happens when no row is
    ''' current.
    ''' </summary>
    Private Sub ExcluiLinhaPercurso()

        If trgPercursos.RowIndex <= 0 Then Exit Sub

        For locContador = CShort(trgPercursos.RowIndex + 1) To CShort(trgPercursos.Rows)
            locPercurso(locContador - 1).campo1 = locPercurso(locContador).campo1
            locPercurso(locContador - 1).campo2 = locPercurso(locContador).campo2
            locPercurso(locContador - 1).campo3 = locPercurso(locContador).campo3
        Next
        ReDim Preserve locPercurso(UBound6(locPercurso, 1) - 1)

        If UBound6(locPercurso, 1) = 0 Then
            ReDim locPercurso(1)
            locPercurso(1).campo1 = "1"
        Else
            trgPercursos.Rows = UBound6(locPercurso, 1)
        End If

        'Response of Grid
        trgPercursos.Refresh(0)
    End Sub
    ''' <summary>
    ''' For Até: it must be nonzero (unless this is the only row and focus is on the toolbar), at
    ''' least De, and below the next row's Até. Once stored, the next row's De becomes Até plus one;
    ''' for example Até 10 sets the next De to "11". For the percentage: it must not be blank and is
    ''' stored as 0.00.
    ''' </summary>
    Public Sub trgPercursos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPercursos.CellValidate
        Try
            If supValidaCampo(trgPercursos) = False Then Exit Sub
            If Row > UBound6(locPercurso, 1) Then Exit Sub
            ' Moving focus to optFilial with per-level mode selected skips range validation, so
            ' switching modes is never blocked by an unfinished range.
            If Form.ActiveControl6 Is optFilial And optFilial.Value Then Exit Sub
            Select Case Col
                Case 2
                    If Val(Value) = 0 And Form.ActiveControl6 Is sbbButtonBar And UBound6(locPercurso, 1) = 1 Then Exit Sub
                    If Val(Value) = 0 Then
                        supSMsgBox("Este campo tem conteudo obrigatorio.", MB_ICONEXCLAMATION)
                        Cancel = True
                        Exit Sub
                    End If
                    If Val(Value) < Val(locPercurso(Row).campo1) Then
                        supSMsgBox("Valor final (" & Value & ") não pode ser menor que valor inicial (" & locPercurso(Row).campo1 & ") para o campo Até.", MB_ICONEXCLAMATION)
                        Cancel = True
                        Exit Sub

                    End If
                    If Row < UBound6(locPercurso, 1) And Trim(Value) <> "" Then
                        If locPercurso(Row + 1).campo2 <> "" Then
                            If CShort(Value) >= CShort(locPercurso(Row + 1).campo2) Then
                                supSMsgBox("Valor Até deve ser menor que o valor Até da faixa seguinte.", MB_ICONEXCLAMATION)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If
                    ' More grid rows than Row means a following range exists, and its De must
                    ' follow this Até.
                    If trgPercursos.Rows > Row Then
                        locPercurso(Row).campo2 = Value
                        locPercurso(Row + 1).campo1 = CStr(CDbl(Value) + 1)

                        'Response of Grid
                        trgPercursos.Refresh(trgPercursos.RowIndex + 1)
                    Else
                        locPercurso(Row).campo2 = Value

                    End If

                Case 3
                    If Trim(Value) = "" Then
                        supSMsgBox("Informe percentual !", MB_ICONEXCLAMATION)
                        Cancel = True
                        Exit Sub
                    End If
                    locPercurso(Row).campo3 = Format6(Value, "0.00", 0, 0)
                    'Response of Grid
                    trgPercursos.Refresh(trgPercursos.RowIndex)
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Forces the cursor to column 3, so only the percentage can be edited; code and name are
    ''' display-only.
    ''' </summary>
    Public Sub trgPercentual_CellChange()
        Try
            trgPercentual.ColumnIndex = 3
            supTGCellChange(trgPercentual)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Moves every click to the percentage column, for the same reason as CellChange.
    ''' </summary>
    Public Sub trgPercentual_Click()
        Try
            trgPercentual.ColumnIndex = 3
            Select Case trgPercentual.ColumnIndex
                Case 1
                    trgPercentual.ColumnIndex = 1
                Case 2
                    trgPercentual.ColumnIndex = 1
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Virtual-grid read from the lotação arrays; the masked code is trimmed for display.
    ''' </summary>
    Public Sub trgPercentual_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgPercentual.Fetch
        Try
            Select Case Col
                Case 1
                    Value = Trim(LocLotacao(Row).campo1)
                Case 2
                    Value = LocLotacao(Row).campo2
                Case 3
                    Value = LocPcValeTransporte(Row)
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgPercentual_Enter()
        Try
            supTGGotFocus(trgPercentual)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Leaving the grid re-evaluates whether Grava and Exclui may be enabled.
    ''' </summary>
    Public Sub trgPercentual_Leave()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' A percentage must not be blank and at most 100; for example 100.5 is refused. Accepted
    ''' values are stored formatted as 0.00. Non-numeric text makes CDbl raise an error, which
    ''' supTrataErro handles.
    ''' </summary>
    Public Sub trgPercentual_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPercentual.CellValidate
        Try
            If supValidaCampo(trgPercentual) = False Then Exit Sub
            Select Case Col
                Case 3
                    If Trim(Value) = "" Then
                        supSMsgBox("Informe percentual !", MB_ICONEXCLAMATION)
                        Cancel = True
                        Exit Sub
                    End If
                    If CDbl(Value) > 100 Then
                        supSMsgBox("Percentual inválido", MB_ICONEXCLAMATION)
                        Cancel = True
                        Exit Sub
                    End If
                    LocPcValeTransporte(Row) = Format6(Value, "0.00", 0, 0)
                    'response of Grid
                    trgPercentual.Refresh(trgPercentual.RowIndex)
            End Select
        Catch
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Tab changes are cancelled while ValidaTab rejects the current tab.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Form, picTabs) Then Cancel = True
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Hands the form to SUControlador, which exposes it as Form to the handlers above.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class

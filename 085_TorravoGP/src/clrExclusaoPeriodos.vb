' Deletes employees' vacation acquisition periods (PeriodoAquisicao) and their concession rows
' (PeriodoConcessao) dated before a chosen month, either across all employees or for one selected
' employee and contract. In general mode the delete handlers pick concessions in situation 'C'
' starting before LocDataExclusao and remove them with their acquisition periods. In specific mode
' the employee selector raises AposSelecaoCompleta, which lets mostraFerias fill LocDataFerias for
' the grid. Rows the user deletes from the grid pass through excluilinha into
' LocDataFeriasExclusao, which Exclui or Grava then delete inside one transaction. LocDataExclusao
' is set in Form_Load and again in mskDtExclusao_Leave, and every query compares against it.
#Region "Imports"

Imports GP.DAO
Imports GP.Dominio
Imports SULibrary
Imports SULibrary.Utils
Imports SUControls

Imports System.Data.OleDb
Imports VBLibrary

#End Region

Public Class clrExclusaoPeriodos
  Inherits SUControlador

#Region "Atributos"
  ''' <summary>
  ''' Concession recordset shared by mostraFerias and both delete handlers; each opens it and closes
  ''' it after its own loop.
  ''' </summary>
  Private snpPeriodoConcessao As DAORecordset
  ''' <summary>
  ''' Periods shown in the grid, 1-based: index 0 is never shown, and the upper bound equals the
  ''' grid's row count. campo1 holds the period number, campo2 the start date and campo3 the end
  ''' date.
  ''' </summary>
  Private LocDataFerias() As typQualquer
  ''' <summary>
  ''' Periods picked for deletion in specific mode, also 1-based with slot 0 empty; the delete
  ''' handlers walk it from 1 to its upper bound.
  ''' </summary>
  Private LocDataFeriasExclusao() As typQualquer
  Private LocNrPeriodo As Int16
  Private LocInFerias As String = ""
  Private LocDtInicioAq As String = ""
  ''' <summary>
  ''' First day of the exclusion month as text, reformatted as mm/dd/yyyy inside #...# date literals
  ''' in every query.
  ''' </summary>
  Private LocDataExclusao As String = ""
  Private locLen As Int16
  ''' <summary>
  ''' Employee registration copied from glbCdMatricula after a selection, and concatenated into the
  ''' specific-mode queries and the log entry.
  ''' </summary>
  Private LoccdMatricula As String = ""

  ''' <summary>
  ''' Raises AposSelecaoCompleta once name, registration and contract are filled in.
  ''' </summary>
  Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
#End Region

#Region "Controles"
  Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
  Public WithEvents optGeral As SUControls.ISUOptionButton
  Public WithEvents mskSqContrato As SUControls.ISUMask
  Public WithEvents mskDtExclusao As SUControls.ISUMask
  ''' <summary>
  ''' Unbound grid whose cells come from LocDataFerias through trgDataFerias_Fetch.
  ''' </summary>
  Public WithEvents trgDataFerias As SUControls.ISUGrid
  Public WithEvents txtCdMatricula As SUControls.ISUMask
  Public WithEvents txtNmFuncionario As SUControls.ISUMask
  Public WithEvents frmGeral As SUControls.ISUFrame
  Public WithEvents optEspecifico As SUControls.ISUOptionButton
  Public WithEvents mskDtAdmissao As SUControls.ISUMask
  Public WithEvents frmEspecifico As SUControls.ISUFrame
#End Region

#Region "Construtor"
  Public Sub New(ByVal parForm As SUControls.ISUForm)
    MyBase.New(parForm)
  End Sub
#End Region

#Region "Métodos Privados"

  'Exclusão das linhas do grid
  Private Sub excluilinha()

    ' Declared Int16, so this and the array indexes cap at 32767 rows.
    Dim SubindoGrid As Int16

        ' Row 0 is the unused slot, so nothing happens when no real row is current.
        If Me.trgDataFerias.RowIndex > 0 Then

            ' Shifts each later row down one slot over the current row. With rows 1 to 4 and row 2
            ' current, row 3 moves into 2 and row 4 into 3.
            For SubindoGrid = (Me.trgDataFerias.RowIndex + 1) To trgDataFerias.Rows

                LocDataFerias(SubindoGrid - 1).campo1 = LocDataFerias(SubindoGrid).campo1
                LocDataFerias(SubindoGrid - 1).campo2 = LocDataFerias(SubindoGrid).campo2
                LocDataFerias(SubindoGrid - 1).campo3 = LocDataFerias(SubindoGrid).campo3

            Next SubindoGrid

            ' Grows the exclusion list by one slot; reading UBound6 again on the next lines always
            ' addresses the new slot.
            ReDim Preserve LocDataFeriasExclusao(VB6ArrayMethods.UBound6(LocDataFeriasExclusao, 1) + 1)

            LocDataFeriasExclusao(VB6ArrayMethods.UBound6(LocDataFeriasExclusao, 1)).campo1 = LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1)).campo1
            LocDataFeriasExclusao(VB6ArrayMethods.UBound6(LocDataFeriasExclusao, 1)).campo2 = LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1)).campo2
            LocDataFeriasExclusao(VB6ArrayMethods.UBound6(LocDataFeriasExclusao, 1)).campo3 = LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1)).campo3


            ' Drops the last slot, which after the shift holds only a duplicate of the row before
            ' it.
            ReDim Preserve LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1) - 1)

            ' Grid row count has to follow the array's upper bound, or Fetch would ask for a
            ' missing index.
            trgDataFerias.Rows = VB6ArrayMethods.UBound6(LocDataFerias, 1)
            trgDataFerias.Refresh(0)

        End If

    End Sub

  'Acrescenta uma nova linha e carrega com os dados
    Private Sub IncluiNovaLinha()

        ' Needs at least one real row, because the new values are derived from the slot before the
        ' new one.
        ReDim Preserve LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1) + 1)

        trgDataFerias.Rows = VB6ArrayMethods.UBound6(LocDataFerias, 1)
        ' Next period number is the previous one plus 1. Str6 adds a leading space for positive
        ' numbers, which Fetch trims off.
        LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1)).campo1 = VB6Methods.Str6(CShort(LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1) - 1).campo1) + 1)
        ' Start moves one year past the previous start: a March start in year Y gives March of
        ' Y+1.
        LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1)).campo2 = VB6VariantMethods.DateAdd6("yyyy", 1, VB6Methods.CDate6(LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1) - 1).campo2))
        ' End is the new start plus 11 months, so March of Y+1 gives February of Y+2.
        LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1)).campo3 = VB6VariantMethods.DateAdd6("m", 11, VB6Methods.CDate6(LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1)).campo2))

        trgDataFerias.Refresh(0)

    End Sub

  ''' <summary>
  ''' Resets the screen for the current mode. Specific mode empties the employee fields, the arrays
  ''' and the grid; general mode only resets the exclusion month.
  ''' </summary>
  Private Sub LimpaForm()

    Dim LocDtExclusao As String = ""

        If optEspecifico.Value = True Then

            ' When both employee fields are already enabled, it clears them and focuses the name;
            ' otherwise it only re-enables them and focuses the registration.
            If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then

                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()

                txtNmFuncionario.Enabled = True
                SULibrary.supVoltaCampo(txtNmFuncionario)

            Else

                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                SULibrary.supVoltaCampo(txtCdMatricula)

            End If

            mskDtAdmissao.Clear()
            ' ReDim (0) leaves just the unused slot, the empty state every caller expects.
            ReDim LocDataFerias(0)
            trgDataFerias.Rows = 0
            trgDataFerias.Refresh(0)
            ReDim LocDataFeriasExclusao(0)

        Else

            ' Default month is two months before the payroll reference date, the smallest gap
            ' mskDtExclusao_Leave accepts. Only the text changes here; LocDataExclusao keeps its
            ' value until the field's Leave handler rebuilds it.
            LocDtExclusao = VB6VariantMethods.DateAdd6("m", -2, glbDtRef)
            mskDtExclusao.Text = CStr(VB6Methods.Format6(LocDtExclusao, "mm/yyyy", 0, 0))

        End If

    End Sub

  'Pesquisa e carrega os dados na tela
  Private Sub mostraFerias()

        Dim rcsPeriodoAquisicao As DAORecordset

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Acquisition periods come in period-number order, which sets the grid's row order.
        glbSQL = "Select * from PeriodoAquisicao where CdMatricula =" & LoccdMatricula & " and SqContrato = " & CLng(mskSqContrato.Text) & " order by NrPeriodo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNormal, glbPlataforma, rcsPeriodoAquisicao) Then
            Exit Sub
        End If

        ' With no acquisition periods at all, the method warns and returns before the grid is
        ' touched.
        If rcsPeriodoAquisicao.EOF Then
            supSMsgBox("Falta implantação de períodos.", vbExclamation)
            rcsPeriodoAquisicao.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ReDim LocDataFerias(0)

        Do while not (rcsPeriodoAquisicao.EOF)

            ' For each period, reads only the concessions that start before the exclusion date.
            glbSQL = "Select * from PeriodoConcessao where CdMatricula =" & LoccdMatricula & " and SqContrato = " & CLng(mskSqContrato.Text) & " and NrPeriodo =" & rcsPeriodoAquisicao!NrPeriodo.Value & " and DtInicioConcessao < #" & VB6Methods.Format6(LocDataExclusao, "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNormal, glbPlataforma, snpPeriodoConcessao) Then
                Exit Sub
            End If

            ' Periods with no concession before that date are never listed.
            If snpPeriodoConcessao.EOF = False Then

                ' Stays -1 unless a concession in situation 'P' is found; a single 'P' row keeps
                ' the whole period off the grid.
                Dim InFerias As Int16 = -1
                Do while not (snpPeriodoConcessao.EOF)

                    If snpPeriodoConcessao("InSituacaoConcessao").Value = "P" Then

                        InFerias = 0
                        Exit Do
                    End If

                    snpPeriodoConcessao.MoveNext()

                Loop

                If InFerias <> 0 Then

                    ReDim Preserve LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1) + 1)

                    LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1)).campo1 = CStr(rcsPeriodoAquisicao!NrPeriodo.Value)
                    LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1)).campo2 = CStr(rcsPeriodoAquisicao!dtInicioPeriodo.Value)
                    LocDataFerias(VB6ArrayMethods.UBound6(LocDataFerias, 1)).campo3 = CStr(rcsPeriodoAquisicao!dtFimPeriodo.Value)

                End If

            End If

            snpPeriodoConcessao.Close()

            rcsPeriodoAquisicao.MoveNext()

        Loop

        ' Upper bound 0 means no period qualified. Otherwise both buttons follow the form's delete
        ' permission.
        If VB6ArrayMethods.UBound6(LocDataFerias, 1) = 0 Then
            supSMsgBox("Não existem períodos para excluir.", vbExclamation)
        Else
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteExclusao(Form, False, False)
        End If

        trgDataFerias.Refresh(0)
        ' Rows is set after the arrays are filled so the grid fetches exactly the listed periods.
        trgDataFerias.Rows = VB6ArrayMethods.UBound6(LocDataFerias, 1)
        rcsPeriodoAquisicao.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' Deletes only after a permission check and the user's confirmation, all inside one
    ''' transaction that is rolled back on any failed statement.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        ' Errors jump to VerErro, where supVerificaErro decides between retrying and resetting the
        ' form.
        On Error GoTo VerErro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
            Exit Sub
        End If

        If supConfirmaExclusao() = False Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Transaction opened here covers every delete below and the log entry, up to
        ' supCommitTrans.
        supBeginTrans()

        If optGeral.Value = True Then

            ' General mode applies to every employee: concessions in situation 'C' starting before
            ' the exclusion date.
            glbSQL = "Select * from PeriodoConcessao "
            glbSQL = glbSQL & " where PeriodoConcessao.DtInicioConcessao < #" & VB6Methods.Format6(LocDataExclusao, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and PeriodoConcessao.InSituacaoConcessao = 'C'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExclusao, glbPlataforma, snpPeriodoConcessao) Then
                supRollback()
                GoTo VerErro
            End If

            ' Each selected concession gives the registration, contract, period number and start
            ' date of the acquisition period removed with it.
            Do While Not snpPeriodoConcessao.EOF

                glbSQL = "Delete * from PeriodoAquisicao"
                glbSQL = glbSQL & " where PeriodoAquisicao.Cdmatricula = " & snpPeriodoConcessao("cdMatricula").Value
                glbSQL = glbSQL & " and PeriodoAquisicao.SqContrato = " & snpPeriodoConcessao("Sqcontrato").Value
                glbSQL = glbSQL & " and PeriodoAquisicao.NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value
                glbSQL = glbSQL & " and PeriodoAquisicao.DtInicioPeriodo = " & snpPeriodoConcessao("dtInicioPeriodo").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpINSERT, glbPlataforma) Then
                    supRollback()
                    GoTo VerErro
                End If

                snpPeriodoConcessao.MoveNext()

            Loop

            ' Bulk delete uses the same filter as the select above, so it removes the same
            ' concession rows the loop just walked.
            glbSQL = "Delete * from PeriodoConcessao "
            glbSQL = glbSQL & " where PeriodoConcessao.DtInicioConcessao < #" & VB6Methods.Format6(LocDataExclusao, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and PeriodoConcessao.InSituacaoConcessao = 'C'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpINSERT, glbPlataforma) Then
                supRollback()
                GoTo VerErro
            End If

            snpPeriodoConcessao.Close()

        Else

            Dim SubindoGrid As Int16

            ' Specific mode deletes only the rows moved into LocDataFeriasExclusao; nothing
            ' happens when it holds just slot 0.
            For SubindoGrid = 1 To VB6ArrayMethods.UBound6(LocDataFeriasExclusao, 1)

                glbSQL = "Delete * from PeriodoAquisicao "
                glbSQL = glbSQL & " where PeriodoAquisicao.CdMatricula =" & LoccdMatricula
                glbSQL = glbSQL & " and PeriodoAquisicao.SqContrato = " & CLng(mskSqContrato.Text)
                glbSQL = glbSQL & " and PeriodoAquisicao.NrPeriodo = " & CShort(LocDataFeriasExclusao(SubindoGrid).campo1)
                glbSQL = glbSQL & " and PeriodoAquisicao.DtInicioPeriodo = #" & VB6Methods.Format6(LocDataFeriasExclusao(SubindoGrid).campo2, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpINSERT, glbPlataforma) Then
                    supRollback()
                    GoTo VerErro
                End If

                glbSQL = "Delete * from PeriodoConcessao "
                glbSQL = glbSQL & "where PeriodoConcessao.CdMatricula = " & LoccdMatricula & " and PeriodoConcessao.SqContrato = " & CLng(mskSqContrato.Text)
                glbSQL = glbSQL & " and PeriodoConcessao.NrPeriodo = " & CShort(LocDataFeriasExclusao(SubindoGrid).campo1)
                glbSQL = glbSQL & " and PeriodoConcessao.DtInicioPeriodo = #" & VB6Methods.Format6(LocDataFeriasExclusao(SubindoGrid).campo2, "mm/dd/yyyy", 0, 0) & "#"
                ' Concessions in situation 'P' survive even when their acquisition period is
                ' deleted.
                glbSQL = glbSQL & " and PeriodoConcessao.InSituacaoConcessao <> 'P'"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpINSERT, glbPlataforma) Then
                    supRollback()
                    GoTo VerErro
                End If

            Next SubindoGrid

        End If

    ' Log entry is written before the commit, so it rolls back together with the deletes.
    supLogAtualizacao(sbbButtonBar.Menu, ("EXC " & "EXCLUSAOPERIODO-Matricula:" & LoccdMatricula & ",Contr.:" & mskSqContrato.Text))
    supCommitTrans()

    ' Runs only after a successful commit and before the form is cleared.
    Call DeletaFiltroResultadoCod(0, 0, 36)

    supLimpaForm(Form)

    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

VerErro:
        ' Return value 1 resumes at the statement that failed, retrying it; 2 clears the form and
        ' exits. Any other value falls through to End Sub.
        Select Case supVerificaErro(Err())

            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Carries out the same deletes, log entry and commit as sbbButtonBar_Exclui but without asking
    ''' for confirmation first.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

    On Error GoTo VerErro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

    If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Exit Sub
        End If

    supBeginTrans()

        ' General mode: same concession filter and delete order as in sbbButtonBar_Exclui.
        If optGeral.Value = True Then

            glbSQL = "Select * from PeriodoConcessao "
            glbSQL = glbSQL & " where PeriodoConcessao.DtInicioConcessao < #" & VB6Methods.Format6(LocDataExclusao, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and PeriodoConcessao.InSituacaoConcessao = 'C'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExclusao, glbPlataforma, snpPeriodoConcessao) Then
                supRollback()
                GoTo VerErro
            End If

            Do While Not snpPeriodoConcessao.EOF

                glbSQL = "Delete * from PeriodoAquisicao"
                glbSQL = glbSQL & " where PeriodoAquisicao.Cdmatricula = " & snpPeriodoConcessao("cdMatricula").Value
                glbSQL = glbSQL & " and PeriodoAquisicao.SqContrato = " & snpPeriodoConcessao("Sqcontrato").Value
                glbSQL = glbSQL & " and PeriodoAquisicao.NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value
                glbSQL = glbSQL & " and PeriodoAquisicao.DtInicioPeriodo = " & snpPeriodoConcessao("dtInicioPeriodo").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpINSERT, glbPlataforma) Then
                    supRollback()
                    GoTo VerErro
                End If

                snpPeriodoConcessao.MoveNext()

            Loop

            glbSQL = "Delete * from PeriodoConcessao "
            glbSQL = glbSQL & " where PeriodoConcessao.DtInicioConcessao < #" & VB6Methods.Format6(LocDataExclusao, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and PeriodoConcessao.InSituacaoConcessao = 'C'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpINSERT, glbPlataforma) Then
                supRollback()
                GoTo VerErro
            End If

            snpPeriodoConcessao.Close()

        Else

            Dim SubindoGrid As Int16

            ' Specific mode: per-row deletes identical to those in sbbButtonBar_Exclui.
            For SubindoGrid = 1 To VB6ArrayMethods.UBound6(LocDataFeriasExclusao, 1)

                glbSQL = "Delete * from PeriodoAquisicao "
                glbSQL = glbSQL & " where PeriodoAquisicao.CdMatricula =" & LoccdMatricula
                glbSQL = glbSQL & " and PeriodoAquisicao.SqContrato = " & CLng(mskSqContrato.Text)
                glbSQL = glbSQL & " and PeriodoAquisicao.NrPeriodo = " & CShort(LocDataFeriasExclusao(SubindoGrid).campo1)
                glbSQL = glbSQL & " and PeriodoAquisicao.DtInicioPeriodo = #" & VB6Methods.Format6(LocDataFeriasExclusao(SubindoGrid).campo2, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpINSERT, glbPlataforma) Then
                    supRollback()
                    GoTo VerErro
                End If

                glbSQL = "Delete * from PeriodoConcessao "
                glbSQL = glbSQL & "where PeriodoConcessao.CdMatricula = " & LoccdMatricula & " and PeriodoConcessao.SqContrato = " & CLng(mskSqContrato.Text)
                glbSQL = glbSQL & " and PeriodoConcessao.NrPeriodo = " & CShort(LocDataFeriasExclusao(SubindoGrid).campo1)
                glbSQL = glbSQL & " and PeriodoConcessao.DtInicioPeriodo = #" & VB6Methods.Format6(LocDataFeriasExclusao(SubindoGrid).campo2, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and PeriodoConcessao.InSituacaoConcessao <> 'P'"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpINSERT, glbPlataforma) Then
                    supRollback()
                    GoTo VerErro
                End If

            Next SubindoGrid

        End If

    ' Logged with the same "EXC" text as a delete made through Exclui.
    supLogAtualizacao(sbbButtonBar.Menu, ("EXC " & "EXCLUSAOPERIODO-Matricula:" & LoccdMatricula & ",Contr.:" & mskSqContrato.Text))
    supCommitTrans()

    Call DeletaFiltroResultadoCod(0, 0, 36)

    supLimpaForm(Form)

    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

VerErro:
        ' Same retry or reset handling as in sbbButtonBar_Exclui.
        Select Case supVerificaErro(Err())

            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Buttons are disabled after the reset, so a new month or a new employee has to re-enable
    ''' them.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            LimpaForm()

            glbCdAtivo = 0

            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False

            If optGeral.Value = True Then

                supVoltaCampo(mskDtExclusao)

            End If

        Catch excErro As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

  ''' <summary>
  ''' Sets up the selector and form size, then the default exclusion month, the empty arrays and the
  ''' empty grid.
  ''' </summary>
  Public Sub Form_Load()

        ' Binds the selector to the name, registration and contract fields; its completion event
        ' drives mostraFerias.
        SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

        ajustaPropriedadesPadrao(Form)

        Dim LocDtExclusao As String = ""

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        frmGeral.Visible = True
        ' Height 2215 fits the general frame; optEspecifico_Click resizes to 5290.
        supFormHeight(Form, 2215)

        ' Errors from here on are skipped silently, so a failed read of the reference date still
        ' lets the form load.
        On Error Resume Next

        glbDtRef = LeDataReferencia()

        ' A reference date in May gives March, so the field shows 03/yyyy.
        LocDtExclusao = VB6VariantMethods.DateAdd6("m", -2, glbDtRef)
        mskDtExclusao.Text = CStr(VB6Methods.Format6(LocDtExclusao, "mm/yyyy", 0, 0))

        ' Prefixing "01/" makes the first day of that month, for example "01/03/yyyy".
        LocDataExclusao = "01/" & mskDtExclusao.FormattedText

        ' Both arrays start with only the unused slot 0.
        ReDim LocDataFerias(0)
        ReDim LocDataFeriasExclusao(0)

        glbCdAtivo = 0

        ReDim LocDataFerias(0)
        trgDataFerias.Rows = 0
        trgDataFerias.Refresh(0)
        trgDataFerias.Clear()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supCentralizaForm(Form)

    End Sub

  ''' <summary>
  ''' Fires after the employee selection completes; it reads the admission date and then loads that
  ''' employee's periods.
  ''' </summary>
  Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
    Try
      ' Taken from a global the selector fills, not from the text box.
      LoccdMatricula = glbCdMatricula

      mskDtAdmissao.Text = BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "dtAdmissao")
      Call mostraFerias()
    Catch excErro As Exception
      supTrataErro(Err, vbNullString)
    End Try

  End Sub


  ''' <summary>
  ''' Checks the typed month/year, rebuilds LocDataExclusao, and enables the buttons only when the
  ''' month lies at least two months before the reference date.
  ''' </summary>
  Public Sub mskDtExclusao_Leave()
        Try
            ' Invalid or empty input leaves the earlier date and the button state as they were.
            If supValidaCampo(mskDtExclusao) = False Then
                Exit Sub

            ElseIf supCampoPreenchido(mskDtExclusao) = False Then
                Exit Sub

            ElseIf CDbl(VB6Methods.Format6(("01/" & VB6Methods.Format6(mskDtExclusao.Text, "00/0000", 0, 0)), "yyyymm", 0, 0)) < 175301 Then

                ' Rejects months earlier than 01/1753; the next branch repeats the check on the
                ' year alone, taken from position 4 of "mm/yyyy".
                supSMsgBox("Mês/Ano da exclusão não pode ser menor que 01/1753 (" & VB6Methods.Format6(mskDtExclusao.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(mskDtExclusao)

                Exit Sub

            ElseIf CDbl(Mid(VB6Methods.Format6(mskDtExclusao.Text, "00/0000", 0, 0), 4)) < 1753 Then
                supSMsgBox("Mês/Ano da exclusão não pode ser menor que 01/1753 (" & VB6Methods.Format6(mskDtExclusao.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(mskDtExclusao)
                Exit Sub

            End If

            ' Day is always 01, so the date comparisons in the queries work at month level.
            LocDataExclusao = VB6Methods.Format6("01/" & mskDtExclusao.FormattedText, "dd/mm/yyyy", 0, 0)

            ' DateDiff in months counts month boundaries: with a May reference, March gives 2 and
            ' is accepted, while April gives 1 and is rejected.
            If VB6VariantMethods.DateDiff6("m", LocDataExclusao, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 2 Then
                supSMsgBox("Data deve ser 2 meses anterior a data da Folha.", vbExclamation)
                Exit Sub
            Else

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteExclusao(Form, False, False)

            End If

        Catch excErro As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Switches to the per-employee frame and enlarges the form to fit the grid.
    ''' </summary>
    Public Sub optEspecifico_Click()

        Try
            If optEspecifico.Value = True Then

                frmEspecifico.Visible = True
                frmGeral.Visible = False

                ' Without a selected employee there is nothing to delete, so both buttons are
                ' disabled.
                If txtCdMatricula.Text = vbNullString Then
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                    sbbButtonBar.Buttons("Grava").Enabled = False
                End If

                supVoltaCampo(txtNmFuncionario)
                supFormHeight(Form, 5290)

            End If

            supCentralizaForm(Form)

        Catch excErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub optEspecifico_Leave()

        Try
            supValidaCampo(optEspecifico)
        Catch excErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Back to general mode: hides the employee frame, clears its fields and grid, and shrinks the
    ''' form.
    ''' </summary>
    Public Sub optGeral_Click()

        Try
            If optGeral.Value = True Then

                frmEspecifico.Visible = False
                frmGeral.Visible = True

                ' Both employee fields end up enabled, the state LimpaForm checks to decide which
                ' field gets focus.
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                mskDtAdmissao.Clear()
                trgDataFerias.Clear()
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True

                supFormHeight(Form, 2215)

            End If

            supCentralizaForm(Form)

        Catch excErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub optGeral_Leave()

        Try
            supValidaCampo(optGeral)
        Catch excErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

  ''' <summary>
  ''' Called by the grid for each cell. Row indexes LocDataFerias directly, so grid rows 1 to Rows
  ''' match array slots 1 to the upper bound.
  ''' </summary>
  Public Sub trgDataFerias_Fetch(ByRef Row As Integer, ByRef col As Int16, ByRef Value As String) Handles trgDataFerias.Fetch

    Try
      Select Case col
        Case 1
          ' Columns 1 to 3 map to campo1 to campo3; Trim removes the leading space Str6 puts on
          ' numbers.
          Value = Trim(LocDataFerias(Row).campo1)
        Case 2
          Value = Trim(LocDataFerias(Row).campo2)
        Case 3
          Value = Trim(LocDataFerias(Row).campo3)
      End Select
    Catch excErro As Exception
      supTrataErro(Err, vbNullString)
    End Try
  End Sub

    Public Sub trgDataFerias_Enter()

        Try
            supTGGotFocus(Me.trgDataFerias)

        Catch excErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Row deletion is honoured only while the Exclui button is enabled, meaning periods were
    ''' loaded and deletion is permitted.
    ''' </summary>
    Public Sub trgDataFerias_RowDelete(ByVal Row As Int32)

        Try
            If sbbButtonBar.Buttons("Exclui").Enabled = False Then

                Exit Sub

            End If

            ' Works on the grid's current RowIndex rather than the Row argument.
            LocDataFerias(Me.trgDataFerias.RowIndex).campo4 = "X"
            Call excluilinha()

        Catch excErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Releases the employee selector when the form unloads.
    ''' </summary>
    Public Sub frmExclusaoPeriodos_Unload(ByRef value As System.Int16)
        SelecaoFuncionario.Finalize()
    End Sub

#End Region

End Class

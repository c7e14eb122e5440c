' Handles part of an employment-termination screen: it moves or removes an employee's
' payment-programming entries relative to the dismissal month, sets the double-vacation flag on
' concession periods, loads the dismissal-interval rules into local flags and checkboxes, and
' loads the employee's record into the form. The methods share the glbSQL buffer, the employee key
' (LoccdMatricula plus mskSqContrato) and recordsets held at class level. LeituraFuncionario must
' run before ValidaDataRescisaoComplementar, which reads sncFuncionario and locdtResc.
' subLeIntervaloDesligamento depends on locMeses and mskCdDesligamento already holding the
' employee's length of service and dismissal code.
Option Strict Off
Option Explicit On
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class clrRescisao
    Inherits SUControlador

    '--> Local
    Private locdtCalcResc As Object

    ''' <summary>
    ''' Checked, enabled or disabled by subLeIntervaloDesligamento from the "S"/"N" flags of the
    ''' matching interval row.
    ''' </summary>
    Public WithEvents chkinSaldoSalario As ISUCheckBox
    Public WithEvents chkinSaldoSalarioAnalitico As ISUCheckBox
    ''' <summary>
    ''' Filled from the employee's cdVinculoEmpregaticio column in LeituraFuncionario.
    ''' </summary>
    Public WithEvents MskCdVinculoEmpregaticio As ISUMask
    Public WithEvents lblDsFilial As ISULabel
    Public WithEvents lblDsCargo As ISULabel

    ''' <summary>
    ''' Entries are read from a fixed start date through one day before the same day of the next
    ''' month after glbDtRef. For example, glbDtRef 01/06/2021 gives 30/06/2021. Both lists are
    ''' built with ToList before any entry is changed, so entries moved by the first loop are not
    ''' picked up again by the second.
    ''' </summary>
    Private Sub Grava1TercoCovid19()
        Dim programacoes = programacaoDAO.ObterInformacoesParaParametrizacao(CDate("01/03/2020"), VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), CInt(LoccdMatricula), CShort(mskSqContrato.FormattedText))
        Dim programacoesParaExcluir = programacoes.Where(Function(x) x.DtPagamento = Date.MinValue).ToList()
        ' With Option Strict Off, the string "01/" plus the dismissal month and year is converted
        ' to a Date for the comparison. A dismissal on 20/07/2021 gives "01/07/2021", so any entry
        ' paid on or after that day is moved.
        Dim programacoesParaReprogramar = programacoes.Where(Function(x) x.DtPagamento >= "01/" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0)).ToList()
        If programacoesParaExcluir.Count > 0 Then
            ' 36 is a Yes/No question box and 6 is the Yes reply. If the user declines, the unpaid
            ' entries stay as they are, but the second loop still runs.
            If supFMsgBox("Funcionário com direito há 1/3 de férias não paga, confirma pagamento", 36, 0) = 6 Then
                For Each prog In programacoesParaExcluir
                    ' Each entry is deleted under its old values and then inserted again with the
                    ' new payment date. The stored row is replaced, not updated in place.
                    DeletarProgramacao(programacaoDAO, prog)
                    prog.DtPagamento = "01/" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0)
                    InserirNovaParametrizacao(programacaoDAO, prog)
                Next
            End If
        End If

        If programacoesParaReprogramar.Count > 0 Then
            For Each prog In programacoesParaReprogramar
                DeletarProgramacao(programacaoDAO, prog)
                prog.DtPagamento = "01/" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0)
                InserirNovaParametrizacao(programacaoDAO, prog)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Undoes what Grava1TercoCovid19 schedules, over the same date range. It deletes both unpaid
    ''' entries and entries paid on or after the first day of the dismissal month, and asks for no
    ''' confirmation.
    ''' </summary>
    Private Sub Exclui1TercoCovid19()
        Dim programacoes = programacaoDAO.ObterInformacoesParaParametrizacao(CDate("01/03/2020"), VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), CInt(LoccdMatricula), CShort(mskSqContrato.FormattedText))
        Dim programacoesParaExcluir = programacoes.Where(Function(x) x.DtPagamento = Date.MinValue Or x.DtPagamento >= "01/" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0)).ToList()
        For Each prog In programacoesParaExcluir
            DeletarProgramacao(programacaoDAO, prog)
        Next
    End Sub

    ''' <summary>
    ''' The result is a Short. Assigning True at the end gives -1, and any Exit Function on a failed
    ''' query leaves 0. Callers can therefore tell success from failure, though earlier updates in
    ''' the loop may already have been applied.
    ''' </summary>
    Public Function subAtualizaIndicadorFeriasDobro() As Short
        If chkInPagtoFeriasDobro.Value = 1 Then
            glbSQL = "Select * from PeriodoConcessao"
            glbSQL = glbSQL & " where CdMatricula = " & Val(LoccdMatricula)
            glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
            glbSQL = glbSQL + " and inTipoConcessao = 'R'"
            glbSQL = glbSQL + " and inTipoPeriodo = 'F'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpPeriodoConcessao) Then
                Exit Function
            End If

            ' Each regular vacation period ('R'/'F') is checked separately. Only periods that
            ' FuncionarioPossuiFeriasDobro confirms are set to -1, and periods that do not qualify
            ' keep whatever flag they already had.
            Do While Not snpPeriodoConcessao.EOF
                If FuncionarioPossuiFeriasDobro(Val(LoccdMatricula), Val(mskSqContrato.Text), snpPeriodoConcessao("NrPeriodo").Value, snpPeriodoConcessao("dtInicioPeriodo").Value, snpPeriodoConcessao("dtFimConcessao").Value, -1) Then
                    glbSQL = "Update PeriodoConcessao"
                    glbSQL = glbSQL & " set inPagtoFeriasDobro = -1"
                    glbSQL = glbSQL & " where CdMatricula = " & Val(LoccdMatricula)
                    glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
                    ' The period is matched by start date and period number. The date is written
                    ' as a #mm/dd/yyyy# literal so it parses the same whatever the local date
                    ' format.
                    glbSQL = glbSQL & " and dtInicioPeriodo = #" & VB6Methods.Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value
                    ' The UPDATE goes through supCreateRecordset with no output recordset.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                        Exit Function
                    End If
                End If
                snpPeriodoConcessao.MoveNext()
            Loop
        Else
            ' When the box is unchecked, every regular vacation period of the contract is reset to
            ' 0 in a single statement.
            glbSQL = "Update PeriodoConcessao"
            glbSQL = glbSQL & " set inPagtoFeriasDobro = 0"
            glbSQL = glbSQL & " where CdMatricula = " & Val(LoccdMatricula)
            glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
            glbSQL = glbSQL + " and inTipoConcessao = 'R'"
            glbSQL = glbSQL + " and inTipoPeriodo = 'F'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                Exit Function
            End If
        End If

        subAtualizaIndicadorFeriasDobro = True

    End Function

    Private Sub subLeIntervaloDesligamento()

        ' Everything is reset to "N", zero and unchecked before the lookup. If no interval row
        ' matches, or the query fails, the screen is left with no termination items selected
        ' rather than values from an earlier employee.
        locInSaldoSalario.Value = "N"
        locInSaldoSalarioAnalitico.Value = "N"

        locinFeriasVencidas.Value = "N"
        locInFeriasProporcionais.Value = "N"

        loccdTipoMediaFeriasVencidas = 0
        locpcFeriasVencidas1Terco = 0
        locpcFeriasVencidas1TercoMedia = 0

        loccdTipoMediaFeriasProporcionais = 0
        locpcFeriasProporcionais1Terco = 0
        locpcFeriasProporcionaisTercoMed = 0

        locIn13Salario.Value = "N"
        locIn14Salario.Value = "N"

        loccdTipoMedia13Salario = 0
        loccdTipoMedia14Salario = 0
        locpcFGTSMulta = 0
        chkinSaldoSalario.Value = vbUnchecked
        chkinSaldoSalarioAnalitico.Value = vbUnchecked

        ' The analytical checkbox is hidden here and nothing in this method makes it visible
        ' again.
        chkinSaldoSalarioAnalitico.Visible = False

        chkin13Salario.Value = vbUnchecked
        chkinSaldoSalario.Enabled = False
        chkinSaldoSalarioAnalitico.Enabled = False
        chkin14Salario.Value = vbUnchecked

        glbSQL = "Select * From IntervaloDesligamento "

        glbSQL = glbSQL & " Where cdDesligamento = " & Val(mskCdDesligamento.Text)

        ' Picks the row whose month range contains locMeses for this dismissal code. For example,
        ' locMeses 14 matches a row with minimum 12 and maximum 23.
        glbSQL = glbSQL & " And " & locMeses & " Between vlMesesMinimo and vlMesesMaximo"

        ' Not applied to the Boolean result gives False, which equals 0, when the call succeeds.
        ' The block therefore runs only on success.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snpIntervaloDesligamento)) = 0 Then

            If Not (snpIntervaloDesligamento.EOF) Then

                locinFeriasVencidas.Value = snpIntervaloDesligamento("inFeriasVencidas").Value
                locInSaldoSalario.Value = snpIntervaloDesligamento("InSaldoSalario").Value

                locInSaldoSalarioAnalitico.Value = snpIntervaloDesligamento("InSaldoSalarioAnalitico").Value

                locInFeriasProporcionais.Value = snpIntervaloDesligamento("InFeriasProporcionais").Value

                loccdTipoMediaFeriasVencidas = snpIntervaloDesligamento("cdTipoMediaFeriasVencidas").Value
                locpcFeriasVencidas1Terco = snpIntervaloDesligamento("pcFeriasVencidas1Terco").Value
                locpcFeriasVencidas1TercoMedia = snpIntervaloDesligamento("pcFeriasVencidas1TercoMedia").Value

                loccdTipoMediaFeriasProporcionais = snpIntervaloDesligamento("cdTipoMediaFeriasProporcionais").Value
                locpcFeriasProporcionais1Terco = snpIntervaloDesligamento("pcFeriasProporcionais1Terco").Value
                locpcFeriasProporcionaisTercoMed = snpIntervaloDesligamento("pcFeriasProporcionaisTercoMed").Value

                locIn13Salario.Value = snpIntervaloDesligamento("in13Salario").Value
                loccdTipoMedia13Salario = snpIntervaloDesligamento("cdTipoMedia13Salario").Value

                locIn14Salario.Value = snpIntervaloDesligamento("in14Salario").Value
                loccdTipoMedia14Salario = snpIntervaloDesligamento("cdTipoMedia14Salario").Value

                If snpIntervaloDesligamento("InSaldoSalario").Value = "S" Then
                    chkinSaldoSalario.Value = vbChecked

                    ' The saldo checkboxes are enabled only for a normal termination. For other
                    ' types they are still checked from the row but stay locked.
                    If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                        chkinSaldoSalario.Enabled = True
                    End If

                    If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                        chkinSaldoSalarioAnalitico.Enabled = True
                    End If

                    If snpIntervaloDesligamento("InSaldoSalarioAnalitico").Value = "S" Then
                        chkinSaldoSalarioAnalitico.Value = vbChecked
                    End If
                End If

                ' Index 0 holds the overdue-vacation flag and index 1 the proportional-vacation
                ' flag, as Booleans taken from the "S" value.
                LocInFerias(0) = CBool(snpIntervaloDesligamento("inFeriasVencidas").Value = "S")
                LocInFerias(1) = CBool(snpIntervaloDesligamento("InFeriasProporcionais").Value = "S")

                locpcFGTSMulta = snpIntervaloDesligamento("pcFGTSMulta").Value
                If snpIntervaloDesligamento("in13Salario").Value = "S" Then
                    chkin13Salario.Value = vbChecked
                End If

                If snpIntervaloDesligamento("in14Salario").Value = "S" Then
                    chkin14Salario.Value = vbChecked
                End If

                locIn14Salario.Value = snpIntervaloDesligamento("in14Salario").Value

            End If
        End If
    End Sub

    Private Sub LeituraFuncionario()

        ' Clearing these first keeps an earlier employee's dates from surviving when no row is
        ' found. locdtCalcResc is an Object, so it can hold a database Null from the read below.
        LocDtAdmissao = ""
        locdtResc = ""
        locdtCalcResc = ""

        ' Funcionario is joined to Pessoa on cdPessoa only to bring in dtNascimento alongside all
        ' employee columns.
        glbSQL = "Select Funcionario.*,dtNascimento from Funcionario,Pessoa "
        glbSQL = glbSQL & " where cdMatricula = " & Val(LoccdMatricula)
        glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, sncFuncionario)) = 0 Then
            If sncFuncionario.EOF = False Then

                LocDtAdmissao = sncFuncionario("dtAdmissao").Value
                MskCdVinculoEmpregaticio.Text = sncFuncionario("cdVinculoEmpregaticio").Value
                locdtResc = sncFuncionario("dtRescisao").Value
                locdtCalcResc = sncFuncionario("dtcalcrescisao").Value
                lblDtAdmissao.Caption = sncFuncionario("dtAdmissao").Value

                lblDsFilial.Caption = LeituraFilial(sncFuncionario("cdFilial").Value)
                lblDsCargo.Caption = LeituraCargo(sncFuncionario("cdCargo").Value)
                locCargo = sncFuncionario("cdCargo").Value
                locCdFilial = sncFuncionario("cdFilial").Value

                ' Retirement fields are filled only when the stored date is valid, or the type is
                ' non-null and non-zero. Otherwise the mask keeps its previous text.
                If VB6Methods.IsDate6(sncFuncionario("dtAposentadoria").Value) Then
                    mskDtAposentadoria.Text = sncFuncionario("dtAposentadoria").Value
                End If

                If Not IsNull(sncFuncionario("cdTipoAposentadoria").Value) And sncFuncionario("cdTipoAposentadoria").Value <> 0 Then
                    mskcdTipoAposentadoria.Text = sncFuncionario("cdTipoAposentadoria").Value
                    mskcdTipoAposentadoria.Description = BuscaDescricao("TipoAposentadoria", mskcdTipoAposentadoria.Text, "cdTipoAposentadoria", "dsAbreviada", "")
                End If

                ' CIPA dates are copied only when valid. They are cleared only when no employee
                ' row exists, so a row with an invalid date leaves the old value in place.
                If VB6Methods.IsDate6(sncFuncionario("dtInicioCipa").Value) Then
                    LocdtInicioCipa = sncFuncionario("dtInicioCipa").Value
                End If
                If VB6Methods.IsDate6(sncFuncionario("dtFimCipa").Value) Then
                    LocdtFimCipa = sncFuncionario("dtFimCipa").Value
                End If
                locCdMotivoRescisao = sncFuncionario("cdDesligamento").Value


                ' Destination-service data is read only when a transfer date exists.
                If Not IsNull(sncFuncionario("dtTransfDestino").Value) Then
                    locdtTransfDestino = sncFuncionario("dtTransfDestino").Value
                    locinServicoDestino = sncFuncionario("inServicoDestino").Value
                End If
            Else
                LocdtInicioCipa = ""
                LocdtFimCipa = ""
            End If

            ' The installation tables are read whenever the employee query succeeded, even when it
            ' returned no row.
            glcSQLCalculo = "SELECT * FROM InstalacaoFolha, Empresa, Instalacao13Salario, InstalacaoGeral"
            If Not supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpInstalacaoGeral) Then
                Exit Sub
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns True when the employee has no termination date. Otherwise it returns True only if
    ''' some complementary-termination row has a competence month at or after the termination month.
    ''' </summary>
    Private Function ValidaDataRescisaoComplementar()
        Dim strFiltroAno As String
        Dim blnEOF As Boolean


        blnEOF = IsNull(sncFuncionario("dtRescisao").Value)
        strFiltroAno = ""

        If Not blnEOF Then

            ' The termination date becomes a "yyyymm" key. Competences are padded to four and two
            ' digits, so plain string comparison orders them correctly. For example, termination
            ' 15/08/2021 gives "202108", and a row for year 2021 month 9 gives "202109", which is
            ' greater, so the loop stops with True.
            strFiltroAno = VB6Methods.Format6(locdtResc, "yyyymm", 0, 0)

            ' SaveIndex and LoadIndex are paired around the scan, which moves the dataset cursor
            ' from its first row to wherever the loop stops.
            glfRescisaoComplementar.Data.SaveIndex

            glfRescisaoComplementar.Data.MoveFirst

            While glfRescisaoComplementar.Data.EOF = False And blnEOF = False

                blnEOF = VB6Methods.Format6(glfRescisaoComplementar.Data.FieldByName("NR_ANO_COMPETENCIA").AsString, "0000", 0, 0) & VB6Methods.Format6(glfRescisaoComplementar.Data.FieldByName("NR_MES_COMPETENCIA").AsString, "00", 0, 0) >= strFiltroAno

                glfRescisaoComplementar.Data.MoveNext
            End While

            glfRescisaoComplementar.Data.LoadIndex

        End If

        ValidaDataRescisaoComplementar = blnEOF

    End Function
End Class

' Rebuilds the generated totals in the FichaFinanceira table for one competence month, chosen as
' mm/yyyy together with a verba code. Executa checks that the month falls before the NBCASP date,
' then calls RefazTotaisFichaFinanceira. That routine loads the employees having that verba in the
' month into snpWork and the distinct calculation-type/habilitation pairs of the month into
' snpWork1, inside one transaction. For each employee, ApuraLiquido walks every pair, sums the
' rows by verba category and correction flag, deletes earlier generated rows and writes new ones
' through IncluiVerbaFicha. IncluiVerbaFicha takes its keys from the current rows of both
' recordsets and its values from the Loc* fields set just before each call.
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUSQL
Imports Torravo.GP.modComum
Imports GPForms.frmSeleciona
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUTABCOMUM
Imports SULibrary.modSUINTERFACELOCAL

Public Class clrRefazTotaisFichaFinanceira
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Selection options handed to the employee selection form and turned into a WHERE fragment by
    ''' funSQLSelecao; Form_Load seeds them and cmdSeleciona_Click reads dtDe back.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim locTpCalculo As Short
    Dim x As Short
    Dim LocTabelaVerbas() As typQualquer
    ''' <summary>
    ''' Date written as both dtCompetencia and dtPagamento by IncluiVerbaFicha; ApuraLiquido sets it
    ''' to the first day of the chosen month, and BuscaValorFicha overwrites it with the dtPagamento
    ''' of the row it finds.
    ''' </summary>
    Dim GlcDtPagto As String = ""
    ''' <summary>
    ''' LocVl, LocInRetificacao and locVerbaDestino act as the arguments of IncluiVerbaFicha and are
    ''' set just before each call.
    ''' </summary>
    Dim LocVl As Double
    Dim LocInRetificacao As New VB6FixedString(1)
    Dim locVerbaDestino As Short
    ''' <summary>
    ''' Hourly wage used to turn LocVl into hours; the hour quantities are recomputed only when both
    ''' this and LocVl are positive.
    ''' </summary>
    Dim LocVlSlrHora As Double
    Dim locQtHorasIntegral As Double
    Dim locQtHorasMensal As Double
    Dim LocInput As String = ""
    ''' <summary>
    ''' Count of employee/pair passes shown in the progress panel; it is reset to 0 only after all
    ''' employees are processed.
    ''' </summary>
    Dim LocContaReg As Double

    ''' <summary>
    ''' Processes the current snpWork employee against each pair in snpWork1, starting from the
    ''' current snpWork1 row, and rewinds snpWork1 when the pairs run out so the next employee
    ''' starts again from the first pair.
    ''' </summary>
    Private Sub ApuraLiquido()

        Dim rsFicha As DAORecordset

        While True
            ' DADOS GERAIS

            ' Variáveis para acerto dos valores devidos
            Dim LvlVlCRFApurar As Double = 0
            ' The totals are declared inside the loop, so each pair starts from zero and no pair's
            ' generated rows carry amounts from another pair.
            Dim lvlVlPagoMaior As Double = 0
            Dim LvlvlDevido As Double = 0
            Dim locvlSoma As Double = 0

            ' UTILIZA CONFORME TIPO DE PENSIÃO

            glbSQL = "Select FichaFinanceira.*, Verba.tpCategoria from FichaFinanceira, Verba"
            ' Reads the rows of this employee, month and pair, each with the tpCategoria of its
            ' verba taken from Verba.
            glbSQL = glbSQL & " Where cdMatricula =" & snpWork.Fields("cdMatricula").Value
            glbSQL = glbSQL & " and   sqContrato =" & snpWork.Fields("sqContrato").Value
            glbSQL = glbSQL & " and   dtCompetencia =#" & Format6("01/" & Me.mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and   Verba.cdVerba = FichaFinanceira.cdVerba"
            glbSQL = glbSQL & " and tpCalculo = " & snpWork1.Fields("tpCalculo").Value
            glbSQL = glbSQL & " and sqHabilitacao =  " & snpWork1.Fields("sqHabilitacao").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDynaset, glbPlataforma, rsFicha) Then
                Exit Sub
            End If

            ' With no rows for this pair, nothing is deleted or generated. The loop moves to the
            ' next pair, or rewinds snpWork1 and returns when none is left.
            If rsFicha.EOF Then
                If Not snpWork1.EOF Then
                    snpWork1.MoveNext()
                    If Not snpWork1.EOF Then
                        Continue While
                    End If
                    snpWork1.MoveFirst()
                    Exit Sub
                Else
                    snpWork1.MoveNext()
                    Exit Sub
                End If
            Else
                ' Category P goes to the overpaid total and V to the amount to settle, unless
                ' flagged D; category D goes to the overpaid total only when flagged C. Every
                ' remaining P, V or D row adds to the amount due, and rows of any other category
                ' are ignored.
                While Not rsFicha.EOF
                    If rsFicha.Fields("TpCategoria").Value = "P" Then
                        If rsFicha.Fields("inRetificacao").Value = "D" Then
                            LvlvlDevido += CDbl(rsFicha.Fields("VlMensal").Value)
                        Else
                            lvlVlPagoMaior += CDbl(rsFicha.Fields("VlMensal").Value)
                        End If
                    End If
                    If rsFicha.Fields("TpCategoria").Value = "V" Then
                        If rsFicha.Fields("inRetificacao").Value = "D" Then
                            LvlvlDevido += CDbl(rsFicha.Fields("VlMensal").Value)
                        Else
                            LvlVlCRFApurar += CDbl(rsFicha.Fields("VlMensal").Value)
                        End If
                    End If

                    If rsFicha.Fields("TpCategoria").Value = "D" Then
                        If rsFicha.Fields("inRetificacao").Value = "C" Then
                            lvlVlPagoMaior += CDbl(rsFicha.Fields("VlMensal").Value)
                        Else
                            LvlvlDevido += CDbl(rsFicha.Fields("VlMensal").Value)
                        End If
                    End If
                    rsFicha.MoveNext()
                End While
                rsFicha.MoveFirst()
            End If

            ' Excluir demais verbas geradas
            glbSQL = "Delete * from FichaFinanceira"
            ' Removes rows of the eight verba codes this routine inserts for the employee, month
            ' and pair, so running the process again replaces earlier output instead of adding to
            ' it.
            glbSQL = glbSQL & " Where cdMatricula =" & snpWork.Fields("cdMatricula").Value
            glbSQL = glbSQL & " and   sqContrato =" & snpWork.Fields("sqContrato").Value
            glbSQL = glbSQL & " and   dtCompetencia =#" & Format6("01/" & Me.mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and   cdVerba in(3243,1156,1241,1013,3242,1155,3244,1157)"
            glbSQL = glbSQL & " and tpCalculo = " & snpWork1.Fields("tpCalculo").Value
            glbSQL = glbSQL & " and sqHabilitacao = " & snpWork1.Fields("sqHabilitacao").Value

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDynasetDenyWrite, glbPlataforma)

            ' Generated rows are dated on the first day of the chosen month.
            GlcDtPagto = CDate6("01/" & CStr(Me.mskDtDe.FormattedText))

            ' Each positive total is written twice, under a pair of verba codes, with
            ' inRetificacao B; a zero or negative total writes nothing for that pair of codes.
            If lvlVlPagoMaior > 0 Then
                LocVl = lvlVlPagoMaior
                LocInRetificacao.Value = "B"
                locVerbaDestino = 3242
                IncluiVerbaFicha()
                locVerbaDestino = 1155
                IncluiVerbaFicha()
            End If

            If LvlvlDevido > 0 Then
                LocVl = LvlvlDevido
                LocInRetificacao.Value = "B"
                locVerbaDestino = 3243
                IncluiVerbaFicha()
                locVerbaDestino = 1156
                IncluiVerbaFicha()
            End If

            If LvlVlCRFApurar > 0 Then
                LocVl = LvlVlCRFApurar
                LocInRetificacao.Value = "B"
                locVerbaDestino = 3244
                IncluiVerbaFicha()
                locVerbaDestino = 1157
                IncluiVerbaFicha()
            End If

            ' Net result is overpaid plus amount to settle minus amount due. For example, 100 + 50
            ' - 120 = 30 writes 30 under 1241 and 1013, while 200 due gives -50 and writes
            ' nothing.
            locvlSoma = lvlVlPagoMaior + LvlVlCRFApurar - LvlvlDevido

            If locvlSoma > 0 Then
                LocVl = locvlSoma
                LocInRetificacao.Value = "B"
                locVerbaDestino = 1241
                IncluiVerbaFicha()
                locVerbaDestino = 1013
                IncluiVerbaFicha()
            End If

            ' The counter grows once per pair that had rows; pairs skipped at the EOF check above
            ' are not counted.
            LocContaReg += 1
            If supAmbienteDesktop() Then
                CType(Me.pnlAviso, VB6Label).Caption = "Matric. = " & snpWork.Fields("cdMatricula").Value & "/" & snpWork.Fields("sqContrato").Value & " Lidos = " & LocContaReg
            End If

            ' Advances to the next pair; at the end the outer loop is left, and snpWork1 is
            ' rewound for the next employee.
            If Not snpWork1.EOF Then
                snpWork1.MoveNext()
                If snpWork1.EOF Then
                    Exit While
                End If
            Else
                snpWork1.MoveNext()
                Exit Sub
            End If
        End While

        snpWork1.MoveFirst()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns one column of the FichaFinanceira row matching employee, contract, month of PData,
    ''' calculation type, habilitation, verba and correction flag. PTipoValor picks QI qtIntegral,
    ''' QM qtMensal, VI vlIntegral, VM vlMensal or BC vlBaseCalculo; an unknown code or a missing
    ''' row returns 0.
    ''' </summary>
    Private Function BuscaValorFicha(ByVal pInRetificacao, ByVal PTipoValor, ByVal PcdMatricula, ByVal PsqContrato, ByVal PData, ByVal PtpCalculo, ByVal PsqHabilitacao, ByVal PVerba, ByVal PFicha) As Double

        Dim pValor As Double

        ' Moves any day to the first of its month, since dtCompetencia is matched on that day.
        PData = Format6("01/" & CStr(Month(CDate(PData))) & "/" & CStr(Year(CDate(PData))), "dd/mm/yyyy", 0, 0)

        glbSQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, dtPagamento from FichaFinanceira "
        glbSQL = glbSQL & " Where (cdMatricula = " & PcdMatricula
        glbSQL = glbSQL & "    and sqContrato = " & PsqContrato & ")"
        glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and (tpCalculo = " & PtpCalculo & " and sqHabilitacao = " & PsqHabilitacao & ")"
        glbSQL = glbSQL & "   and cdVerba = " & PVerba & " and inRetificacao = '" & pInRetificacao & "'"

        ' Not of a successful call is False, which equals 0, so the block runs when the query
        ' succeeds; the row is then read from glbSnapshot.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDynaset, glbPlataforma)) = 0 Then
            If Not glbSnapshot.EOF Then
                Select Case PTipoValor
                    Case "QI"
                        pValor = CDbl(glbSnapshot.Fields("QtIntegral").Value)
                    Case "QM"
                        pValor = CDbl(glbSnapshot.Fields("QtMensal").Value)
                    Case "VI"
                        pValor = CDbl(glbSnapshot.Fields("VlIntegral").Value)
                    Case "VM"
                        pValor = CDbl(glbSnapshot.Fields("VlMensal").Value)
                    Case "BC"
                        pValor = CDbl(glbSnapshot.Fields("vlBaseCalculo").Value)
                End Select

                ' Side effect: later IncluiVerbaFicha calls use this payment date as competence
                ' and payment date.
                GlcDtPagto = glbSnapshot.Fields("DtPagamento").Value

            End If
            glbSnapshot.Close()
        End If

        BuscaValorFicha = pValor

    End Function

    ''' <summary>
    ''' Sets the shared glbRelatorioCancelado flag; Command1_Click sets the same flag.
    ''' </summary>
    Private Sub Cancela()

        ' StatusRelatorioCancelado (Using PRINT MANAGER)

        glbRelatorioCancelado = True

    End Sub

    ''' <summary>
    ''' Calls subBuscaDtNbcasp, checks the chosen month against GlbDtNBCASP, then runs the
    ''' recalculation while showing the hourglass and, on desktop, the progress panel.
    ''' </summary>
    Private Sub Executa()

        ' Goes to control array on form if we aren't using PRINT MANAGER.

        On Error GoTo UnexpectedError

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If supAmbienteDesktop() Then
            CType(Me.pnlAviso, VB6Label).Visible = True
        End If

        subBuscaDtNbcasp()


        If Year(CDate(mskDtDe.FormattedText)) > Year(CDate(GlbDtNBCASP)) Then
            supSMsgBox("Competência do Ajuste deve ser menor que a data da NBCASP (" & Format6(GlbDtNBCASP, "mm/yyyy", 0, 0) & ").", vbExclamation)
            supLimpaForm(Me.Form)
            Exit Sub
        End If

        ' The yyyymm strings compare in calendar order, so a month equal to or after the NBCASP
        ' month is refused, even within the same year the check above lets through.
        If Format6(Me.mskDtDe.FormattedText, "yyyymm", 0, 0) >= Format6(GlbDtNBCASP, "yyyymm", 0, 0) Then
            supSMsgBox("Competência do Ajuste deve ser menor que a data da NBCASP (" & Format6(GlbDtNBCASP, "mm/yyyy", 0, 0) & ").", vbExclamation)
            supLimpaForm(Me.Form)
            Exit Sub
        End If

        RefazTotaisFichaFinanceira()

        If supAmbienteDesktop() Then
            CType(Me.pnlAviso, VB6Label).Visible = False
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub


UnexpectedError:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If supAmbienteDesktop() Then
            CType(Me.pnlAviso, VB6Label).Visible = False
        End If

        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, and 2
        ' clears the form and closes file number 1.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                VB6FileMethods.FileClose6(1)
        End Select
    End Sub

    ''' <summary>
    ''' Opens the Verba lookup with glbParametro set to Descrição and copies the picked code into
    ''' the field only when the user chose one.
    ''' </summary>
    Public Sub mskcdVerba_ButtonClick()

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbParametro = "Descrição"
            Call ConsultaTabela("Verba", "")
            supVoltaCampo(Me.mskcdVerba)
            If glbItemSelect <> "" Then
                CType(Me.mskcdVerba, SUControls.ISUControl).Text = glbItemSelect
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskCdVerba_Leave()
        Try

            If supValidaCampo(Me.mskcdVerba) = False Then Exit Sub

            If supCampoPreenchido(Me.mskcdVerba) Then
                ' Val turns the typed text into a number before the lookup, so a code such as 0012
                ' is looked up as 12.
                Me.mskcdVerba.Description = BuscaDescricao("Verba", CStr(Val(CType(Me.mskcdVerba, SUControls.ISUControl).Text)), "cdVerba", "dsVerba", "")
                ' Executa is enabled only by a valid, filled verba code; sbbButtonBar_Limpa
                ' disables it again.
                Me.sbbButtonBar.Buttons("Executa").Enabled = True
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            mskcdVerba.Clear()
            sbbButtonBar.Buttons("Executa").Enabled = False
            supVoltaCampo(mskcdVerba)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Routes the button-bar event names Cancela, Seleciona and Executa; any other name does
    ''' nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Cancela"
                    Cancela()

                Case "Seleciona"
                    cmdSeleciona_Click()

                Case "Executa"
                    Executa()
            End Select
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the selection form with the date range hidden, then copies its dtDe back into the
    ''' month field as mm/yyyy.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            CType(Me.mskDtDe, SUControls.ISUControl).Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)

            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Command1_Click()
        Try

            glbRelatorioCancelado = True

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes and places the form, then seeds the month field and the selection options so that
    ''' terminated employees are both shown and included.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(CType(Me.Form, VB6Form))
            If supAmbienteDesktop() Then
                Me.Form.Top = 1
                Me.Form.Left = 25
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ' Defaults to January of the year before glbDtRef; a reference year of 2021 gives
            ' 01/2020.
            CType(mskDtDe, SUControls.ISUControl).Text = "01/" & CStr(Year(CDate(glbDtRef)) - 1)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"

            dadosSelecaoFuncionario.inopcaoQuebra = -1
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0

            ' dtDe starts as the first day of the default month, matching the mm/yyyy value that
            ' cmdSeleciona_Click reads back.
            dadosSelecaoFuncionario.dtDe = "01/" & Me.mskDtDe.FormattedText

            supTornaLabelTransparente(Me.Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the employee set and the pair set, then runs ApuraLiquido for each employee inside a
    ''' transaction committed after the last one.
    ''' </summary>
    Private Sub RefazTotaisFichaFinanceira()

        ' DADOS GERAIS

        On Error GoTo UnexpectedError

        If supAmbienteDesktop() Then
            CType(Me.pnlAviso, VB6Label).Caption = "Aguarde Processando..."
        End If

        ' Selects employees with the chosen verba in the month, the user selection and no
        ' termination before the month starts. Because of the join, an employee appears once per
        ' matching FichaFinanceira row; a repeated pass deletes and rewrites the same generated
        ' rows.
        glbSQL = "Select Funcionario.cdMatricula,Funcionario.sqContrato,Pessoa.nmFuncionario from Funcionario,Pessoa, FichaFinanceira"
        glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >= #" & Format6("01/" & CStr(Me.mskDtDe.FormattedText), "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " AND Funcionario.cdMatricula = FichaFinanceira.cdMatricula AND Funcionario.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia  = #" & Format6("01/" & CStr(Me.mskDtDe.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND FichaFinanceira.cdverba = " & Val(CType(Me.mskcdVerba, SUControls.ISUControl).Text)

        ' Não pode desconsiderar o sqHabilitacao zerado

        glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao <> 0"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDynaset, glbPlataforma, snpWork) Then
            Exit Sub
        End If
        ' --------------------------------------------------------- '
        ' Começa a contabilização das Pensões Alimenticias
        supBeginTrans()

        ' Pairs are taken across all employees of the month, so ApuraLiquido queries every pair
        ' for every employee and skips those with no rows.
        glbSQL = "Select distinct tpCalculo, sqHabilitacao  from FichaFinanceira "
        glbSQL = glbSQL & " where dtCompetencia =#" & Format6("01/" & CStr(Me.mskDtDe.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and sqHabilitacao <> 0 "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDynaset, glbPlataforma, snpWork1) Then
            Exit Sub
        End If

        While Not snpWork.EOF

            ApuraLiquido()
            snpWork.MoveNext()

        End While
        snpWork.Close()
        LocContaReg = 0
        supCommitTrans()
        supSMsgBox("Processo concluído.", vbInformation)


        Exit Sub

UnexpectedError:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                VB6FileMethods.FileClose6(1)
        End Select

    End Sub

    ''' <summary>
    ''' Inserts one FichaFinanceira row for the current snpWork employee and snpWork1 pair, with
    ''' verba locVerbaDestino, flag LocInRetificacao and LocVl as base, integral and monthly value,
    ''' marked InGerado U.
    ''' </summary>
    Private Sub IncluiVerbaFicha()
        ' Hours are the value divided by the hourly wage formatted to two decimals by
        ' funFormataValor; 150 / 30.00 gives 5. Otherwise the hour fields keep the previous call's
        ' values, since they are class fields.
        If LocVl > 0 And LocVlSlrHora > 0 Then
            locQtHorasIntegral = LocVl / CDbl(funFormataValor(LocVlSlrHora, 2))
            If locQtHorasIntegral < 0 Then
                locQtHorasIntegral = 0
            End If
            locQtHorasMensal = LocVl / CDbl(funFormataValor(LocVlSlrHora, 2))
            If locQtHorasMensal < 0 Then
                locQtHorasMensal = 0
            End If
        End If

        glbSQL = "INSERT INTO FichaFinanceira ("
        glbSQL = glbSQL & "CdMatricula, "
        glbSQL = glbSQL & "SqContrato, "
        glbSQL = glbSQL & "dtCompetencia, "
        glbSQL = glbSQL & "tpCalculo, "
        glbSQL = glbSQL & "sqHabilitacao, "
        glbSQL = glbSQL & "CdVerba, "
        glbSQL = glbSQL & "inRetificacao, "
        glbSQL = glbSQL & "inHabilitadoMovto, "
        glbSQL = glbSQL & "dtPagamento, "
        glbSQL = glbSQL & "vlComplemento, "
        glbSQL = glbSQL & "vlBaseCalculo, "
        glbSQL = glbSQL & "vlIntegral, "
        glbSQL = glbSQL & "vlMensal, "
        glbSQL = glbSQL & "vlAuxiliar, "
        glbSQL = glbSQL & "qtIntegral, "
        glbSQL = glbSQL & "qtMensal, "
        glbSQL = glbSQL & "InGerado, "
        glbSQL = glbSQL & "qtHorasIntegral, "
        glbSQL = glbSQL & "qtHorasMensal) "
        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & snpWork.Fields("cdMatricula").Value
        glbSQL = glbSQL & ", " & snpWork.Fields("sqContrato").Value
        ' dtCompetencia also takes GlcDtPagto, so the row lands in whatever month the caller last
        ' set there.
        glbSQL = glbSQL & ", #" & Format6(GlcDtPagto, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ", " & snpWork1.Fields("tpCalculo").Value
        glbSQL = glbSQL & ", " & snpWork1.Fields("sqHabilitacao").Value
        glbSQL = glbSQL & ", " & locVerbaDestino
        glbSQL = glbSQL & ", """ & supDuplicaAspas(LocInRetificacao.Value) & """"
        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"  ' inHabilitadoMovto
        glbSQL = glbSQL & ", #" & Format6(GlcDtPagto, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"  ' Complemento
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocVl) ' Base de calculo
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocVl) ' Valor Integral
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocVl)
        glbSQL = glbSQL & ", 0" ' Auxiliar
        glbSQL = glbSQL & ", 0" ' qtIntegral
        glbSQL = glbSQL & ", 0" ' qtMensal
        glbSQL = glbSQL & ", """ & supDuplicaAspas("U") & """"  ' InGerado (U=Usuário)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locQtHorasIntegral)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locQtHorasMensal)
        glbSQL = glbSQL & ")"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenDynasetDenyWrite, glbPlataforma)

    End Sub

    ''' <summary>
    ''' The field holds mm/yyyy, so it is checked as a date by prefixing day 01; an empty field
    ''' shows a message and returns focus to the field.
    ''' </summary>
    Public Sub mskDtDe_Leave()
        Try

            If supValidaCampo(Me.mskDtDe) = False Then Exit Sub

            If CType(Me.mskDtDe, SUControls.ISUControl).Text <> "" Then
                If Not IsDate6("01/" & CStr(Me.mskDtDe.FormattedText)) Then
                    supSMsgBox("Data inválida " & CStr(Me.mskDtDe.FormattedText), vbExclamation)
                    supVoltaCampo(Me.mskDtDe)
                    Exit Sub
                End If
            Else
                supSMsgBox("Informe a Data", vbExclamation)
                supVoltaCampo(Me.mskDtDe)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Formats to four decimals, then keeps the text up to the first comma plus PDecimais
    ''' characters. This cuts at the decimal mark only when the formatted text uses a comma for it,
    ''' and the four-decimal rounding comes first, so 0.99999 becomes 1 before the cut.
    ''' </summary>
    Private Function TruncaDecimal(ByVal PValor, ByVal PDecimais) As Double
        TruncaDecimal = Mid(Format6(PValor, "#,##0.0000", 0, 0), 1, InStr(Format6(PValor, "#,##0.0000", 0, 0), ",") + PDecimais)

    End Function

    ' O código abaixo deve permanecer no final da classe.
    ' ****** INÍCIO DO HEADER ******
    Public WithEvents mskDtDe As SUControls.ISUMask

    ''' <summary>
    ''' Progress panel, touched only in the desktop environment, for the waiting message and the
    ''' per-pass counter.
    ''' </summary>
    Friend WithEvents pnlAviso As SUControls.SUSSPanel
    ''' <summary>
    ''' Verba code whose presence in the month decides which employees are processed.
    ''' </summary>
    Public WithEvents mskcdVerba As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ' ****** FIM DO HEADER ******

    Public Sub New(parForm As SUControls.ISUForm)
        ' Binds the controller to its form through SUControlador.
        MyBase.New(parForm)
    End Sub
End Class

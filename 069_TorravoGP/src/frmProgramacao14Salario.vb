' Schedules and deletes 14th-salary installment rows in Periodo14sParcelas, either for one
' employee contract chosen on screen or for every active employee of an organogram whose birth
' month matches the entered month. In individual mode, leaving the parcel date runs
' PreparaParcela, MostraParcela and DadosParcela to load the context, and the Grava button runs
' PreparaParcela again and then GravaParcela. In batch (lotação) mode, ProgramacaoLotacao and
' ExclusaoLotacao loop over a selected employee recordset, call the same routines and print a
' report grouped by lotação. Results pass between routines through form fields and shared globals
' such as sncFuncionario, snpParcelas, snpInstalacao14s, locInErro and the avos counters, so the
' field Leave handlers have to run before the toolbar actions. Before a new installment is
' written, the acquisition-period avos are recalculated through cls14Salario and AtualizaAvos14s.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VBLibrary
Imports System.Windows.Forms
Imports System.drawing
Imports SULibrary
Imports SUControls

Class frmProgramacao14Salario
    Inherits frmBase
    ''' <summary>
    ''' Selection criteria filled through frmSeleciona in OptLotacao_Click. Its dates, organogram
    ''' and cedência/função flags drive the employee query and the optional work table in both batch
    ''' routines.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona
    ''' <summary>
    ''' Installment at the current key and parcel date, opened by LeituraParcela and then read by
    ''' GravaParcela, MostraParcela and the delete handler. MostraParcela closes it, so it has to be
    ''' reopened before it is used again.
    ''' </summary>
    Private snpParcelas As DAORecordset
    ''' <summary>
    ''' Together with locSqcontrato, this is the key of every Periodo14sParcelas query in this form.
    ''' It is set by PreparaParcela, or by the selection event, before LeituraParcela, GravaParcela
    ''' or the delete run.
    ''' </summary>
    Private LoccdMatricula As Integer
    Private locSqcontrato As Short
    Private locTpCalculo As Short
    Private LocTp14sFicha As Short
    ''' <summary>
    ''' Avos written into the last inserted or updated row, copied from locNrAvosGanhos in
    ''' GravaParcela and printed in column 11 of the batch report.
    ''' </summary>
    Private locNrAvosParc As Short
    Private locvlCalculado As Double
    Private LocSalario As Double
    Private locSalarioFaixa As Double
    Private locSql As String
    Private LocNrMesesFalta As Short
    ''' <summary>
    ''' Set from Glbdt14sAnt only when that global holds a valid date and Glbvl14sCalculado is
    ''' positive.
    ''' </summary>
    Private locDtParcelaAnt As String
    ''' <summary>
    ''' "N" for a new installment, otherwise the stored inParcela value. "R" marks a rescission
    ''' installment, and DadosParcela then raises locInErro.
    ''' </summary>
    Private LocInParcela As String
    Private locLen As Short
    ''' <summary>
    ''' Each batch run starts this at -1, so the first employee with a monthly ficha triggers one
    ''' confirmation. It then drops to 0, and LocPerguntaExclGer keeps the answer (-1 for yes) for
    ''' every later employee of the run.
    ''' </summary>
    Private LocPerguntaExcl As Short
    Private LocPerguntaExclGer As Short
    Private snpPeriodo14sParcelas As DAORecordset
    ''' <summary>
    ''' Written to the InColetivo column of each inserted or updated row. When it is below 1, the
    ''' batch lookup and delete also filter on it.
    ''' </summary>
    Private LocInColetivo As Short
    ''' <summary>
    ''' File number of Crit14.rel, opened for output by ProgramacaoLotacao. In batch mode
    ''' PreparaParcela writes critique lines to it.
    ''' </summary>
    Private LocFreeFile As Short
    ''' <summary>
    ''' Declared WithEvents so that AposSelecaoCompleta runs after an employee is chosen. It is
    ''' created in Form_Load and finalized in Form_Unload.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Refreshes the acquisition period through cls14Salario for the birthday month of the period
    ''' year. It then reads that year's Periodo14sAquisicao row, caps the complement avos, chooses
    ''' the abonados, writes the four counters back and returns the avos to pay in PnrAvosGanhos. It
    ''' reads the employee from sncFuncionario, which must be open and positioned on the employee.
    ''' PinErro is -1 when the year has no acquisition row, and both outputs then stay zero.
    ''' </summary>
    Private Sub AtualizaAvos14s(ByVal PcdMatricula As Object,
                         ByVal PsqContrato As Object,
                         ByVal PnrAnoPeriodo As Short,
                         ByVal PinPagarMesesPerdidos As Short,
                         ByRef PnrAvosGanhos As Short,
                         ByRef PnrAvosAbonados As Short,
                         ByRef PinErro As Short)

        ' Rotina para recalcular os avos a ganhar/perder de 14 Salário para o ano 
        ' envolvido. Pode acontecer da Instalação 14 Salário mudar no decorer do ano.
        ' Ex.: Limitar ou não o período de contagem aos 12 meses do ano, 
        '      diminui o número de avos.
        '      PERIODO14SAQUISICAO.NRAVOSTRABALHADOS deve ser sempre a variável 
        '      responsável para cálculo da 14a.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The parameters are copied into locals; the birthday month and year come from
        ' msknrMesAniversario and mskDtPeriodo, not from the parameters.
        Dim Instancia14s As New cls14Salario
        Dim RSTemp As DAORecordset
        Dim LocCdMatricula As Integer
        Dim LocSqContrato As Short
        Dim LocNrAvosTrabalhados As Short
        Dim LocNrAvosPerdidos As Short
        Dim LocNrAvosAbonados As Short
        Dim LocnrAvosComplemento As Short
        Dim LocNrAvosCalculo As Short
        Dim locTotalAvosAvos As Short
        Dim LocdataAux As String
        Dim LocDtAniversario As String

        LocCdMatricula = PcdMatricula
        LocSqContrato = PsqContrato
        LocNrAvosTrabalhados = 0
        LocNrAvosPerdidos = 0
        PnrAvosGanhos = 0
        PnrAvosAbonados = 0
        PinErro = 0
        ' The calculation date is the first day of the birthday month in the period year: month 3
        ' and period 2024 give "01/03/2024". It is stored in the global glcDataCalculo, which
        ' AtualizaPeriodo14s receives and the current-year cap below reads.
        glcDataCalculo = "01/" & Format6(msknrMesAniversario.Text, "00") & "/" & Val(mskDtPeriodo.Text) & ""

        ' Busca Avos 14s dos Funcionários
        Call Instancia14s.AtualizaPeriodo14s(LocCdMatricula,
                                             LocSqContrato,
                                             glcDtSaldoSalario,
                                             glcDataCalculo,
                                             sncFuncionario("dtAdmissao").Value,
                                             sncFuncionario("DtNascimento").Value,
                                             sncFuncionario("cdFilial").Value,
                                             sncFuncionario("cdEscalaTrabalho").Value,
                                             sncFuncionario("In14sal").Value,
                                             0)

        ' The birthday is placed in the calculation year. A 29 February birth falls back to 28
        ' February when that year is not a leap year (born 29/02/1992, year 2023 gives
        ' 28/02/2023). Every other date keeps its day and month with the calculation year.
        If Month(sncFuncionario("DtNascimento").Value) = 2 Then
            ' Ano da Folha não é bissexto e aniversário em 29/02
            ' Dá o benefício em 28/02 da Parcela Final e Normal
            If AnoBisexto(Year(glcDataCalculo)) Then
                LocDtAniversario = Format6(sncFuncionario("DtNascimento").Value, "dd/mm") & "/" &
                                   Year(glcDataCalculo)
            ElseIf Day(sncFuncionario("DtNascimento").Value) = 29 Then
                LocDtAniversario = Format6("28/" & Month(sncFuncionario("DtNascimento").Value) & "/" &
                                           Year(glcDataCalculo), "dd/mm/yyyy")
            Else

                LocDtAniversario = Format6(sncFuncionario("DtNascimento").Value, "dd/mm") & "/" &
                                   Year(glcDataCalculo)
            End If
        Else
            LocDtAniversario = Format6(sncFuncionario("DtNascimento").Value, "dd/mm") & "/" &
                               Year(glcDataCalculo)
        End If

        ' One day before the same birthday twelve months earlier: 15/03/2024 becomes 15/03/2023
        ' and then 14/03/2023.
        LocdataAux = CStr(DateAdd6("d", -1, DateAdd6("m", -12, LocDtAniversario)))

        ' These stay zero when the query fails or finds no row, so the caller then receives zero
        ' avos.
        LocNrAvosCalculo = 0
        LocnrAvosComplemento = 0

        ' One acquisition row per contract and year is expected. Only the first row found is used.
        locSql = "SELECT * from Periodo14sAquisicao"
        locSql = locSql & " where (CdMatricula = " & LocCdMatricula
        locSql = locSql & " and SqContrato = " & LocSqContrato & ")"
        locSql = locSql & " and  NrAnoPeriodo = " & PnrAnoPeriodo
        If supCreateRecordset(locSql,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenDynaset,
                              glbPlataforma,
                              RSTemp) = True Then

            ' With no acquisition row for the year, PinErro -1 tells PreparaParcela to stop before
            ' writing an installment.
            If RSTemp.EOF Then
                PinErro = -1
                RSTemp.Close()
            Else
                ' The counter update below runs inside this transaction.
                supBeginTrans()

                LocNrAvosTrabalhados = RSTemp("NrAvosTrabalhados").Value
                LocNrAvosPerdidos = RSTemp("NrAvosPerdidos").Value
                locTotalAvosAvos = RSTemp("nrAvosPeriodo").Value
                LocnrAvosComplemento = RSTemp("nrAvosComplemento").Value

                ' data atual deixar o meses a ganhar conforme número do mês em que rodar
                If PnrAnoPeriodo < Year(glbDtRef) Then
                    ' calcula todos os meses em calculo ao final do Ano
                    If LocnrAvosComplemento > (12 - LocNrAvosTrabalhados) Then
                        ' For a year before the reference year, the complement is capped at 12
                        ' minus the worked avos: 8 worked and 6 complement give 4.
                        LocnrAvosComplemento = (12 - LocNrAvosTrabalhados)
                    End If
                Else
                    ' For the current year, the cap is the calculation month minus the worked
                    ' avos: month 3, 1 worked and 5 complement give 2.
                    If LocnrAvosComplemento > Month(glcDataCalculo) - LocNrAvosTrabalhados Then
                        LocnrAvosComplemento = Month(glcDataCalculo) - LocNrAvosTrabalhados
                    End If
                End If
                ' When the worked avos already exceed the cap, the subtraction goes negative, so
                ' the complement is floored at zero.
                If LocnrAvosComplemento < 0 Then
                    LocnrAvosComplemento = 0
                End If
                ' Callers pass the result of the checkbox comparison, and a Boolean True converts
                ' to -1. A ticked "pay lost months" box therefore makes abonados equal to
                ' perdidos, which cancels the loss.
                If PinPagarMesesPerdidos = -1 Then
                    LocNrAvosAbonados = LocNrAvosPerdidos
                Else
                    LocNrAvosAbonados = RSTemp("nrAvosAbonados").Value
                End If
                ' Example: 8 worked, 0 abonados, 4 complement and 2 lost give 10. With lost months
                ' paid, abonados is 2 and the result is 12. A negative total becomes 0.
                LocNrAvosCalculo = LocNrAvosTrabalhados + LocNrAvosAbonados + LocnrAvosComplemento - LocNrAvosPerdidos
                If LocNrAvosCalculo < 0 Then
                    LocNrAvosCalculo = 0
                End If

                ' Only the four counters are written back; nrAvosPeriodo, read above, is left
                ' unchanged.
                locSql = "UPDATE Periodo14sAquisicao SET "
                locSql = locSql & "nrAvosTrabalhados = " & LocNrAvosTrabalhados
                locSql = locSql & ", nrAvosComplemento = " & LocnrAvosComplemento
                locSql = locSql & ", nrAvosPerdidos = " & LocNrAvosPerdidos
                locSql = locSql & ", nrAvosAbonados = " & LocNrAvosAbonados
                locSql = locSql & " Where (CdMatricula = " & LocCdMatricula
                locSql = locSql & " and SqContrato = " & LocSqContrato & ")"
                locSql = locSql & " and  NrAnoPeriodo = " & PnrAnoPeriodo
                ' The commit and the close of RSTemp follow only when supCreateRecordset reports
                ' success for the UPDATE.
                If supCreateRecordset(locSql,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.dbOpenSnapshot,
                                      glbPlataforma) = True Then
                    supCommitTrans()
                    RSTemp.Close()
                End If
            End If
        End If
        PnrAvosGanhos = LocNrAvosCalculo
        PnrAvosAbonados = LocNrAvosAbonados
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Returns dsMascara for the organogram, or an empty string when the query fails or finds no
    ''' row. Both batch routines pass the result to supTiraMascara.
    ''' </summary>
    Private Function BuscaMascaraOrganograma(ByVal POrganograma As Short) As String
        Dim rs As DAORecordset
        BuscaMascaraOrganograma = ""
        locSql = "SELECT * FROM Organograma where CdOrganograma = " & POrganograma
        If supCreateRecordset(locSql,
                        0,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.dbOpenDynaset,
                        glbPlataforma,
                        rs) = True Then
            If rs.EOF = False Then
                BuscaMascaraOrganograma = rs("dsMascara").Value
            End If
            rs.Close()
        End If
    End Function

    Private Sub cboParcela_Enter()
    End Sub


    ''' <summary>
    ''' Field-level check through supValidaCampo. Any runtime error goes to supTrataErro.
    ''' </summary>
    Private Sub chkinPagaMedia14s_Leave() Handles chkinPagaMedia14s.Leave

        On Error GoTo Trata_Erro
        Call supValidaCampo(chkinPagaMedia14s)
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub


    Private Sub chkPagarMesesPerdidos_Leave() Handles chkPagarMesesPerdidos.Leave

        On Error GoTo Trata_Erro
        Call supValidaCampo(chkPagarMesesPerdidos)
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub


    ''' <summary>
    ''' Once a matricula has been entered, reaching the payment date locks the matricula field, so
    ''' the key cannot change after the installment is loaded. An empty matricula stays editable.
    ''' </summary>
    Private Sub mskDtPagamento_Enter() Handles mskDtPagamento.Enter

        On Error GoTo Trata_Erro

        If txtCdMatricula.Text <> "" Then
            txtCdMatricula.Enabled = False
        Else
            txtCdMatricula.Enabled = True
        End If
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub


    Private Sub msknrMesAniversario_Leave() Handles msknrMesAniversario.Leave


        On Error GoTo Trata_Erro
        ' The birth month is mandatory. supVoltaCampo returns focus to the field, so the user
        ' cannot leave it empty.
        If msknrMesAniversario.Text = "" Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            Call supVoltaCampo(msknrMesAniversario)
            Exit Sub
        End If

        ' The formatted text is compared as a number, so only 1 to 12 is accepted.
        If msknrMesAniversario.FormattedText > 12 Or msknrMesAniversario.FormattedText < 1 Then
            Call supSMsgBox("Mês de Aniversário inválido.", 48)
            Call supVoltaCampo(msknrMesAniversario)
            Exit Sub
        End If
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Lookup of active employees born in the entered month, with the installment already
    ''' programmed at the payroll reference date. The query and column layout are handed to
    ''' supConsultaTabela through the glb globals.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        On Error GoTo Trata_Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbTituloConsulta = "Aniversariantes do Mês"
        glbNomeTabela = "Funcionario"
        glbCampo = "[CdMatricula][sqContrato]@[NmFuncionario][dtNascimento][DtAdmissao][dtParcela]"
        glbNomeColunas = "[Matrícula] [Cont.] [Nome] [Nascimento] [Admissão][Parcela Programada]"
        glbTamanhoColunas = "10 5 30 11 11 15"
        glbRetorno = "CdMatricula SqContrato cdPessoa"

        glbSQL = "SELECT Funcionario.CdMatricula,Funcionario.SqContrato,Pessoa.cdPessoa,Pessoa.NmFuncionario,dtNascimento,DtAdmissao,"
        ' The scalar subquery returns a parcel date only when an installment exists exactly on the
        ' reference date of the reference year. For everyone else the column is blank.
        glbSQL = glbSQL & " (Select top 1 dtparcela from Periodo14sParcelas where Periodo14sParcelas.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & " and Periodo14sParcelas.sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL & " and Periodo14sParcelas.NrAnoPeriodo = " & Year(glbDtRef)
        glbSQL = glbSQL & " and Periodo14sParcelas.dtParcela = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#) as dtParcela"
        glbSQL = glbSQL & " FROM Pessoa, Funcionario "
        glbSQL = glbSQL & " where  Funcionario.CdPessoa = Pessoa.CdPessoa"
        ' Keeps employees still employed at the reference date: no rescission, or a rescission on
        ' or after that date.
        glbSQL = glbSQL & " and (dtRescisao is null"
        glbSQL = glbSQL & " or dtRescisao >= #" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & " and month(dtNascimento) =" & msknrMesAniversario.Text

        Call supConsultaTabela("", Nothing)

        ' supConsultaTabela leaves the chosen row in glbItemSelect. Matricula and contract are
        ' taken from it in glbRetorno order, and the remainder is the cdPessoa handed to
        ' CarregarFuncionario. An empty selection leaves the employee unchanged, and focus goes
        ' back to the matricula or the payment date.
        If glbItemSelect <> "" Then
            glbCdMatricula = supRetiraRetorno()
            glbSqContrato = supRetiraRetorno()
            glbCdPessoa = glbItemSelect
            SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
            supVoltaCampo(mskDtPagamento)
        Else
            If txtCdMatricula.Enabled Then
                supVoltaCampo(txtCdMatricula)
            Else
                supVoltaCampo(mskDtPagamento)
            End If
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles CmdBotaoConsultaEspecifica.MouseDown
    End Sub

    ''' <summary>
    ''' Switching to individual mode shows the employee frame and resets "pay lost months", which
    ''' OptLotacao_Click disables.
    ''' </summary>
    Private Sub optIndividual_Leave() Handles optIndividual.Leave

        On Error GoTo Trata_Erro

        If optIndividual.Value = True Then
            frmIndividual.Visible = True
            txtCdMatricula.Enabled = True
            chkPagarMesesPerdidos.Enabled = True
            chkPagarMesesPerdidos.Value = VBRUN.CheckBoxConstants.vbUnchecked
            lblvlCalculado.Visible = True
            lbldsCalculado.Visible = True
        End If
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Batch selection excludes dismissed employees, shows cedência and função, and skips the other
    ''' screens and the date range. After frmSeleciona returns, the fields are seeded from the dates
    ''' held in dadosSelecaoFuncionario: dtAte 15/06/2024 gives period "2024" and parcel "062024",
    ''' and a dtDe in May 2024 gives payment "01/05/2024".
    ''' </summary>
    Private Sub OptLotacao_Click() Handles optLotacao.Click

        On Error GoTo Trata_Erro

        If optLotacao.Value = True Then
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskDtPeriodo.Text = CStr(Year(dadosSelecaoFuncionario.dtAte))
            mskDtParcela.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy")
            mskDtPagamento.Text = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
            ' The period is locked because the whole batch works on dtAte's year. The individual
            ' frame and the calculated-value labels are hidden because no single employee applies.
            mskDtPeriodo.Enabled = False
            frmIndividual.Visible = False
            mskDtParcela.Enabled = True
            chkPagarMesesPerdidos.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkPagarMesesPerdidos.Enabled = False
            lblvlCalculado.Visible = False
            lbldsCalculado.Visible = False
        End If
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' The date is exchanged through glbdtCalendario: it is seeded with the current text, and the
    ''' modal calendar writes the pick back. A result that is not a date leaves the field unchanged.
    ''' The offsets place the popup next to the field.
    ''' </summary>
    Private Sub mskDtPagamento_ButtonClick() Handles mskDtPagamento.ButtonClick

        On Error GoTo Trata_Erro

        glbdtCalendario = mskDtPagamento.FormattedText
        glbTopCalendario = Top + mskDtPagamento.Top - 700
        glbLeftCalendario = Left + mskDtPagamento.Left + 500
        GPForms.frmCalendario.Show(1, Nothing)

        If IsDate6(glbdtCalendario) Then
            mskDtPagamento.Text = glbdtCalendario
            Call supVoltaCampo(Me.mskDtPagamento)
        Else
            Call supVoltaCampo(Me.mskDtPagamento)
            Exit Sub
        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub


    ''' <summary>
    ''' In individual mode, the contract's installments for the period year are listed first. SQL
    ''' Server CONVERT style 103 yields dd/mm/yyyy and RIGHT 7 keeps mm/yyyy, so 01/03/2024 appears
    ''' as "03/2024" and is stored in the field as "032024".
    ''' </summary>
    Private Sub mskDtParcela_ButtonClick() Handles mskDtParcela.ButtonClick

        On Error GoTo Trata_Erro

        If Not optLotacao.Value = True Then
            glbTituloConsulta = "Mês/Ano"
            glbNomeTabela = "Periodo14sParcelas"
            glbCampo = "[DtParcela]"
            glbNomeColunas = "[Data Parcela Calculada]"
            glbRetorno = "DtParcela"
            glbTamanhoColunas = "10"
            glbSQL = "select RIGHT ( CONVERT ( char ( 10 ) , dtParcela , 103 ) , 7 ) as DtParcela, VlCalculado from Periodo14sParcelas"
            glbSQL = glbSQL & " where (CdMatricula =" & LoccdMatricula
            glbSQL = glbSQL & " and SqContrato =" & locSqcontrato & ")"
            glbSQL = glbSQL & " and year(DtParcela) = " & mskDtPeriodo.Text
            glbSQL = glbSQL & " order by DtParcela"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskDtParcela.Text = Format6(glbItemSelect, "mmyyyy")
                supVoltaCampo(Me.mskDtParcela)
                Exit Sub
            End If
        End If

        ' With no pick, or in batch mode, the calendar opens on the first day of the parcel month
        ' and only the month and year of the chosen date are kept.
        glbdtCalendario = "01/" & mskDtParcela.FormattedText
        glbTopCalendario = Top + mskDtParcela.Top + 900
        glbLeftCalendario = Left + mskDtParcela.Left + 700
        GPForms.frmCalendario.Show(1, Nothing)

        If IsDate6(glbdtCalendario) Then
            mskDtParcela.Text = Format6(glbdtCalendario, "mmyyyy")
            Call supVoltaCampo(Me.mskDtParcela)
        Else
            Call supVoltaCampo(Me.mskDtParcela)
            Exit Sub
        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Delete checks the period and asks for confirmation. In individual mode it first offers to
    ''' remove an existing monthly calculation, then checks authorization. It then either runs
    ''' ExclusaoLotacao or deletes the single installment and recalculates the acquisition period
    ''' inside one transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim Instancia14s As New cls14Salario
        On Error GoTo Trata_Erro

        ' With glbDtRef in 2024, only 2024 and 2023 pass. In batch mode the period field is
        ' locked, so the selection screen is reopened instead.
        If Not (Val(mskDtPeriodo.Text) = Year(glbDtRef) Or
                Val(mskDtPeriodo.Text) = Year(glbDtRef) - 1) Then

            Call supSMsgBox("Período deve ser igual ao Ano Atual ou Anterior.", vbExclamation)
            If mskDtPeriodo.Enabled Then
                supVoltaCampo(Me.mskDtPeriodo)
            Else
                OptLotacao_Click()
            End If
            Exit Sub
        End If

        If supFMsgBox("M0002 - Confirma a Exclusão da Parcela de 14º Salário?", vbQuestion + vbYesNo, 0) <> vbYes Then
            Exit Sub
        End If

        If optIndividual.Value = True Then
            ' A positive value from BuscaValorFicha means the employee already has a calculation
            ' for the parcel month. Answering No at the second question leaves everything
            ' untouched. The date argument normalises to "01/mm/yyyy".
            If BuscaValorFicha("B", "VM", LoccdMatricula, locSqcontrato, "01" & "/" & Format6("01/" & mskDtParcela.FormattedText, "mm/yyyy"), LocTp14sFicha, 1, 2100, " ") > 0 Then

                If supFMsgBox("Funcionário COM Ficha Financeira,  Confirma Exclusão ? ", vbQuestion + vbYesNo, 0) = vbYes Then
                    Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, locSqcontrato, "cdPessoa"),
                                                LoccdMatricula,
                                                locSqcontrato,
                                                "01/" & mskDtParcela.FormattedText,
                                                LocTp14sFicha,
                                                1, False, False, False, 0, True, 0)
                Else
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        If optLotacao.Value = True Then

            Call ExclusaoLotacao()

        Else
            ' Reloads snpParcelas for the current key. sncFuncionario here is the recordset
            ' PreparaParcela opened when the parcel date was left, and it must still be on the
            ' employee, because AtualizaPeriodo14s reads its admission, birth, branch, schedule
            ' and In14sal values.
            LeituraParcela()
            ' When no installment exists for the key, nothing is deleted, but the recordsets are
            ' still closed and the form cleared.
            If Not snpParcelas.EOF Then
                supBeginTrans()

                locSql = "DELETE from Periodo14sParcelas "
                locSql = locSql & " where (CdMatricula = " & LoccdMatricula
                locSql = locSql & " and SqContrato = " & locSqcontrato & ")"
                locSql = locSql & " and NrAnoPeriodo = " & mskDtPeriodo.Text
                locSql = locSql & " and DtParcela = #" & Format6("01/" & mskDtParcela.FormattedText, "mm/dd/yyyy") & "#"

                ' On failure the handler below decides between a retry and clearing the form.
                If Not supCreateRecordset(locSql,
                                          0,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenSnapshot,
                                          glbPlataforma) Then

                    snpParcelas.Close()
                    GoTo Trata_Erro
                End If

                ' The acquisition period is recalculated at the payroll reference date after the
                ' row is gone and before the commit, so both changes belong to one transaction.
                glcDataCalculo = glbDtRef

                Instancia14s.AtualizaPeriodo14s(sncFuncionario("cdMatricula").Value,
                                           sncFuncionario("Sqcontrato").Value,
                                           glcDtSaldoSalario,
                                           glcDataCalculo,
                                           sncFuncionario("dtAdmissao").Value,
                                           sncFuncionario("DtNascimento").Value,
                                           sncFuncionario("cdFilial").Value,
                                           sncFuncionario("cdEscalaTrabalho").Value,
                                           sncFuncionario("In14sal").Value, 0)


                supCommitTrans()

            End If

            ' Closing these means the next parcel Leave reopens them through PreparaParcela.
            sncFuncionario.Close()
            snpInstalacaoGeral.Close()
            snpParcelas.Close()
        End If
        Call supLimpaForm(Me)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        ' supVerificaErro decides the recovery: 1 retries the failing statement with Resume, and 2
        ' clears the form and restores the cursor. Any other result just leaves the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Save validates the matricula, period, parcel date and payment date, then either programs the
    ''' whole selection or prepares and writes one installment. Each failed check returns focus to
    ''' the offending field without writing anything.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo Trata_Erro

        If optIndividual.Value = True Then
            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If

            ' A matricula typed with a check-digit hyphen is joined back without it: "12345-6" has
            ' length 7, so the first 5 characters plus the last one give 123456.
            If InStr(txtCdMatricula.Text, "-") Then
                glbCdMatricula = CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) &
                                           Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)))
            Else
                glbCdMatricula = CDbl(Trim(txtCdMatricula.Text))
            End If
            ' glbCdMatricula and glbSqContrato are the key PreparaParcela uses to reload
            ' sncFuncionario in individual mode.
            glbSqContrato = mskSqContrato.Text
        End If

        If Not (Val(mskDtPeriodo.Text) = Year(glbDtRef) Or
                Val(mskDtPeriodo.Text) = Year(glbDtRef) - 1) Then
            Call supSMsgBox("Período deve ser igual ao Ano Atual ou Anterior.", vbExclamation)
            If mskDtPeriodo.Enabled Then
                supVoltaCampo(Me.mskDtPeriodo)
            Else
                OptLotacao_Click()
            End If
            Exit Sub
        End If

        ' The parcel month may not be earlier than the payroll date: "01/" plus the mm/yyyy text
        ' is compared with glbDtRef, so March 2024 against a 15/03/2024 reference is refused.
        If CDate6("01/" & mskDtParcela.FormattedText) < CDate6(glbDtRef) Then
            Call supSMsgBox("Data da Parcela não deve ser menor que Data Folha.", vbExclamation)
            Call supVoltaCampo(mskDtParcela)
            Exit Sub
        End If

        ' Payment on a weekend is refused. Weekday6 counts Sunday as the first day, and the result
        ' is compared with vbSunday here and vbSaturday below.
        If Weekday6(CDate(mskDtPagamento.FormattedText), vbSunday) = vbSunday Then
            Call supSMsgBox("Data de Pagamento não pode ser no Domingo " & mskDtPagamento.FormattedText & ".",
                            vbExclamation)
            supVoltaCampo(Me.mskDtPagamento)
            Exit Sub
        End If
        If Weekday6(CDate(mskDtPagamento.FormattedText), vbSunday) = vbSaturday Then
            Call supSMsgBox("Data de Pagamento não pode ser no Sábado " & mskDtPagamento.FormattedText & ".",
                            vbExclamation)
            supVoltaCampo(Me.mskDtPagamento)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If optLotacao.Value = True Then
            ProgramacaoLotacao()
        Else
            ' PreparaParcela(0) resets locInErro, recalculates the avos and flags any blocking
            ' case. Only a zero result lets GravaParcela write.
            Call PreparaParcela(0)
            If locInErro = 0 Then
                'Valor Gozado corresponde ao próprio valor da rescisão, pois a 14s é gozada totalmente
                ' Grava a 14s parcela a parcela
                Call GravaParcela()
            End If
        End If

        ' The form is cleared after either path, so the next programming starts from the field
        ' handlers again.
        Call supLimpaForm(Me)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Clear keeps the individual-mode context across Limpa_Form. If the matricula is still
    ''' editable, the employee is dropped and the period unlocked. Otherwise the period stays locked
    ''' with its previous value, the employee fields reopen, and the installation's average setting
    ''' is reapplied. Both toolbar buttons end disabled until a parcel date is left again.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Dim LocMesAniversario As Short
        Dim LocOptIndividual As Short
        Dim LocNomeFunc As String
        Dim LocMatricula As String
        Dim LocContrato As Short
        Dim LocEnabled As Boolean

        On Error GoTo Trata_Erro

        If optIndividual.Value = True Then
            ' LocMesAniversario holds the mskDtPeriodo value and is written back there below.
            ' LocOptIndividual stays 0 when batch mode was selected, so restoring it leaves
            ' individual mode off.
            LocMesAniversario = Val(mskDtPeriodo.Text)
            LocOptIndividual = optIndividual.Value
            LocNomeFunc = txtNmFuncionario.Text
            LocMatricula = txtCdMatricula.Text
            LocContrato = Val(mskSqContrato.Text)
            LocEnabled = txtCdMatricula.Enabled
        End If

        Limpa_Form()
        glbCdAtivo = 0

        optIndividual.Value = LocOptIndividual
        If optIndividual.Value Then
            txtCdMatricula.Enabled = LocEnabled
            frmIndividual.Visible = True
            If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
                txtNmFuncionario.Text = ""
                txtCdMatricula.Text = ""
                LoccdMatricula = 0
                locSqcontrato = 0
                mskSqContrato.Text = ""
                mskDtPeriodo.Enabled = True
                txtNmFuncionario.Enabled = True
            Else
                mskDtPeriodo.Text = LocMesAniversario
                mskDtPeriodo.Enabled = False
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                MostraInstalacaoTp14s()
            End If
            lblinParcela.Caption = ""
            lblvlCalculado.Caption = ""
        End If

        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        mskDtParcela.Enabled = True
        Call supVoltaCampo(Me.optIndividual)
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Grava") = False
        glbCdMatricula = ""
        glbSqContrato = 0
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Defaults the payment date to the first of the parcel month when it is not a valid date. A
    ''' stored installment of type "R" is labelled as rescission and sets locInErro to -1, which
    ''' keeps Grava and Exclui disabled in mskDtParcela_Leave.
    ''' </summary>
    Private Sub DadosParcela()

        If Not IsDate6(mskDtPagamento.FormattedText) Then
            mskDtPagamento.Text = "01/" & mskDtParcela.FormattedText
        End If
        If LocInParcela = "R" Then
            lblinParcela.Caption = "14º Salário de Rescisão"
            locInErro = -1
        End If

    End Sub

    ''' <summary>
    ''' For every active employee born in the entered month within the chosen organogram, deletes
    ''' the installment on the parcel date and prints one line per deletion, grouped by lotação. It
    ''' then recalculates the acquisition period and removes the month's calculation through
    ''' DeletaCalculoMatricula. The result is True (-1) unless a query fails, and each deletion has
    ''' its own transaction.
    ''' </summary>
    Private Function ExclusaoLotacao() As Short
        Dim rs As DAORecordset
        Dim LocCodOrgao As Short
        Dim rsParcela As DAORecordset
        Dim LocMatricula As Integer
        Dim NiveisTotais As Short
        Dim LocAuxLotacao As String = ""
        Dim LocRegistros As Integer
        Dim instancia14s As New cls14Salario

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ExclusaoLotacao = True

        Call InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)

        ' The Funcionario table is used directly only when the selection's dtAte is in the
        ' reference month and neither the cedência nor the função filter is set. Otherwise a work
        ' table named "Work" plus six timer digits is built and substituted into the SQL, and it
        ' is dropped at Saida_Relatorio.
        Dim MyWorkNumber As Object = "Funcionario"
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) _
        Or dadosSelecaoFuncionario.inCedencia _
        Or dadosSelecaoFuncionario.inFuncao Then
            MyWorkNumber = "Work" & Format6(Timer6(), "000000")
            Call subTabWorkFuncionarioCriacao(MyWorkNumber, dadosSelecaoFuncionario, False, False, False)
        End If

        locSql = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.NmFuncionario, Cargo.DsCargo, Funcionario.cdLocal, Funcionario.dtRescisao,dtAposentadoria,"
        locSql = locSql & " Funcionario.DtAdmissao, Pessoa.DtNascimento, Funcionario.SqContrato, Funcionario.In14sal, Lotacao.CdLotacao, Funcionario.cdPessoa, Funcionario.cdFilial, Funcionario.cdEscalaTrabalho, dtAltFer13s "
        locSql = locSql & " from Funcionario, Pessoa, Cargo, Lotacao "
        locSql = locSql & " where Funcionario.CdPessoa = Pessoa.CdPessoa "
        locSql = locSql & " and Funcionario.dtRescisao is null"
        locSql = locSql & " and Cargo.CdCargo = Funcionario.CdCargo "
        locSql = locSql & " and Lotacao.CdLocal = Funcionario.CdLocal "
        ' Active means no rescission date at all. The birth month comes from the mask field and
        ' the organogram from the selection.
        locSql = locSql & " and month(Pessoa.DtNascimento) =" & msknrMesAniversario.FormattedText
        locSql = locSql & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        locSql = locSql & funSQLSelecao(MyWorkNumber, dadosSelecaoFuncionario)
        locSql = locSql & " ORDER BY Lotacao.cdLotacao, Funcionario.cdMatricula, Funcionario.SqContrato "

        If MyWorkNumber <> "Funcionario" Then
            locSql = subTabWorkFuncionarioSubstituicao(MyWorkNumber, locSql)
        End If

        If Not supCreateRecordset(locSql,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.dbOpenDynaset,
                                  glbPlataforma,
                                  sncFuncionario) Then
            ExclusaoLotacao = False
        ElseIf sncFuncionario.EOF Then
            Call supSMsgBox("Nenhum Registro foi Selecionado.", vbExclamation)
        Else
            ' The lotação list only confirms that the organogram has lotações. The report is
            ' started only when it is not empty.
            locSql = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            locSql = locSql & " order by Lotacao.CdLotacao"

            If Not supCreateRecordset(locSql,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.dbOpenDynaset,
                                      glbPlataforma,
                                      rs) Then

                ExclusaoLotacao = False
            Else
                If rs.EOF Then
                    rs.Close()
                    Call supSMsgBox("Não existe Lotação para este Organograma.", vbExclamation)

                    'Cabecalho
                ElseIf supInicializaRelatorio(106,
                                              "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy@>"),
                                              Nothing) Then
                    Dim Descricoes(0) As String
                    Dim LocMascaraOrganograma As String
                    LocMascaraOrganograma = BuscaMascaraOrganograma(dadosSelecaoFuncionario.cdOrganograma)
                    Dim LocMascara As String = supTiraMascara(LocMascaraOrganograma, LocCodOrgao)
                    ' These reset the one-time ficha question for this run; PreparaParcela reads
                    ' them in batch mode.
                    LocPerguntaExcl = -1
                    LocPerguntaExclGer = 0
                    ' RecordCount feeds the "n of total" progress text. glbItemSelect is reused to
                    ' hold the start time shown with each update.
                    LocRegistros = sncFuncionario.RecordCount

                    glbItemSelect = Now
                    ' The parameter recordset is reopened for the loop. When that fails the
                    ' function returns without the cleanup at Saida_Relatorio.
                    glcSQLCalculo = "SELECT * FROM InstalacaoFolha, Empresa, Instalacao14salario, InstalacaoGeral"
                    If Not supCreateRecordset(glcSQLCalculo,
                                              0,
                                              glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC,
                                              TipoRecordset.dbOpenDynaset,
                                              glbPlataforma,
                                              snpInstalacaoGeral) Then
                        locInErro = 0
                        Exit Function
                    End If

                    Do While Not sncFuncionario.EOF
                        'Sai da rotina e deleta o arquivo temporário
                        If glbRelatorioCancelado Then
                            ' A cancelled report jumps straight to the cleanup, so the employees
                            ' not yet processed keep their installments.
                            GoTo Saida_Relatorio
                        End If
                        LocMatricula = LocMatricula + 1
                        Call InstanciaProgressoAtualiza("", "Processados", LocMatricula, " de " & LocRegistros & " Início: " & Format6(glbItemSelect, "hh:nn:ss") & " Término: " & Format6(Now, "hh:nn:ss"), 0)
                        ' DoEvents6 lets the progress window and the cancel flag update between
                        ' employees.
                        DoEvents6()

                        locSql = "SELECT * from Periodo14sParcelas "
                        locSql = locSql & " where (CdMatricula = " & sncFuncionario("cdMatricula").Value
                        locSql = locSql & " and SqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                        locSql = locSql & " and  DtParcela = #" & Format6("01/" & mskDtParcela.FormattedText, "mm/dd/yyyy") & "#"

                        ' When LocInColetivo is below 1, only installments with that InColetivo
                        ' value are found.
                        If LocInColetivo < 1 Then
                            locSql = locSql & " and  InColetivo = " & LocInColetivo
                        End If

                        If Not supCreateRecordset(locSql,
                                                  0,
                                                  glbDataBaseEmpresa,
                                                  glbDatabaseEmpresaODBC,
                                                  TipoRecordset.dbOpenDynaset,
                                                  glbPlataforma,
                                                  rsParcela) Then
                            ExclusaoLotacao = False
                            Exit Function
                        End If

                        ' Only employees that actually have an installment on this date are
                        ' printed, deleted and recalculated.
                        If Not rsParcela.EOF Then
                            ' When the lotação changes, ProcuraOrgaoPai fills glbNiveis and the
                            ' levels are printed from the highest index down, with glbSQL growing
                            ' by one space per level as indentation. The deepest level's code is
                            ' cut before its first space, or before its first hyphen when there is
                            ' no space, so "0102 Vendas" and "0102-Vendas" both give "0102".
                            If LocAuxLotacao <> sncFuncionario("cdLotacao").Value Then
                                Call ProcuraOrgaoPai(sncFuncionario("cdlocal").Value, dadosSelecaoFuncionario.cdOrganograma)
                                If UBound6(glbNiveis, 1) > 0 Then
                                    NiveisTotais = UBound6(glbNiveis, 1)
                                    glbSQL = Space(1)
                                    Dim LocLinha As String = ""
                                    Call supImprimeLinha(LocLinha, "")
                                    Do While NiveisTotais
                                        LocLinha = glbSQL & glbNiveis(NiveisTotais).dsNivel
                                        Call supImprimeLinha(LocLinha, "")

                                        If UBound6(glbNiveis, 1) = NiveisTotais Then
                                            If InStr(1, glbNiveis(NiveisTotais).dsNivel, " ") = 0 Then
                                                LocAuxLotacao = Mid(glbNiveis(NiveisTotais).dsNivel,
                                                                    1,
                                                                    InStr(1, glbNiveis(NiveisTotais).dsNivel, "-") - 1)
                                            Else
                                                LocAuxLotacao = Mid(glbNiveis(NiveisTotais).dsNivel,
                                                                    1,
                                                                    InStr(1, glbNiveis(NiveisTotais).dsNivel, " ") - 1)
                                            End If
                                        End If
                                        NiveisTotais = NiveisTotais - 1
                                        glbSQL = glbSQL & Space(1)
                                    Loop
                                End If
                                ' The code is then replaced by cdLotacao, which this check
                                ' compares, so the header prints once per lotação.
                                LocAuxLotacao = sncFuncionario("cdLotacao").Value
                            End If

                            ' "@@@@@@-@" splits off the last digit: 1234567 prints as "123456-7",
                            ' followed by "/" and the contract.
                            glbColunas(1).dsTexto = Format6(sncFuncionario("cdMatricula").Value, "@@@@@@-@") & "/" &
                                                    sncFuncionario("Sqcontrato").Value
                            glbColunas(3).dsTexto = sncFuncionario("nmFuncionario").Value
                            glbColunas(5).dsTexto = sncFuncionario("dsCargo").Value
                            glbColunas(7).dsTexto = sncFuncionario("DtNascimento").Value

                            ' Each employee's delete is committed on its own, so a later failure
                            ' does not undo earlier deletions.
                            supBeginTrans()

                            locSql = "DELETE from Periodo14sParcelas "
                            locSql = locSql & " where (CdMatricula = " & sncFuncionario("cdMatricula").Value
                            locSql = locSql & " and SqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                            locSql = locSql & " and NrAnoPeriodo = " & mskDtPeriodo.Text
                            locSql = locSql & " and  DtParcela = #" & Format6("01/" & mskDtParcela.FormattedText, "mm/dd/yyyy") & "#"

                            If LocInColetivo < 1 Then
                                locSql = locSql & " and  InColetivo = " & LocInColetivo
                            End If

                            If Not supCreateRecordset(locSql,
                                                      0,
                                                      glbDataBaseEmpresa,
                                                      glbDatabaseEmpresaODBC,
                                                      TipoRecordset.dbOpenSnapshot,
                                                      glbPlataforma) Then
                                ExclusaoLotacao = False
                                Exit Function
                            End If
                            supCommitTrans()

                            glbColunas(13).dsTexto = "Parcela Excluida"
                            Call supMontaImprimeLinhaDetalhe()
                            rsParcela.Close()
                            ' The recalculation and the ficha cleanup run after the commit,
                            ' outside the deletion's transaction, using the current employee row.
                            glcDataCalculo = glbDtRef


                            Call instancia14s.AtualizaPeriodo14s(sncFuncionario("cdMatricula").Value,
                                                                 sncFuncionario("Sqcontrato").Value,
                                                                 glcDtSaldoSalario,
                                                                 glcDataCalculo,
                                                                 sncFuncionario("dtAdmissao").Value,
                                                                 sncFuncionario("DtNascimento").Value,
                                                                 sncFuncionario("cdFilial").Value,
                                                                 sncFuncionario("cdEscalaTrabalho").Value,
                                                                 sncFuncionario("In14sal").Value,
                                                                 0)

                            Call DeletaCalculoMatricula(sncFuncionario("cdPessoa").Value,
                                                        sncFuncionario("cdMatricula").Value,
                                                        sncFuncionario("Sqcontrato").Value,
                                                        "01/" & mskDtParcela.FormattedText,
                                                        LocTp14sFicha,
                                                        1, False, False, False, 0, True, 0)
                        End If
                        sncFuncionario.MoveNext()
                    Loop
                End If
' Reached at the end of the loop and when the report is cancelled. It drops the work table and
' closes the parameter set, progress window, lotação set, report and employee set.
Saida_Relatorio:
                If MyWorkNumber <> "Funcionario" Then
                    Call subTabWorkFuncionarioDelecao(MyWorkNumber)
                End If

                snpInstalacaoGeral.Close()
                Call InstanciaProgressoDestroi()
                rs.Close()
                supFinalizaRelatorio(Nothing)
                sncFuncionario.Close()

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        End If
    End Function

    ''' <summary>
    ''' Refuses to open when InstalacaoGeral.in14Sal is "0", sending Ctrl+F4 to close the window.
    ''' Otherwise it defaults the birth month and period to the reference date and opens
    ''' snpInstalacao14s, which GravaParcela and MostraInstalacaoTp14s read for the rest of the
    ''' form's life.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo Trata_Erro

        ' The helper is bound to the name, matricula and contract fields. Its AposSelecaoCompleta
        ' event sets the parcel date and the key.
        SelecaoFuncionario = New clsSelecionarFuncionario(Me, Me.txtNmFuncionario, Me.txtCdMatricula, Me.mskSqContrato, "", True)
        If BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "in14Sal") = "0" Then
            Call supSMsgBox("Falta instalação 14º Salário.", vbExclamation)
            modRotinas.SendKeys("^{F4}", False)
            Exit Sub
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call ajustaPropriedadesPadrao(Me)

        Call supLimpaForm(Me)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Defaulting dtAte to glbDtRef lets a batch run that keeps this date use the Funcionario
        ' table directly.
        dadosSelecaoFuncionario.dtAte = glbDtRef
        Call Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)

        ' The birth month and period start from the payroll reference date, e.g. 15/03/2024 gives
        ' 3 and 2024.
        msknrMesAniversario.Text = Month(glbDtRef)
        mskDtPeriodo.Text = Year(glbDtRef)

        glbSQL = "Select * from Instalacao14salario"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpInstalacao14s) Then
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

        Exit Sub
    End Sub

    ''' <summary>
    ''' Errors are ignored, so a recordset that is already closed or was never opened does not stop
    ''' the remaining closes or SelecaoFuncionario.Finalize.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next
        sncFuncionario.Close()
        snpParcelas.Close()
        snpInstalacao14s.Close()
        snpInstalacaoGeral.Close()

        SelecaoFuncionario.Finalize()


    End Sub

    ''' <summary>
    ''' Inserts a new installment or, in individual mode, updates the existing one. It stores the
    ''' avos from locNrAvosGanhos, S/N flags from the checkboxes, the average type and period limit
    ''' from snpInstalacao14s, and zero for every value column. In batch mode an existing row is
    ''' left alone and only the commit runs. When lost months are paid, the acquisition row's
    ''' abonados is updated in the same transaction, and a failed statement rolls back.
    ''' </summary>
    Private Sub GravaParcela()
        Call LeituraParcela()
        ' LocInParcela is "N" for a new row. An existing row keeps its stored type in the update.
        If snpParcelas.EOF Then
            LocInParcela = "N"
        Else
            LocInParcela = snpParcelas("inParcela").Value
        End If
        ' Batch runs check authorization once before their loop, so only the individual path
        ' checks here.
        If optIndividual.Value Then
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        supBeginTrans()

        If snpParcelas.EOF Then
            locSql = "INSERT INTO Periodo14sParcelas ("
            locSql = locSql & "CdMatricula, "
            locSql = locSql & "sqContrato, "
            locSql = locSql & "NrAnoPeriodo, "
            locSql = locSql & "dtParcela, "
            locSql = locSql & "nrAvosParcela, "
            locSql = locSql & "InPagaMediaParcela, "
            locSql = locSql & "CdTipoMedia, "
            locSql = locSql & "inLimitaPeriodo, "
            locSql = locSql & "dtPagamento, "
            locSql = locSql & "InParcela, "
            locSql = locSql & "InPagaAvosPerdidos, "
            locSql = locSql & "vlBase14s, "
            locSql = locSql & "vlBaseMedia14s, "
            locSql = locSql & "vlCalculado, "
            locSql = locSql & "vlMediaCalculado, "
            locSql = locSql & "InColetivo) "

            locSql = locSql & "VALUES ("
            locSql = locSql & LoccdMatricula
            locSql = locSql & ", " & locSqcontrato
            locSql = locSql & ", " & mskDtPeriodo.Text
            ' The parcel text is normalised to dd/mm/yyyy and then reordered as mm/dd/yyyy inside
            ' # delimiters: "03/2024" becomes #03/01/2024#.
            locSql = locSql & ", #" & Format6(Format6("01/" & mskDtParcela.FormattedText, "dd/mm/yyyy"), "mm/dd/yyyy") & "#"
            ' locNrAvosGanhos comes from the AtualizaAvos14s call in PreparaParcela. The same
            ' number is kept in locNrAvosParc for the batch report.
            locNrAvosParc = locNrAvosGanhos
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(locNrAvosGanhos)
            ' Yes/no settings are stored as the quoted letters S and N.
            If chkinPagaMedia14s.Value = VBRUN.CheckBoxConstants.vbChecked Then
                locSql = locSql & ", """ & supDuplicaAspas("S") & """"
            Else
                locSql = locSql & ", """ & supDuplicaAspas("N") & """"
            End If
            ' This relies on snpInstalacao14s from Form_Load still being on its row.
            locSql = locSql & ", " & snpInstalacao14s("CdTipoMedia").Value
            locSql = locSql & ", " & snpInstalacao14s("inLimitaPeriodo").Value
            locSql = locSql & ", #" & Format6(mskDtPagamento.FormattedText, "mm/dd/yyyy") & "#"
            locSql = locSql & ", """ & supDuplicaAspas(LocInParcela) & """"
            If chkPagarMesesPerdidos.Value = VBRUN.CheckBoxConstants.vbChecked Then
                locSql = locSql & ", """ & supDuplicaAspas("S") & """"
            Else
                locSql = locSql & ", """ & supDuplicaAspas("N") & """"
            End If
            ' The base, average base, calculated and average calculated values all start at zero.
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(0)
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(0)
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(0)
            locSql = locSql & ", " & supConverteNumeroFormatoAmericano(0)
            locSql = locSql & ", " & LocInColetivo
            locSql = locSql & ")"

        Else
            ' The update rewrites every column, including the key columns, with the same values it
            ' filters on.
            If optIndividual.Value = True Then
                locSql = "UPDATE Periodo14sParcelas SET "
                locSql = locSql & "CdMatricula = " & LoccdMatricula

                locSql = locSql & ", sqContrato = " & locSqcontrato

                locSql = locSql & ", NrAnoPeriodo = " & mskDtPeriodo.Text

                locSql = locSql & ", dtParcela = #" & Format6(Format6(
                                                                     "01/" & mskDtParcela.FormattedText,
                                                                     "dd/mm/yyyy"),
                                                                "mm/dd/yyyy") & "#"

                locSql = locSql & ", nrAvosParcela = " & supConverteNumeroFormatoAmericano(locNrAvosGanhos)
                locNrAvosParc = locNrAvosGanhos
                If chkinPagaMedia14s.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    locSql = locSql & ", InPagaMediaParcela=""" & supDuplicaAspas("S") & """"
                Else
                    locSql = locSql & ", InPagaMediaParcela=""" & supDuplicaAspas("N") & """"
                End If
                locSql = locSql & ", CdTipoMedia = " & snpInstalacao14s("CdTipoMedia").Value
                locSql = locSql & ", inLimitaPeriodo = " & snpInstalacao14s("inLimitaPeriodo").Value
                locSql = locSql & ", InParcela = """ & supDuplicaAspas(LocInParcela) & """"
                If chkPagarMesesPerdidos.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    locSql = locSql & ", InPagaAvosPerdidos = """ & supDuplicaAspas("S") & """"
                Else
                    locSql = locSql & ", InPagaAvosPerdidos = """ & supDuplicaAspas("N") & """"
                End If
                locSql = locSql & ", vlBase14s = " & supConverteNumeroFormatoAmericano(0)
                locSql = locSql & ", vlBaseMedia14s = " & supConverteNumeroFormatoAmericano(0)
                locSql = locSql & ", vlCalculado = " & supConverteNumeroFormatoAmericano(0)
                locSql = locSql & ", vlMediaCalculado = " & supConverteNumeroFormatoAmericano(0)
                locSql = locSql & ", InColetivo = " & LocInColetivo
                locSql = locSql & " where (CdMatricula = " & LoccdMatricula
                locSql = locSql & " and SqContrato = " & locSqcontrato & ")"
                locSql = locSql & " and NrAnoPeriodo = " & mskDtPeriodo.Text
                locSql = locSql & " and DtParcela = #" & Format6("01/" & mskDtParcela.FormattedText, "mm/dd/yyyy") & "#"
            Else
                ' In batch mode an existing installment is kept as it is. The jump still reaches
                ' the commit that closes the transaction opened above.
                GoTo Finaliza_Gravacao
            End If
        End If

        If Not supCreateRecordset(locSql,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.dbOpenSnapshot,
                                  glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        ' locNrAvosAbonados also comes from AtualizaAvos14s. It equals the lost avos when the box
        ' was ticked there.
        If chkPagarMesesPerdidos.Value = VBRUN.CheckBoxConstants.vbChecked And locNrAvosAbonados > 0 Then
            locSql = "update Periodo14sAquisicao"
            locSql = locSql & " set NrAvosAbonados = " & locNrAvosAbonados
            locSql = locSql & " where (CdMatricula = " & LoccdMatricula
            locSql = locSql & " and SqContrato = " & locSqcontrato & ")"
            locSql = locSql & " and NrAnoPeriodo = " & mskDtPeriodo.Text
            If Not supCreateRecordset(locSql,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.dbOpenSnapshot,
                                      glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
        End If
' Both the normal path and the batch skip end here with a commit.
Finaliza_Gravacao:
        supCommitTrans()

    End Sub

    ''' <summary>
    ''' Opens snpParcelas on matricula, contract, period year and the first day of the parcel month.
    ''' Callers test snpParcelas.EOF right after.
    ''' </summary>
    Private Sub LeituraParcela()
        locSql = "SELECT * from Periodo14sParcelas "
        locSql = locSql & " where (CdMatricula = " & LoccdMatricula
        locSql = locSql & " and SqContrato = " & locSqcontrato & ")"
        locSql = locSql & " and NrAnoPeriodo = " & mskDtPeriodo.Text
        locSql = locSql & " and DtParcela = #" & Format6("01/" & mskDtParcela.FormattedText, "mm/dd/yyyy") & "#"
        If Not supCreateRecordset(locSql,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.dbOpenDynaset,
                                  glbPlataforma,
                                  snpParcelas) Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Ticks the average checkbox when the installation says "S" and leaves it as it is otherwise.
    ''' </summary>
    Private Sub MostraInstalacaoTp14s()
        If snpInstalacao14s("InPagaMedia14s").Value = "S" Then
            chkinPagaMedia14s.Value = VBRUN.CheckBoxConstants.vbChecked
        End If
    End Sub

    ''' <summary>
    ''' When an installment exists, copies its S/N flags into the checkboxes, shows vlCalculado with
    ''' two decimals, records inParcela for DadosParcela and copies a stored payment date.
    ''' snpParcelas is closed on both paths.
    ''' </summary>
    Private Sub MostraParcela()

        Call LeituraParcela()

        If snpParcelas.EOF Then
            snpParcelas.Close()
            Exit Sub
        End If

        If snpParcelas("InPagaAvosPerdidos").Value = "S" Then
            chkPagarMesesPerdidos.Value = VBRUN.CheckBoxConstants.vbChecked
        Else
            chkPagarMesesPerdidos.Value = VBRUN.CheckBoxConstants.vbUnchecked
        End If
        If snpParcelas("InPagaMediaParcela").Value = "S" Then
            chkinPagaMedia14s.Value = VBRUN.CheckBoxConstants.vbChecked
        Else
            chkinPagaMedia14s.Value = VBRUN.CheckBoxConstants.vbUnchecked
        End If
        lblvlCalculado.Caption = Format6(snpParcelas("vlCalculado").Value, "0.00")

        LocInParcela = snpParcelas("inParcela").Value

        If Not IsNullOrEmpty(snpParcelas("DtPagamento").Value) Then
            mskDtPagamento.Text = snpParcelas("DtPagamento").Value
        End If

        snpParcelas.Close()

    End Sub

    Private Sub mskDtPagamento_Leave() Handles mskDtPagamento.Leave

        On Error GoTo Trata_Erro

        ' An empty payment date is accepted here. The mandatory and date checks run only when
        ' there is text.
        If mskDtPagamento.Text = "" Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskDtPagamento) Then
            Exit Sub
        End If

        If Not IsDate6(mskDtPagamento.FormattedText) Then
            Call supSMsgBox("Data inválida.", vbExclamation)
            Call supVoltaCampo(mskDtPagamento)
            Exit Sub
        End If

        ' The payment date may not be earlier than the payroll reference date, e.g. 10/03/2024
        ' against 15/03/2024 is refused.
        If CDate6(mskDtPagamento.FormattedText) < CDate6(glbDtRef) Then
            Call supSMsgBox("Data não deve ser menor que a Data da Folha.", vbExclamation)
            Call supVoltaCampo(mskDtPagamento)
            Exit Sub
        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Leaving the parcel date loads the installment. Both buttons are disabled first and
    ''' re-enabled only when validation passes and locInErro is not -1 after PreparaParcela(-1),
    ''' MostraParcela and DadosParcela. The field is then locked until Limpa.
    ''' </summary>
    Private Sub mskDtParcela_Leave() Handles mskDtParcela.Leave

        On Error GoTo Trata_Erro

        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Grava") = False

        If Not supValidaCampo(mskDtParcela) Then
            Exit Sub
        End If

        If mskDtParcela.Text = "" Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(mskDtParcela)
            Exit Sub
        End If

        ' The yyyymm form of the first of the month is compared as a number: "022024" gives
        ' 202402. Values below 175302 are refused.
        If Format6("01/" & Format6(mskDtParcela.Text, "00/0000"), "yyyymm") < 175302 Then
            Call supSMsgBox("Mês/Ano não pode ser menor que 01/1753 (" &
                            Format6(mskDtParcela.Text, "00/0000") & ").", vbExclamation)
            Call supVoltaCampo(mskDtParcela)
            Exit Sub
        End If

        ' Everything after the slash is the year, which must be at least 1753.
        If Mid(Format6(mskDtParcela.Text, "00/0000"), 4) < 1753 Then
            Call supSMsgBox("Mês/Ano não pode ser menor que 01/1753 (" &
                            Format6(mskDtParcela.Text, "00/0000") & ").", vbExclamation)
            Call supVoltaCampo(mskDtParcela)
            Exit Sub
        End If

        If Not IsDate6("01/" & mskDtParcela.FormattedText) Then
            Call supSMsgBox("Data Inválida.", vbExclamation)
            Call supVoltaCampo(mskDtParcela)
            Exit Sub
        End If

        ' When VerificaDataMovimentoFolha returns True for the month and
        ' VerificaCalculoFechado(-1, 9) is non-zero, focus returns to the field and nothing is
        ' loaded.
        If VerificaDataMovimentoFolha("01/" & mskDtParcela.FormattedText, "01/" & mskDtParcela.FormattedText) _
        AndAlso VerificaCalculoFechado(-1, 9) <> 0 Then
            Call supVoltaCampo(mskDtParcela)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Cleared so that a blocking result from an earlier parcel does not carry over.
        locInErro = 0

        If optIndividual.Value = True Then
            Call PreparaParcela(-1)
            Call MostraParcela()
            Call DadosParcela()
        End If
        If Not locInErro = -1 Then
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        End If

        mskDtParcela.Enabled = False

        If optIndividual.Value Then
            ' MostrarSituacao gets the first and last day of the parcel month: "01/03/2024" plus
            ' one month is 01/04/2024, and minus one day is 31/03/2024.
            SelecaoFuncionario.MostrarSituacao("01/" & mskDtParcela.FormattedText, CStr(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtParcela.FormattedText))), 242, 68)
        End If
        If Not IsDate6(mskDtPagamento.FormattedText) Then
            mskDtPagamento.Text = "01/" & mskDtParcela.FormattedText
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' The period must be the reference year or the one before. Once accepted, the field is locked
    ''' so every later query uses the same year.
    ''' </summary>
    Private Sub mskDtPeriodo_Leave() Handles mskDtPeriodo.Leave

        On Error GoTo Trata_Erro

        If Not supValidaCampo(mskDtPeriodo) Then
            Exit Sub
        End If

        If Not (Val(mskDtPeriodo.Text) = Year(glbDtRef) Or
                Val(mskDtPeriodo.Text) = Year(glbDtRef) - 1) Then
            Call supSMsgBox("Período deve ser igual ao Ano Atual ou Anterior.", vbExclamation)
            Call supVoltaCampo(mskDtPeriodo)
            Exit Sub
        End If

        mskDtPeriodo.Enabled = False

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Resolves the employee from the current batch row, or, in individual mode, reloads
    ''' sncFuncionario for glbCdMatricula/glbSqContrato and checks the birth month. It loads the
    ''' installation parameters, refreshes the calculated installment and decides whether a new
    ''' installment may be created. Results come back in locInErro (-1 blocks writing) and, for a
    ''' new installment, in locNrAvosGanhos and locNrAvosAbonados from AtualizaAvos14s.
    ''' </summary>
    Private Sub PreparaParcela(ByVal PMostraParcela As Short)
        Dim rs As DAORecordset
        Dim LocDataCalculo As String

        ' Every lookup below uses the first day of the parcel month.
        LocDataCalculo = "01/" & mskDtParcela.FormattedText
        locInErro = 0

        If optLotacao.Value = True Then
            ' In batch mode the caller's loop already has sncFuncionario on the employee.
            LoccdMatricula = sncFuncionario("cdMatricula").Value
            locSqcontrato = sncFuncionario("Sqcontrato").Value
        Else
            locSql = "Select Funcionario.*, dtNascimento From Funcionario,Pessoa"
            locSql = locSql & " Where (cdMatricula = " & glbCdMatricula
            locSql = locSql & " and sqContrato =" & glbSqContrato & ")"
            locSql = locSql & " and Pessoa.cdPessoa = Funcionario.cdPessoa"

            If Not supCreateRecordset(locSql,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.dbOpenDynaset,
                                      glbPlataforma,
                                      sncFuncionario) Then
                GoTo Sair_Funcao
            End If

            If Not sncFuncionario.EOF Then
                LoccdMatricula = sncFuncionario("cdMatricula").Value
                locSqcontrato = sncFuncionario("Sqcontrato").Value
                ' Entered month 3 with a birth date in April shows "(4)", closes the employee set
                ' and sets locInErro to -1.
                If Month(sncFuncionario("DtNascimento").Value) <> Val(msknrMesAniversario.Text) Then
                    Call supSMsgBox("Data de Aniversário do Funcionário não é no mês informado (" &
                                    Month(sncFuncionario("DtNascimento").Value) & ").", vbExclamation)
                    sncFuncionario.Close()
                    locInErro = -1
                    Exit Sub
                End If
            Else
                ' An unknown key closes the set and returns with locInErro still 0. GravaParcela
                ' then works with whatever key the fields already held.
                sncFuncionario.Close()
                Exit Sub
            End If
        End If

        ' Busca dados dos parâmetros
        glcSQLCalculo = "SELECT * FROM InstalacaoFolha, Empresa, Instalacao14salario, InstalacaoGeral"
        If supCreateRecordset(glcSQLCalculo,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenDynaset,
                              glbPlataforma,
                              snpInstalacaoGeral) = True Then

            glcDataCalculo = glbDtRef

            If optLotacao.Value = True Then
                'Prepara cabeçalho do Relatório
                glbColunas(1).dsTexto = LoccdMatricula & "/" & locSqcontrato
            End If
            ' The calculated installment is refreshed for the first day of the parcel month before
            ' the existing-installment lookups below.
            Call modDecimo14.AtualizaParcela14sCalculada(LoccdMatricula, locSqcontrato, mskDtPeriodo.Text, LocDataCalculo)
            locvlCalculado = 0

            locSql = "SELECT * From Periodo14sParcelas "
            locSql = locSql & " Where (CdMatricula = " & LoccdMatricula
            locSql = locSql & " and SqContrato = " & locSqcontrato & ")"
            locSql = locSql & " and NrAnoPeriodo = " & mskDtPeriodo.Text
            locSql = locSql & " and dtParcela = #" & Format6(LocDataCalculo, "mm/dd/yyyy") & "#"
            locSql = locSql & " order by dtParcela Desc"
            If Not supCreateRecordset(locSql,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.dbOpenDynaset,
                                      glbPlataforma,
                                      rs) Then
                snpWork.Close()
                Exit Sub
            End If

            ' There are three outcomes. With no installment in the whole period year, the avos are
            ' recalculated. An installment elsewhere in the year, or one on this exact date, is
            ' reported as already programmed.
            If rs.EOF Then

                'Busca Parcela Anterior
                locSql = "SELECT * From Periodo14sParcelas "
                locSql = locSql & " Where (CdMatricula = " & LoccdMatricula
                locSql = locSql & " and SqContrato = " & locSqcontrato & ")"
                locSql = locSql & " and NrAnoPeriodo = " & mskDtPeriodo.Text
                ' No recordset argument is passed, and the result is read from glbSnapShot right
                ' after.
                If Not supCreateRecordset(locSql,
                                          0,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset,
                                          glbPlataforma) Then
                    snpWork.Close()
                    Exit Sub
                End If

                If glbSnapShot.EOF Then
                    glbSnapShot.Close()

                    glcDataCalculo = glbDtRef
                    ' The checkbox comparison becomes -1 when ticked, which makes AtualizaAvos14s
                    ' pay the lost avos.
                    Call AtualizaAvos14s(sncFuncionario("cdMatricula").Value,
                                         sncFuncionario("Sqcontrato").Value,
                                         Val(mskDtPeriodo.Text),
                                         chkPagarMesesPerdidos.Value = VBRUN.CheckBoxConstants.vbChecked,
                                         locNrAvosGanhos,
                                         locNrAvosAbonados,
                                         locInErro)

                    ' A missing acquisition row (locInErro -1) ends preparation without an
                    ' installment.
                    If locInErro Then GoTo Sair_Funcao

                    ' Verifica se Houve pagamento antes de Gerar a Parcela
                    If IsDate6(Glbdt14sAnt) And Glbvl14sCalculado > 0 Then
                        locDtParcelaAnt = Glbdt14sAnt
                    End If
                    ' Valores parcela paga anterior proporcional por adimissão em outra filial ou parcela 2/1
                    locVlAnterior = Glbvl14sCalculado
                    ' The previous payment values are kept for the installment calculation.
                    locVlMediaAnterior = Glbvl14sMediaCalculado

                    ' verifica se existe ficha financeira
                    If BuscaValorFicha("B", "VM", LoccdMatricula, locSqcontrato, "01" & "/" & Format6("01/" & mskDtParcela.FormattedText, "mm/yyyy"), 9, 1, 2100, " ") > 0 Then
                        ' This branch runs when BuscaValorFicha finds a type 9 calculation for the
                        ' parcel month. Individual mode asks per employee, and No sets locInErro.
                        ' Batch mode asks once per run through LocPerguntaExcl and
                        ' LocPerguntaExclGer, and when the answer is No a critique line goes to
                        ' Crit14.rel instead of deleting.
                        If optIndividual.Value Then
                            'Verifica se usuário realmente quer excluir o cálculo
                            If supFMsgBox("Funcionário COM Ficha Financeira Mensal Confirma Exclusão ? ", vbQuestion + vbYesNo, 0) = vbYes Then
                                Call DeletaCalculoMatricula(sncFuncionario("cdPessoa").Value,
                                                            sncFuncionario("cdMatricula").Value,
                                                            sncFuncionario("Sqcontrato").Value,
                                                            "01/" & mskDtParcela.FormattedText,
                                                            9,
                                                            1, False, False, False, 0, True, 0)
                            Else
                                locInErro = -1
                                rs.Close()
                                Exit Sub
                            End If
                            sncFuncionario.Close()
                        Else
                            ' Only the first employee of the run sees the question. Its answer
                            ' stays in LocPerguntaExclGer.
                            If LocPerguntaExcl Then
                                If supFMsgBox("Funcionário COM Ficha Financeira Mensal Confirma Exclusão Geral ? ", vbQuestion + vbYesNo, 0) = vbYes Then
                                    LocPerguntaExclGer = -1
                                End If
                                LocPerguntaExcl = 0
                            End If

                            If LocPerguntaExclGer Then
                                Call DeletaCalculoMatricula(sncFuncionario("cdPessoa").Value,
                                                            sncFuncionario("cdMatricula").Value,
                                                            sncFuncionario("Sqcontrato").Value,
                                                            "01/" & mskDtParcela.FormattedText,
                                                            9,
                                                            1, False, False, False, 0, True, 0)
                            Else
                                Call FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).
                                                                                                    dsTexto &
                                                    " Funcionário já Possui Folha Mensal")

                                locInErro = -1
                                rs.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                Else
                    ' An installment in another month of the same year counts as already
                    ' programmed.
                    If optIndividual.Value = True Then
                        Call supSMsgBox("Parcela já Programada para o ano.", vbExclamation)
                        ' The individual warning blocks only when the parcel month is before the
                        ' payroll month. "yyyy/mm" strings compare in date order: "2024/02" is
                        ' less than "2024/03".
                        If Format6(LocDataCalculo, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then
                            locInErro = -1
                        End If
                    Else
                        ' In batch mode the case is always blocked and reported in the critique
                        ' file.
                        Call FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).
                                                                                            dsTexto &
                                            " Parcela já Programada para o ano")

                        locInErro = -1
                    End If
                End If
            Else
                ' An installment already on this exact date is handled in the same way as one
                ' elsewhere in the year.
                If optIndividual.Value = True Then
                    Call supSMsgBox("Parcela já Programada.", vbExclamation)
                    If Format6(LocDataCalculo, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then
                        locInErro = -1
                    End If
                Else
                    Call FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).
                                                                                        dsTexto &
                                        " Parcela já Programada")

                    locInErro = -1
                End If
            End If
            rs.Close()
        End If
Sair_Funcao:
    End Sub

    ''' <summary>
    ''' Programs installments for every active employee born in the entered month within the chosen
    ''' organogram. For each one it calls PreparaParcela and GravaParcela and prints a report line
    ''' grouped by lotação. Blocking cases go to Crit14.rel, which is printed as a separate critique
    ''' report afterwards when it is not empty. The work-table rule and the lotação header logic
    ''' match ExclusaoLotacao.
    ''' </summary>
    Private Sub ProgramacaoLotacao()

        Dim LocCodOrgao As Short
        Dim LocMatricula As Integer
        Dim NiveisTotais As Short
        Dim LocMascaraOrganograma As String = ""
        Dim LocAuxLotacao As String = ""
        Dim LocRegistros As Integer

        Call InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)


        Dim MyWorkNumber As Object = "Funcionario"
        ' The work table is built only when dtAte is outside the reference month or a
        ' cedência/função filter is set. It is dropped at Sair.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) _
        Or dadosSelecaoFuncionario.inCedencia _
        Or dadosSelecaoFuncionario.inFuncao Then
            MyWorkNumber = "Work" & Format6(Timer6(), "000000")
            Call subTabWorkFuncionarioCriacao(MyWorkNumber, dadosSelecaoFuncionario, False, False, False)
        End If

        ' busca as lotações do Organograma Escolhido
        locSql = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.cdVinculoEmpregaticio, Pessoa.NmFuncionario, Cargo.DsCargo, Funcionario.dtRescisao,dtAposentadoria,"
        locSql = locSql & " Funcionario.DtAdmissao, Pessoa.DtNascimento, Funcionario.SqContrato, Funcionario.In14sal, Lotacao.CdLotacao,"
        locSql = locSql & " Funcionario.cdLocal,Funcionario.CdPessoa,Funcionario.cdEscalaTrabalho, Funcionario.cdFilial, dtAltFer13s "
        locSql = locSql & " from Funcionario, Pessoa, Cargo, Lotacao "
        locSql = locSql & " where Funcionario.CdPessoa = Pessoa.CdPessoa "
        locSql = locSql & " and Funcionario.dtRescisao is null"
        locSql = locSql & " and Cargo.CdCargo = Funcionario.CdCargo "
        locSql = locSql & " and Lotacao.CdLocal = Funcionario.CdLocal "
        ' Only employees with no rescission date at all are selected.
        locSql = locSql & " and month(Pessoa.DtNascimento) = " & msknrMesAniversario.FormattedText

        locSql = locSql & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        locSql = locSql & funSQLSelecao(MyWorkNumber, dadosSelecaoFuncionario)
        locSql = locSql & " ORDER BY Lotacao.cdLotacao, Funcionario.cdMatricula, Funcionario.SqContrato "

        If MyWorkNumber <> "Funcionario" Then
            locSql = subTabWorkFuncionarioSubstituicao(MyWorkNumber, locSql)
        End If

        If Not supCreateRecordset(locSql,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.dbOpenDynaset,
                                  glbPlataforma,
                                  sncFuncionario) Then
            Exit Sub
        End If

        If sncFuncionario.EOF Then
            Call supSMsgBox("Nenhum registro foi Selecionado.", vbExclamation)
        Else
            If Not supInicializaRelatorio(230,
                                          "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy@>"),
                                          Nothing) Then
                GoTo Sair
            End If
            Dim Descricoes(0) As String

            ' Crit14.rel in the company directory collects the critique lines PreparaParcela
            ' writes during the run. Opening it for output empties any earlier content.
            LocFreeFile = FreeFile6(0)

            FileOpen6(LocFreeFile, RetornaDiretorioEmpresa() & "\Crit14.rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            LocMascaraOrganograma = BuscaMascaraOrganograma(dadosSelecaoFuncionario.cdOrganograma)
            Dim LocMascara As String = supTiraMascara(LocMascaraOrganograma, LocCodOrgao)
            ' This resets the one-time ficha question for this run.
            LocPerguntaExcl = -1
            LocPerguntaExclGer = 0
            LocRegistros = sncFuncionario.RecordCount

            glbItemSelect = Now

            ' Authorization is checked once for the whole batch. GravaParcela skips its own check
            ' in this mode.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                GoTo Sair
            End If

            Do While Not sncFuncionario.EOF

                'Sai da rotina e deleta o arquivo temporário
                If glbRelatorioCancelado Then
                    GoTo Saida_Relatorio
                End If

                LocMatricula = LocMatricula + 1
                Call InstanciaProgressoAtualiza("", "Processados", LocMatricula, " de " & LocRegistros & " Início: " & Format6(glbItemSelect, "hh:nn:ss") & " Término: " & Format6(Now, "hh:nn:ss"), 0)
                DoEvents6()

                ' A new lotação prints its organogram path once: ProcuraOrgaoPai fills glbNiveis,
                ' the levels print with growing indentation, and cdLotacao becomes the value
                ' compared for the following rows.
                If LocAuxLotacao <> sncFuncionario("cdLotacao").Value Then
                    Call ProcuraOrgaoPai(sncFuncionario("cdlocal").Value, dadosSelecaoFuncionario.cdOrganograma)
                    If UBound6(glbNiveis, 1) > 0 Then
                        NiveisTotais = UBound6(glbNiveis, 1)
                        glbSQL = Space(1)
                        Dim LocLinha As String = ""
                        Call supImprimeLinha(LocLinha, "")
                        Do While NiveisTotais
                            LocLinha = glbSQL & glbNiveis(NiveisTotais).dsNivel
                            Call supImprimeLinha(LocLinha, "")

                            If UBound6(glbNiveis, 1) = NiveisTotais Then
                                If InStr(1, glbNiveis(NiveisTotais).dsNivel, " ") = 0 Then
                                    LocAuxLotacao = Mid(glbNiveis(NiveisTotais).dsNivel,
                                                        1,
                                                        InStr(1, glbNiveis(NiveisTotais).dsNivel, "-") - 1)
                                Else
                                    LocAuxLotacao = Mid(glbNiveis(NiveisTotais).dsNivel,
                                                        1,
                                                        InStr(1, glbNiveis(NiveisTotais).dsNivel, " ") - 1)
                                End If
                            End If
                            NiveisTotais = NiveisTotais - 1
                            glbSQL = glbSQL & Space(1)
                        Loop
                    End If

                    LocAuxLotacao = sncFuncionario("cdLotacao").Value
                End If


                ' The matricula prints with its last digit split off and the contract with "##":
                ' 1234567 and 2 give "123456-7/2".
                glbColunas(1).dsTexto = Format6(sncFuncionario("cdMatricula").Value, "@@@@@@-@") & "/" & Format6(sncFuncionario("Sqcontrato").Value, "##")
                glbColunas(3).dsTexto = sncFuncionario("nmFuncionario").Value
                glbColunas(5).dsTexto = sncFuncionario("dsCargo").Value
                glbColunas(7).dsTexto = sncFuncionario("DtNascimento").Value
                ' Any non-zero In14sal counts as entitled. Others get two explanatory lines and no
                ' installment.
                If sncFuncionario("In14sal").Value Then
                    Call PreparaParcela(0)
                    If locInErro = 0 Then
                        'Grava a 14s Parcela a Parcela. Valor gozado já corresponde ao valor da Rescisão
                        Call GravaParcela()
                    End If
                    ' Columns 9 and 11 are filled only when both preparation and writing left
                    ' locInErro at zero.
                    If locInErro = 0 Then
                        ' Column 9 shows the avos only when they exceed the reference month
                        ' number. With 10 avos in March it prints 10, and with 3 avos in March it
                        ' prints 0.
                        If locNrAvosGanhos - Month(glbDtRef) > 0 Then
                            glbColunas(9).dsTexto = Str6(locNrAvosGanhos)
                        Else
                            glbColunas(9).dsTexto = Str6(0)
                        End If

                        glbColunas(11).dsTexto = Str6(locNrAvosParc)
                    End If
                Else
                    glbColunas(13).dsTexto = "Funcionário sem direito a 14º Salário,"
                    Call supMontaImprimeLinhaDetalhe()
                    glbColunas(13).dsTexto = "Verifique a opção no Reg. de Contrato."
                    Call supMontaImprimeLinhaDetalhe()
                End If
                ' Every employee gets a detail line, including those that were blocked or not
                ' entitled.
                Call supMontaImprimeLinhaDetalhe()

                sncFuncionario.MoveNext()
            Loop
Saida_Relatorio:
            Call InstanciaProgressoDestroi()
            supFinalizaRelatorio(Nothing)

            ' The file operations run without error trapping, so a missing or locked critique file
            ' does not stop the final cleanup. On Error GoTo 0 then turns trapping off again.
            On Error Resume Next

            FileClose6(LocFreeFile)

            ' A non-empty file means at least one employee was blocked. It is reopened for input
            ' and copied line by line into report 179.
            If FileLen(RetornaDiretorioEmpresa() & "\Crit14.rel") > 0 Then
                Call supSMsgBox("Verifique Críticas.", vbExclamation)
                If supInicializaRelatorio(179,
                                             "<@" & BuscaDescricao("Empresa",
                                                                   glbCdEmpresa,
                                                                   "cdEmpresa",
                                                                   "naEmpresa", "") &
                                             "@><@" & "Relatório de Críticas " & "@><@" & Format6(glbDtRef, "mm/yyyy") &
                                             "@><@" & " " & "@>",
                                             Nothing) = False Then Exit Sub

                FileOpen6(LocFreeFile, RetornaDiretorioEmpresa() & "\Crit14.rel", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                While EOF6(LocFreeFile) = False
                    glbSQL = FileLineInput6(LocFreeFile)
                    Call supImprimeLinha(glbSQL, "")
                End While

                FileClose6(LocFreeFile)
                supFinalizaRelatorio(Nothing)
            End If

            On Error GoTo 0
        End If

' Reached normally and when the report cannot start or authorization fails. It closes the progress
' window and the employee set, and drops the work table.
Sair:
        Call InstanciaProgressoDestroi()
        sncFuncionario.Close()

        ' Verifica se desmancha tabela de Funcionário
        If MyWorkNumber <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(MyWorkNumber)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

    End Sub

    ''' <summary>
    ''' Resets only the lost-months box and the payment date. The rest is left to supLimpaForm or
    ''' the Limpa handler.
    ''' </summary>
    Private Sub Limpa_Form()

        On Error GoTo Trata_Erro

        chkPagarMesesPerdidos.Value = VBRUN.CheckBoxConstants.vbUnchecked

        mskDtPagamento.Text = ""

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Maps "A", "D" and "F" to calculation types 5, 6 and 7; any other letter leaves 0. It returns
    ''' -1 when FichaFinanceira has a row for that contract, competence date, type and habilitação,
    ''' and 0 otherwise or when the query fails. The local locTpCalculo hides the field of the same
    ''' name.
    ''' </summary>
    Private Function VerificaFichaFinanceira(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal PTipoCalculo As Object, ByVal PData As Object, ByVal PHabilitacao As Object) As Short
        ' Objetivo: Verificar se existe Ficha Financeira.

        Dim rs As DAORecordset
        Dim locTpCalculo As Short

        Select Case PTipoCalculo
            Case "A"
                locTpCalculo = 5
            Case "D"
                locTpCalculo = 6
            Case "F"
                locTpCalculo = 7
        End Select

        VerificaFichaFinanceira = 0
        If supCreateRecordset("select * from FichaFinanceira" & _
                              " where (CdMatricula =" & PMatricula & " and SqContrato = " & PContrato & ")" & _
                              " and DtCompetencia = #" & Format6(PData, "mm/dd/yyyy") & "#" & _
                              " and TpCalculo = " & locTpCalculo & _
                              " and SqHabilitacao = " & PHabilitacao,
                             0,
                             glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC,
                             TipoRecordset.dbOpenDynaset,
                             glbPlataforma,
                             rs) = True Then

            If rs.RecordCount > 0 Then
                VerificaFichaFinanceira = -1
            End If

            rs.Close()
        End If

    End Function

''' <summary>
''' After a choice in the helper, the parcel date defaults to the reference month and the matricula
''' is copied into the key. Employees without 14th-salary entitlement (In14sal not "-1") or with a
''' rescission date are reported, but the warnings do not clear the selection.
''' </summary>
Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

    On Error GoTo Trata_Erro
    mskDtParcela.Text = Format6(glbDtRef, "mmyyyy")
    LoccdMatricula = glbCdMatricula

    If SelecaoFuncionario.InformacaoDoFuncionario("In14sal") <> "-1" Then
        Call supSMsgBox("Funcionário sem direito a 14º Salário, Verifique a opção no Registro de Contrato.", vbExclamation)
        Exit Sub
    End If

    If IsDate6(SelecaoFuncionario.InformacaoDoFuncionario("dtRescisao")) Then
        Call supSMsgBox("Funcionário Demitido.", vbExclamation)
        Exit Sub
    End If
    mskDtParcela.Text = Format6(glbDtRef, "mmyyyy")

    Exit Sub

Trata_Erro:
    supTrataErro(Err, Nothing)
    Exit Sub

End Sub

End Class

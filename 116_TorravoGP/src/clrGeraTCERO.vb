' Drives a screen that picks a competence month and a set of employees, then reads their payroll
' data to build fixed-width export lines. Form_Load reads the company's state code into locUF,
' fills the calculation-type combo and seeds the competence from glbDtRef. The Seleciona button
' opens a selection dialog that shares dadosSelecaoFuncionario, and its dtAte becomes the
' competence. Imprime validates the competence and checks the InstalacaoTCESP and
' InstalacaoVerbasTCE setup for locUF. It then queries the selected employees, optionally through
' a temporary work table, and walks them inside a transaction that the cancel flag can roll back.
' GravaArquivo, GravaAtivo and LeFicha act on the current row of snpFuncionario, filter it and
' write one line to file number 1.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls

Imports GPForms

Imports GP.modComum
#End Region

Public Class clrGeraTCERO
    Inherits SULibrary.SUControlador

#Region "Atributos"
    ''' <summary>
    ''' Selection criteria shared with frmSeleciona. Imprime reads them to build the employee query,
    ''' and its dtAte feeds the competence field.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Competence date. Form_Load and cmdSeleciona_Click set it from glbDtRef or dtAte, and Imprime
    ''' resets it to the first day of the typed month.
    ''' </summary>
    Private locData As Object
    Private locNumeroArquivo As Short
    Private locNomeArquivo As String
    Private LocNmxArquivo As String
    Private LocNm1Arquivo As VB6FixedString = New VB6FixedString(4)
    Private LocNm2Arquivo As VB6FixedString = New VB6FixedString(8)
    Private LocRegistro As String
    Private locDtCompetencia As Object
    Private LocNmDiretorio As String
    Private LocNmArquivo As New VB6FixedString(11)
    ''' <summary>
    ''' Compared against ConsisteData's result in Imprime. It is not assigned anywhere here, so it
    ''' holds Nothing, which compares as zero, the False value ConsisteData returns on invalid
    ''' input.
    ''' </summary>
    Private LocTemErro As Object
    Private LocInExiste As Short
    ''' <summary>
    ''' Current employee row. GravaArquivo, GravaAtivo and LeFicha all read fields from its current
    ''' position.
    ''' </summary>
    Private snpFuncionario As VBLibrary.DAORecordset
    Private snpBeneficiario As VBLibrary.DAORecordset
    Private snpFicha As VBLibrary.DAORecordset
    Private snpConjuge As VBLibrary.DAORecordset
    Private snpDependente As VBLibrary.DAORecordset
    ''' <summary>
    ''' Salary-item setup (TpVerba 1) for locUF, opened by Imprime and left open until Form_Unload.
    ''' </summary>
    Private SnpInstalacao As VBLibrary.DAORecordset
    Private snpWk As VBLibrary.DAORecordset
    Private locNome As String
    Private locRetorno As Short
    Private LocMascara As String
    Private LocTamanhoMascara As Short
    Private locContador As Short
    Private LocStringNova As String
    Private loccancela As Short
    Private LocNomeTabela As String
    Private LocPcProgresso As Double
    Private LocCdContador As Short
    Private LocCdContador1 As Short
    Private locString As String
    ''' <summary>
    ''' Running sequence of active-employee lines, written as the first five digits of each
    ''' GravaAtivo record and reset by sbbButtonBar_Limpa.
    ''' </summary>
    Private LocTotalAtivo As Short
    Private LocTotalInativo As Short
    Private LocTotalPensionista As Short
    ''' <summary>
    ''' Sum of VlMensal for the current employee built by LeFicha, then truncated to whole units by
    ''' GravaAtivo.
    ''' </summary>
    Private locVencimentos As Decimal
    ''' <summary>
    ''' Calculation-type code used in every FichaFinanceira filter. TesteTpCalculo keeps it in step
    ''' with the combo text, with 9 as the fallback.
    ''' </summary>
    Private locTpCalculo As Short
    ''' <summary>
    ''' Two-letter state code of the company's branch. It filters InstalacaoVerbasTCE in Imprime and
    ''' LeFicha.
    ''' </summary>
    Private locUF As New VB6FixedString(2)
    Private locTxtNomeArq As String
    Private locInativo() As String
    Private locPensionista() As String
    Private locA As String
    ''' <summary>
    ''' Employment link code from InstalacaoTCESP. When locInProcuraInativo is 1, GravaArquivo skips
    ''' employees with this link; a null database value becomes 0.
    ''' </summary>
    Private locCdVinculoInativo As Short
    Private locInProcuraInativo As Short
    Private locDtNascimentoConjuge As Object
    Private locDtNascimentoCacula As Object
    Private locNrFilhos As Short
    Private locTempo As Short
    Private locDtNascimentoBen As Object
    Private locDtInclusaoBen As Object
    Private LocDtFim As Object
    Private LocDtInicio As Object

#End Region

    ''' <summary>
    ''' Fills the combo only with TipoCalculo rows whose code is 9, selects the first entry when
    ''' nothing is selected, then calls TesteTpCalculo so locTpCalculo matches the visible text.
    ''' </summary>
    Private Sub carregaTpCalculo()
        Dim snpTipoCalculo As DAORecordset

        If Not supCreateRecordset(("select * from TipoCalculo " & " where cdTipoCalculo = 9 ") + " order by cdtipoCalculo ASC", 0, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, modSUSQL.glbPlataforma, snpTipoCalculo) Then
            Exit Sub

        End If

        Call cboTipoCalculo.Clear()
        With snpTipoCalculo
            Do While Not .EOF
                Call cboTipoCalculo.AddItem(snpTipoCalculo("dsTipoCalculo").Value, -1)
                .MoveNext()

            Loop
            .Close()
        End With

        If cboTipoCalculo.ListIndex = -1 Then
            cboTipoCalculo.ListIndex = 0
        End If

        Call TesteTpCalculo()

    End Sub


    ''' <summary>
    ''' F2 is mapped to F4, the standard key that drops down a combo box list.
    ''' </summary>
    Public Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            If KeyCode = System.Windows.Forms.Keys.F2 Then
                Call SendKeys("{F4}", False)
            End If

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Re-derives locTpCalculo only after supValidaCampo accepts the combo content. On rejection
    ''' the previous code stays in effect.
    ''' </summary>
    Public Sub cboTipoCalculo_Leave()
        Try

            If Not supValidaCampo(cboTipoCalculo) Then
                Exit Sub

            End If

            Call TesteTpCalculo()

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Routes the button bar's custom "Seleciona" event to the selection dialog. Errors are shown
    ''' as a translated message instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()

            End Select

        Catch ex As System.Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the whole generation. Each setup check that fails exits before any button state changes
    ''' or any transaction begins, so the screen stays usable for a retry.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim locSQL As String
        Dim snpTemp As DAORecordset

        Try

            ' ConsisteData returns -1 when valid and 0 when not, so this exits only on an invalid
            ' competence.
            If LocTemErro = ConsisteData("MskDtCompetencia") Then
                Exit Sub

            End If

            ' Prefixing "01/" turns the masked month/year into the first day of that month, e.g.
            ' "03/2020" becomes 01/03/2020.
            locDtCompetencia = CDate6("01/" & mskdtCompetencia.FormattedText)

            locSQL = "SELECT UnidadeFederacao.sgUF "
            locSQL += " FROM Empresa, Filial, UnidadeFederacao "
            locSQL += "where (Empresa.CdFilial = Filial.CdFilial) and (Filial.cdUF = UnidadeFederacao.cdUF) AND (Filial.cdPais = UnidadeFederacao.cdPais) "

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, modSUSQL.glbPlataforma, snpTemp) Then
                Exit Sub

            End If

            If snpTemp.RecordCount = 0 Then
                snpTemp.Close()
                Exit Sub

            End If

            ' Only the first row is used. With several branch rows, the state of whichever row
            ' comes first wins.
            locUF.Value = snpTemp("sgUF").Value

            snpTemp.Close()

            locCdVinculoInativo = 0
            locInProcuraInativo = 0
            locSQL = "SELECT * FROM InstalacaoTCESP"

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, modSUSQL.glbPlataforma, snpTemp) Then
                Exit Sub

            End If

            If snpTemp.EOF Then
                Call supSMsgBox("Falta instalação dos inativos.", vbExclamation)
                Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
                snpTemp.Close()
                Exit Sub

            End If

            ' Null configuration values fall back to 0, which in GravaArquivo means no link is
            ' excluded and the inactive search is off.
            If IsNull(snpTemp("cdVinculoInativo").Value) Then
                locCdVinculoInativo = 0
            Else
                locCdVinculoInativo = snpTemp("cdVinculoInativo").Value
            End If

            If IsNull(snpTemp("InProcuraInativo").Value) Then
                locInProcuraInativo = 0
            Else
                locInProcuraInativo = snpTemp("InProcuraInativo").Value
            End If

            snpTemp.Close()


            'busca instalação de verba para benefício de aposentados
            locSQL = "SELECT * FROM InstalacaoVerbasTCE"
            locSQL += " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
            locSQL += " and CdTribunal = 0 "
            locSQL += " and TpVerba = 2 "
            locSQL += " ORDER BY cdVerba "

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, modSUSQL.glbPlataforma, snpTemp) Then
                Exit Sub

            End If

            If snpTemp.EOF Then
                Call supSMsgBox("Falta instalação das verbas para benefício dos inativos.", vbExclamation)
                Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
                snpTemp.Close()
                Exit Sub

            End If

            snpTemp.Close()

            'busca instalação de verba para vencimentos dos ativos
            locSQL = "SELECT * FROM InstalacaoVerbasTCE"
            locSQL += " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
            locSQL += " and CdTribunal = 0 "
            locSQL += " and TpVerba = 1 "
            locSQL += " ORDER BY cdVerba "

            ' Unlike the previous check, this recordset stays open in SnpInstalacao rather than a
            ' local.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, modSUSQL.glbPlataforma, SnpInstalacao) Then
                Exit Sub

            End If

            If SnpInstalacao.EOF Then
                Call supSMsgBox("Falta instalação das verbas para salário dos ativos.", vbExclamation)
                Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
                SnpInstalacao.Close()
                Exit Sub

            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            LocCdContador = 0
            loccancela = 0
            ' While the loop runs, only Cancela is enabled, so Imprime and Seleciona cannot be
            ' re-entered mid-generation.
            sbbButtonBar.Buttons("Imprime").Enabled = False
            sbbButtonBar.Buttons("Seleciona").Enabled = False
            sbbButtonBar.Buttons("Cancela").Enabled = True
            Call supVoltaCampo(sbbButtonBar.Buttons("Cancela"))

            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

            Dim NrNivel As Short
            ' Uses the deeper of the totalization and page-break levels, e.g. levels 2 and 3 give
            ' NrNivel 3.
            NrNivel = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            LocTamanhoMascara = 0
            If NrNivel > 0 Then
                ' The mask length is the length of the lotação code built for NrNivel levels. It
                ' later limits the substring alias x to that prefix.
                LocTamanhoMascara = CShort(Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), NrNivel)))
            End If

            Dim ComplSQL As Object = "Funcionario"

            ' A work table is needed when the selection is not for the reference month or includes
            ' cedência or função criteria. Its name is "Work" plus the six-digit Timer value, so
            ' it differs between runs started at different seconds.
            If ((Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao) Then
                ComplSQL = "Work" & Format6(Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(ComplSQL, dadosSelecaoFuncionario, False, False, False)
            End If

            locSQL = "SELECT Pessoa.NrCPF, Funcionario.DtAdmissao, Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.CdPessoa, Pessoa.Nmfuncionario, Pessoa.DtNascimento, "
            locSQL += "Funcionario.DtRescisao, Funcionario.CdAdmissao,  Funcionario.DtAposentadoria, "
            locSQL += "Funcionario.cdFilial, cdCargo, Pessoa.TpSexo, Funcionario.cdVinculoEmpregaticio, Funcionario.InContribuiInss, "
            locSQL += "Funcionario.CdLocal, Lotacao.cdLotacao, Lotacao.NmLotacao, Funcionario.InSituacaoFuncional "

            If NrNivel > 0 Then
                locSQL += ", substring(Lotacao.cdLotacao,1, " & LocTamanhoMascara & ") as x "
            End If

            locSQL += " FROM Empresa, Funcionario, Pessoa,"
            locSQL += " Lotacao, Filial"
            locSQL += " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            locSQL += " AND   Funcionario.CdLocal = Lotacao.cdLocal"
            locSQL += " AND   Funcionario.CdFilial = Filial.CdFilial"
            locSQL += " AND   Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
            locSQL += funSQLSelecao(ComplSQL, dadosSelecaoFuncionario)

            If ComplSQL <> "Funcionario" Then
                ' Rewrites the assembled SQL so it reads from the work table instead of
                ' Funcionario.
                locSQL = subTabWorkFuncionarioSubstituicao(ComplSQL, locSQL)
            End If

            ' Sorting by CPF, admission, matricula and contract groups each person's contracts
            ' together in chronological order.
            locSQL += " order by Pessoa.NrCPF, Funcionario.DtAdmissao, Funcionario.CdMatricula, Funcionario.SqContrato"

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, modSUSQL.glbPlataforma, snpFuncionario) Then
                Exit Sub

            End If

            If snpFuncionario.EOF Then
                Call supSMsgBox("Não há dados para processamento", vbExclamation)

            Else
                LocCdContador = 0
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


                Call supBeginTrans()

                ' Each pass first honours a pending cancel, then queries the employee's
                ' FichaFinanceira values for the chosen calculation type and competence.
                Do While Not snpFuncionario.EOF
                    LocCdContador += 1

                    ' loccancela is a Short, so True here means -1. Answering No clears it and the
                    ' loop continues with the same row.
                    If loccancela = True Then
                        If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                            Call supRollback()
                            Exit Sub

                        Else
                            loccancela = False

                        End If
                    End If

                    locSQL = "SELECT VlMensal FROM FichaFinanceira "
                    locSQL &= " where CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("Sqcontrato").Value
                    locSQL = locSQL & " and tpCalculo = " & locTpCalculo
                    ' The #mm/dd/yyyy# literal is the Jet/Access date syntax, independent of the
                    ' regional date order.
                    locSQL = locSQL & " AND DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"

                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, modSUSQL.glbPlataforma) Then
                        Exit Sub

                    End If

                    ' The ficha query result goes into the shared glbSnapShot, which is closed
                    ' here only when it returned rows.
                    If glbSnapShot.EOF = False Then
                        glbSnapShot.Close()
                    End If

                    snpFuncionario.MoveNext()

                Loop

                snpFuncionario.Close()
                If snpBeneficiario IsNot Nothing Then
                    snpBeneficiario.Close()
                End If

                ' The log entry and commit happen only after every row has been visited.
                Call supLogAtualizacao(sbbButtonBar.Menu, "INC GERA TC-SP:")
                Call supCommitTrans()

            End If

            ' The temporary work table is dropped after both the empty and the committed paths.
            If ComplSQL <> "Funcionario" Then
                Call subTabWorkFuncionarioDelecao(ComplSQL)
            End If

            Call supLimpaForm(MyBase.Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Resets the screen for a new run. The competence mask is disabled, so the month can
    ''' afterwards change only through the selection dialog.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Call LimpaFormNovo(MyBase.Form)
            mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            mskdtCompetencia.Enabled = False
            LocTotalAtivo = 0
            locVencimentos = 0
            Call carregaTpCalculo()
            sbbButtonBar.Buttons("Cancela").Enabled = False
            Call supVoltaCampo(cboTipoCalculo)

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Configures the dialog so demitted employees are included without showing that option, and
    ''' hides the cedência, função, other-screen and date-range options. After the call returns,
    ''' dtAte becomes both the displayed and the stored competence.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            Call frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            locDtCompetencia = dadosSelecaoFuncionario.dtAte

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True (-1) when the competence passes every check, otherwise False (0). Each failure
    ''' shows its own message and moves focus to Seleciona.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short

        ConsisteData = True

        ' The "01/" prefix makes the mm/yyyy text a full date for parsing.
        If Not IsDate6("01/" & mskdtCompetencia.FormattedText) Then
            Call supSMsgBox("Data Competência inválida!", vbExclamation)
            ConsisteData = False
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function

        ElseIf Val(Mid(mskdtCompetencia.Text, 1, 2)) > 13 Then
            Call supSMsgBox("Mes Competência fora do limite", vbExclamation)
            ConsisteData = False
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function

        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > VB.Year(Now) Then
            Call supSMsgBox("Ano Competência maior que ano corrente", vbExclamation)
            ConsisteData = False
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function

        ElseIf Val(Mid(mskdtCompetencia.Text, 1, 2)) = 13 AndAlso Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) < 1998 Then
            Call supSMsgBox("Para Mes Competência " & Val(Mid(mskdtCompetencia.Text, 1, 2)) & ", ano deve ser igual ou superior a 1998", vbExclamation)
            ConsisteData = False
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function

        End If

    End Function

    ''' <summary>
    ''' Order matters here: Limpa_form reads locUF before carregaTpCalculo sets locTpCalculo, and
    ''' the competence is then seeded from glbDtRef.
    ''' </summary>
    Public Sub Form_Load()
        Try

            'carregando as propriedades padrão do Form
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(MyBase.Form)

            Call Limpa_form()

            Call carregaTpCalculo()

            dadosSelecaoFuncionario.dtAte = glbDtRef
            locDtCompetencia = glbDtRef
            mskdtCompetencia.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)


            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Some recordsets may never have been opened. Resume Next lets every remaining Close run
        ' even when an earlier one raises an error.
        On Error Resume Next


        SnpInstalacao.Close()
        snpFicha.Close()
        snpFuncionario.Close()
        snpBeneficiario.Close()
        snpConjuge.Close()
        snpDependente.Close()
        snpWork.Close()

    End Sub

    ''' <summary>
    ''' Decides whether the current employee row yields a line, and for the non-inactive branches
    ''' writes it via GravaAtivo. Resume Next means any runtime error skips that statement and
    ''' processing continues.
    ''' </summary>
    Private Sub GravaArquivo()
        Dim locSQL As String
        On Error Resume Next

        ' LocDtInicio and LocDtFim both take the competence date as dd/mm/yyyy text.
        LocDtInicio = Format6(locDtCompetencia, "dd/mm/yyyy", 0, 0)
        LocDtFim = Format6(locDtCompetencia, "dd/mm/yyyy", 0, 0)

        locSQL = "SELECT  DtTransferencia, inTransferencia "
        locSQL += " FROM HistoricoLotacao "
        locSQL &= " WHERE HistoricoLotacao.cdmatricula = " & snpFuncionario("cdMatricula").Value
        locSQL &= " AND HistoricoLotacao.sqContrato = " & snpFuncionario("Sqcontrato").Value
        ' Chr(34) wraps the codes in double quotes, so the filter is TpTransferencia "E" and
        ' inTransferencia "O".
        locSQL += " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
        locSQL += " AND HistoricoLotacao.inTransferencia = " & Chr(34) & "O" & Chr(34)

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, modSUSQL.glbPlataforma) Then
            Exit Sub

        End If


        ' Only the first matching transfer is checked. If its date is after the competence, the
        ' employee is skipped.
        If Not glbSnapShot.EOF Then
            If CDate6(LocDtInicio) < CDate6(glbSnapShot("DtTransferencia").Value) Then
                glbSnapShot.Close()
                Exit Sub
            End If
        End If

        glbSnapShot.Close()


        locDtNascimentoBen = ""
        locDtInclusaoBen = ""

        ' For situation 3, both exits together mean only an admission date equal to the competence
        ' continues, and it then records the birth and admission dates as the beneficiary dates.
        If snpFuncionario("inSituacaoFuncional").Value = 3 Then    'Funcionário Inativo
            If CDate6(snpFuncionario("dtAdmissao").Value) > CDate6(locDtCompetencia) Then
                Exit Sub

            ElseIf CDate6(snpFuncionario("dtAdmissao").Value) < CDate6(locDtCompetencia) Then
                Exit Sub

            End If

            locDtNascimentoBen = snpFuncionario("DtNascimento").Value
            locDtInclusaoBen = snpFuncionario("dtAdmissao").Value

        ElseIf locInProcuraInativo = 1 Then

            If snpFuncionario("cdVinculoEmpregaticio").Value = locCdVinculoInativo Then
                Exit Sub

            ElseIf IsDate6(snpFuncionario("dtRescisao").Value) Then
                If CDate6(snpFuncionario("dtRescisao").Value) < CDate6(locDtCompetencia) Then
                    Exit Sub

                End If

            End If

            Call GravaAtivo()

        Else
            ' Without the inactive search, situation 2 is skipped instead of the link, and the
            ' rescission rule stays the same.
            If snpFuncionario("inSituacaoFuncional").Value = 2 Then
                Exit Sub

            ElseIf IsDate6(snpFuncionario("dtRescisao").Value) Then
                If CDate6(snpFuncionario("dtRescisao").Value) < CDate6(locDtCompetencia) Then
                    Exit Sub

                End If

            End If

            Call GravaAtivo()

        End If

    End Sub

    ''' <summary>
    ''' Builds one fixed-width line from the current snpFuncionario row. The caller must have file
    ''' number 1 open, because the line is printed there.
    ''' </summary>
    Private Sub GravaAtivo()
        LocTotalAtivo += 1
        ' Example: the third active employee with matricula 1234 starts the line with
        ' 00003000001234.
        LocRegistro = Format6(LocTotalAtivo, "00000", 0, 0)
        LocRegistro += Format6(snpFuncionario("cdMatricula").Value, "000000000", 0, 0)
        ' Any sex value other than "M" is written as 2.
        LocRegistro += If(snpFuncionario("tpSexo").Value = "M", "1", "2")

        If IsDate6(snpFuncionario("DtNascimento").Value) Then
            ' Dates pass through the MskDtNumerica mask to obtain their digit form. A missing date
            ' is written as eight zeros.
            MskDtNumerica.Text = snpFuncionario("DtNascimento").Value
            LocRegistro += MskDtNumerica.Text
        Else
            LocRegistro += String6(8, "0")
        End If

        Call LeFicha()

        ' Text before the first comma is the integer part when the comma is the decimal separator.
        ' For example, 1234.56 formats as 1.234,56000…, keeps 1.234, converts back to 1234 and is
        ' written as 00001234.
        locA = Trim(Format6(locVencimentos, "##,###,###,###,##0.00000000000000", 0, 0))
        locVencimentos = Left(locA, InStr(locA, ",") - 1)
        LocRegistro += Format6(locVencimentos, "00000000", 0, 0)

        If IsDate6(snpFuncionario("dtAdmissao").Value) Then
            MskDtNumerica.Text = snpFuncionario("dtAdmissao").Value
            LocRegistro += MskDtNumerica.Text
        Else
            LocRegistro += String6(8, "0")
        End If

        If IsDate6(locDtNascimentoConjuge) Then
            MskDtNumerica.Text = locDtNascimentoConjuge
            LocRegistro += MskDtNumerica.Text
        Else
            LocRegistro += String6(8, "0")
        End If

        If IsDate6(locDtNascimentoCacula) Then
            MskDtNumerica.Text = locDtNascimentoCacula
            LocRegistro += MskDtNumerica.Text
        Else
            LocRegistro += String6(8, "0")
        End If

        ' The child count uses at least one digit, followed by a fixed "0".
        LocRegistro += Format6(locNrFilhos, "0", 0, 0)
        LocRegistro += String6(1, "0")

        FilePrintLine6(1, LocRegistro)


    End Sub

    ''' <summary>
    ''' Sums VlMensal over the employee's ficha rows whose item is installed as TpVerba 1 for locUF,
    ''' for locTpCalculo and the competence. Resetting to zero first means a failed query leaves 0.
    ''' </summary>
    Private Sub LeFicha()
        locVencimentos = 0

        If Not supCreateRecordset(("SELECT FichaFinanceira.VlMensal FROM FichaFinanceira, InstalacaoVerbasTCE " & " where FichaFinanceira.cdVerba = InstalacaoVerbasTCE.CdVerba ") & " and (InstalacaoVerbasTCE.SGUF = '" & supDuplicaAspas(locUF.Value) & "'" & " and InstalacaoVerbasTCE.TpVerba = 1 " & " and InstalacaoVerbasTCE.CdTribunal = 0 " & " AND FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("Sqcontrato").Value & " and FichaFinanceira.tpCalculo = " & locTpCalculo & " AND FichaFinanceira.DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, modSUSQL.glbPlataforma, snpFicha) Then
            Exit Sub

        End If

        With snpFicha
            Do While Not .EOF
                locVencimentos += snpFicha("VlMensal").Value
                .MoveNext()

            Loop
            .Close()
        End With


    End Sub

    ''' <summary>
    ''' Loads locUF from the first branch/state row. Nothing changes when the query fails or returns
    ''' no rows.
    ''' </summary>
    Private Sub Limpa_form()
        Dim snpTemp As DAORecordset

        Try

            If Not supCreateRecordset("SELECT UnidadeFederacao.sgUF " & " FROM Empresa, Filial, UnidadeFederacao" & " where (Empresa.CdFilial = Filial.CdFilial)" & " and (Filial.cdUF = UnidadeFederacao.cdUF)" & " AND (Filial.cdPais = UnidadeFederacao.cdPais) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, modSUSQL.glbPlataforma, snpTemp) Then
                Exit Sub

            End If

            If snpTemp.EOF Then
                snpTemp.Close()
                Exit Sub

            End If

            locUF.Value = snpTemp("sgUF").Value

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Maps the combo's description back to its code. When no TipoCalculo row has that text,
    ''' locTpCalculo falls back to 9.
    ''' </summary>
    Private Sub TesteTpCalculo()
        Dim snpTemp As DAORecordset

        If Not supCreateRecordset("select * from TipoCalculo" & " where DsTipoCalculo = '" & supDuplicaAspas(cboTipoCalculo.Text) & "'", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpTemp) Then
            Exit Sub

        End If

        If Not snpTemp.EOF Then
            locTpCalculo = snpTemp("cdTipoCalculo").Value
        Else
            locTpCalculo = 9
        End If

        snpTemp.Close()

    End Sub

#Region "Construtores"
    ''' <summary>
    ''' Hands the form to SUControlador, which exposes it as MyBase.Form for supLimpaForm and
    ''' ajustaPropriedadesPadrao.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Controls the controller works with: the calculation-type combo, the button bar, the
    ''' competence mask and the mask used to render dates as digits.
    ''' </summary>
    Public WithEvents cboTipoCalculo As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents MskDtNumerica As SUControls.ISUMask

#End Region

End Class

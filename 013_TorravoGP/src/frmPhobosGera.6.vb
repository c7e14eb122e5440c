' Builds a Phobos export text file from the company database and lets the user choose which record
' types to include. GeraPhobos reads the PhobosParametros settings and opens the output file. It
' writes a header, then the organisational record types picked in the chkArquivo boxes, then the
' per-employee record types, and finally a trailer. Between steps it yields with DoEvents6 and
' stops if locCancela has been set. All per-employee record types come from one employee
' recordset, which is walked several times and rewound with MoveFirst between passes. Two helpers
' work with the PHOBOSHISTORICOGERACAO table: one deletes the stored history for a record code,
' and the other writes a line only when it is new or differs from the latest stored version.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VisualBasic6_Support
Imports SUControls
Imports SULibrary

Partial Friend Class frmPhobosGera
	Inherits frmBase
	
	'Tabelas persistentes
	
	'Tamanho da máscara de lotação para o organograma
	
	'Controle de Navegação
	
	Private Function GeraPhobos() As Short

		' The result is 0 for failure or cancel and -1 (True) for success; setting 0 first means
		' every early Exit Function reports failure.
		GeraPhobos = 0
		
		LocTotalReg = 0
		
		' Any runtime error jumps to GeraPhobos_Error, which sets locCancela, shows the cancel
		' message and closes the output file.
		On Error GoTo GeraPhobos_Error
		
		LocNivel = 0
		
		glbSQL = "SELECT * "
		glbSQL = glbSQL & " FROM  PhobosParametros "
		
		'Load parameters
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSomenteLeitura, glbPlataforma, snpWork) Then
			
			' If the parameter query cannot be opened, the function returns 0 without showing a
			' message and without opening any file.
			Exit Function
			
		End If
		
		' Only the first PhobosParametros row is read. CShort on a null column raises an error,
		' which sends control to GeraPhobos_Error.
		If Not snpWork.EOF Then
			LocNivel = CShort(snpWork("cdNivelLotacao").Value)
			
			locUtilizaNexus = snpWork("inSistemaOnLine").Value
			locStatus = CShort(snpWork("inStatus").Value)
			locCracha = CShort(snpWork("inCracha").Value)
			locHorEntrada = CShort(snpWork("inHorEntrada").Value)
			locHorAlmoco = CShort(snpWork("inHorAlmoco").Value)
			locHorRetorno = CShort(snpWork("inHorRetorno").Value)
			locHorSaida = CShort(snpWork("inHorSaida").Value)
			locIndFuncionalParametro = CShort(snpWork("cdIndicadorFuncional").Value)
			locTipoHorario = CShort(snpWork("cdTipoHorario").Value)
			locCrachaDV = CShort(snpWork("inCrachaDV").Value)
			locGerarEscala = CShort(snpWork("inGeraEscala").Value)
			
            ' This flag is set True whenever parameters exist, so every employee pass guarded by
            ' it runs whenever box 8 is checked.
            locGeraRegistrosIndicador = True
			locCodigoIndicador = CShort(snpWork("cdIndicadorFuncionario").Value)
		Else
            ' With no parameter row, the function warns and returns 0 before the output file is
            ' opened.
            supSMsgBox("Informe a Parametrização!", vbExclamation + vbOKOnly)
			GeraPhobos = 0
			Exit Function
			
		End If
		snpWork.Close()
				
        ' The indicator work table name is used later as a subquery to restrict matrículas. Its
        ' reference date is day 01 of the mskDtFim text, so a mask showing MM/AAAA gives
        ' "01/MM/AAAA".
        locTabelaIndicador = TabelaWorkIndicadorFuncional("Funcionario", CStr(locCodigoIndicador) & ",", "01/" & mskDtFim.FormattedText)
		
		Dim flagImprimiuAudit As Boolean
        flagImprimiuAudit = False

        ' The file number returned here is the one every FilePrintLine6 writes to, and it is
        ' closed on both the normal path and the error path.
        locNroArquivo = AbreArquivo(locTxtNomeArq)
		
		' DoEvents6 lets a Cancel click be processed, which sets locCancela. The same
		' yield-then-check pattern follows each step.
		DoEvents6()
		
		'Verifica se o usuário não cancelou o arquivo - por erro ao criar
		'o arquivo ou selecionando a gravação do Header - Igual a não
		If locCancela = True Then
			GoTo GeraPhobos_Error
		End If
		
		' The header is written before any detail line, and GravaTrailer at AchouFuncionario
		' closes the record sequence.
		GravaHeader()
		
		DoEvents6()
		'Se o usuário clicou em Cancela sair do procedimento
		If locCancela = True Then
			GoTo GeraPhobos_Error
		End If
		
		' Boxes 1 to 12 each gate one record type. Box 0 is not tested in this function.
		If chkArquivo.Item(1).Value = CheckBoxConstants.vbChecked Then
            ' Gera Cargos
            GeraDetalheCargos()
        End If
				
        ' An organograma code of 0 means none was chosen, so the main organograma is used for the
        ' mask and for the employee query filter.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
		
		LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
		
		' The header level is the larger of the totalization level and the page-break level. For
		' example, levels 2 and 3 give 3.
		locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
		
		' The mask length stays 0 when the header level is 0. Otherwise it is the length of the
		' lotação code built down to that level.
		LocTamanhoMascara = 0
		If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If
		
		DoEvents6()
		'Se o usuário clicou em Cancela sair do procedimento
		If locCancela = True Then
			GoTo GeraPhobos_Error
		End If

        If chkArquivo.Item(2).Value = CheckBoxConstants.vbChecked Then
            GeraEmpresa()
		End If
		
		DoEvents6()
		'Se o usuário clicou em Cancela sair do procedimento
		If locCancela = True Then
			GoTo GeraPhobos_Error
		End If

        If chkArquivo.Item(3).Value = CheckBoxConstants.vbChecked Then
            ' A positive functional indicator parameter chooses the indicator-based local record
            ' instead of the plain one.
            If locIndFuncionalParametro > 0 Then
                GeraLocalIndicadorFunc()
            Else
                GeraLocal()
            End If
		End If
		
		DoEvents6()
		'Se o usuário clicou em Cancela sair do procedimento
		If locCancela = True Then
			GoTo GeraPhobos_Error
		End If

        If chkArquivo.Item(4).Value = CheckBoxConstants.vbChecked Then
            GeraDetalheUnidadesLotacao()
		End If
		
		DoEvents6()
		'Se o usuário clicou em Cancela sair do procedimento
		If locCancela = True Then
			GoTo GeraPhobos_Error
		End If

        If chkArquivo.Item(5).Value = CheckBoxConstants.vbChecked Then
            ' The horário and escala record types, boxes 5 to 7, need both their box checked and
            ' inGeraEscala equal to 1.
            If locGerarEscala = 1 Then
                GeraHorario()
            End If
		End If
		
		DoEvents6()
		'Se o usuário clicou em Cancela sair do procedimento
		If locCancela = True Then
			GoTo GeraPhobos_Error
		End If

        If chkArquivo.Item(6).Value = CheckBoxConstants.vbChecked Then
            If locGerarEscala = 1 Then
                GeraEscalaHoraria()
            End If
        End If
		
		DoEvents6()
		'Se o usuário clicou em Cancela sair do procedimento
		If locCancela = True Then
			GoTo GeraPhobos_Error
		End If

        If chkArquivo.Item(7).Value = CheckBoxConstants.vbChecked Then
            If locGerarEscala = 1 Then
                GeraEscalaDetalhe()
            End If
        End If
		
		'Todas as rotinas chamadas, após essa aqui, verificam a periodicidade
		'Sendo assim, só geram informação referente ao mês até a qual o
		'usuário definiu com a dt mascarada labelada como DtFim
        If chkArquivo.Item(8).Value = CheckBoxConstants.vbChecked Then
            pnlAviso.Caption = "Aguarde... Selecionando Funcionários."
            ' By default the employee query reads the Funcionario table directly.
            locTabelaWork = "Funcionario"

            Dim locContador As Short

            ' A dated work table is built when the start month is earlier than the reference
            ' month, or when cedência or função selection is on. The yyyymm strings have a fixed
            ' width, so they compare in date order. The name comes from Timer6 seconds, so 12345.6
            ' becomes "Work012346".
            If (Format6(dadosSelecaoFuncionario.dtDe, "yyyymm") < Format6(glbDtRef, "yyyymm")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                locTabelaWork = "Work" & Format6(Timer6(), "000000")
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            glbSQL = glbSQL & "Funcionario.*, Funcionario.cdCargo as cargo, "
            glbSQL = glbSQL & " Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Lotacao.CdLotacao, "
            glbSQL = glbSQL & " Lotacao.NrNivel "
            glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"

            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            ' The query keeps employees with no rescisão, plus those whose rescisão falls between
            ' dtDe and dtAte, written as #mm/dd/yyyy# date literals.
            glbSQL = glbSQL & " AND (dtRescisao is null OR ((DtRescisao "
            glbSQL = glbSQL & "         Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# "
            glbSQL = glbSQL & "             and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#))) "

            ' When an indicator code is set, only matrículas present in the indicator work table
            ' are kept.
            If locCodigoIndicador > 0 Then
                glbSQL = glbSQL & " AND cdMatricula in"
                glbSQL = glbSQL & " (SELECT cdMatricula FROM " & locTabelaIndicador & ")"
            End If

            glbSQL = glbSQL & modSELECAO.funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            glbSQL = glbSQL & " ORDER BY Pessoa.nmPessoa"

            ' When a work table was created, the finished query is rewritten so it reads that
            ' table instead of Funcionario.
            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSomenteLeitura, glbPlataforma, snpFuncionario) Then
                Exit Function
            End If
            ' With no employees the function warns and jumps to AchouFuncionario, so the trailer
            ' is still written, the file is closed and the result is -1 unless it was cancelled.
            If snpFuncionario.EOF Then
                flagImprimiuAudit = False
                supSMsgBox("Não possui funcionários para impressão detalhes, verifique o indicador!", vbExclamation + vbOKOnly)
                GoTo AchouFuncionario
            End If

            ' Deleting history for code 8 means subGeraConformeHistoricoGeracao finds no earlier
            ' row for that code and writes every line as it is.
            If chkAtualizaMovimento.Value = CheckBoxConstants.vbChecked Then
                ''EXCLUI HISTORICO DE GERACAO DO TÍTULO.
                subExcluiHistoricoRegistro(8)
            End If

            If locGeraRegistrosIndicador Then

                LocTotalReg = 0
                locRegProcesso = 0
                'Faz rodar um loop para fazer a geração do arquivos dentro das regras de datas

                Do While snpFuncionario.EOF = False
                    ' locSelecionou is set True inside the loop, so it only changes when at least
                    ' one employee row exists.
                    locSelecionou = True
                    DoEvents6()
                    If locCancela Then GoTo GeraPhobos_Error
                    GeraDetalheFuncionario()

                    snpFuncionario.MoveNext()
                Loop
                'Vai para primeiro registro da query
                snpFuncionario.MoveFirst()
            End If
            locContador = 0

            If locGeraRegistrosIndicador Then

                LocTotalReg = 0
                locRegProcesso = 0

                ''EXCLUI HISTORICO DE GERACAO DO TÍTULO.
                If chkAtualizaMovimento.Value = CheckBoxConstants.vbChecked And chkArquivo.Item(9).Value = CheckBoxConstants.vbChecked Then
                    subExcluiHistoricoRegistro(9)
                End If

                Do While snpFuncionario.EOF = False

                    DoEvents6()
                    If locCancela Then GoTo GeraPhobos_Error

                    locContador = locContador + 1
                    ' The progress caption pads the matrícula to 7 digits and the contrato to 2.
                    ' For example, matrícula 123, contrato 1, third of 50 shows "0000123/01 - 3 de
                    ' 50".
                    pnlAviso.Caption = "Aguarde...Gerando Afastamento Matrícula = " & Format6(snpFuncionario("cdMatricula").Value, "0000000") & "/" & Format6(snpFuncionario("sqContrato").Value, "00") & " - " & locContador & " de " & snpFuncionario.RecordCount

                    If chkArquivo.Item(9).Value = CheckBoxConstants.vbChecked Then
                        GeraAfastamentos(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value)
                    End If

                    snpFuncionario.MoveNext()

                Loop

                snpFuncionario.MoveFirst()

            End If

            ' The faltas pass uses code 9, the same as afastamentos, so it neither deletes history
            ' nor resets locRegProcesso.
            If locGeraRegistrosIndicador Then

                LocTotalReg = 0

                locContador = 0

                Do While snpFuncionario.EOF = False

                    DoEvents6()
                    If locCancela Then GoTo GeraPhobos_Error

                    locContador = locContador + 1
                    pnlAviso.Caption = "Aguarde...Gerando Faltas Matrícula = " & Format6(snpFuncionario("cdMatricula").Value, "0000000") & "/" & Format6(snpFuncionario("sqContrato").Value, "00") & " - " & locContador & " de " & snpFuncionario.RecordCount

                    If chkArquivo.Item(9).Value = CheckBoxConstants.vbChecked Then
                        GeraFaltas(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value)
                    End If

                    snpFuncionario.MoveNext()

                Loop

                snpFuncionario.MoveFirst()

            End If

            If locGeraRegistrosIndicador Then

                LocTotalReg = 0
                locContador = 0
                locRegProcesso = 0

                'EXCLUI HISTORICO DE GERACAO DO TÍTULO.
                If chkAtualizaMovimento.Value = CheckBoxConstants.vbChecked And chkArquivo.Item(10).Value = CheckBoxConstants.vbChecked Then
                    subExcluiHistoricoRegistro(10)
                End If

                Do While snpFuncionario.EOF = False

                    DoEvents6()
                    If locCancela Then GoTo GeraPhobos_Error

                    locContador = locContador + 1
                    pnlAviso.Caption = "Aguarde...Gerando Férias Matrícula = " & Format6(snpFuncionario("cdMatricula").Value, "0000000") & "/" & Format6(snpFuncionario("sqContrato").Value, "00") & " - " & locContador & " de " & snpFuncionario.RecordCount

                    If chkArquivo.Item(10).Value = CheckBoxConstants.vbChecked Then
                        GeraDetalheFerias(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value)
                    End If

                    snpFuncionario.MoveNext()

                Loop

                snpFuncionario.MoveFirst()

            End If

            ' Unlike the other employee passes, the cargo history pass is not guarded by
            ' locGeraRegistrosIndicador.
            LocTotalReg = 0
            locContador = 0
            locRegProcesso = 0

            'EXCLUI HISTORICO DE GERACAO DO TÍTULO.
            If chkAtualizaMovimento.Value = CheckBoxConstants.vbChecked And chkArquivo.Item(11).Value = CheckBoxConstants.vbChecked Then
                subExcluiHistoricoRegistro(11)
            End If

            Do While snpFuncionario.EOF = False

                DoEvents6()
                If locCancela Then GoTo GeraPhobos_Error

                locContador = locContador + 1
                pnlAviso.Caption = "Aguarde...Gerando Cargo Matrícula = " & Format6(snpFuncionario("cdMatricula").Value, "0000000") & "/" & Format6(snpFuncionario("sqContrato").Value, "00") & " - " & locContador & " de " & snpFuncionario.RecordCount

                If chkArquivo.Item(11).Value = CheckBoxConstants.vbChecked Then
                    GeraDetalheHistCargo(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value)
                End If

                snpFuncionario.MoveNext()

            Loop

            snpFuncionario.MoveFirst()

            If locGeraRegistrosIndicador Then

                LocTotalReg = 0
                locContador = 0
                locRegProcesso = 0

                'EXCLUI HISTORICO DE GERACAO DO TÍTULO.
                If chkAtualizaMovimento.Value = CheckBoxConstants.vbChecked And chkArquivo.Item(12).Value = CheckBoxConstants.vbChecked Then
                    subExcluiHistoricoRegistro(12)
                End If

                Do While snpFuncionario.EOF = False

                    DoEvents6()
                    If locCancela Then GoTo GeraPhobos_Error

                    locContador = locContador + 1
                    pnlAviso.Caption = "Aguarde...Gerando Rescisão Matrícula = " & Format6(snpFuncionario("cdMatricula").Value, "0000000") & "/" & Format6(snpFuncionario("sqContrato").Value, "00") & " - " & locContador & " de " & snpFuncionario.RecordCount

                    If chkArquivo.Item(12).Value = CheckBoxConstants.vbChecked Then
                        GeraDetalheRescisao(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value)
                    End If

                    snpFuncionario.MoveNext()

                Loop

            End If

            ' The employee recordset is closed only on this path. The error path closes the file
            ' but not the recordset.
            snpFuncionario.Close()

        End If

        DoEvents6()
        If locCancela Then GoTo GeraPhobos_Error

' This label is reached both after normal generation and directly when the employee query returned
' no rows.
AchouFuncionario:

        GravaTrailer()

        FileClose6(locNroArquivo)

        ' A cancel set during the steps still reaches here through the error label. The -1 success
        ' result is assigned only when locCancela is not True.
        If locCancela <> True Then
            GeraPhobos = -1
        End If

        ' The indicator work table is dropped only when flagImprimiuAudit is True; otherwise the
        ' function returns here.
        If flagImprimiuAudit = False Then
            Exit Function
        End If

        glbSQL = "Drop Table " & locTabelaIndicador
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supAcaoQuery, glbPlataforma) Then
            GoTo GeraPhobos_Error
        End If

		Exit Function
		
GeraPhobos_Error: 
        ' Setting locCancela here means a failure anywhere above reads, for later code, the same
        ' as a user cancel.
        locCancela = True
        GeraPhobos = 0
        supSMsgBox("Geração Phobos cancelada!", vbExclamation + vbOKOnly)
        FileClose6(locNroArquivo)

    End Function

	''' <summary>
	''' Disables the Gera button until it is enabled again, clears the file name, and checks all
	''' thirteen boxes from 0 to 12.
	''' </summary>
	Public Sub LimpaForm()
		
		sbbButtonBar.ButtonEnabled("Gera") = False
		
		txtNMArquivo.Text = ""
		
		chkArquivo.Item(0).Value = CheckBoxConstants.vbChecked
		chkArquivo.Item(1).Value = CheckBoxConstants.vbChecked
		chkArquivo.Item(2).Value = CheckBoxConstants.vbChecked
		chkArquivo.Item(3).Value = CheckBoxConstants.vbChecked
		chkArquivo.Item(4).Value = CheckBoxConstants.vbChecked
		chkArquivo.Item(5).Value = CheckBoxConstants.vbChecked
		chkArquivo.Item(6).Value = CheckBoxConstants.vbChecked
		chkArquivo.Item(7).Value = CheckBoxConstants.vbChecked
		chkArquivo.Item(8).Value = CheckBoxConstants.vbChecked
		chkArquivo.Item(9).Value = CheckBoxConstants.vbChecked
		chkArquivo.Item(10).Value = CheckBoxConstants.vbChecked
		chkArquivo.Item(11).Value = CheckBoxConstants.vbChecked
        chkArquivo.Item(12).Value = CheckBoxConstants.vbChecked
		
    End Sub

    ''' <summary>
    ''' Deletes every stored generation line for one record code inside a transaction. Any failure
    ''' rolls back.
    ''' </summary>
    Private Sub subExcluiHistoricoRegistro(ByVal parRegistro As Short)

        On Error GoTo Erro_Paint

        supBeginTrans()

        glbSQL = "DELETE FROM PHOBOSHISTORICOGERACAO " & "WHERE  cdRegistro = " & CStr(parRegistro)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supAcaoQuery, glbPlataforma) Then
            GoTo Erro_Paint
        End If

        supCommitTrans()

        Exit Sub

Erro_Paint:

        supRollback()

        Select Case supVerificaErro(Err())

            Case 1
                ' supVerificaErro chooses the outcome: 1 retries the failing statement with
                ' Resume, and 2 clears the form and restores the mouse pointer before leaving.
                Resume
            Case 2
                supLimpaForm(Me)
                Screen6.MousePointer = MousePointerConstants.vbDefault

                Exit Sub
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Writes parLocRegistro to the output file only when it differs from the latest stored
    ''' generation for this record code and key. Each line written adds one to locRegProcesso.
    ''' </summary>
    Private Sub subGeraConformeHistoricoGeracao(ByVal parCdRegistro As Short, ByVal parCdChave As Object, ByVal parLocRegistro As String)
        'Conforme histórico de geração - só gera o que foi alterado ou está novo
        Dim strLinhaTxt As Object
        strLinhaTxt = Nothing

        glbSQL = "select * from PHOBOSHISTORICOGERACAO " & "where  cdRegistro =  " & CStr(parCdRegistro)

        ' The key is wrapped in double quotes, with its inner quotes doubled by supDuplicaAspas,
        ' so it forms a valid string literal.
        glbSQL = glbSQL & " AND cdChave = " & """" & supDuplicaAspas(locchave) & """"
        ' Sorting sqGeracao in descending order makes the first row the most recent generation,
        ' which is the only row compared.
        glbSQL = glbSQL & " ORDER BY sqGeracao desc"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSomenteLeitura, glbPlataforma, snpWk) Then
            Exit Sub
        End If

        If snpWk.EOF = False Then

            locComparaConteudoMemo = snpWk("DsConteudo").Value

            ' An identical line is skipped, and locRegProcesso is not incremented.
            If parLocRegistro = locComparaConteudoMemo Then
                'não grava registro
                Exit Sub
            Else

                ' For codes 1 to 12 the changed line goes through funAlteraStatus with the record
                ' code as its second argument. Any other code leaves strLinhaTxt as Nothing.
                If parCdRegistro = 1 Then
                    strLinhaTxt = funAlteraStatus(parLocRegistro, 1)

                ElseIf parCdRegistro = 2 Then
                    strLinhaTxt = funAlteraStatus(parLocRegistro, 2)

                ElseIf parCdRegistro = 3 Then
                    strLinhaTxt = funAlteraStatus(parLocRegistro, 3)

                ElseIf parCdRegistro = 4 Then
                    strLinhaTxt = funAlteraStatus(parLocRegistro, 4)

                ElseIf parCdRegistro = 5 Then
                    strLinhaTxt = funAlteraStatus(parLocRegistro, 5)

                ElseIf parCdRegistro = 6 Then
                    strLinhaTxt = funAlteraStatus(parLocRegistro, 6)

                ElseIf parCdRegistro = 7 Then
                    strLinhaTxt = funAlteraStatus(parLocRegistro, 7)

                ElseIf parCdRegistro = 8 Then
                    strLinhaTxt = funAlteraStatus(parLocRegistro, 8)

                ElseIf parCdRegistro = 9 Then
                    strLinhaTxt = funAlteraStatus(parLocRegistro, 9)

                ElseIf parCdRegistro = 10 Then
                    strLinhaTxt = funAlteraStatus(parLocRegistro, 10)

                ElseIf parCdRegistro = 11 Then
                    strLinhaTxt = funAlteraStatus(parLocRegistro, 11)

                ElseIf parCdRegistro = 12 Then
                    strLinhaTxt = funAlteraStatus(parLocRegistro, 12)

                End If

                FilePrintLine6(locNroArquivo, strLinhaTxt)
                locRegProcesso = locRegProcesso + 1
            End If
        Else
            ' No history row means this key is new, so the line is written unchanged.
            FilePrintLine6(locNroArquivo, parLocRegistro)
            locRegProcesso = locRegProcesso + 1
        End If

        snpWk.Close()

    End Sub

End Class

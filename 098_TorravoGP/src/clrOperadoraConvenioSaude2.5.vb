' Saves one health-plan operator and its settings for the month typed in MonthYearMask, as the
' save action of the button bar. It first validates the input: the month's calculation must not be
' closed, and the company participation grid, the chosen verbas, their formula links and a dry run
' of the verba linkage must all pass. Then, in one transaction, it upserts OperadoraConvenio and
' the monthly OperadoraConvenioVerba row. It rewrites either the per-value plan tables or the
' percentage table, links the verbas and clears the month's computed plan movement. Grid data
' comes from the shared arrays glfTabPlano, glfTabFaixa and glfTabPercentual, and glbDtRef is
' swapped and then restored during the first check.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VB6 = VBLibrary.VB6Methods
Imports System.Math
Imports VBLibrary
Imports VBLibrary.DAO
Imports VBLibrary.ADO
Imports SULibrary
Imports SULibrary.UI
Imports GP.Comum
Imports SUControls

Partial Public Class clrOperadoraConvenioSaude2
	Inherits SUControlador

	''' <summary>
	''' Each validation failure leaves through Exit Sub before the transaction starts, so nothing is
	''' written. When mskcdVerbaBaseFuncionario is empty, the sub does nothing at all beyond the
	''' closed-competence check.
	''' </summary>
	Sub sbbButtonBar_Grava()
    ' Reused for every existence lookup: the operator, the monthly vigência row and each plan.
    ' Each lookup passes it to supCreateRecordset and reads it right after, so only the latest
    ' lookup's rows are seen.
    Dim rl As DAORecordset
        Dim i As Short
        ' Holds the SQL text of whichever statement is about to run, and is rebuilt before each
        ' supCreateRecordset call.
        Dim lc_Linha As String = ""
        Dim lo_Verba As clsVerba
        ' Keeps the original glbDtRef while the global is pointed at the first day of the chosen
        ' month.
        Dim ld_DtRef As Date

        '---------------------------------------------------------------------------
        'VERIFICA SE A COMPETÊNCIA ESTÁ CALCULADA
        '---------------------------------------------------------------------------
        If (VB6.Format6(VB6.CDate6("01" & "/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6.Format6(glbDtRef, "yyyymmdd", 0, 0)) Then
            ld_DtRef = glbDtRef
            ' VerificaCalculoFechado gets no date argument here, so glbDtRef is pointed at the
            ' first day of the chosen month for the duration of the call. It is put back both on
            ' the blocking path and on the normal path below.
            glbDtRef = VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "DD/MM/YYYY", 0, 0)
            ' A True result blocks the save, and the message names the month that is closed.
            If modGPLIB.VerificaCalculoFechado(0, 9) Then
                Call supSMsgBox("Não é possível gravar a alteração da Operadora de Plano de Saúde, pois o cálculo da competência " & MonthYearMask.FormattedText & " já está fechado.", vbExclamation)
                glbDtRef = CStr(ld_DtRef)
                Call supVoltaCampo(mskdsOperadora)
                Exit Sub
            End If
            glbDtRef = CStr(ld_DtRef)
        End If
        '---------------------------------------------------------------------------
        'PASSAGEM DOS CONTEÚDOS DO GRID PARA AS GLOBAIS
        '---------------------------------------------------------------------------
        For i = 1 To VB6ArrayMethods.UBound6(glfTabPlano, 1)
            If glfTabPlano(i).campo1 = "" Or Val(glfTabPlano(i).campo1) = 0# Then
                Exit For
            End If
        Next i
        ' Grid checks run only when the array has rows and the salary-range sequence checkbox is
        ' ticked. The first invalid cell ends the save, after its row and column are selected in
        ' trgPartEmpresa and the grid is handed to supVoltaCampo.
        If VB6ArrayMethods.UBound6(glfTabFaixa, 1) > 0 And chkDefPartSeqFaSal.Value = 1 Then
            For i = 1 To VB6ArrayMethods.UBound6(glfTabFaixa, 1)
                ' Columns 1 and 2 must hold a nonzero number. Val of blank or non-numeric text
                ' gives 0, so both count as missing.
                If Val(glfTabFaixa(i).campo1) = 0# Then
                    Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                    trgPartEmpresa.RowIndex = i
                    trgPartEmpresa.ColumnIndex = 1
                    Call supVoltaCampo(trgPartEmpresa)
                    Exit Sub
                End If
                If Val(glfTabFaixa(i).campo2) = 0# Then
                    Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                    trgPartEmpresa.RowIndex = i
                    trgPartEmpresa.ColumnIndex = 2
                    Call supVoltaCampo(trgPartEmpresa)
                    Exit Sub
                End If
                ' Columns 3 and 4 hold text of the form code-description, and only text containing
                ' a dash is checked. The row fails when the part before the first dash is exactly
                ' "0". Example: "0-X" fails, "10-X" passes, and text with no dash is not checked.
                If InStr(glfTabFaixa(i).campo3, "-") > 0 Then
                    If Mid(glfTabFaixa(i).campo3, 1, InStr(glfTabFaixa(i).campo3, "-") - 1) = "0" Then
                        Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        trgPartEmpresa.RowIndex = i
                        trgPartEmpresa.ColumnIndex = 3
                        Call supVoltaCampo(trgPartEmpresa)
                        Exit Sub
                    End If
                End If
                ' Same rule as column 3, applied to column 4.
                If InStr(glfTabFaixa(i).campo4, "-") > 0 Then
                    If Mid(glfTabFaixa(i).campo4, 1, InStr(glfTabFaixa(i).campo4, "-") - 1) = "0" Then
                        Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        trgPartEmpresa.RowIndex = i
                        trgPartEmpresa.ColumnIndex = 4
                        Call supVoltaCampo(trgPartEmpresa)
                        Exit Sub
                    End If
                End If
            Next
        End If
        ' The whole save depends on the employee base verba being filled. When it is empty the sub
        ' ends without a message and without writing anything.
        If supCampoPreenchido(mskcdVerbaBaseFuncionario) Then
            '----------------------------------------------------------------------------
            '   VERIFICAÇÃO DO CDPLANO
            '----------------------------------------------------------------------------
            If Not glfCheca And Val(mskPlanoBaseEmp.Text) <> 0# Then
                Call supSMsgBox("Plano de Saúde não cadastrado.", vbExclamation)
                chkDeAteNumDep.Enabled = True
                chkDefPartSeqFaSal.Enabled = True
                trgPartEmpresa.Editable = True
                Call supVoltaCampo(mskPlanoBaseEmp)
                Exit Sub
            End If
            ' Any exception from here on ends in supTrataErro, including one rethrown by the inner
            ' transaction block after its rollback. Finally restores the mouse pointer on every
            ' exit path, including each Exit Sub inside this block.
            Try
                '----------------------------------------------------------------------------
                '   VERIFICAÇÃO DAS VERBAS INFORMADAS
                '----------------------------------------------------------------------------
                '   verba base do valor da empresa
                '----------------------------------------------------------------------------
                If (Val(mskcdVerbaBaseEmpresa.Text) > 0#) AndAlso (VB6.Format6(VB6.CDate6("01" & "/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6.Format6(glbDtRef, "yyyymmdd", 0, 0)) AndAlso (fugVerificaVerbaUtilizadaOperadoraConvenio(MonthYearMask.FormattedText, Val(mskcdVerbaBaseEmpresa.Text), Val(mskcdOperadora.Text))) Then
                    Call supSMsgBox("A verba informada já está sendo utilizada por outra operadora de convênios no mês/ano " & MonthYearMask.FormattedText & " e não poderá ser selecionada.", vbExclamation)
                    Call supVoltaCampo(mskcdVerbaBaseEmpresa)
                    Exit Sub
                ElseIf chkDescontoIntegralMensalidadeData.Value And Val(mskDiaRecisaoDescontoMensalidade.Text) <= 0# Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    Call supVoltaCampo(mskDiaRecisaoDescontoMensalidade)
                    Exit Sub
                End If
                '----------------------------------------------------------------------------
                '   verba base do valor do funcionário
                '----------------------------------------------------------------------------
                If (VB6.Format6(VB6.CDate6("01" & "/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6.Format6(glbDtRef, "yyyymmdd", 0, 0)) Then
                    If fugVerificaVerbaUtilizadaOperadoraConvenio(MonthYearMask.FormattedText, Val(mskcdVerbaBaseFuncionario.Text), Val(mskcdOperadora.Text)) Then
                        Call supSMsgBox("A verba informada já está sendo utilizada por outra operadora de convênios no mês/ano " & MonthYearMask.FormattedText & " e não poderá ser selecionada.", vbExclamation)
                        Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                        Exit Sub
                    End If
                End If
                '----------------------------------------------------------------------------
                '   verba base do valor da faixa de participação
                '----------------------------------------------------------------------------
                If (Val(mskcdVerbaBaseFaixaPart.Text) > 0#) AndAlso (VB6.Format6(VB6.CDate6("01" & "/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6.Format6(glbDtRef, "yyyymmdd", 0, 0)) AndAlso (fugVerificaVerbaUtilizadaOperadoraConvenio(MonthYearMask.FormattedText, Val(mskcdVerbaBaseFaixaPart.Text), Val(mskcdOperadora.Text))) Then
                    Call supSMsgBox("A verba informada já está sendo utilizada por outra operadora de convênios no mês/ano " & MonthYearMask.FormattedText & " e não poderá ser selecionada.", vbExclamation)
                    Call supVoltaCampo(mskcdVerbaBaseFaixaPart)
                    Exit Sub
                End If
                ' The employee enrollment verba follows the same three conditions and the same
                ' message.
                If (Val(mskcdVerbaInscricaoFunc.Text) > 0#) AndAlso (VB6.Format6(VB6.CDate6("01" & "/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6.Format6(glbDtRef, "yyyymmdd", 0, 0)) AndAlso (fugVerificaVerbaUtilizadaOperadoraConvenio(MonthYearMask.FormattedText, Val(mskcdVerbaInscricaoFunc.Text), Val(mskcdOperadora.Text))) Then
                    Call supSMsgBox("A verba informada já está sendo utilizada por outra operadora de convênios no mês/ano " & MonthYearMask.FormattedText & " e não poderá ser selecionada.", vbExclamation)
                    Call supVoltaCampo(mskcdVerbaInscricaoFunc)
                    Exit Sub
                End If
                '----------------------------------------------------------------------------
                '   VERIFICA SE A VERBA ESTÁ VINCULADA A UMA FÓRMULA
                '----------------------------------------------------------------------------
                If Val(mskcdVerbaBaseFuncionario.Text) <> 0# AndAlso (VB6.Format6(VB6.CDate6("01" & "/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6.Format6(glbDtRef, "yyyymmdd", 0, 0)) AndAlso glfVerbaFormulaAnt <> Val(mskcdVerbaBaseFuncionario.Text) Then
                    ' BuscaInformacaoTabela returns the verba's cdFormula as text from the Verba
                    ' table. Any value other than "0" refuses the verba. Example: a verba with
                    ' cdFormula 12 is refused, while one with 0 passes.
                    glbRetorno = BuscaInformacaoTabela("GP", "Verba", "cdVerba = " & Val(mskcdVerbaBaseFuncionario.Text), "cdFormula")
                    If glbRetorno <> "0" Then
                        Call supSMsgBox("A verba informada não pode estar vinculada à uma fórmula", vbExclamation)
                        Call supVoltaCampo(mskcdVerbaBaseFuncionario)
                        Exit Sub
                    End If
                End If
                ' This is a dry run: PlanoSaudeVinculaVerba is called with False before any write,
                ' so a failing linkage is reported while nothing has changed. The same call with
                ' True runs inside the transaction further down.
                If VB6.Format6(VB6.CDate6("01" & "/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6.Format6(glbDtRef, "yyyymmdd", 0, 0) Then
                    lo_Verba = New clsVerba
                    If lo_Verba.PlanoSaudeVinculaVerba(Val(mskcdVerbaBaseFuncionario.Text), Val(mskcdVerbaBaseEmpresa.Text), Val(mskcdVerbaBaseFaixaPart.Text), Val(mskcdVerbaInscricaoFunc.Text), False, glfVerbaFormulaAnt) = False Then
                        ' Erro(2) holds the text shown to the user. When Erro(1) is "4009", the
                        ' user is offered the critique file named by ArquivoCritica.
                        Call supSMsgBox(lo_Verba.Erro(2), vbExclamation)
                        VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        If lo_Verba.Erro(1) = "4009" Then
                            If supFMsgBox("Deseja visualizar o arquivo de críticas?", vbQuestion + vbYesNo, 0) = vbYes Then
                                Call supVisualizacaoRelatorio(True, lo_Verba.ArquivoCritica)
                            End If
                        End If
                        lo_Verba = Nothing
                        Exit Sub
                    End If
                    lo_Verba = Nothing
                End If
                ' The hourglass is set before the authorization check. An unauthorized user leaves
                ' through Finally, which resets it.
                VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                    Exit Sub
                End If
                Try
                    ' Everything from here to supCommitTrans is one transaction. On an exception,
                    ' the Catch below rolls back and rethrows to the outer handler.
                    Call supBeginTrans()
                    '----------------------------------------------------------------------------
                    '   verifica se é coloca ou atualiza
                    '----------------------------------------------------------------------------
                    lc_Linha = "SELECT * " & vbNewLine & _
                                     " FROM OperadoraConvenio " & vbNewLine & _
                                    " WHERE cdOperadora = " & Val(mskcdOperadora.Text)
                    ' The operator is looked up by code only. An empty result sets glfInclui so
                    ' the row is inserted; otherwise the existing row is updated.
                    If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rl) Then
                        Exit Sub
                    End If
                    glfInclui = False
                    If rl.RecordCount = 0 Then
                        glfInclui = True
                    End If
                    '----------------------------------------------------------------------------
                    '   INSERE OU ALTERA OPERADORA
                    '----------------------------------------------------------------------------
                    If glfInclui = True Then
                        ' The description is trimmed and passed through supDuplicaAspas before
                        ' being placed between double quotes. CNPJ and ANS go in as bare numbers
                        ' taken by Val, which reads only the leading numeric part of each mask's
                        ' text.
                        lc_Linha = "INSERT INTO OperadoraConvenio " & vbNewLine & _
                                            "(" & vbNewLine & _
                                               "cdOperadora, " & vbNewLine & _
                                               "dsOperadora," & vbNewLine & _
                                               "nrCNPJ," & vbNewLine & _
                                               "nrANS" & vbNewLine & _
                                            ") " & vbNewLine & _
                                       "VALUES " & vbNewLine & _
                                            "(" & vbNewLine & _
                                               Val(mskcdOperadora.Text) & vbNewLine & _
                                               ", """ & supDuplicaAspas(Trim(mskdsOperadora.Text)) & """" & vbNewLine & _
                                               ",  " & Val(CnpjMask.Text) & vbNewLine & _
                                               ",  " & Val(AnsMask.Text) & vbNewLine & _
                                            ")"
                    Else
                        ' The UPDATE rewrites cdOperadora with the same value used in the WHERE,
                        ' so the key stays unchanged.
                        lc_Linha = "UPDATE OperadoraConvenio " & vbNewLine & _
                                  "  SET " & vbNewLine & _
                                      "cdOperadora  =   " & Val(mskcdOperadora.Text) & vbNewLine & _
                                      ",dsOperadora = """ & supDuplicaAspas(Trim(mskdsOperadora.Text)) & """" & vbNewLine & _
                                      ",nrCNPJ      =   " & Val(CnpjMask.Text) & vbNewLine & _
                                      ",nrANS       =   " & Val(AnsMask.Text) & vbNewLine & _
                                "WHERE cdOperadora = " & Val(mskcdOperadora.Text)
                    End If
                    ' Statements that return no rows go through the same supCreateRecordset call,
                    ' with a Snapshot type and no recordset argument. A False result rolls back
                    ' the transaction.
                    If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Call supRollback()
                        Exit Sub
                    End If
                    ' INC or ALT in the log text follows glfInclui at this point, that is, whether
                    ' the operator row was new.
                    If Not supLogAtualizacao(sbbButtonBar.Menu, IIf(glfInclui, "INC", "ALT") & " OPERADORA CONVENIO - cdOperadora: " & Val(mskcdOperadora.Text)) Then
                        Exit Sub
                    End If
                    '----------------------------------------------------------------------------
                    'Período de vigência
                    '----------------------------------------------------------------------------
                    lc_Linha = "SELECT * " & vbNewLine & _
                                     " FROM OperadoraConvenioVerba " & vbNewLine & _
                                    " WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine & _
                                      " AND dtMesAno    = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine
                    If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rl) Then
                        Exit Sub
                    End If
                    ' glfInclui is reused for the vigência row, so the second log entry reports
                    ' INC or ALT for that row, not for the operator.
                    glfInclui = False
                    If rl.RecordCount = 0 Then
                        glfInclui = True
                    End If
                    If glfInclui = True Then
                        ' cdVerbaEmpresa is always 0, and cdVerbaBaseFuncionario receives the
                        ' company verba only in percentage mode (optMensPerc), otherwise 0.
                        ' cdVerbaDifBaseFuncionario receives the employee verba.
                        ' inMensalidadeValor is -1 in value mode and 0 otherwise, and checkbox
                        ' values are written through Int.
                        lc_Linha = "INSERT INTO OperadoraConvenioVerba " & vbNewLine & _
                                            "(" & vbNewLine & _
                                               "cdOperadora, " & vbNewLine & _
                                               "dtMesAno, " & vbNewLine & _
                                               "cdVerbaEmpresa, " & vbNewLine & _
                                               "cdVerbaBaseFuncionario, " & vbNewLine & _
                                               "cdVerbaDifBaseFuncionario, " & vbNewLine & _
                                               "cdVerbaBaseFaixaPart," & vbNewLine & _
                                               "inMensalidadeValor  ," & vbNewLine & _
                                               "inAdicionalPercConjuge ," & vbNewLine & _
                                               "inDefineLimitesMensalidade , " & vbNewLine & _
                                               "cdVerbaInscricaoFuncionario, " & vbNewLine & _
                                               "inDescontaMensalidadeRescisao, " & vbNewLine & _
                                               "inMensalidadeRescisaoIntegral, " & vbNewLine & _
                                               "nrDiasMensalidadeRescIntegral" & vbNewLine & _
                                            ") " & vbNewLine & _
                                       "VALUES " & vbNewLine & _
                                            "(" & vbNewLine & _
                                               "    " & Val(mskcdOperadora.Text) & vbNewLine & _
                                               ",#" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                               ", " & 0 & vbNewLine & _
                                               ", " & If(optMensPerc.Value, Val(mskcdVerbaBaseEmpresa.Text), 0) & vbNewLine & _
                                               ", " & Val(mskcdVerbaBaseFuncionario.Text) & vbNewLine & _
                                               ", " & Val(mskcdVerbaBaseFaixaPart.Text) & vbNewLine & _
                                               ", " & If(optMensValor.Value, -1, 0) & vbNewLine & _
                                               ", " & Int(chkAdiConjuge.Value) & vbNewLine & _
                                               ", " & Int(chkLimMens.Value) & vbNewLine & _
                                               ", " & Val(mskcdVerbaInscricaoFunc.Text) & vbNewLine & _
                                               ", " & Int(chkDescontarMensalidadeRecisao.Value) & vbNewLine & _
                                               ", " & Int(chkDescontoIntegralMensalidadeData.Value) & vbNewLine & _
                                               ", " & Val(mskDiaRecisaoDescontoMensalidade.Text) & vbNewLine & _
                                            ")"
                    Else
                        ' Writes the same values to the same columns as the INSERT, matched by
                        ' operator and month. cdOperadora and dtMesAno are reassigned their
                        ' current values.
                        lc_Linha = "UPDATE OperadoraConvenioVerba " & vbNewLine & _
                                  "  SET cdOperadora                     = " & Val(mskcdOperadora.Text) & vbNewLine & _
                                      ", dtMesAno                      = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                      ", cdVerbaEmpresa                = " & 0 & vbNewLine & _
                                      ", cdVerbaBaseFuncionario        = " & If(optMensPerc.Value, Val(mskcdVerbaBaseEmpresa.Text), 0) & vbNewLine & _
                                      ", cdVerbaDifBaseFuncionario     = " & Val(mskcdVerbaBaseFuncionario.Text) & vbNewLine & _
                                      ", cdVerbaBaseFaixaPart          = " & Val(mskcdVerbaBaseFaixaPart.Text) & vbNewLine & _
                                      ", cdVerbaInscricaoFuncionario   = " & Val(mskcdVerbaInscricaoFunc.Text) & vbNewLine & _
                                      ", inMensalidadeValor            = " & If(optMensValor.Value, -1, 0) & vbNewLine & _
                                      ", inAdicionalPercConjuge        = " & Int(chkAdiConjuge.Value) & vbNewLine & _
                                      ", inDefineLimitesMensalidade    = " & Int(chkLimMens.Value) & vbNewLine & _
                                      ", inDescontaMensalidadeRescisao = " & Int(chkDescontarMensalidadeRecisao.Value) & vbNewLine & _
                                      ", inMensalidadeRescisaoIntegral = " & Int(chkDescontoIntegralMensalidadeData.Value) & vbNewLine & _
                                      ", nrDiasMensalidadeRescIntegral = " & Val(mskDiaRecisaoDescontoMensalidade.Text) & vbNewLine & _
                                "WHERE cdOperadora = " & Val(mskcdOperadora.Text) & vbNewLine & _
                                  "  AND dtMesAno    = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    End If
                    If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Call supRollback()
                        Exit Sub
                    End If
                    If Not supLogAtualizacao(sbbButtonBar.Menu, IIf(glfInclui, "INC", "ALT") & " OPERADORA CONVENIO - cdOperadora: " & Val(mskcdOperadora.Text)) Then
                        Exit Sub
                    End If
                    '----------------------------------------------------------------------------
                    If Me.optMensValor.Value Then
                        '----------------------------------------------------------------------------
                        '   DELETA PERCENTUAL
                        '----------------------------------------------------------------------------
                        lc_Linha = "DELETE * " & vbNewLine & _
                                         " FROM OperadoraPlanoPercentual " & vbNewLine & _
                                        "WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine & _
                                          "  AND dtMesAno    = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        '----------------------------------------------------------------------------
                        '   DELETA POR VALOR
                        '----------------------------------------------------------------------------
                        lc_Linha = "DELETE * " & vbNewLine & _
                                         " FROM OperadoraPlanoMes " & vbNewLine & _
                                        "WHERE cdOperadora = " & Val(mskcdOperadora.Text) & vbNewLine & _
                                          "  AND dtMesAno    = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        ' Deleting the month's OperadoraPlanoMes rows before the insert loop below
                        ' means each save replaces the month's values instead of adding duplicate
                        ' rows.
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        '----------------------------------------------------------------------------
                        '   COLOCA OU ATUALIZA O PLANO E O GRAVA POR VALOR
                        '----------------------------------------------------------------------------
                        For i = 1 To VB6ArrayMethods.UBound6(glfTabPlano, 1)
                            If Val(glfTabPlano(i).campo1) <> 0# Then
                                '----------------------------------------------------------------------------
                                '   verifica se é coloca ou atualiza
                                '----------------------------------------------------------------------------
                                If Not supCreateRecordset("SELECT * FROM OperadoraPlano WHERE cdOperadora = " & Val(mskcdOperadora.Text) & " AND cdPlano = " & Val(glfTabPlano(i).campo1), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rl) Then
                                    Exit Sub
                                End If
                                ' EOF on the fresh lookup means no row exists for this operator
                                ' and plan, so one is inserted. Grid cells map as campo2 to
                                ' dsPlano, campo6 to inProgressaoAutomaticaFaixaEtaria and campo5
                                ' to inEmpresaParticipa. Empty cells become 0, and others go
                                ' through supConverteNumeroFormatoAmericano.
                                If rl.EOF Then
                                    'inclui
                                    lc_Linha = "INSERT INTO OperadoraPlano " & vbNewLine & _
                                                            "(" & vbNewLine & _
                                                               "cdOperadora," & vbNewLine & _
                                                               "cdPlano," & vbNewLine & _
                                                               "dsPlano ," & vbNewLine & _
                                                               "inProgressaoAutomaticaFaixaEtaria, " & vbNewLine & _
                                                               "inEmpresaParticipa " & vbNewLine & _
                                                            ")" & vbNewLine & _
                                                       "VALUES " & vbNewLine & _
                                                            "(" & vbNewLine & _
                                                               "    " & Val(mskcdOperadora.Text) & vbNewLine & _
                                                               ", " & CShort(glfTabPlano(i).campo1) & vbNewLine & _
                                                               ",  """ & supDuplicaAspas(Trim(glfTabPlano(i).campo2)) & """" & vbNewLine & _
                                                               ", " & If(glfTabPlano(i).campo6 = "", String.Format("{0}", 0), String.Format("{0}", supConverteNumeroFormatoAmericano(glfTabPlano(i).campo6))) & vbNewLine & _
                                                               ", " & If(glfTabPlano(i).campo5 = "", String.Format("{0}", 0), String.Format("{0}", supConverteNumeroFormatoAmericano(glfTabPlano(i).campo5))) & vbNewLine & _
                                                            ")"
                                Else
                                    'atualiza
                                    lc_Linha = "UPDATE OperadoraPlano " & vbNewLine & _
                                                  "  SET cdOperadora                         = " & Val(mskcdOperadora.Text) & vbNewLine & _
                                                      ", cdPlano                           = " & CShort(glfTabPlano(i).campo1) & vbNewLine & _
                                                      ", dsPlano                           = """ & supDuplicaAspas(Trim(glfTabPlano(i).campo2)) & """" & vbNewLine & _
                                                      ", inProgressaoAutomaticaFaixaEtaria = " & If(glfTabPlano(i).campo6 = "", 0, supConverteNumeroFormatoAmericano(glfTabPlano(i).campo6)) & vbNewLine & _
                                                      ", inEmpresaParticipa                = " & If(glfTabPlano(i).campo5 = "", 0, supConverteNumeroFormatoAmericano(glfTabPlano(i).campo5)) & vbNewLine & _
                                                "WHERE cdOperadora = " & Val(mskcdOperadora.Text) & vbNewLine & _
                                                  "  AND cdPlano     = " & CShort(glfTabPlano(i).campo1)
                                End If
                                If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                    Call supRollback()
                                    Exit Sub
                                End If
                                If Not supLogAtualizacao(sbbButtonBar.Menu, "INC OPERADORA PLANO- cdOperadora: " & Val(mskcdOperadora.Text) & "; cdplano: " & glfTabPlano(i).campo1) Then
                                    Exit Sub
                                End If
                            End If
                        Next i
                        '-----------------------------------------------------------------------------
                        '   GRAVA PLANOS SELECIONADOS
                        '-----------------------------------------------------------------------------
                        For i = 1 To VB6ArrayMethods.UBound6(glfTabPlano, 1)
                            ' A second pass over the same grid writes the month's values: campo3
                            ' as vlInscricao and campo4 as vlSOS, with empty cells as 0. It runs
                            ' after the first pass has upserted every plan it refers to.
                            If Val(glfTabPlano(i).campo1) <> 0# Then
                                lc_Linha = "INSERT INTO OperadoraPlanoMes " & vbNewLine & _
                                                        "(" & vbNewLine & _
                                                           "cdOperadora," & vbNewLine & _
                                                           "cdPlano," & vbNewLine & _
                                                           "dtMesAno," & vbNewLine & _
                                                           "vlInscricao," & vbNewLine & _
                                                           "vlSOS " & vbNewLine & _
                                                        ")" & vbNewLine & _
                                                    "VALUES " & vbNewLine & _
                                                        "(" & vbNewLine & _
                                                            "     " & Val(mskcdOperadora.Text) & vbNewLine & _
                                                           ", " & CShort(glfTabPlano(i).campo1) & vbNewLine & _
                                                           ",#" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                                           "," & If(glfTabPlano(i).campo3 = "", 0, supConverteNumeroFormatoAmericano(glfTabPlano(i).campo3)) & vbNewLine & _
                                                           "," & If(glfTabPlano(i).campo4 = "", 0, supConverteNumeroFormatoAmericano(glfTabPlano(i).campo4)) & vbNewLine & _
                                                        ")"
                                If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                    Call supRollback()
                                    Exit Sub
                                End If
                                If Not supLogAtualizacao(sbbButtonBar.Menu, "INC OPERADORA PLANO- cdOperadora: " & Val(mskcdOperadora.Text) & "; cdplano: " & glfTabPlano(i).campo1) Then
                                    Exit Sub
                                End If
                            End If
                        Next i
                        '-----------------------------------------------------------------------------
                        '   EXCLUI TABELA DE FAIXAS
                        '-----------------------------------------------------------------------------
                        lc_Linha = "DELETE * " & vbNewLine & _
                                         " FROM OperadoraPlanoFaixas " & vbNewLine & _
                                        "WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine & _
                                          "  AND dtMesAno    = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        ' Age ranges are replaced as a whole: the month's rows are deleted here
                        ' and then copied from the temporary table named in glfTabelaTemp.
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        '-----------------------------------------------------------------------------
                        '   GRAVA A TABELA DE FAIXAS DE IDADE
                        '-----------------------------------------------------------------------------
                        lc_Linha = "INSERT INTO OperadoraPlanoFaixas  " & vbNewLine & _
                                            "SELECT DISTINCT * " & vbNewLine & _
                                             " FROM " & glfTabelaTemp & vbNewLine & _
                                            "WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine & _
                                              "  AND dtMesAno    = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        '-----------------------------------------------------------------------------
                        '   EXCLUI FAIXA PART DA EMPRESA
                        '-----------------------------------------------------------------------------
                        lc_Linha = "DELETE * " & vbNewLine & _
                                         " FROM FaixaParticipacaoEmpresaFaixa " & vbNewLine & _
                                        "WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine & _
                                          "  AND dtMesAno    = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                          "  AND cdPlano     =  " & Val(mskPlanoBaseEmp.Text)
                        ' Only the participation rows for the plan in mskPlanoBaseEmp are removed,
                        ' the same plan code the loop below writes.
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        '-----------------------------------------------------------------------------
                        '   PARTICIPAÇÃO DA EMPRESA
                        '-----------------------------------------------------------------------------
                        For i = 1 To VB6ArrayMethods.UBound6(glfTabFaixa, 1)
                            ' A row is skipped only when both checkboxes are unticked and both
                            ' campo7 and campo8 are empty; any one of these being set makes it
                            ' written. Example: with both checkboxes unticked but campo7 holding
                            ' "150", the row is written with vlDe and vlAte as 0.
                            If Not (chkDeAteNumDep.Value = 0 And chkDefPartSeqFaSal.Value = 0 And glfTabFaixa(i).campo7 = "" And glfTabFaixa(i).campo8 = "") Then
                                ' vlDe and vlAte (campo5, campo6) are written as 0 unless
                                ' chkDeAteNumDep is ticked. Columns 3 and 4 contribute their first
                                ' two characters through Val: "12-X" gives 12, and "5-X" gives 5
                                ' because Val stops at the dash.
                                lc_Linha = "INSERT INTO FaixaParticipacaoEmpresaFaixa " & vbNewLine & _
                                                    "(" & vbNewLine & _
                                                       "cdOperadora, " & vbNewLine & _
                                                       "cdPlano," & vbNewLine & _
                                                       "dtMesAno, " & vbNewLine & _
                                                       "vlDe ," & vbNewLine & _
                                                       "vlAte , " & vbNewLine & _
                                                       "vlValor ," & vbNewLine & _
                                                       "vlValorDependente , " & vbNewLine & _
                                                       "cdEstruturaSalarial ," & vbNewLine & _
                                                       "cdGrupoFaixaSalarial , " & vbNewLine & _
                                                       "nrSequenciaFaixa ," & vbNewLine & _
                                                       "nrSequenciaFaixaLimite, " & vbNewLine & _
                                                       "inDefineDeAteNumeroDep," & vbNewLine & _
                                                       "inDefineParticipacaoSequenciaFaixaSalarial" & vbNewLine & _
                                                    ")" & vbNewLine & _
                                                "VALUES " & vbNewLine & _
                                                    "(" & vbNewLine & _
                                                       "    " & Val(mskcdOperadora.Text) & vbNewLine & _
                                                       ", " & Val(mskPlanoBaseEmp.Text) & vbNewLine & _
                                                       ",#" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                                       ", " & If((glfTabFaixa(i).campo5 = "") Or chkDeAteNumDep.Value = 0, 0, supConverteNumeroFormatoAmericano(glfTabFaixa(i).campo5)) & vbNewLine & _
                                                       ", " & If((glfTabFaixa(i).campo6 = "") Or chkDeAteNumDep.Value = 0, 0, supConverteNumeroFormatoAmericano(glfTabFaixa(i).campo6)) & vbNewLine & _
                                                       "," & If(glfTabFaixa(i).campo7 = "", 0, supConverteNumeroFormatoAmericano(glfTabFaixa(i).campo7)) & vbNewLine & _
                                                       "," & If(glfTabFaixa(i).campo8 = "", 0, supConverteNumeroFormatoAmericano(glfTabFaixa(i).campo8)) & vbNewLine & _
                                                       "," & Val(glfTabFaixa(i).campo1) & vbNewLine & _
                                                       "," & Val(glfTabFaixa(i).campo2) & vbNewLine & _
                                                       "," & Val(Left(glfTabFaixa(i).campo3, 2)) & vbNewLine & _
                                                       "," & Val(Left(glfTabFaixa(i).campo4, 2)) & vbNewLine & _
                                                       "," & Int(chkDeAteNumDep.Value) & vbNewLine & _
                                                       "," & Int(chkDefPartSeqFaSal.Value) & vbNewLine & _
                                                    ")"
                                If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                    Call supRollback()
                                    Exit Sub
                                End If
                                If Not supLogAtualizacao(sbbButtonBar.Menu, "INC OPERADORA PLANO- cdOperadora: " & Val(mskcdOperadora.Text) & "; cdplano: " & Val(mskPlanoBaseEmp.Text)) Then
                                    Exit Sub
                                End If
                            End If
                        Next i
                    Else
                        'DELETA OPERADORA PLANO MES
                        lc_Linha = "DELETE * " & vbNewLine & _
                                         " FROM OperadoraPlanoMes" & vbNewLine & _
                                        "WHERE cdOperadora = " & Val(mskcdOperadora.Text) & vbNewLine & _
                                          "  AND dtMesAno   = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        ' Percentage mode clears the month's value-mode tables first. Here the
                        ' company participation delete covers every plan of the operator for the
                        ' month, not one plan.
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        'DELETA OPERADORA PLANO FAIXAS
                        lc_Linha = "DELETE * " & vbNewLine & _
                                         " FROM OperadoraPlanoFaixas " & vbNewLine & _
                                        "WHERE cdOperadora = " & Val(mskcdOperadora.Text) & vbNewLine & _
                                          "  AND dtMesAno   = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        'DELETA FAIXA PARTICIPACAO DA EMPRESA
                        lc_Linha = "DELETE * " & vbNewLine & _
                                         " FROM FaixaParticipacaoEmpresaFaixa " & vbNewLine & _
                                        "WHERE cdOperadora = " & Val(mskcdOperadora.Text) & vbNewLine & _
                                          "  AND dtMesAno   = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        'DELETA PERCENTUAL
                        lc_Linha = "DELETE * " & vbNewLine & _
                                         " FROM OperadoraPlanoPercentual " & vbNewLine & _
                                        "WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine & _
                                          "  AND dtMesAno    = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                          "  AND cdPlano     = " & 1
                        ' Only plan code 1 is cleared here, and the loop below writes every
                        ' percentage row under that same fixed plan code.
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        '-----------------------------------------------------------------------------
                        '   GRAVA PERCENTUAL
                        '-----------------------------------------------------------------------------
                        For i = 1 To VB6ArrayMethods.UBound6(glfTabPercentual, 1)
                            ' campo1 and campo2 become the range bounds nrFaixaDe and nrFaixaAte,
                            ' and campo3 the mensalidade. Empty cells become 0, and others go
                            ' through supConverteNumeroFormatoAmericano.
                            lc_Linha = "INSERT INTO OperadoraPlanoPercentual " & vbNewLine & _
                                                "(" & vbNewLine & _
                                                    "cdOperadora," & vbNewLine & _
                                                    "cdPlano," & vbNewLine & _
                                                    "dtMesAno," & vbNewLine & _
                                                    "nrFaixaDe ," & vbNewLine & _
                                                    "nrFaixaAte ," & vbNewLine & _
                                                    "vlMensalidade ," & vbNewLine & _
                                                    "vlConjuge ," & vbNewLine & _
                                                    "vlMinimo ," & vbNewLine & _
                                                    "vlMaximo ," & vbNewLine & _
                                                    "vlParticipacaoEmpresa " & vbNewLine & _
                                                ")" & vbNewLine & _
                                           "VALUES " & vbNewLine & _
                                                "(" & vbNewLine & _
                                                    "    " & Val(mskcdOperadora.Text) & vbNewLine & _
                                                    ", " & 1 & vbNewLine & _
                                                    ",#" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                                    ", " & If(glfTabPercentual(i).campo1 = "", 0, supConverteNumeroFormatoAmericano(glfTabPercentual(i).campo1)) & vbNewLine & _
                                                    ", " & If(glfTabPercentual(i).campo2 = "", 0, supConverteNumeroFormatoAmericano(glfTabPercentual(i).campo2)) & vbNewLine & _
                                                    ", " & If(glfTabPercentual(i).campo3 = "", 0, supConverteNumeroFormatoAmericano(glfTabPercentual(i).campo3))
                            ' The spouse value comes from campo4 only when chkAdiConjuge is
                            ' ticked. Otherwise 0 is written, whatever the cell holds.
                            If chkAdiConjuge.Value = False Then
                                lc_Linha = lc_Linha & ", " & 0
                            Else
                                If glfTabPercentual(i).campo4 <> "" Then
                                    lc_Linha = lc_Linha & ", " & supConverteNumeroFormatoAmericano(glfTabPercentual(i).campo4)
                                Else
                                    lc_Linha = lc_Linha & ", " & 0
                                End If
                            End If
                            ' The minimum (campo5) and, next, the maximum (campo6) are written
                            ' only when chkLimMens is ticked, and both are 0 otherwise. Example:
                            ' limits unticked with campo5 "100" still writes 0.
                            If chkLimMens.Value = False Then
                                lc_Linha = lc_Linha & ", " & 0
                            Else
                                If glfTabPercentual(i).campo5 = "" Then
                                    lc_Linha = lc_Linha & ", " & 0
                                Else
                                    lc_Linha = lc_Linha & ", " & supConverteNumeroFormatoAmericano(glfTabPercentual(i).campo5)
                                End If
                            End If
                            If chkLimMens.Value = False Then
                                lc_Linha = lc_Linha & ", " & 0
                            Else
                                If glfTabPercentual(i).campo6 = "" Then
                                    lc_Linha = lc_Linha & ", " & 0
                                Else
                                    lc_Linha = lc_Linha & ", " & supConverteNumeroFormatoAmericano(glfTabPercentual(i).campo6)
                                End If
                            End If
                            ' The company participation value (campo7) does not depend on any
                            ' checkbox.
                            If glfTabPercentual(i).campo7 = "" Then
                                lc_Linha = lc_Linha & ", " & 0
                            Else
                                lc_Linha = lc_Linha & ", " & supConverteNumeroFormatoAmericano(glfTabPercentual(i).campo7)
                            End If
                            lc_Linha = lc_Linha + ")"
                            ' Each percentage row is inserted and logged separately, and a failed
                            ' insert rolls back every write of this save.
                            If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                Call supRollback()
                                Exit Sub
                            End If
                            If Not supLogAtualizacao(sbbButtonBar.Menu, "INC OPERADORA PLANO- cdOperadora: " & Val(mskcdOperadora.Text) & "; cdplano: " & Val(mskPlanoBaseEmp.Text)) Then
                                Exit Sub
                            End If
                        Next i
                    End If
                    '----------------------------------------------------------------------------
                    If VB6.Format6(VB6.CDate6("01" & "/" & MonthYearMask.FormattedText), "yyyymmdd", 0, 0) >= VB6.Format6(glbDtRef, "yyyymmdd", 0, 0) Then
                        lo_Verba = New clsVerba
                        ' When the employee verba changed, the formula link of the previous verba
                        ' held in glfVerbaFormulaAnt is undone first. A failure rolls back
                        ' everything written so far.
                        If glfVerbaFormulaAnt <> Val(mskcdVerbaBaseFuncionario.Text) Then
                            If lo_Verba.PlanoSaudeDesvinculaFormula(glfVerbaFormulaAnt) = False Then
                                Call supRollback()
                                Call supSMsgBox(lo_Verba.Erro(2), vbExclamation)
                                VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                lo_Verba = Nothing
                                Exit Sub
                            End If
                        End If
                        '----------------------------------------------------------------------------
                        If lo_Verba.PlanoSaudeVinculaVerba(Val(mskcdVerbaBaseFuncionario.Text), Val(mskcdVerbaBaseEmpresa.Text), Val(mskcdVerbaBaseFaixaPart.Text), Val(mskcdVerbaInscricaoFunc.Text), True, glfVerbaFormulaAnt) = False Then
                            Call supRollback()
                            Call supSMsgBox(lo_Verba.Erro(2), vbExclamation)
                            VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            lo_Verba = Nothing
                            Exit Sub
                        End If
                        lo_Verba = Nothing
                        '----------------------------------------------------------------------------
                        '   APAGA MOVIMENTO DA FICHA FINANCEIRA DA OPERADORA
                        '----------------------------------------------------------------------------
                        lc_Linha = "SELECT cdMatricula,sqContrato " & vbNewLine & _
                                         " FROM FichaFinanceiraPlanoSaude " & vbNewLine & _
                                        "WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine & _
                                          "  AND dtMesAno    = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
                        ' No recordset argument is passed, and the loop reads the rows from the
                        ' shared glbSnapShot.
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        While glbSnapShot.EOF = False
                            ' Each row's matricula and contract are passed with glbDtRef and the
                            ' other arguments as shown. This runs before the ficha rows are
                            ' deleted, while they still list the affected contracts.
                            modGPLIB.DeletaCalculoMatricula(0, glbSnapShot("cdMatricula").Value, glbSnapShot("Sqcontrato").Value, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                            glbSnapShot.MoveNext()
                        End While
                        'DELETA MOVIMENTO
                        lc_Linha = "DELETE * " & vbNewLine & _
                                         " FROM FichaFinanceiraPlanoSaudeBenef" & vbNewLine & _
                                        "WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine & _
                                          "  AND dtMesAno    = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
                        ' Beneficiary rows are deleted before their parent
                        ' FichaFinanceiraPlanoSaude rows for the same operator and month.
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        'DELETA MOVIMENTO
                        lc_Linha = "DELETE * " & vbNewLine & _
                                         " FROM FichaFinanceiraPlanoSaude " & vbNewLine & _
                                        "WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine & _
                                          "  AND dtMesAno    = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                        'retira item gerado da folha
                        lc_Linha = "UPDATE LancamentoDespesaParcela" & vbNewLine & _
                                  "  SET inGerado      = 0" & vbNewLine & _
                                "WHERE cdOperadora   =  " & Val(mskcdOperadora.Text) & vbNewLine & _
                                  "  AND dtCompetencia = #" & VB6.Format6("01" & "/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0) & "#" & vbNewLine & _
                                  "  AND inGerado      = -1 "
                        ' Expense installments for this operator and competence that are flagged
                        ' as generated (-1) are set back to 0.
                        If Not supCreateRecordset(lc_Linha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                    ' Commit is reached only after every step above has succeeded.
                    Call supCommitTrans()
                Catch ex As Exception
                    ' Rolling back before rethrowing undoes this transaction's partial writes, and
                    ' the outer Catch then reports the error.
                    Call supRollback()
                    Throw
                End Try
                '----------------------------------------------------------------------------
                Call supLimpaForm(Me.Form)
                trgPartEmpresa.Rows = 0
            Catch exErro As Exception
                ' supTrataErro receives the VB Err object; the caught exception variable itself is
                ' not passed.
                Call supTrataErro(Err, Nothing)
            Finally
                VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End Try
        End If
    End Sub

End Class

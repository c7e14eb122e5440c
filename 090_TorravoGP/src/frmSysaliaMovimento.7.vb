' Writes one row per employee into the work table named by locTabelaClassifica, either adding the
' employee's amount to an existing row with the same enrolment number or inserting a full row
' built from snpFuncionario, snpHistorico, locEndereco and locCep. The caller must have those
' recordsets positioned and locvlBaseEmpresa, locEndereco and locCep filled before
' subAtualizaTabelaEmpresa runs, and every SQL statement is assembled in the shared glbSQL string.
' subVerificaEmpresaAgrupada reads the company grouping tables to enable or block the Gera,
' Seleciona, Visualiza and Imprime buttons and to set a status caption. The remaining handlers set
' the output file name and send toolbar clicks to the matching actions.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports VBLibrary
Imports SULibrary
Partial Friend Class frmSysaliaMovimento
    Inherits frmBase

    ''' <summary>
    ''' With chkSoma ticked, rows are merged by cdSysalia so that amounts for the same enrolment add
    ''' up. With it unticked, every call inserts a new row.
    ''' </summary>
    Private Sub subAtualizaTabelaEmpresa()
        Dim snpVerificaTabelaClassifica As DAORecordset

        If chkSoma.Value = 1 Then
            glbSQL = "Select * from " & locTabelaClassifica
            glbSQL = glbSQL & " Where cdSysalia = " & snpHistorico("nrInscricaoFundoPrev").Value

            ' If the lookup cannot be opened, the method returns without writing anything.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpVerificaTabelaClassifica) Then
                Exit Sub
            End If

            ' An enrolment number of 0 never merges. It always falls through to an insert, even if
            ' a row with cdSysalia 0 exists.
            If snpVerificaTabelaClassifica.EOF = False And snpHistorico("nrInscricaoFundoPrev").Value <> 0 Then
                glbSQL = "UPDATE " & locTabelaClassifica
                ' The new amount is the stored vlMovimento plus locvlBaseEmpresa; for example, 150
                ' stored plus 50 gives 200. It passes through supConverteNumeroFormatoAmericano
                ' before going into the SQL text.
                glbSQL = glbSQL & " set vlMovimento = " & supConverteNumeroFormatoAmericano(snpVerificaTabelaClassifica("vlMovimento").Value + locvlBaseEmpresa)
                ' The situation fields are rewritten only when all three hold: the stored
                ' dtSituacao falls in the same year and month as the admission date, the stored
                ' cdSituacao is 30, and ProcuraSituacao returns 10 for this employee. Otherwise
                ' only the amount changes.
                If VB6Methods.Format6(snpVerificaTabelaClassifica("dtSituacao").Value, "YYYYMM", 0, 0) = VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "YYYYMM", 0, 0) And snpVerificaTabelaClassifica("cdSituacao").Value = 30 And Val(ProcuraSituacao(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, "N")) = 10 Then
                    glbSQL = glbSQL & " , dtSituacao = #" & VB6Methods.Format6(snpHistorico("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " , cdSituacao = "
                    ' inSituacaoFuncional 2 maps to situation 11, 3 maps to 39, and any other
                    ' value maps to 10. The two insert branches use the same mapping.
                    If snpFuncionario("inSituacaoFuncional").Value = 2 Then
                        glbSQL = glbSQL & " 11 "
                    Else
                        If snpFuncionario("inSituacaoFuncional").Value = 3 Then
                            glbSQL = glbSQL & " 39 "
                        Else
                            glbSQL = glbSQL & " 10 "
                        End If
                    End If
                    glbSQL = glbSQL & ", cdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & ", sqContrato = " & snpFuncionario("sqContrato").Value

                End If
                ' The WHERE clause matches on enrolment alone, so every row carrying this
                ' cdSysalia receives the update.
                glbSQL = glbSQL & " Where cdSysalia = " & snpHistorico("nrInscricaoFundoPrev").Value
                ' The result of the execute call is not checked.
                supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbExecuteSQL, glbPlataforma)
            Else
                ' This insert matches the one in the unticked branch column for column. A change
                ' to either column list or value order must be made in both.
                glbSQL = "INSERT INTO " & locTabelaClassifica & "("
                glbSQL = glbSQL & "cdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "cdSysalia, "
                glbSQL = glbSQL & "cdSituacao, "
                glbSQL = glbSQL & "dtSituacao, "
                glbSQL = glbSQL & "nmFuncionario, "
                glbSQL = glbSQL & "dsEndereco, "
                glbSQL = glbSQL & "cdCep, "
                glbSQL = glbSQL & "dtIngresso, "
                glbSQL = glbSQL & "cdEstadoCivil, "
                glbSQL = glbSQL & "dtNascimento, "
                glbSQL = glbSQL & "cdSexo, "
                glbSQL = glbSQL & "nrIdentidade, "
                glbSQL = glbSQL & "nrCpf, "
                glbSQL = glbSQL & "vlMovimento "
                ' Values must follow the column order above, because the statement names no
                ' columns in the VALUES part.
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & ", " & snpFuncionario("sqContrato").Value
                glbSQL = glbSQL & ", " & CDbl(snpHistorico("nrInscricaoFundoPrev").Value)
                ' With no termination date, the situation comes from inSituacaoFuncional and is
                ' dated from the history start. With a termination date, it comes from
                ' ProcuraSituacao and is dated from dtRescisao.
                If IsNull(snpFuncionario("dtRescisao").Value) Then
                    If snpFuncionario("inSituacaoFuncional").Value = 2 Then
                        glbSQL = glbSQL & ", 11 "
                    Else
                        If snpFuncionario("inSituacaoFuncional").Value = 3 Then
                            glbSQL = glbSQL & ", 39 "
                        Else
                            glbSQL = glbSQL & ", 10 "
                        End If
                    End If
                    glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpHistorico("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    ' Val keeps only the leading number of the returned text, so text without a
                    ' leading digit becomes 0.
                    glbSQL = glbSQL & ", " & Val(ProcuraSituacao(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, "N"))
                    glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
                End If
                ' Text values are wrapped in double quotes after passing through supDuplicaAspas.
                glbSQL = glbSQL & ", """ & supDuplicaAspas(CStr(snpFuncionario("nmFuncionario").Value)) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(locEndereco) & """"
                ' A blank CEP is stored as 0. Otherwise it is converted with CDbl, which raises an
                ' error on non-numeric text.
                If Trim$(locCep) = "" Then
                    glbSQL = glbSQL & ", 0"
                Else
                    glbSQL = glbSQL & ", " & CDbl(locCep)
                End If
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & ProcuraEstadoCivil(snpFuncionario("cdEstadoCivil").Value)
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpFuncionario("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                ' Only "M" gives 1; any other value, including blank, gives 2.
                If snpFuncionario("tpSexo").Value = "M" Then
                    glbSQL = glbSQL & ", 1"
                Else
                    glbSQL = glbSQL & ", 2"
                End If
                ' A blank identity number is stored as 0.
                If Trim$(snpFuncionario("nrIdentidade").Value) = "" Then
                    glbSQL = glbSQL & ", 0"
                Else
                    locString = snpFuncionario("nrIdentidade").Value
                    locTamanho = VB6Methods.Len6(locString)
                    ' Strips every non-digit from the identity number; for example, "12.345-6"
                    ' becomes "123456". The upper bound stays fixed at the original length even as
                    ' the string shrinks.
                    For locPosicao = 1 To locTamanho
                        If VB6Methods.IsNumeric6(Mid$(locString, locPosicao, 1)) = False Then
                            locString = Mid$(locString, 1, locPosicao - 1) & Mid$(locString, locPosicao + 1)
                            ' Once the fixed bound passes the end of the shortened string, the
                            ' loop stops.
                            If locPosicao > VB6Methods.Len6(locString) Then
                                Exit For
                            End If
                            ' After a removal, the next character has shifted into this position,
                            ' so the index steps back and Next revisits the same position.
                            locPosicao = locPosicao - 1
                        End If
                    Next
                    glbSQL = glbSQL & ", " & Trim$(locString)
                End If
                ' nrCPF is written unquoted, exactly as stored.
                glbSQL = glbSQL & ", " & snpFuncionario("nrCPF").Value
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlBaseEmpresa)
                glbSQL = glbSQL & ")"
                supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbExecuteSQL, glbPlataforma)
                ' The insert paths close snpHistorico and snpEndereco here; the update path leaves
                ' both open.
                snpHistorico.Close()
                snpEndereco.Close()
            End If
        Else
            ' No lookup is done here, so a second call for the same enrolment adds another row
            ' instead of summing.
            glbSQL = "INSERT INTO " & locTabelaClassifica & "("
            glbSQL = glbSQL & "cdMatricula, "
            glbSQL = glbSQL & "sqContrato, "
            glbSQL = glbSQL & "cdSysalia, "
            glbSQL = glbSQL & "cdSituacao, "
            glbSQL = glbSQL & "dtSituacao, "
            glbSQL = glbSQL & "nmFuncionario, "
            glbSQL = glbSQL & "dsEndereco, "
            glbSQL = glbSQL & "cdCep, "
            glbSQL = glbSQL & "dtIngresso, "
            glbSQL = glbSQL & "cdEstadoCivil, "
            glbSQL = glbSQL & "dtNascimento, "
            glbSQL = glbSQL & "cdSexo, "
            glbSQL = glbSQL & "nrIdentidade, "
            glbSQL = glbSQL & "nrCpf, "
            glbSQL = glbSQL & "vlMovimento "
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & ", " & snpFuncionario("sqContrato").Value
            glbSQL = glbSQL & ", " & CDbl(snpHistorico("nrInscricaoFundoPrev").Value)
            If IsNull(snpFuncionario("dtRescisao").Value) Then
                If snpFuncionario("inSituacaoFuncional").Value = 2 Then
                    glbSQL = glbSQL & ", 11 "
                Else
                    If snpFuncionario("inSituacaoFuncional").Value = 3 Then
                        glbSQL = glbSQL & ", 39 "
                    Else
                        glbSQL = glbSQL & ", 10 "
                    End If
                End If
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpHistorico("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & ", " & Val(ProcuraSituacao(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, "N"))
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
            End If
            glbSQL = glbSQL & ", """ & supDuplicaAspas(CStr(snpFuncionario("nmFuncionario").Value)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(locEndereco) & """"
            If Trim$(locCep) = "" Then
                glbSQL = glbSQL & ", 0"
            Else
                glbSQL = glbSQL & ", " & CDbl(locCep)
            End If
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & ProcuraEstadoCivil(snpFuncionario("cdEstadoCivil").Value)
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpFuncionario("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#"
            If snpFuncionario("tpSexo").Value = "M" Then
                glbSQL = glbSQL & ", 1"
            Else
                glbSQL = glbSQL & ", 2"
            End If
            If Trim$(snpFuncionario("nrIdentidade").Value) = "" Then
                glbSQL = glbSQL & ", 0"
            Else
                locString = snpFuncionario("nrIdentidade").Value
                locTamanho = VB6Methods.Len6(locString)
                For locPosicao = 1 To locTamanho
                    If VB6Methods.IsNumeric6(Mid$(locString, locPosicao, 1)) = False Then
                        locString = Mid$(locString, 1, locPosicao - 1) & Mid$(locString, locPosicao + 1)
                        If locPosicao > VB6Methods.Len6(locString) Then
                            Exit For
                        End If
                        locPosicao = locPosicao - 1
                    End If
                Next
                glbSQL = glbSQL & ", " & Trim$(locString)
            End If
            glbSQL = glbSQL & ", " & snpFuncionario("nrCPF").Value
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlBaseEmpresa)
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbExecuteSQL, glbPlataforma)
            snpHistorico.Close()
            snpEndereco.Close()
        End If
    End Sub

    ''' <summary>
    ''' Checks whether the current company belongs to another company's group and sets the toolbar
    ''' and the lblmsgAgrupada caption to match. locStatus stays 0 unless a different grouping
    ''' company is found.
    ''' </summary>
    Private Sub subVerificaEmpresaAgrupada()
        Dim locStatus As Short

        glbSQL = "Select * from EmpresaAgrupadoraSYSALIA "
        ' No recordset argument is passed, and the rows are read afterwards through glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If
        ' Only the first row of EmpresaAgrupadoraSYSALIA is examined.
        If glbSnapShot.EOF = False Then
            If Val(glbSnapShot("cdEmpresa").Value) > 0 Then
                ' A grouping company other than this one blocks the four actions and keeps its
                ' code for the caption.
                If glbSnapShot("cdEmpresa").Value <> glbCdEmpresa Then
                    locStatus = glbSnapShot("cdEmpresa").Value
                    sbbButtonBar.ButtonEnabled("Gera") = False
                    sbbButtonBar.ButtonEnabled("Seleciona") = False
                    sbbButtonBar.ButtonEnabled("Visualiza") = False
                    sbbButtonBar.ButtonEnabled("Imprime") = False
                End If
            End If
        Else
            ' The buttons are enabled only when the table is empty. A row naming this company, or
            ' a code of 0, leaves them as they were.
            sbbButtonBar.ButtonEnabled("Gera") = True
            sbbButtonBar.ButtonEnabled("Seleciona") = True
            sbbButtonBar.ButtonEnabled("Visualiza") = True
            sbbButtonBar.ButtonEnabled("Imprime") = True
        End If
        glbSnapShot.Close()

        ' When nothing blocks, the caption reports grouping only if EmpresaAgrupadaSYSALIA has at
        ' least one row; otherwise the caption is left unchanged.
        If locStatus = 0 Then
            glbSQL = "Select * from EmpresaAgrupadaSYSALIA"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            If snpWork.EOF = False Then
                lblmsgAgrupada.Caption = "Processo com empresas agrupadas"
            End If
            snpWork.Close()
        Else
            ' The company code is padded to four digits; for example, 7 shows as 0007.
            lblmsgAgrupada.Caption = "Processo bloqueado porque esta Empresa está agrupada na " & VB6Methods.Format6(locStatus, "0000", 0, 0)
        End If

    End Sub
    ''' <summary>
    ''' Suggests the output file name from the checkbox: Ipe.txt when unticked, Ipe_Inclusão.txt
    ''' when ticked. The name is appended directly to the text returned by CurDir6.
    ''' </summary>
    Private Sub chkGeraSemMatricula_Leave() Handles chkGeraSemMatricula.Leave
        Dim Erro As Exception
        Try
            If chkGeraSemMatricula.Value = 0 Then
                txtnmArquivoIntegracao.Text = VB6VariantMethods.CurDir6("") & "Ipe.txt"
            Else
                txtnmArquivoIntegracao.Text = VB6VariantMethods.CurDir6("") & "Ipe_Inclusão.txt"
            End If
        Catch Erro
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user choose the output file through Seleciona_Arquivo, with Ipe.txt as the
    ''' suggested name.
    ''' </summary>
    Private Sub txtnmArquivoIntegracao_ButtonClick() Handles txtnmArquivoIntegracao.ButtonClick
        Dim Erro As Exception
        Dim locFlags As Integer
        Dim locDefaultExt As String = ""
        Dim locFileName As String = ""
        Dim locDialogTitle As String = ""
        Dim locMax As Short
        Dim locFileType As String = ""

        Try
            VB6Methods.DoEvents6()
            locFlags = 2048
            locDefaultExt = "txt"
            locFileName = "Ipe.txt"
            locDialogTitle = "Nome do Arquivo para SYSALIA"
            locMax = 1
            locFileType = "Arquivo Integração SYSALIA (*.txt)"
            ' When selection fails or is cancelled, the field is emptied instead of keeping the
            ' earlier path.
            If Not Seleciona_Arquivo(locFlags, locDefaultExt, locFileName, locDialogTitle, locMax, locFileType, CShort(1)) Then
                txtnmArquivoIntegracao.Text = ""
            Else
                txtnmArquivoIntegracao.Text = cmd.FileName
            End If
            supVoltaCampo(txtnmArquivoIntegracao)
            ' Sending TAB moves focus off the field once the path is set.
            SendKeys("{TAB}", False)
        Catch Erro
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sends toolbar button keys to the form's actions.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            ' Any other key, such as Imprime, matches no case and does nothing here.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Visualiza"
                    cmdVisualiza_Click()
                Case "Gera"
                    Gera()
            End Select
        Catch Erro As Exception
            ' Errors from any of the three actions end here and are shown as a translated message
            ' box.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
End Class

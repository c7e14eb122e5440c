' Maintains salary structures on one form: a numeric code, a description and a mask of 'X' and '.'
' whose dot-separated segments define the levels, kept in SalarioEstrutura with one
' SalarioEstruturaNivel row per level. Records are reached by typed code, lookup or the
' first/previous/next/last buttons. Each path lands the row in snpEstrutura and calls TestaLido,
' which fills the fields and has LeNivel load the levels into the 1-based LocNivel array. The
' trgNivel grid reads that array through its Fetch event. Save and delete each run inside one
' transaction, and the module-level scratch fields Locnovotexto and locContador pass values
' between methods.
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SULibrary.modSUSQL
Imports System.Text.RegularExpressions
Imports SULibrary.modSUPRINT
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrSalarioEstrutura
    Inherits SULibrary.SUControlador
#Region "SUStubGen"
    Public WithEvents mskcdEstrutura As SUControls.ISUMask
    Public WithEvents txtdsEstrutura As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents TxtMascara As SUControls.ISUMask
    Public WithEvents trgNivel As SUControls.ISUGrid
    Public WithEvents cmdOrganogramaAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroOrganograma As SUControls.ISUCommandButton
    Public WithEvents cmdProximoOrganograma As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoOrganograma As SUControls.ISUCommandButton
#End Region

    ''' <summary>
    ''' Header row of the current structure; Leitura, the navigation handlers, save and delete each
    ''' open it, and TestaLido reads it, so it must be positioned on a row before TestaLido runs.
    ''' </summary>
    Private snpEstrutura As DAORecordset
    Private snpEmpresa As DAORecordset
    ''' <summary>
    ''' Level rows read by LeNivel; MontaMascaraLidanoGrid reads its current cdNivelSalarial, so it
    ''' is only valid while LeNivel iterates.
    ''' </summary>
    Private snpNivel As DAORecordset
    ''' <summary>
    ''' Shared loop index. MontaMascaranoGrid compares against it, so it must hold the level number
    ''' being built when PreparaMascara calls that routine.
    ''' </summary>
    Private locContador As Short
    ''' <summary>
    ''' Scratch result shared by the mask routines: the cleaned mask in save, print and TestaLido,
    ''' or a single level's segment after MontaMascaraLidanoGrid or MontaMascaranoGrid.
    ''' </summary>
    Private Locnovotexto As String = ""
    ''' <summary>
    ''' Level array used from index 1 to UBound; index 0 is never shown or saved, so UBound equals
    ''' the grid row count.
    ''' </summary>
    Private LocNivel() As typNivel
    Private locNrNivel As Short
    ''' <summary>
    ''' Filled by supTiraMascara through its ByRef argument in TxtMascara_Leave and then copied into
    ''' locNrNivel as the level count.
    ''' </summary>
    Private locRetorno As Short
    ''' <summary>
    ''' Counts the dots passed so far while a mask-segment builder scans the mask.
    ''' </summary>
    Private locconta
    ''' <summary>
    ''' Returns True when parnmTabela has at least one row for the structure, and tells the user
    ''' which table blocks the delete. If the recordset cannot be created, or an exception is
    ''' caught, the result stays at its initial False.
    ''' </summary>
    Private Function funExisteRegistroTabela(parnmTabela As String, parcdEstruturaSalarial As Short)
        funExisteRegistroTabela = False
        Dim snpTabela As DAORecordset
        Try
            If SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 CDESTRUTURASALARIAL FROM " & parnmTabela & " WHERE " &
                          "CDESTRUTURASALARIAL = " & parcdEstruturaSalarial, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, SULibrary.modSUSQL.glbPlataforma, snpTabela) Then

                funExisteRegistroTabela = (snpTabela.RecordCount > 0)
                If funExisteRegistroTabela Then
                    SULibrary.modSULIB.supSMsgBox("Exclusão não é permitida pois existe algum registro na tabela filha (" & parnmTabela & ").", 48)
                End If
                snpTabela.Close()
                snpTabela = Nothing
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Checks the child tables in a fixed order and stops at the first one that has rows, so the
    ''' user sees at most one blocking-table message. The result is True only when every listed
    ''' table is empty for the code.
    ''' </summary>
    Private Function funPermiteExcluirEstruturaSalarial(parcdEstruturaSalarial As Short)
        funPermiteExcluirEstruturaSalarial = Not funExisteRegistroTabela("CARGOSALARIOFAIXA", parcdEstruturaSalarial)
        If Not funPermiteExcluirEstruturaSalarial Then Exit Function
        funPermiteExcluirEstruturaSalarial = Not funExisteRegistroTabela("CONC_CARGO", parcdEstruturaSalarial)
        If Not funPermiteExcluirEstruturaSalarial Then Exit Function
        funPermiteExcluirEstruturaSalarial = Not funExisteRegistroTabela("FUNCIONARIO", parcdEstruturaSalarial)
        If Not funPermiteExcluirEstruturaSalarial Then Exit Function
        funPermiteExcluirEstruturaSalarial = Not funExisteRegistroTabela("FUNCIONARIOPADRAO", parcdEstruturaSalarial)
        If Not funPermiteExcluirEstruturaSalarial Then Exit Function
        funPermiteExcluirEstruturaSalarial = Not funExisteRegistroTabela("HISTORICOSALARIAL", parcdEstruturaSalarial)
        If Not funPermiteExcluirEstruturaSalarial Then Exit Function
        funPermiteExcluirEstruturaSalarial = Not funExisteRegistroTabela("MovimentoFuncao", parcdEstruturaSalarial)
        If Not funPermiteExcluirEstruturaSalarial Then Exit Function
    End Function

    ''' <summary>
    ''' Opens the SalarioEstrutura lookup and uses glbItemSelect as the chosen code. An empty
    ''' selection leaves the form unchanged and restores the pointer before returning.
    ''' </summary>
    Public Sub mskcdEstrutura_ButtonClick()
        On Error GoTo Trata_Erro

        DoEvents6()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass    'Ampulheta

        'pesquisa estrutura para pre-selecao
        ConsultaTabela("SalarioEstrutura", "")
        If glbItemSelect <> "" Then
            mskcdEstrutura.Text = glbItemSelect
        Else
            supVoltaCampo(mskcdEstrutura)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
            Exit Sub
        End If

        ' Empty text here means the lookup returned a value that produced no code. Otherwise the
        ' record is loaded and the description field comes next.
        If mskcdEstrutura.Text = "" Then
            supVoltaCampo(mskcdEstrutura)
        Else
            Leitura()
            supVoltaCampo(txtdsEstrutura)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes the structure in the order levels, salary bands, then header, so no child rows are
    ''' left pointing at a removed header. Both confirmation paths run the same three DELETEs and
    ''' differ only in the question asked. A failed statement rolls back and jumps to Fim_Exclusao,
    ''' which clears the form just like a success.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim strTransact As String

        If Not supPermiteExclusao(Form, False, True) Then Exit Sub

        ' Child tables are checked before the error handler is armed, so a blocked delete leaves
        ' the form as it was.
        If Not funPermiteExcluirEstruturaSalarial(CShort(mskcdEstrutura.Text)) Then Exit Sub

        On Error GoTo Trata_Erro

        'primeiro testes
        'se vazio, retorno ao mesmo campo
        If Trim(txtdsEstrutura.Text) = "" Then
            supVoltaCampo(txtdsEstrutura)
            Exit Sub
        End If

        ' Re-reads the header to confirm the code still exists before deleting.
        strTransact = "SELECT TOP 1 *" & " FROM SalarioEstrutura" & " WHERE cdEstruturaSalarial = " & CInt(Val(mskcdEstrutura.Text))
        If Not supCreateRecordset(strTransact, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, SULibrary.modSUSQL.glbPlataforma, snpEstrutura) Then GoTo Fim_Exclusao 'Cancela a operação

        'Caso exista
        If Not snpEstrutura.EOF Then
            snpEstrutura.Close()
            ' When bands exist in SalarioFaixa the user gets a specific warning, because the
            ' delete below removes those bands as well.
            If ProcuranaFaixa(mskcdEstrutura.Text) = True Then
                If supFMsgBox("Existe Faixa cadastrada nesta Estrutura Salarial, confirma a exclusão ? ",
                                            vbYesNo + vbQuestion, 0) = vbYes Then

                    ' Authorization is checked before supBeginTrans, so exiting here leaves no
                    ' open transaction.
                    If Not supVerificaAutorizacao(
                            sbbButtonBar.Menu, "Exclui") Then Exit Sub

                    supBeginTrans()

                    strTransact = "DELETE FROM SalarioEstruturaNivel "

                    strTransact = strTransact & " WHERE cdEstruturaSalarial = " & CInt(Val(mskcdEstrutura.Text))

                    If Not supCreateRecordset(strTransact, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppend, SULibrary.modSUSQL.glbPlataforma) Then
                        supRollback()
                        GoTo Fim_Exclusao
                    End If

                    strTransact = "DELETE FROM SalarioFaixa "

                    strTransact = strTransact & "WHERE cdEstruturaSalarial = " & CInt(Val(mskcdEstrutura.Text))

                    If Not supCreateRecordset(strTransact, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppend, SULibrary.modSUSQL.glbPlataforma) Then
                        supRollback()
                        GoTo Fim_Exclusao
                    End If

                    'Faz Exclusão do registro da tabela SalarioEstrutura
                    strTransact = "DELETE FROM SalarioEstrutura" & " WHERE cdEstruturaSalarial = " & CInt(Val(mskcdEstrutura.Text))
                    If Not supCreateRecordset(strTransact, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppend, SULibrary.modSUSQL.glbPlataforma) Then
                        supRollback()
                        GoTo Fim_Exclusao
                    End If

                    supLogAtualizacao(sbbButtonBar.Menu, "EXC SalarioEstrutura" & "-" & "cdEstruturaSalarial:" & mskcdEstrutura.Text)

                    'apos a exclusao, apaga filtros de resultado ref a esta estrutura
                    modFILTRO.DeletaFiltroResultadoCod(0, 0, 11)

                    supCommitTrans()
                Else
                    supVoltaCampo(txtdsEstrutura)
                    GoTo Fim_Exclusao
                End If
            Else
                If supConfirmaExclusao() Then
                    If Not supVerificaAutorizacao(
                            sbbButtonBar.Menu, "Exclui") Then Exit Sub

                    supBeginTrans()

                    strTransact = "DELETE FROM SalarioEstruturaNivel "

                    strTransact = strTransact & " WHERE cdEstruturaSalarial = " & CInt(Val(mskcdEstrutura.Text))

                    If Not supCreateRecordset(strTransact, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppend, SULibrary.modSUSQL.glbPlataforma) Then
                        supRollback()
                        GoTo Fim_Exclusao
                    End If

                    strTransact = "DELETE FROM SalarioFaixa "

                    strTransact = strTransact & "WHERE cdEstruturaSalarial = " & CInt(Val(mskcdEstrutura.Text))

                    If Not supCreateRecordset(strTransact, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppend, SULibrary.modSUSQL.glbPlataforma) Then
                        supRollback()
                        GoTo Fim_Exclusao
                    End If

                    'Faz Exclusão do registro da tabela SalarioEstrutura
                    strTransact = "DELETE FROM SalarioEstrutura" & " WHERE cdEstruturaSalarial = " & CInt(Val(mskcdEstrutura.Text))
                    If Not supCreateRecordset(strTransact, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppend, SULibrary.modSUSQL.glbPlataforma) Then
                        supRollback()
                        GoTo Fim_Exclusao
                    End If

                    supLogAtualizacao(sbbButtonBar.Menu, "EXC SalarioEstrutura" & "-" & "cdEstruturaSalarial:" & mskcdEstrutura.Text)

                    'apos a exclusao, apaga filtros de resultado ref a esta estrutura
                    modFILTRO.DeletaFiltroResultadoCod(0, 0, 11)

                    supCommitTrans()
                Else
                    supVoltaCampo(txtdsEstrutura)
                    Exit Sub
                End If
            End If
        Else
            'se não existir, retorno ao mesmo campo
            snpEstrutura.Close()
            supSMsgBox("Registro não existe para exclusão.", 48)
            supVoltaCampo(txtdsEstrutura)
        End If
Fim_Exclusao:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
        supLimpaForm(Form)

        Exit Sub
Trata_Erro:
        ' The error-code classification comes from supVerificaErro: 1 retries the failing
        ' statement, 2 clears the form and restores the pointer, and any other value only ends the
        ' handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão

        End Select
    End Sub

    ''' <summary>
    ''' Saves the header as an insert or update, then replaces every level row by deleting them all
    ''' and reinserting the rows from LocNivel, all in one transaction. Deleting first handles a
    ''' mask that now has fewer levels than before.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        Dim strTransact As String
        Dim Montagem As Short

        If Not supPermiteGravacao(Form, False, True) Then Exit Sub

        If Trim(txtdsEstrutura.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            supVoltaCampo(txtdsEstrutura)
            Exit Sub
        End If

        If Trim(TxtMascara.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            supVoltaCampo(TxtMascara)
            Exit Sub
        End If


        'verifica se os campos descricao do nivel estao todos preenchidos
        For locContador = 1 To UBound(LocNivel)
            If Trim(LocNivel(locContador).dsNivel) = "" Or Trim(LocNivel(locContador).dsNivel) = " " Then
                supSMsgBox("A descrição do nível deve ser informada.", 48)
                supVoltaCampo(trgNivel)
                Exit Sub
            End If
        Next locContador

        ' Keeps only the leading run of 'X' and '.' (at most 47 characters) and stops at the first
        ' other character. Example: "xx.XXX.X9" gives "XX.XXX.X", and "XX.XX." becomes "XX.XX"
        ' after the trailing dot is removed below. Because the result holds only 'X' and '.', it
        ' can be placed inside single quotes in the SQL without escaping.
        Locnovotexto = ""
        For locContador = 1 To 47
            Select Case UCase(Mid(TxtMascara.Text, locContador, 1))
                Case "X"
                    Locnovotexto = Trim(Locnovotexto & "X")
                Case "."
                    Locnovotexto = Trim(Locnovotexto & ".")
                Case Else
                    Exit For
            End Select
        Next locContador

        Locnovotexto = UCase(Locnovotexto)
        ' Drops a single trailing dot so the stored mask does not end in an empty level. On an
        ' empty mask Mid at position 0 would raise, but the earlier blank check returns first.
        If Mid(Locnovotexto, Len(Locnovotexto), 1) = "." Then
            Locnovotexto = Mid(Locnovotexto, 1, Len(Locnovotexto) - 1)
        End If

        On Error GoTo Trata_Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass    'Ampulheta


        If Not supVerificaAutorizacao(
                sbbButtonBar.Menu, "Grava") Then Exit Sub

        supBeginTrans()

        ' The existence check runs inside the transaction and decides between INSERT and UPDATE.
        ' Montagem records which one ran so the log entry reads INC or ALT.
        strTransact = "SELECT TOP 1 cdEstruturaSalarial" & " FROM SalarioEstrutura" & " WHERE cdEstruturaSalarial = " & CInt(Val(mskcdEstrutura.Text))
        If Not supCreateRecordset(strTransact, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, SULibrary.modSUSQL.glbPlataforma, snpEstrutura) Then GoTo Fim_Grava

        If snpEstrutura.EOF Then
            'se nao existir, insiro o registro
            Montagem = 0
            strTransact = "INSERT INTO SalarioEstrutura ("
            strTransact = strTransact & "cdEstruturaSalarial, "
            strTransact = strTransact & "dsEstruturaSalarial, "
            strTransact = strTransact & "dsMascara "
            strTransact = strTransact & ") VALUES ("
            strTransact = strTransact & CInt(Val(mskcdEstrutura.Text)) & ", "
            ' Descriptions are wrapped in double quotes after supDuplicaAspas, so quotes typed by
            ' the user pass through that helper first.
            strTransact = strTransact & """" & supDuplicaAspas(txtdsEstrutura.Text) & """" & ", "
            strTransact = strTransact & "'" & Locnovotexto & "'"
            strTransact = strTransact & ")"
        Else
            'se existir, atualizo o registro
            Montagem = -1
            strTransact = "UPDATE SalarioEstrutura SET "
            strTransact = strTransact & "dsEstruturaSalarial = " & """" & supDuplicaAspas(txtdsEstrutura.Text) & """" & ", "
            strTransact = strTransact & "dsMascara = '" & Locnovotexto & "'"
            strTransact = strTransact & " WHERE cdEstruturaSalarial = " & CInt(Val(mskcdEstrutura.Text))
        End If

        snpEstrutura.Close()

        If Not supCreateRecordset(strTransact, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppend, SULibrary.modSUSQL.glbPlataforma) Then
            supRollback()
            GoTo Fim_Grava
        End If

        supLogAtualizacao(sbbButtonBar.Menu, If(Montagem = 0, "INC", "ALT") & " Organograma" & "-" & "cdEstruturaSalarial:" & mskcdEstrutura.Text)

        ' apagar todos os niveis deste estrutura pois permite inserir muitos niveis  ---------------------
        strTransact = "DELETE FROM SalarioEstruturaNivel "
        strTransact = strTransact & "WHERE cdEstruturaSalarial = " & Val(mskcdEstrutura.Text)

        If Not supCreateRecordset(strTransact, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppend, SULibrary.modSUSQL.glbPlataforma) Then
            supRollback()
            GoTo Fim_Grava
        End If

        For locContador = 1 To UBound(LocNivel)
            ' Rows whose level code is empty or zero are skipped. PreparaMascara and LeNivel
            ' always set a nonzero code, so only rows added without a mask can fall here.
            If Trim(LocNivel(locContador).cdNivel) <> "" And LocNivel(locContador).cdNivel <> 0 Then
                strTransact = "INSERT INTO SalarioEstruturaNivel ("
                strTransact = strTransact & "cdEstruturaSalarial, "
                strTransact = strTransact & "cdNivelSalarial, "
                strTransact = strTransact & "dsNivelSalarial) VALUES ("
                strTransact = strTransact & CInt(Val(mskcdEstrutura.Text)) & ", "
                strTransact = strTransact & LocNivel(locContador).cdNivel & ", "
                strTransact = strTransact & """" & supDuplicaAspas(Trim(LocNivel(locContador).dsNivel)) & """" & ")"
                If Not supCreateRecordset(strTransact, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppend, SULibrary.modSUSQL.glbPlataforma) Then
                    supRollback()
                    GoTo Fim_Grava
                End If
            End If
        Next locContador

        'apos a gravação, apaga filtros de resultado ref a esta estrutura
        modFILTRO.DeletaFiltroResultadoCod(0, 0, 11)

        supCommitTrans()

Fim_Grava:
        supLimpaForm(Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão

        Exit Sub
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão

            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Prints every structure that has levels, one line per level. The structure code, description
    ''' and mask appear only on the first line of each structure. Because the query is an inner
    ''' join, structures with no level rows are left out of the report.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim strTransact As String
        Dim snpMatriz As DAORecordset

        On Error GoTo Trata_Erro

        strTransact = " SELECT  SalarioEstrutura.cdEstruturaSalarial, SalarioEstrutura.dsEstruturaSalarial, SalarioEstrutura.dsMascara, SalarioEstruturaNivel.cdNivelSalarial, SalarioEstruturaNivel.dsNivelSalarial "
        strTransact = strTransact & "FROM SalarioEstrutura, SalarioEstruturaNivel "
        strTransact = strTransact & "Where SalarioEstrutura.cdEstruturaSalarial = SalarioEstruturaNivel.cdEstruturaSalarial "
        strTransact = strTransact & "ORDER BY SalarioEstrutura.cdEstruturaSalarial, SalarioEstruturaNivel.cdNivelSalarial "

        If Not supCreateRecordset(strTransact, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, SULibrary.modSUSQL.glbPlataforma, snpMatriz) Then GoTo Fim_Imprime

        If snpMatriz.EOF Then
            supSMsgBox("Tabela vazia.", 48)
            GoTo Fim_Imprime
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass    'Ampulheta

        If Not supInicializaRelatorio(183, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then GoTo Fim_Imprime

        ' strTransact is reused here as the last printed structure code for the control break. It
        ' starts as " " so the first row never matches and always prints a header.
        strTransact = " "

        Do While Not snpMatriz.EOF
            If glbRelatorioCancelado Then Exit Do

            ' Example: rows (1,a), (1,b), (2,c) print a blank separator plus the header with level
            ' a, then level b with blank header columns, then another separator plus the header
            ' for 2 with level c.
            If strTransact <> CStr(snpMatriz!cdEstruturaSalarial.Value) Then
                supImprimeLinha(" ", "")
                strTransact = snpMatriz!cdEstruturaSalarial.Value
                glbColunas(1).dsTexto = snpMatriz!cdEstruturaSalarial.Value
                glbColunas(2).dsTexto = " "
                glbColunas(3).dsTexto = snpMatriz!dsEstruturaSalarial.Value
                glbColunas(4).dsTexto = " "
                Locnovotexto = ""
                ' Same leading 'X'/'.' filter as save, but a trailing dot is not removed, so a
                ' stored mask is printed as read.
                For locContador = 1 To 47
                    Select Case UCase(Mid(snpMatriz!dsMascara.Value, locContador, 1))
                        Case "X"
                            Locnovotexto = Trim(Locnovotexto & "X")
                        Case "."
                            Locnovotexto = Trim(Locnovotexto & ".")
                        Case Else
                            Exit For
                    End Select
                Next locContador
                glbColunas(5).dsTexto = Locnovotexto
            Else
                glbColunas(1).dsTexto = " "
                glbColunas(2).dsTexto = " "
                glbColunas(3).dsTexto = " "
                glbColunas(4).dsTexto = " "
                glbColunas(5).dsTexto = " "
            End If
            glbColunas(6).dsTexto = " "
            glbColunas(7).dsTexto = snpMatriz!dsNivelSalarial.Value

            supMontaImprimeLinhaDetalhe()
            snpMatriz.MoveNext()
        Loop
        supFinalizaRelatorio(Nothing)

Fim_Imprime:
        ' Reached on every exit path, including an empty table and a failed report setup, so the
        ' recordset is closed in each case.
        snpMatriz.Close()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão

        If mskcdEstrutura.Enabled() Then supVoltaCampo(mskcdEstrutura) Else supVoltaCampo(txtdsEstrutura)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Resets the level array and grid, disables save and delete, clears the fields and suggests
    ''' the next free code. The order matters, because sequencia writes into mskcdEstrutura after
    ''' Limpa_form has cleared it.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            ReDim LocNivel(0)
            trgNivel.Rows = 0
            trgNivel.Clear()
            trgNivel.Refresh(0)

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Limpa_form()

            sequencia()

            supVoltaCampo(mskcdEstrutura)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the structure with the largest code below the current one. With code 5 and existing
    ''' codes 2, 3 and 7, the subquery's max is 3. If there is no lower code, glbSnapShot is at EOF
    ''' and the form stays on the current record.
    ''' </summary>
    Public Sub cmdOrganogramaAnterior_Click()
        On Error GoTo Trata_Erro

        ' Acts only when the button itself is the form's active control.
        If Form.ActiveControl6 IsNot cmdOrganogramaAnterior Then Exit Sub

        cmdOrganogramaAnterior.Enabled = False

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass    'Ampulheta

        ' With no output recordset passed, the result is read from glbSnapShot.
        If Not supCreateRecordset("SELECT * FROM SalarioEstrutura" & " WHERE cdEstruturaSalarial in" & " (SELECT max(cdEstruturaSalarial)" & " FROM SalarioEstrutura" & " WHERE cdEstruturaSalarial < " & CInt(Val(mskcdEstrutura.Text)) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, SULibrary.modSUSQL.glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
            cmdOrganogramaAnterior.Enabled = True
            If mskcdEstrutura.Enabled() Then supVoltaCampo(mskcdEstrutura) Else supVoltaCampo(txtdsEstrutura)
            Exit Sub
        End If
        ' A clone is taken because glbSnapShot is closed on the next line, while TestaLido still
        ' reads snpEstrutura.
        snpEstrutura = glbSnapShot.Clone()
        glbSnapShot.Close()

        mskcdEstrutura.Text = snpEstrutura!cdEstruturaSalarial.Value
        TestaLido()
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True

        ' Locks the key field once a record is shown, so edits apply to the loaded code.
        mskcdEstrutura.Enabled = False
        supVoltaCampo(txtdsEstrutura)
        cmdOrganogramaAnterior.Enabled = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
        ' Closed only after TestaLido has copied the values into the controls.
        snpEstrutura.Close()

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the lowest code. An empty table returns to the code field and leaves the form
    ''' unchanged.
    ''' </summary>
    Public Sub cmdPrimeiroOrganograma_Click()
        On Error GoTo Trata_Erro

        If Form.ActiveControl6 IsNot cmdPrimeiroOrganograma Then Exit Sub

        cmdPrimeiroOrganograma.Enabled = False

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass    'Ampulheta

        If Not supCreateRecordset("SELECT TOP 1 * FROM SalarioEstrutura ORDER BY cdEstruturaSalarial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, SULibrary.modSUSQL.glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            supVoltaCampo(mskcdEstrutura)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
            cmdPrimeiroOrganograma.Enabled = True
            Exit Sub
        End If

        snpEstrutura = glbSnapShot.Clone()
        glbSnapShot.Close()

        mskcdEstrutura.Text = snpEstrutura!cdEstruturaSalarial.Value
        TestaLido()
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True

        mskcdEstrutura.Enabled = False
        supVoltaCampo(txtdsEstrutura)
        cmdPrimeiroOrganograma.Enabled = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
        snpEstrutura.Close()

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the smallest code greater than the current one. ORDER BY with TOP 1 picks the nearest
    ''' higher code, not just any higher code.
    ''' </summary>
    Public Sub cmdProximoOrganograma_Click()
        On Error GoTo Trata_Erro

        If Form.ActiveControl6 IsNot cmdProximoOrganograma Then Exit Sub

        cmdProximoOrganograma.Enabled = False

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass    'Ampulheta

        If Not supCreateRecordset("SELECT TOP 1 * FROM SalarioEstrutura WHERE cdEstruturaSalarial > " & CInt(Val(mskcdEstrutura.Text)) & " ORDER BY cdEstruturaSalarial ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, SULibrary.modSUSQL.glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
            cmdProximoOrganograma.Enabled = True
            If mskcdEstrutura.Enabled() Then supVoltaCampo(mskcdEstrutura) Else supVoltaCampo(txtdsEstrutura)
            Exit Sub
        End If
        snpEstrutura = glbSnapShot.Clone()
        glbSnapShot.Close()

        mskcdEstrutura.Text = snpEstrutura!cdEstruturaSalarial.Value
        TestaLido()
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True

        mskcdEstrutura.Enabled = False
        supVoltaCampo(txtdsEstrutura)
        cmdProximoOrganograma.Enabled = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
        snpEstrutura.Close()

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the highest code by sorting descending and taking the first row.
    ''' </summary>
    Public Sub cmdUltimoOrganograma_Click()
        On Error GoTo Trata_Erro

        If Form.ActiveControl6 IsNot cmdUltimoOrganograma Then Exit Sub

        cmdUltimoOrganograma.Enabled = False

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass    'Ampulheta

        If Not supCreateRecordset("SELECT TOP 1 * FROM SalarioEstrutura ORDER BY cdEstruturaSalarial DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, SULibrary.modSUSQL.glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            supVoltaCampo(mskcdEstrutura)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
            cmdUltimoOrganograma.Enabled = True
            Exit Sub
        End If

        snpEstrutura = glbSnapShot.Clone()
        glbSnapShot.Close()

        mskcdEstrutura.Text = snpEstrutura!cdEstruturaSalarial.Value
        TestaLido()
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True

        mskcdEstrutura.Enabled = False
        supVoltaCampo(txtdsEstrutura)
        cmdUltimoOrganograma.Enabled = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
        snpEstrutura.Close()

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Sets up the form, clears it and proposes the first free code through sequencia.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass    'Ampulheta

            'ajusta form e desabilita botao incluir
            Limpa_form()

            'sugere novo codigo
            sequencia()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' Syncs the grid row count with the array's upper bound. When LocNivel holds only index 0 this
    ''' gives zero rows.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        trgNivel.Rows = UBound(LocNivel)
        trgNivel.Refresh(0)
    End Sub

    ''' <summary>
    ''' Looks up the typed code and loads it if found. The key field is locked even when no row
    ''' exists, so a new code stays fixed while its data is entered.
    ''' </summary>
    Private Sub Leitura()
        On Error GoTo Trata_Erro

        If Not supCreateRecordset("SELECT TOP 1 *" & " FROM SalarioEstrutura" & " WHERE cdEstruturaSalarial = " & CInt(Val(mskcdEstrutura.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, SULibrary.modSUSQL.glbPlataforma, snpEstrutura) Then Exit Sub
        mskcdEstrutura.Enabled = False

        If Not snpEstrutura.EOF Then
            TestaLido()
        End If
        snpEstrutura.Close()

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Rebuilds LocNivel from the stored levels and computes each row's mask segment from the
    ''' current TxtMascara text. TestaLido has already set that text, so it must run first.
    ''' </summary>
    Private Sub LeNivel()
        'limpa grid
        If Not supCreateRecordset("SELECT cdNivelSalarial, dsNivelSalarial" & " FROM SalarioEstruturaNivel" & " WHERE cdEstruturaSalarial = " & Val(mskcdEstrutura.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, SULibrary.modSUSQL.glbPlataforma, snpNivel) Then Exit Sub
        ReDim LocNivel(0)
        If Not snpNivel.EOF Then
            ' Moving to the last row and back makes RecordCount cover the whole set before it
            ' sizes the array and bounds the loop.
            snpNivel.MoveLast(0)
            snpNivel.MoveFirst()
            ' Sized to RecordCount so rows fill indices 1 to N, and index 0 stays unused.
            ReDim LocNivel(snpNivel.RecordCount)
            For locContador = 1 To snpNivel.RecordCount
                LocNivel(locContador).cdNivel = snpNivel!cdNivelSalarial.Value
                LocNivel(locContador).dsNivel = snpNivel!dsNivelSalarial.Value
                MontaMascaraLidanoGrid()
                LocNivel(locContador).dsMascara = Locnovotexto
                snpNivel.MoveNext()
            Next locContador
            trgNivel.Rows = UBound(LocNivel)
            trgNivel.Refresh(0)
        Else
            IncluiNovaLinha()
            trgNivel.Refresh(0)
        End If
        snpNivel.Close()
    End Sub

    ''' <summary>
    ''' Empties the fields and the level grid, disables save and delete, and unlocks the code and
    ''' mask fields for a new entry.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            ReDim LocNivel(0)
            trgNivel.Rows = 0
            trgNivel.Refresh(0)
            mskcdEstrutura.Clear()
            txtdsEstrutura.Clear()
            TxtMascara.Clear()

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            TxtMascara.Enabled = True
            mskcdEstrutura.Enabled = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Extracts the mask segment for the level number in snpNivel's current row by counting dots.
    ''' For "XX.XXX.X" and level 2, "XX" is reset at the first dot (count 1), "XXX" is built, and
    ''' the second dot (count 2) matches, giving "XXX". For level 3 the scan runs past the end, Mid
    ''' returns "", and Case Else leaves "X".
    ''' </summary>
    Private Sub MontaMascaraLidanoGrid()
        Locnovotexto = ""
        Dim contLeCaracteres
        locconta = 0
        For contLeCaracteres = 1 To 47
            Select Case UCase(Mid(TxtMascara.Text, contLeCaracteres, 1))
                Case "X"
                    Locnovotexto = Trim(Locnovotexto & "X")
                Case "."
                    locconta += 1
                    If snpNivel!cdNivelSalarial.Value = locconta Then Exit For
                    Locnovotexto = ""
                Case Else
                    Exit For
            End Select
        Next contLeCaracteres
    End Sub

    ''' <summary>
    ''' Same segment extraction as MontaMascaraLidanoGrid, but the target level is taken from
    ''' locContador. Only PreparaMascara's loop sets it appropriately before the call.
    ''' </summary>
    Private Sub MontaMascaranoGrid()
        Locnovotexto = ""
        Dim contLeCaracteres
        locconta = 0
        For contLeCaracteres = 1 To 47
            Select Case UCase(Mid(TxtMascara.Text, contLeCaracteres, 1))
                Case "X"
                    Locnovotexto = Trim(Locnovotexto & "X")
                Case "."
                    locconta += 1
                    If locContador = locconta Then Exit For
                    Locnovotexto = ""
                Case Else
                    Exit For
            End Select
        Next contLeCaracteres
    End Sub

    ''' <summary>
    ''' Ignores leaving the field toward a navigation button, because that button's click loads its
    ''' own record.
    ''' </summary>
    Public Sub mskcdEstrutura_Leave()
        On Error GoTo Trata_Erro

        If Form.ActiveControl6 Is cmdProximoOrganograma Then Exit Sub
        If Form.ActiveControl6 Is cmdOrganogramaAnterior Then Exit Sub
        If Form.ActiveControl6 Is cmdPrimeiroOrganograma Then Exit Sub
        If Form.ActiveControl6 Is cmdUltimoOrganograma Then Exit Sub

        If Not supValidaCampo(mskcdEstrutura) Then Exit Sub

        If Not supCampoPreenchido(mskcdEstrutura) Then Exit Sub

        Leitura()

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Resizes LocNivel to the level count found in the mask. Preserve keeps existing descriptions
    ''' for levels that still exist. Each row's code becomes its index, and its mask segment is
    ''' recalculated, so a mask "X.XX.XXX" yields rows 1/"X", 2/"XX", 3/"XXX".
    ''' </summary>
    Private Sub PreparaMascara()

        'acerta tamanho do grid
        ReDim Preserve LocNivel(locNrNivel)
        'monta mascara para o grid
        For locContador = 1 To locNrNivel
            LocNivel(locContador).cdNivel = locContador
            MontaMascaranoGrid()
            LocNivel(locContador).dsMascara = Locnovotexto
        Next locContador
        trgNivel.Rows = UBound(LocNivel)
        ' Places the grid on the first row's description column, the only column CellValidate
        ' accepts edits for.
        trgNivel.RowIndex = 1
        trgNivel.ColumnIndex = 3

        trgNivel.Refresh(0)

    End Sub

    ''' <summary>
    ''' True when at least one SalarioFaixa row uses the structure. Here the parameter is the code
    ''' text and shadows the control of the same name.
    ''' </summary>
    Private Function ProcuranaFaixa(mskcdEstrutura)
        ProcuranaFaixa = False

        'Select na tabela SalarioFaixa para ver se já existe o cadastro
        If Not supCreateRecordset("SELECT * from SalarioFaixa " & " WHERE cdEstruturaSalarial = " & Val(mskcdEstrutura), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            'Caso exista
            ProcuranaFaixa = True
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Proposes the lowest unused positive code. The first branch returns 1 when the table has rows
    ''' but no code 1. The second returns one more than the smallest code whose successor is
    ''' missing. For codes 1, 2, 3 and 5 the gaps sit after 3 and 5, so MIN is 3 and the result is
    ''' 4. For codes 2 and 3 the union gives 1 and 4, and ascending order picks 1.
    ''' </summary>
    Private Sub sequencia()

        Try
            'seleciona ultimo codigo válido
            If Not supCreateRecordset(" SELECT 1 AS UltimoCod FROM SalarioEstrutura " &
                                  "WHERE NOT EXISTS " &
                                        "(SELECT 1 FROM SalarioEstrutura " &
                                          "WHERE cdEstruturaSalarial = 1)" &
                                  " Union" &
                                  " SELECT MIN(cdEstruturaSalarial)+1 as UltimoCod" &
                                  " FROM SalarioEstrutura TP1" &
                                  " WHERE Not Exists" &
                                        " (SELECT 1 FROM SalarioEstrutura TP2" &
                                          " WHERE (TP1.cdEstruturaSalarial +1) = " &
                                                        "TP2.cdEstruturaSalarial )" &
                                  " ORDER BY UltimoCod ASC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, SULibrary.modSUSQL.glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault    'Padrão
                Exit Sub
            End If

            'monta crescente, preenche com o primeiro codigo possível
            If Not IsNull(glbSnapShot!UltimoCod.Value) Then
                mskcdEstrutura.Text = glbSnapShot!UltimoCod.Value
            Else
                mskcdEstrutura.Text = "1"
            End If

            glbSnapShot.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Copies snpEstrutura into the fields and shows the mask filtered to 'X' and '.'. LeNivel then
    ''' loads the levels using that filtered mask.
    ''' </summary>
    Private Sub TestaLido()
        txtdsEstrutura.Text = snpEstrutura!dsEstruturaSalarial.Value
        TxtMascara.Text = snpEstrutura!dsMascara.Value
        Locnovotexto = ""
        For locContador = 1 To 47
            Select Case UCase(Mid(TxtMascara.Text, locContador, 1))
                Case "X"
                    Locnovotexto = Trim(Locnovotexto & "X")
                Case "."
                    Locnovotexto = Trim(Locnovotexto & ".")
                Case Else
                    Exit For
            End Select
        Next locContador
        TxtMascara.Text = Locnovotexto
        ' Takes the count left by the last supTiraMascara call in TxtMascara_Leave. It is not
        ' recomputed from the mask just loaded.
        locNrNivel = locRetorno

        'copia dados dos niveis para o grid
        LeNivel()

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        ' Once salary bands reference the structure, the mask is locked, so saving cannot change
        ' the level layout those bands depend on.
        If ProcuranaFaixa(mskcdEstrutura.Text) = True Then
            TxtMascara.Enabled = False
        Else
            TxtMascara.Enabled = True
        End If

    End Sub

    ' Esta Sub dispara a alteração da coluna do grid segundo o clique do mouse
    Public Sub trgNivel_CellChange()
        ' Forces the description column after each cell change, since it is the only column
        ' CellValidate handles.
        On Error GoTo Trata_Erro
        trgNivel.ColumnIndex = 3
        trgNivel.Refresh(0)
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Same column forcing on a mouse click, so a click on the code or mask columns lands on the
    ''' description.
    ''' </summary>
    Public Sub trgNivel_Click()
        On Error GoTo Trata_Erro
        trgNivel.ColumnIndex = 3
        trgNivel.Refresh(0)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Writes a lookup selection held in glbItemSelect into the grid, sends TAB so the cell goes
    ''' through validation, then clears glbItemSelect so the value is not applied twice.
    ''' </summary>
    Public Sub trgNivel_ButtonClick()
        On Error GoTo Trata_Erro
        If glbItemSelect <> "" Then
            supTGItemSelect(trgNivel)
            'SendKeys para validar conteudo e tambem verifica questao da ultima linha do grid
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand. Row indexes LocNivel directly, so grid row n shows
    ''' LocNivel(n): column 1 the level code, column 2 its mask segment and column 3 its
    ''' description.
    ''' </summary>
    Public Sub trgNivel_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        On Error GoTo Trata_Erro
        Select Case col
            Case 1
                Value = LocNivel(Row).cdNivel
            Case 2
                Value = Trim(LocNivel(Row).dsMascara)
            Case 3
                Value = Trim(LocNivel(Row).dsNivel)
        End Select
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Routes key handling through supTGKeyDown and acts on the codes it returns: two move to other
    ''' controls, one resyncs the row count, and one runs the lookup path.
    ''' </summary>
    Public Sub trgNivel_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo Trata_Erro

        trgNivel.ColumnIndex = 3

        Select Case supTGKeyDown(trgNivel, KeyCode, Shift)
            Case 800
                supVoltaCampo(txtdsEstrutura)
            Case 900
                supVoltaCampo(sbbButtonBar)
            Case 1000
                IncluiNovaLinha()
            Case 1200
                trgNivel_ButtonClick()

        End Select
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Insertion only resyncs the row count to LocNivel. No array entry is added, so the grid
    ''' cannot grow beyond the levels the mask defines.
    ''' </summary>
    Public Sub trgNivel_RowInsert(ByVal Row As Integer)
        On Error GoTo Trata_Erro
        IncluiNovaLinha()
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Only the description column is validated. An unchanged value returns without a refresh, and
    ''' an empty value is refused by setting Cancel, so the cell stays in edit. An accepted value is
    ''' stored in LocNivel and only that row is redrawn.
    ''' </summary>
    Public Sub trgNivel_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        On Error GoTo Trata_Erro
        If Not supValidaCampo(trgNivel) Then Exit Sub

        Select Case col
            Case 3
                If LocNivel(Row).dsNivel = Value Then Exit Sub
                If Value = "" Then
                    supSMsgBox("Informe a descrição do nível.", 48)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If
                LocNivel(Row).dsNivel = Value
                trgNivel.Refresh(trgNivel.RowIndex)
        End Select
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Save availability is re-evaluated whenever the description field is entered.
    ''' </summary>
    Public Sub txtdsEstrutura_Enter()
        On Error GoTo Trata_Erro

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Skips the required-field check when focus goes to navigation or the button bar, so those
    ''' actions are not blocked by an empty description.
    ''' </summary>
    Public Sub txtdsEstrutura_Leave()
        On Error GoTo Trata_Erro

        If Form.ActiveControl6 Is cmdOrganogramaAnterior Then Exit Sub
        If Form.ActiveControl6 Is cmdPrimeiroOrganograma Then Exit Sub
        If Form.ActiveControl6 Is cmdProximoOrganograma Then Exit Sub
        If Form.ActiveControl6 Is cmdUltimoOrganograma Then Exit Sub
        If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
        If Not supValidaCampo(txtdsEstrutura) Then Exit Sub

        If txtdsEstrutura.Text = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            supVoltaCampo(txtdsEstrutura)
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Accepts only '.' (46), backspace (8), 'X' (88) and 'x' (120). Codes 126 and 180 are
    ''' discarded without the warning. Every other key is discarded with a message, and an accepted
    ''' key re-evaluates save availability.
    ''' </summary>
    Public Sub TxtMascara_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo Trata_Erro

        If KeyAscii = 126 Or KeyAscii = 180 Then KeyAscii = 0 : Exit Sub
        If KeyAscii <> 46 And KeyAscii <> 8 And KeyAscii <> 88 And KeyAscii <> 120 Then
            KeyAscii = 0
            supSMsgBox("Campo aceita apenas caracteres 'X' e '.'.", 48)
        Else
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        End If
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Normalizes the mask, then rebuilds the grid rows for its levels. Example: "..XX...X."
    ''' collapses runs of dots to ".XX.X.", and stripping the edge dots gives "XX.X", which
    ''' supTiraMascara reports through locRetorno as the level count.
    ''' </summary>
    Public Sub TxtMascara_Leave()
        On Error GoTo Trata_Erro

        If Not supValidaCampo(TxtMascara) Then Exit Sub
        If Not supCampoPreenchido(TxtMascara) Then Exit Sub

        Dim I As String

        ' elimina os pontos consecutivos (mais de um na sequencia)
        I = Regex.Replace(TxtMascara.Text, "[\.]{2,}", ".")

        'elimina ponto inicial ou final da mascara
        TxtMascara.Text = Regex.Replace(I, "(^\.)|(\.$)", "")

        ' A mask made only of dots ends up empty here and leaves the grid untouched.
        If TxtMascara.Text = "" Then Exit Sub

        glbItemSelect = supTiraMascara(TxtMascara.Text, locRetorno)
        locNrNivel = locRetorno

        PreparaMascara()

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Passes the hosting form to SUControlador, whose Form member the handlers use for permission
    ''' checks and clearing.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class

' Converts and repairs payroll data and handles the conversion screen's checkbox, button-bar and
' unload events. AtualizaTabelaLotacao rewrites the lotação hierarchy. BuscaTotalDiasConcedidos
' sums vacation days into shared glc totals, using BuscaValorFicha to test financial records.
' Smaller helpers look up single values. Every query is built in the shared glbSQL string and run
' through supCreateRecordset; when no recordset argument is passed, the code reads the result from
' glbSnapShot, so each snapshot must be read and closed before the next query replaces it. While a
' button-bar action runs, glfGerando is set, and Form_QueryUnload refuses to close the form.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.srtSU.srtSU

Imports SUControls

Imports Microsoft.VisualBasic.Compatibility
Imports SUControls.Extensoes

Imports GP.Comum
Imports GP.Modulo

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports System.Runtime.CompilerServices

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Ticking chkCadfp copies its value into chkPessoa.
    ''' </summary>
    Public WithEvents chkCadfp As SUControls.ISUCheckBox
    Public WithEvents chkPessoa As SUControls.ISUCheckBox
    Public WithEvents chkFichaf As SUControls.ISUCheckBox
    ''' <summary>
    ''' The two date masks are shown only while chkFichaf is checked.
    ''' </summary>
    Public WithEvents mskDataAte As SUControls.ISUMask
    Public WithEvents mskDataDe As SUControls.ISUMask
    Public WithEvents chkOutrasTabelas As SUControls.ISUCheckBox
    Public WithEvents chkTabelas As SUControls.ISUCheckBox
    Public WithEvents chkTabGener As SUControls.ISUCheckBox

    ''' <summary>
    ''' Works in two passes over the deepest level of the lotação tree. The first pass gives codes
    ''' with "000" segments a unique replacement. The second creates any missing ancestor rows for
    ''' each deepest-level code. Codes are read as consecutive 3-character segments, one per level.
    ''' </summary>
    Private Sub AtualizaTabelaLotacao()

        Dim rsWork As VBLibrary.DAORecordset

        Dim MaiorNivel As Short
        '* Variáveis
        Dim i, j, TamanhoCodigo, TamanhoFor As Short
        Dim nmLotacao As String

        nmLotacao = ""

        '* Monta a SQL
        glbSQL = "Select max(nrNivel) as MaiorNivel from Lotacao"
        glbSQL = glbSQL & " where cdOrganograma = 1"

        ' Both ways out leave MaiorNivel at 0: a failed query exits, and a missing row is caught
        ' by the zero test below.
        If Not supCreateRecordset(glbSQL, SUTipoSQL.Comando, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            MaiorNivel = glbSnapShot!MaiorNivel.Value
        End If
        glbSnapShot.Close()

        ' Zero also covers an organogram with no lotação rows, so nothing is changed.
        If MaiorNivel = 0 Then
            Call supSMsgBox("Nenhuma lotação selecionada.", vbOKOnly + vbExclamation)
            Exit Sub
        End If

        ' Unlike the first query, this one does not filter by organogram. Each row's own
        ' cdOrganograma is used in the lookups below.
        glbSQL = "Select * from lotacao "
        glbSQL = glbSQL & " where nrnivel =" & MaiorNivel
        glbSQL = glbSQL & " and (mid(cdlotacao,1,3) = '000'"
        glbSQL = glbSQL & " or mid(cdlotacao,4,3) = '000'"
        glbSQL = glbSQL & " or mid(cdlotacao,7,3) = '000'"
        glbSQL = glbSQL & " or mid(cdlotacao,10,3) = '000')"

        If Not supCreateRecordset(glbSQL, SUTipoSQL.Comando, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Default, glbPlataforma, rsWork) Then Exit Sub


        Do While Not rsWork.EOF  'codigo

            ' Replacement segments count down from 999 until a code is found that is not already
            ' taken in the same organogram.
            TamanhoFor = 999

            'verifica o tamanho do código
            Do
                glbParametro = ""
                TamanhoCodigo = 0

                ' Every "000" segment is replaced by the current TamanhoFor value. For example,
                ' with MaiorNivel = 3, "001000005" becomes "001999005". If that code exists, the
                ' next try is "001998005".
                For i = 1 To MaiorNivel
                    glbItemSelect = Mid(rsWork!cdLotacao.Value, TamanhoCodigo + 1, 3)
                    If glbItemSelect = "000" Then glbItemSelect = TamanhoFor
                    glbParametro = glbParametro & glbItemSelect
                    TamanhoCodigo = 3 * i
                Next

                'troca o zero 00 00 pelo nivel mais alto
                glbSQL = "Select * from Lotacao"
                glbSQL = glbSQL & " where cdOrganograma =" & rsWork!cdOrganograma.Value
                glbSQL = glbSQL & "   and cdLotacao = '" & glbParametro & "'"

                If Not supCreateRecordset(glbSQL, SUTipoSQL.Comando, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Default, glbPlataforma) Then Exit Sub

                ' The new code is applied only when no row already holds it; otherwise the loop
                ' tries the next lower number.
                If glbSnapShot.EOF Then
                    glbSQL = "Update Lotacao"
                    glbSQL = glbSQL & " set cdLotacao = '" & glbParametro & "'"
                    glbSQL = glbSQL & " where cdOrganograma =" & rsWork!cdOrganograma.Value
                    glbSQL = glbSQL & "   and cdLotacao = '" & rsWork!cdLotacao.Value & "'"

                    If Not supCreateRecordset(glbSQL, SUTipoSQL.Comando, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Update, glbPlataforma) Then Exit Sub
                    Exit Do
                Else
                    TamanhoFor = TamanhoFor - 1
                    glbSnapShot.Close()
                End If
            Loop
            ' After Exit Do, the lookup snapshot that found no row is still open. The retry branch
            ' has already closed its own.
            glbSnapShot.Close()

            rsWork.MoveNext()

        Loop

        rsWork.Close()
        '* Monta a SQL
        glbSQL = "Select * from Lotacao"
        glbSQL = glbSQL & " where cdOrganograma = 1"
        glbSQL = glbSQL & " and nrNivel =" & MaiorNivel

        ' Second pass: for each deepest-level code, every prefix (3, 6, … characters) must exist
        ' as a row at the matching level.
        If Not supCreateRecordset(glbSQL, SUTipoSQL.Comando, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Default, glbPlataforma, snpWork) Then Exit Sub

        Do While Not snpWork.EOF
            j = 1
            nmLotacao = ""
            For i = 1 To MaiorNivel

                j = 3 * i

                '* Monta a SQL
                glbSQL = "Select * from Lotacao"
                glbSQL = glbSQL & " where cdOrganograma = " & snpWork!cdOrganograma.Value
                ' For MaiorNivel = 3 and code "001002003", the prefixes checked are "001" at level
                ' 1, "001002" at level 2 and "001002003" at level 3.
                glbSQL = glbSQL & " and cdLotacao = '" & Mid(snpWork!cdLotacao.Value, 1, j) & "'"
                glbSQL = glbSQL & " and nrNivel =" & i
                If Not supCreateRecordset(glbSQL, SUTipoSQL.Comando, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Default, glbPlataforma) Then Exit Sub

                If glbSnapShot.EOF Then
                    ' A missing ancestor takes the name of the nearest existing ancestor above it.
                    ' When no ancestor has been found yet, it takes the deepest row's own name.
                    ' nmLotacao is reset for each deepest-level row.
                    If nmLotacao = "" Then
                        nmLotacao = snpWork!nmLotacao.Value
                    End If

                    'inclui um novo registro
                    glbSQL = "INSERT INTO Lotacao "
                    glbSQL = glbSQL & "(cdOrganograma, cdLotacao, nmLotacao, sgLotacao, NrNivel, cdLocal, cdLocalContabil, cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao"
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & snpWork!cdOrganograma.Value & ", "
                    glbSQL = glbSQL & "'" & Mid(snpWork!cdLotacao.Value, 1, j) & "', "
                    glbSQL = glbSQL & """" & supDuplicaAspas(nmLotacao) & """, "
                    ' The abbreviation is the first 8 characters of the name. The six numeric link
                    ' columns are set to 0, and dsLotacao repeats the name.
                    glbSQL = glbSQL & """" & supDuplicaAspas(Mid(nmLotacao, 1, 8)) & """, "
                    glbSQL = glbSQL & i & ", "
                    glbSQL = glbSQL & 0 & ","
                    glbSQL = glbSQL & 0 & ","
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ","
                    glbSQL = glbSQL & 0 & ","
                    glbSQL = glbSQL & 0 & ","
                    glbSQL = glbSQL & """" & supDuplicaAspas(nmLotacao) & """"
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, SUTipoSQL.Comando, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Update, glbPlataforma) Then Exit Sub
                Else
                    ' An existing row passes its name down to any deeper missing levels.
                    nmLotacao = glbSnapShot.Fields.Item("nmLotacao").Value
                End If
                glbSnapShot.Close()
            Next

            snpWork.MoveNext()

        Loop
        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Resets the four global totals, then adds up the vacation and abono days of every concession
    ''' in one acquisition period. Days from finished, calculated or paid concessions go into the
    ''' Calc totals, and programmed ones go into the Prog totals.
    ''' </summary>
    Private Sub BuscaTotalDiasConcedidos(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal PDataInicioPeriodo As Object)

        glcTotalDiasAbonoCalc = 0
        glcTotalDiasFeriasCalc = 0
        glcTotalDiasAbonoProg = 0
        glcTotalDiasFeriasProg = 0


        Dim tpBusca As String
        tpBusca = ""

        glbSQL = "Select * From PeriodoConcessao"
        glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
        glbSQL = glbSQL & "        and sqContrato = " & PContrato & ")"
        glbSQL = glbSQL & "   and DtInicioPeriodo =#" & Format6(PDataInicioPeriodo, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " order by DtInicioConcessao"
        If Not supCreateRecordset(glbSQL, SUTipoSQL.Comando, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Default, glbPlataforma, snpWork) Then Exit Sub

        Do While Not snpWork.EOF

            ' Regular ("R") concessions are looked up with calculation type "1" and habilitação 1.
            ' All other concessions use type "3" and the row's own sqhabilitacaoficha.
            If snpWork.Fields.Item("InTipoConcessao").Value = "R" Then
                tpBusca = "1"
            Else
                tpBusca = "3"
            End If

            If snpWork.Fields.Item("InTipoConcessao").Value = "R" Then
                glbItemSelect = 1
            Else
                glbItemSelect = CStr(snpWork.Fields.Item("sqhabilitacaoficha").Value)
            End If

            ' A row counts as calculated when its situation is F or C, or when verba 2100 has a
            ' VlIntegral in the financial record for the month the concession starts. Or does not
            ' short-circuit, so that lookup runs for every row. For example, rows F (20 vacation,
            ' 10 abono) and P (10, 0) give Calc 20/10 and Prog 10/0.
            If snpWork.Fields.Item("InSituacaoConcessao").Value = "F" _
                    Or snpWork.Fields.Item("InSituacaoConcessao").Value = "C" _
                    Or BuscaValorFicha("VI", PMatricula, PContrato, "01/" & Format6(snpWork.Fields.Item("dtInicioConcessao").Value, "mm/yyyy"), tpBusca, glbItemSelect, 2100, "") Then

                glcTotalDiasFeriasCalc = glcTotalDiasFeriasCalc + snpWork.Fields.Item("NrDiasFeriasConcedidas").Value

                glcTotalDiasAbonoCalc = glcTotalDiasAbonoCalc + snpWork.Fields.Item("NrDiasAbonoConcedidas").Value

            ElseIf snpWork.Fields.Item("InSituacaoConcessao").Value = "P" Then

                glcTotalDiasFeriasProg = glcTotalDiasFeriasProg + snpWork.Fields.Item("NrDiasFeriasConcedidas").Value

                glcTotalDiasAbonoProg = glcTotalDiasAbonoProg + snpWork.Fields.Item("NrDiasAbonoConcedidas").Value

            End If
            snpWork.MoveNext()
        Loop
        snpWork.Close()
    End Sub
    ''' <summary>
    ''' Returns the id of the eSocial item whose code is parcdItem within the field named parCampo.
    ''' It returns 0 when the query fails or no item matches. Single quotes are doubled so names
    ''' containing them stay inside the SQL literals.
    ''' </summary>
    Private Function BuscaItemeSocial(ByVal parCampo As String, ByVal parcdItem As String) As Integer
        'Procurar o id do item do field
        Dim auxsql As String
        auxsql = "Select id from eSocial_CampoItem where  cd_item ='" & Replace(parcdItem, "'", "''") & "'"

        BuscaItemeSocial = 0
        If Not supCreateRecordset(auxsql & " and  id_campo = (SELECT id FROM eSocial_Campo WHERE NM_CAMPO = '" & Replace(parCampo, "'", "''") & "'" & " )", SUTipoSQL.Comando, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If snpWork.EOF Then
            BuscaItemeSocial = BuscaItemeSocial
        Else
            BuscaItemeSocial = snpWork.Fields.Item("ID").Value
            snpWork.Close()
        End If
    End Function


    ''' <summary>
    ''' Reads one value from the financial record that matches employee, contract, competence date,
    ''' calculation type, habilitação and verba. PFicha "W" selects the work table instead of the
    ''' main one. PTipoValor picks the column: QI, QM, VI, VM or BC. No row or an unrecognised code
    ''' returns 0.
    ''' </summary>
    Private Function BuscaValorFicha(ByVal PTipoValor As Object, ByVal pcdMatricula As Object, ByVal pSqContrato As Object, ByVal PData As Object, ByVal PtpCalculo As Object, ByVal PsqHabilitacao As Object, ByVal PVerba As Object, _
                  ByVal PFicha As Object) As Double

        BuscaValorFicha = 0

        If PFicha = "W" Then
            glbSQL = "Select * from FichaFinanceiraWork "
        Else
            glbSQL = "Select * from FichaFinanceira "
        End If
        glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & "        and sqContrato = " & pSqContrato & ")"
        glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(PData, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & "   and (tpCalculo = " & PtpCalculo
        glbSQL = glbSQL & "        and sqHabilitacao = " & PsqHabilitacao & ")"
        glbSQL = glbSQL & "   and cdVerba = " & PVerba
        Dim rsFichaPensao As VBLibrary.DAORecordset

        If Not supCreateRecordset(glbSQL, SUTipoSQL.Comando, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Default, glbPlataforma, rsFichaPensao) Then Exit Function

        ' Only the first matching row is read.
        If Not rsFichaPensao.EOF Then

            Select Case PTipoValor
                Case "QI"
                    BuscaValorFicha = rsFichaPensao.Fields.Item("QtIntegral").Value
                Case "QM"
                    BuscaValorFicha = rsFichaPensao.Fields.Item("QtMensal").Value
                Case "VI"
                    BuscaValorFicha = rsFichaPensao.Fields.Item("VlIntegral").Value
                Case "VM"
                    BuscaValorFicha = rsFichaPensao.Fields.Item("VlMensal").Value
                Case "BC"
                    BuscaValorFicha = rsFichaPensao.Fields.Item("vlBaseCalculo").Value
            End Select
        End If
        rsFichaPensao.Close()
    End Function

    ''' <summary>
    ''' Returns the contract regime type through the join of employee and employment link. With no
    ''' matching row, the function returns its default, Nothing.
    ''' </summary>
    Public Function VerificaVinculoFuncionario(PMatricula As Integer, PContrato As Short) As String
        Dim rsWork As DAORecordset
        Call supConsultaSQL("Select tpRegimeContrato from Funcionario, VinculoEmpregaticio" & " where cdMatricula = " & PMatricula & "   and sqContrato = " & PContrato & "   and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio", SUTipoSQL.Comando, glbDatabaseEmpresaODBC, rsWork)
        If Not rsWork.EOF Then
            VerificaVinculoFuncionario = rsWork.Fields.Item("tpRegimeContrato").Value
        End If
        rsWork.Close()
    End Function

    Private Sub cmdCancela_Click()
        Try
            '* Checa cancelamento
            LocCancela = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkCadfp_Click()
        Try
            chkPessoa.Value = chkCadfp.Value
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkFichaf_Click()
        Try
            If chkFichaf.Value <> 0 Then
                mskDataAte.Visible = True
                mskDataDe.Visible = True

                mskDataAte.Visible = True
            Else
                mskDataAte.Visible = False
                mskDataDe.Visible = False

                mskDataAte.Visible = False
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkOutrasTabelas_Click()
        Try
            If chkOutrasTabelas.Value <> 0 Then cmdOutrasTabelas_click()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkTabelas_Click()
        Try
            If chkTabelas.Value <> 0 Then cmdTabelasEspec_click()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkTabGener_Click()
        Try
            If chkTabGener.Value <> 0 Then cmdTabelasGener_Click()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Refuses to close the form while glfGerando marks a running action.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            If glfGerando Then
                Cancel = True
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            zzzLimpaForm()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches button-bar actions by their caption text. glfGerando stays True for the whole
    ''' action, so Form_QueryUnload blocks closing meanwhile.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            glfGerando = True

            Select Case parEvento
                Case "Cancela"
                    cmdCancela_Click()
                Case "Executa"
                    cmdExecuta_Click()
                Case "Recria Histórico de Informações do Empregado"
                    ' Rebuilding the employee history needs two confirmations: first that a backup
                    ' exists (this prompt defaults to No), then the rebuild itself.
                    If supFMsgBox("A rotina desejada exige a realização do backup." & vbCrLf & "Confirma que o backup foi realizado?", vbYesNo + vbInformation + vbDefaultButton2) = vbYes Then
                        If supFMsgBox("Confirma a Recriação dos Históricos de Informações do Empregado?", vbYesNo + vbQuestion) = vbYes Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                            FichaFinanceiraHeader_143169_179734_Gera()
                            supSMsgBox("Recriação dos Históricos de Informações do Empregado efetuada com sucesso.", vbInformation)
                        End If
                    End If
            End Select

            ' The flag and the mouse pointer are restored only when the action completes without
            ' an exception.
            glfGerando = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class

' Maintains the CONC_TipoProva table, where each row is a numeric code with a description, through
' a form controller. Loading or clearing the form resets the controls and proposes the lowest free
' code. Leaving the code field, or picking a code from the lookup, reads the matching row and
' locks the code. Grava inserts or updates inside a transaction, and Exclui deletes only when no
' CONC_Cargo row uses the code. Imprime lists every row, and sequencia and Exclui share the global
' glbSnapShot recordset.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrConcursoTipoProva
    Inherits SULibrary.SUControlador

    Public WithEvents mskCodigo As SUControls.ISUMask
    Public WithEvents txtDescricao As SUControls.ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar


    ''' <summary>
    ''' Limpa_Form runs before sequencia, so the suggested code it writes is not wiped by the clear.
    ''' </summary>
    Public Sub Form_Load()
        Try
            modGPLIB.ajustaPropriedadesPadrao(Me.Form)
            Call Limpa_Form()
            Call sequencia()
        Catch ex As Exception
            supTrataErro(Err)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Grava and Exclui stay disabled until Leitura enables them from the permission checks after a
    ''' code is read.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            Call mskCodigo.Clear()
            Call txtDescricao.Clear()
            mskCodigo.Enabled = True
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' The query returns the lowest unused code. The first branch yields 1 when the table has rows
    ''' but no code 1. The second takes the smallest code whose successor is missing, plus one:
    ''' codes 1,2,4 give 2 and 4 without a successor, so 3. For codes 2,3 both branches give rows, 1
    ''' and 4, and ascending order puts 1 first. An empty table makes MIN return NULL.
    ''' </summary>
    Private Sub sequencia()
        If Not supCreateRecordset("" & _
                              " SELECT 1 AS Ultimo FROM CONC_TipoProva WHERE " & _
                              " NOT EXISTS (SELECT 1 FROM CONC_TipoProva WHERE cdTipoProva = 1)" & _
                              " Union" & _
                              " SELECT MIN(cdTipoProva)+1 as Ultimo" & _
                              " FROM CONC_TipoProva TP1" & _
                              " WHERE Not Exists (SELECT 1 FROM CONC_TipoProva TP2" & _
                              " WHERE (TP1.cdTipoProva+1) = TP2.cdTipoProva)" & _
                              " ORDER BY Ultimo ASC" & _
                              "", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Only the first row is read, which after ORDER BY is the smallest candidate; the NULL row
        ' from an empty table maps to "1".
        If Not IsNull(glbSnapShot!Ultimo.Value) Then
            mskCodigo.Text = glbSnapShot!Ultimo.Value
        Else
            mskCodigo.Text = "1"
        End If
        glbSnapShot.Close()
    End Sub
    ''' <summary>
    ''' Grava is enabled from the permission check before the lookup, so a code with no row can
    ''' still be saved as new. When a row is found, the code is locked, Exclui is enabled by
    ''' permission and focus moves to the description.
    ''' </summary>
    Private Sub Leitura()
        Dim snp As DAORecordset
        Call txtDescricao.Clear()
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        ' Val turns the mask text into a number, so non-numeric text becomes 0 and the SQL stays
        ' numeric.
        If Not supCreateRecordset("SELECT * FROM CONC_TipoProva where cdTipoProva = " & Val(mskCodigo.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' No row means a new code: the description stays empty and Exclui stays disabled.
        If snp.EOF Then
            snp.Close()
            Exit Sub
        End If
        mskCodigo.Text = (snp!cdTipoProva.Value)


        If IsNullOrSpace(snp!dsTipoProva.Value) Then
            txtDescricao.Clear()
        Else
            txtDescricao.Text = snp!dsTipoProva.Value
        End If

        snp.Close()
        mskCodigo.Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        Call supVoltaCampo(txtDescricao)
    End Sub
    ''' <summary>
    ''' ConsultaTabelaConcurso leaves the chosen code in glbItemSelect, and an empty value means
    ''' nothing was chosen.
    ''' </summary>
    Public Sub mskCodigo_ButtonClick()
        Try
            DoEvents6()
            Call ConsultaTabelaConcurso("Tipo de Prova", "", "", "")
            If glbItemSelect <> "" Then
                mskCodigo.Text = glbItemSelect
                Call Leitura()
            Else
                Call supVoltaCampo(mskCodigo)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' An invalid value exits silently, and an empty field sends focus back to the code.
    ''' </summary>
    Public Sub mskCodigo_Leave()
        Try
            If Not supValidaCampo(mskCodigo) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskCodigo) Then
                Call supVoltaCampo(mskCodigo)
                Exit Sub
            End If

            Call Leitura()

            ' Unlike inside Leitura, the code is locked here even when no row was found, so a new
            ' record keeps the code it was started with.
            mskCodigo.Enabled = False

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' The CONC_Cargo check runs before the permission check and the transaction, so a code still
    ''' in use is refused without opening a transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim parSQL
        If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion) = vbYes Then
            On Error GoTo SP_Erro
            parSQL = "SELECT * FROM  CONC_Cargo"
            parSQL = parSQL & " WHERE cdTipoProva = " & Val(mskCodigo.Text)
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                Call supSMsgBox("Existe Concurso / Cargo com este Tipo de Prova .", vbExclamation)
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            Call supBeginTrans()
            parSQL = "DELETE FROM  CONC_TipoProva"
            parSQL = parSQL & " WHERE cdTipoProva = " & Val(mskCodigo.Text)
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                supRollback()
            Else
                Call supCommitTrans()
                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC TipoProva-cdTipoProva:" & mskCodigo.Text)
                Call supLimpaForm(Me.Form)
                Exit Sub
            End If
SP_Erro:
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
            ' clears the form, and anything else exits with the form unchanged.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select
            Call supLimpaForm(Me.Form)
        End If
    End Sub
    ''' <summary>
    ''' The transaction starts before the existence check, so the choice between INSERT and UPDATE
    ''' and the write itself fall under the same transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim parOperacao As Short
        Dim parSQL As String
        parSQL = ""
        If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub
        If Not supCampoPreenchido(mskCodigo) Then Exit Sub
        If Not supCampoPreenchido(txtDescricao) Then Exit Sub
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo SP_Erro
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
        Call supBeginTrans()
        parSQL = "SELECT * FROM CONC_TipoProva "
        parSQL = parSQL & " where cdTipoProva = " & Val(mskCodigo.Text)
        If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' No existing row leads to an INSERT logged as "INC" (parOperacao 0). Otherwise an UPDATE
        ' is logged as "ALT" (parOperacao -1).
        If snpWork.EOF Then
            parSQL = "INSERT INTO CONC_TipoProva ("
            parSQL = parSQL & "cdTipoProva, "
            parSQL = parSQL & "dsTipoProva) VALUES ("
            parSQL = parSQL & Val(mskCodigo.Text) & ", "
            ' supDuplicaAspas is applied to the description before it is wrapped in double quotes
            ' (Chr(34)) inside the SQL text.
            parSQL = parSQL & Chr(34) & supDuplicaAspas(txtDescricao.Text) & Chr(34) & ")"
            parOperacao = 0
        Else
            parSQL = "UPDATE CONC_TipoProva SET "
            parSQL = parSQL & "dsTipoProva = " & Chr(34) & supDuplicaAspas(txtDescricao.Text) & Chr(34)
            parSQL = parSQL & "WHERE cdTipoProva = " & Val(mskCodigo.Text)
            parOperacao = -1
        End If
        Call snpWork.Close()

        ' A failed write rolls back and clears the form, so no partly edited state is left on
        ' screen.
        If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            supRollback()
            Call supLimpaForm(Me.Form)
            Exit Sub
        End If

        Call supCommitTrans()
        Call supLogAtualizacao(sbbButtonBar.Menu, If(parOperacao = 0, "INC", "ALT") & " TipoProva-cdTipoProva:" & mskCodigo.Text)

        Call supLimpaForm(Me.Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
SP_Erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Case 1 retries with Resume and case 2 clears the form. Other results just leave, with
        ' the mouse pointer already reset.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)

        End Select
    End Sub
    ''' <summary>
    ''' Reads all rows ordered by code and prints one line per row. Each line is built in a
    ''' 132-character buffer, with the code and description placed at fixed columns by
    ''' supMontaLinha.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim parLinha As String = ""
        Dim varNomeEmpresa As String
        Dim rst As DAORecordset
        Try
            If Not supCreateRecordset("Select * from CONC_TipoProva order by cdTipoProva", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then Exit Sub
            If rst.EOF Then
                Call supSMsgBox("Tabela vazia.", vbExclamation)
                rst.Close()
                Exit Sub
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            varNomeEmpresa = glbNomeEmpresa
            If Not supInicializaRelatorio(179, "<@" & varNomeEmpresa & "@><@Concurso Público - Tipo de Prova @><@" & _
                                          Format6(glbDtRef, "mm/yyyy") & "@><@ Código  Descrição@>") Then
                sbbButtonBar.Buttons("Imprime").Enabled = True
                Exit Sub
            End If
            parLinha = Space(132)

            Do While Not rst.EOF

                ' glbRelatorioCancelado lets the print stop between rows and still reach
                ' supFinalizaRelatorio.
                If glbRelatorioCancelado Then Exit Do
                Call supMontaLinha(parLinha, rst!cdTipoProva.Value, 5, "D", 3)
                Call supMontaLinha(parLinha, rst!dsTipoProva.Value, 80, "E", 10)
                Call supImprimeLinha(parLinha, "")

                rst.MoveNext()
            Loop
            Call supFinalizaRelatorio()
            sbbButtonBar.Buttons("Imprime").Enabled = True
        Catch ex As Exception
            supTrataErro(Err)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' rst is closed here on every exit from the Try, including errors.
            If rst IsNot Nothing Then rst.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Does the same reset as Form_Load, then puts focus on the code field so a new entry can
    ''' start.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_Form()
            Call sequencia()
            Call supVoltaCampo(mskCodigo)
        Catch ex As Exception
            supTrataErro(Err)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class

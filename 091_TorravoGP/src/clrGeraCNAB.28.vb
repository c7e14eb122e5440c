' Holds part of a form controller, built on SUControlador, that reads company-database lookups for
' a bank remittance file and handles events for the form's controls. Two query helpers build SQL
' in the shared glbSQL, open a forward-only recordset through supCreateRecordset, and read the
' first row only when that call returns False. Their results come back as fixed-width text or as
' ByRef date values. A group of per-row handlers covers five account-type rows, 000 to 004; each
' handler passes its row index and that row's controls to a common routine. Module-level string
' fields hold working state for the rest of the class.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Partial Public Class clrGeraCNAB
	Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Created as soon as the controller object is built, so it exists before any handler runs.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Gets the lotacao name for an organogram and place pair as a 15-character field. It returns
    ''' "" when the recordset call returns True, 15 spaces when no row matches, and otherwise the
    ''' name padded to width.
    ''' </summary>
    Private Function funBuscaCentroCusto(ByVal parcdOrganograma As Object, ByVal parcdLocal As Object) As String
        funBuscaCentroCusto = ""
        ' VB.Val turns the codes into numbers before they are joined into the SQL, so non-numeric
        ' input becomes 0.
        glbSQL = "SELECT nmLotacao FROM Lotacao WHERE cdorganograma = " & VB.Val(parcdOrganograma)
        glbSQL = glbSQL & " AND cdlocal = " & VB.Val(parcdLocal)
        Dim objRecordSet As VBLibrary.DAORecordset = Nothing
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eCreate.ctForwardonly, glbPlataforma, objRecordSet) Then
            If Not objRecordSet.EOF Then
                ' The name is cut to 15 characters before accents are removed, so the width limit
                ' applies to the stored text.
                funBuscaCentroCusto = glbGenericas.RetiraAcentuacao(VB.Left(objRecordSet("nmLotacao").Value, 15))
                ' Trimming and then padding gives a fixed 15-character field: a name of "RH"
                ' becomes "RH" followed by 13 spaces, and leading or trailing blanks are dropped
                ' before padding.
                If Len(Trim(funBuscaCentroCusto)) < 15 Then
                    funBuscaCentroCusto = Trim(funBuscaCentroCusto) & Space(15 - Len(Trim(funBuscaCentroCusto)))
                End If
            Else
                funBuscaCentroCusto = Space(15)
            End If
            ' The recordset is closed only on the branch that opened it.
            objRecordSet.Close()
        End If
        Exit Function

    End Function


    ''' <summary>
    ''' Finds the concession period whose start date falls in the month and year of pardtMovimento,
    ''' and returns its start and end through retdtInicio and retdtFim.
    ''' </summary>
    Private Sub subBuscaPeriodoFerias(ByVal parcdMatricula As Object, ByVal parsqContrato As Object, ByVal pardtMovimento As Object, ByRef retdtInicio As Object, ByRef retdtFim As Object)

        ' Both outputs start as "00000000", so callers get that filler when no row matches or a
        ' stored value is not a date.
        retdtInicio = "00000000"

        retdtFim = "00000000"

        glbSQL = "SELECT dtInicioConcessao, dtFimConcessao from PeriodoConcessao"

        glbSQL = glbSQL & " WHERE cdMatricula = " & VB.Val(parcdMatricula)
        glbSQL = glbSQL & " And sqContrato = " & VB.Val(parsqContrato)

        ' pardtMovimento must hold the month in its first two characters and the year in its last
        ' four; other layouts give wrong or zero values through VB.Val.
        glbSQL = glbSQL & " AND Month(dtInicioconcessao) = " & VB.Val(VB.Left(pardtMovimento, 2))
        glbSQL = glbSQL & " And Year(dtInicioconcessao) = " & VB.Val(VB.Right(pardtMovimento, 4))
        Dim objRecordSet As VBLibrary.DAORecordset = Nothing
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eCreate.ctForwardonly, glbPlataforma, objRecordSet) Then

            ' Only the first matching row is used, even if several periods start in the same
            ' month.
            If Not objRecordSet.EOF Then
                ' Each date is checked separately, so a row can give a real start date with the
                ' "00000000" end left in place.
                If IsDate(objRecordSet("dtInicioConcessao").Value) Then
                    retdtInicio = objRecordSet("dtInicioConcessao").Value
                End If
                If IsDate(objRecordSet("dtFimConcessao").Value) Then
                    retdtFim = objRecordSet("dtFimConcessao").Value
                End If
            End If

            objRecordSet.Close()
        End If

        Exit Sub

    End Sub
    ''' <summary>
    ''' Shows and enables the checkbox only when parLocindex is 14. For any other index it is hidden
    ''' and disabled.
    ''' </summary>
    Private Sub subHabilitaGeraSantander(ByVal parLocindex As Short)

        If parLocindex = 14 Then
            chkGeraApenasBancoSantander.Enabled = True
            chkGeraApenasBancoSantander.Visible = True
        Else
            ' The value is cleared before the checkbox is hidden, so a choice made while index 14
            ' was selected cannot stay set once the checkbox is no longer visible.
            chkGeraApenasBancoSantander.Value = 0
            chkGeraApenasBancoSantander.Enabled = False
            chkGeraApenasBancoSantander.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Runs before the tab changes; setting Cancel keeps the current tab when ValidaTab rejects the
    ''' form's data for it.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Form, picTabs) Then Cancel = True
        Catch ex As Exception
            ' Exceptions do not leave the handler; they go to supTrataErro with the VB Err object.
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Class-level working fields keep their values between calls, so any method that relies on
    ''' them must set them first or accept what an earlier call left behind.
    ''' </summary>
    Dim LocMascara As String = ""
    Dim locRegistro As String = ""
    Dim locCtaCorrente As String = ""
    ''' <summary>
    ''' Holds a name in a fixed-length buffer of 30 characters.
    ''' </summary>
    Dim locNome As New VBLibrary.VB6FixedString(30)
    Dim LocStringNova As String = ""
    Dim locLinha As String = ""
    Dim LocTabelaLiquidoTemp As String = ""
    Dim locnmDir As String = ""
    Dim locNmArquivo As String = ""
    Dim locProcessando As String = ""
    Dim locchave As String = ""
    Dim locnmResumo As String = ""
    Dim locAviso As String = ""
    Dim locnmIndicadorFuncionalFuncionario As String = ""
    Dim locCodOperacao As String = ""
    Dim locTabelaWorkBeneficiario As String = ""
    Dim LocMensagemGeral As String = ""
    Dim LocMensagemAniversario As String = ""
    Dim locMensagemEspecifica As String = ""

#Region "Tipos de Conta"

    ''' <summary>
    ''' Each row's Enter, Leave, ButtonClick and Click handler passes the same common routine a row
    ''' index from 0 to 4 and the controls of that row, so the suffix of every control must match
    ''' the index it is passed with.
    ''' </summary>
    Public Sub mskcdTipoContaCorrente_000_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mskcdTipoContaCorrenteEnter(0, btnSelecaoTipoConta_000, chkForma_000, mskcdTipoContaCorrente_000)
    End Sub
    Public Sub mskcdTipoContaCorrente_001_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mskcdTipoContaCorrenteEnter(1, btnSelecaoTipoConta_001, chkForma_001, mskcdTipoContaCorrente_001)
    End Sub
    Public Sub mskcdTipoContaCorrente_002_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mskcdTipoContaCorrenteEnter(2, btnSelecaoTipoConta_002, chkForma_002, mskcdTipoContaCorrente_002)
    End Sub
    Public Sub mskcdTipoContaCorrente_003_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mskcdTipoContaCorrenteEnter(3, btnSelecaoTipoConta_003, chkForma_003, mskcdTipoContaCorrente_003)
    End Sub
    Public Sub mskcdTipoContaCorrente_004_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mskcdTipoContaCorrenteEnter(4, btnSelecaoTipoConta_004, chkForma_004, mskcdTipoContaCorrente_004)
    End Sub
    Public Sub mskcdTipoContaCorrente_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mskcdTipoContaCorrenteLeave(0, btnSelecaoTipoConta_000, chkForma_000, mskcdTipoContaCorrente_000)
    End Sub
    Public Sub mskcdTipoContaCorrente_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mskcdTipoContaCorrenteLeave(1, btnSelecaoTipoConta_001, chkForma_001, mskcdTipoContaCorrente_001)
    End Sub
    Public Sub mskcdTipoContaCorrente_002_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mskcdTipoContaCorrenteLeave(2, btnSelecaoTipoConta_002, chkForma_002, mskcdTipoContaCorrente_002)
    End Sub
    Public Sub mskcdTipoContaCorrente_003_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mskcdTipoContaCorrenteLeave(3, btnSelecaoTipoConta_003, chkForma_003, mskcdTipoContaCorrente_003)
    End Sub
    Public Sub mskcdTipoContaCorrente_004_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mskcdTipoContaCorrenteLeave(4, btnSelecaoTipoConta_004, chkForma_004, mskcdTipoContaCorrente_004)
    End Sub

    ''' <summary>
    ''' The ButtonClick handlers take no parameters, unlike the Enter and Leave handlers, and pass
    ''' only the button and the mask of their row.
    ''' </summary>
    Public Sub mskcdTipoContaCorrente_000_ButtonClick()
        mskcdTipoContaCorrenteButtonClick(0, btnSelecaoTipoConta_000, mskcdTipoContaCorrente_000)
    End Sub
    Public Sub mskcdTipoContaCorrente_001_ButtonClick()
        mskcdTipoContaCorrenteButtonClick(1, btnSelecaoTipoConta_001, mskcdTipoContaCorrente_001)
    End Sub
    Public Sub mskcdTipoContaCorrente_002_ButtonClick()
        mskcdTipoContaCorrenteButtonClick(2, btnSelecaoTipoConta_002, mskcdTipoContaCorrente_002)
    End Sub
    Public Sub mskcdTipoContaCorrente_003_ButtonClick()
        mskcdTipoContaCorrenteButtonClick(3, btnSelecaoTipoConta_003, mskcdTipoContaCorrente_003)
    End Sub
    Public Sub mskcdTipoContaCorrente_004_ButtonClick()
        mskcdTipoContaCorrenteButtonClick(4, btnSelecaoTipoConta_004, mskcdTipoContaCorrente_004)
    End Sub

    ''' <summary>
    ''' The Click handlers also pass the row's operation-code box, so the common routine gets all
    ''' four controls of the row.
    ''' </summary>
    Public Sub btnSelecaoTipoConta_000_Click()
        btnSelecaoTipoContaClick(0, btnSelecaoTipoConta_000, chkForma_000, mskcdTipoContaCorrente_000, txtCdOperacao_000)
    End Sub
    Public Sub btnSelecaoTipoConta_001_Click()
        btnSelecaoTipoContaClick(1, btnSelecaoTipoConta_001, chkForma_001, mskcdTipoContaCorrente_001, txtCdOperacao_001)
    End Sub
    Public Sub btnSelecaoTipoConta_002_Click()
        btnSelecaoTipoContaClick(2, btnSelecaoTipoConta_002, chkForma_002, mskcdTipoContaCorrente_002, txtCdOperacao_002)
    End Sub
    Public Sub btnSelecaoTipoConta_003_Click()
        btnSelecaoTipoContaClick(3, btnSelecaoTipoConta_003, chkForma_003, mskcdTipoContaCorrente_003, txtCdOperacao_003)
    End Sub
    Public Sub btnSelecaoTipoConta_004_Click()
        btnSelecaoTipoContaClick(4, btnSelecaoTipoConta_004, chkForma_004, mskcdTipoContaCorrente_004, txtCdOperacao_004)
    End Sub

    Public Sub chkForma_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        chkFormaLeave(0, txtCdOperacao_000, chkForma_000, mskcdTipoContaCorrente_000, btnSelecaoTipoConta_000)
    End Sub
    Public Sub chkForma_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        chkFormaLeave(1, txtCdOperacao_001, chkForma_001, mskcdTipoContaCorrente_001, btnSelecaoTipoConta_001)
    End Sub
    Public Sub chkForma_002_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        chkFormaLeave(2, txtCdOperacao_002, chkForma_002, mskcdTipoContaCorrente_002, btnSelecaoTipoConta_002)
    End Sub
    Public Sub chkForma_003_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        chkFormaLeave(3, txtCdOperacao_003, chkForma_003, mskcdTipoContaCorrente_003, btnSelecaoTipoConta_003)
    End Sub
    Public Sub chkForma_004_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        chkFormaLeave(4, txtCdOperacao_004, chkForma_004, mskcdTipoContaCorrente_004, btnSelecaoTipoConta_004)
    End Sub
    Public Sub txtCdOperacao_000_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtCdOperacaoEnter(0, txtCdOperacao_000, btnSelecaoTipoConta_000, chkForma_000)
    End Sub
    Public Sub txtCdOperacao_001_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtCdOperacaoEnter(1, txtCdOperacao_001, btnSelecaoTipoConta_001, chkForma_001)
    End Sub
    Public Sub txtCdOperacao_002_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtCdOperacaoEnter(2, txtCdOperacao_002, btnSelecaoTipoConta_002, chkForma_002)
    End Sub
    Public Sub txtCdOperacao_003_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtCdOperacaoEnter(3, txtCdOperacao_003, btnSelecaoTipoConta_003, chkForma_003)
    End Sub
    Public Sub txtCdOperacao_004_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtCdOperacaoEnter(4, txtCdOperacao_004, btnSelecaoTipoConta_004, chkForma_004)
    End Sub

    ''' <summary>
    ''' Only the checkbox and the operation-code box of the row are passed when that box loses
    ''' focus.
    ''' </summary>
    Public Sub txtCdOperacao_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtCdOperacaoLeave(0, chkForma_000, txtCdOperacao_000)
    End Sub

    Public Sub txtCdOperacao_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtCdOperacaoLeave(1, chkForma_001, txtCdOperacao_001)
    End Sub

    Public Sub txtCdOperacao_002_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtCdOperacaoLeave(2, chkForma_002, txtCdOperacao_002)
    End Sub

    Public Sub txtCdOperacao_003_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtCdOperacaoLeave(3, chkForma_003, txtCdOperacao_003)
    End Sub

    Public Sub txtCdOperacao_004_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtCdOperacaoLeave(4, chkForma_004, txtCdOperacao_004)
    End Sub

    ''' <summary>
    ''' The button's Leave handlers pass only the button itself, without the row index.
    ''' </summary>
    Public Sub btnSelecaoTipoConta_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnSelecaoTipoContaLeave(btnSelecaoTipoConta_000)
    End Sub

    Public Sub btnSelecaoTipoConta_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnSelecaoTipoContaLeave(btnSelecaoTipoConta_001)
    End Sub

    Public Sub btnSelecaoTipoConta_002_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnSelecaoTipoContaLeave(btnSelecaoTipoConta_002)
    End Sub

    Public Sub btnSelecaoTipoConta_003_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnSelecaoTipoContaLeave(btnSelecaoTipoConta_003)
    End Sub

    Public Sub btnSelecaoTipoConta_004_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnSelecaoTipoContaLeave(btnSelecaoTipoConta_004)
    End Sub

#End Region

    ''' <summary>
    ''' The form is handed to the SUControlador base constructor, which receives it before any
    ''' control fields here are used.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' These fields are declared WithEvents, so the controls assigned to them can raise events
    ''' handled by this class.
    ''' </summary>
    Public WithEvents txtMotivoPagamento As SUControls.ISUMask
    Public WithEvents btnSelecaoTipoConta_000 As SUControls.ISUCommandButton
    Public WithEvents btnSelecaoTipoConta_001 As SUControls.ISUCommandButton
    Public WithEvents btnSelecaoTipoConta_002 As SUControls.ISUCommandButton

End Class

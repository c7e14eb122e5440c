' Maintains the single employee contract recorded as responsible in TCSP_RESPONSAVEL. On load it
' reads the stored matricula and contract, loads that employee through clsSelecionarFuncionario
' and starts in delete mode. Picking an employee raises AposSelecaoCompleta, which locks the entry
' fields, shows the latest job title and enables saving. Saving wipes the table and inserts the
' chosen pair in one transaction, deleting returns the form to entry mode, and Limpa switches
' between unlocking the fields and clearing them.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Public Class clrTCSPResponsavel
    Inherits SULibrary.SUControlador

    Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents lblCargoDescricao As SUControls.ISULabel
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents lblCargo As SUControls.ISULabel
    Public WithEvents SuMaskGambiarraFocoLeave As SUControls.ISUMask

    ''' <summary>
    ''' Fills lblCargoDescricao with the job title from the most recent financial header for the
    ''' shown matricula and contract, ordered by competence date and then record type, both
    ''' descending. If no row matches, or the query cannot run, the label keeps its previous
    ''' caption.
    ''' </summary>
    Private Sub subBuscaCargo()
        Dim rs As VBLibrary.DAORecordset

        If supCreateRecordset("SELECT dscargo " & _
                                " From cargo" & _
                               " WHERE  cdcargo = (SELECT TOP 1 fh.cdcargo" & _
                                                   "                   FROM   fichafinanceiraheader fh" & _
                                                   "                            WHERE fh.cdmatricula = " & Val(Replace(txtCdMatricula.Text, "-", "")) & _
                                                                "                               AND fh.sqcontrato = " & Val(mskSqContrato.Text) & _
                                                   "                   ORDER  BY fh.dtcompetencia DESC, fh.tpregistro DESC)" _
                               , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, rs) Then

            If Not rs.EOF Then
                lblCargoDescricao.Caption = rs("dsCargo").Value
            End If

            rs.Close()
        End If
    End Sub

    Public Sub Form_Load()
        Dim lvRs As VBLibrary.DAORecordset
        Dim lvCdPessoa

        Try

            Me.SelecaoFuncionario = New clsSelecionarFuncionario( _
                                Me.Form, _
                                Me.txtNmFuncionario, _
                                Me.txtCdMatricula, _
                                Me.mskSqContrato, _
                                "", _
                                False _
                            )

            ajustaPropriedadesPadrao(Me.Form)

            ' Only the first row is read, so the form treats the table as holding one responsible
            ' contract.
            If Not supCreateRecordset( _
                "SELECT CD_MATRICULA, SQ_CONTRATO FROM TCSP_RESPONSAVEL", _
                0, _
                glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, _
                TipoRecordset.RsOpenForwardOnly, _
                glbPlataforma, _
                lvRs) Then

                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            If Not lvRs.EOF Then

                ' The person code is looked up from the stored matricula and contract so the
                ' selector can load the employee by all three keys.
                lvCdPessoa = BuscaInformacaoFuncionario(lvRs("CD_MATRICULA").Value, lvRs("SQ_CONTRATO").Value, "cdPessoa")

                Me.SelecaoFuncionario.CarregarFuncionario(
                    CdPessoa:=lvCdPessoa,
                    CdMatricula:=lvRs("CD_MATRICULA").Value,
                    sqContrato:=lvRs("SQ_CONTRATO").Value)

                ' A stored record exists, so the form opens in delete mode and saving stays off
                ' until a new employee is selected.
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = True

            End If

            lvRs.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Confirmation and the authorization check both happen before the transaction starts, so
    ''' declining either leaves nothing open.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        If supFMsgBox("Confirma a exclusão?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then

            On Error GoTo err_sbbButtonBar_Exclui

            'VERIFICAR AUTORIZACAO DE EXCLUSAO
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            Call supBeginTrans()

            glbSQL = "DELETE FROM  TCSP_RESPONSAVEL"
            glbSQL = glbSQL & " WHERE CD_MATRICULA = " & Val(Replace(txtCdMatricula.Text, "-", ""))
            glbSQL = glbSQL & " AND SQ_CONTRATO = " & Val(mskSqContrato.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsExecute, glbPlataforma) Then
                Call supRollback()
            Else
                ' After the commit, Grava and the matricula field are both enabled, so Limpa takes
                ' its clearing branch and puts focus on the name field.
                Call supCommitTrans()
                Call supLimpaForm(Me.Form)
                sbbButtonBar.Buttons("Grava").Enabled = True
                sbbButtonBar.Buttons("Exclui").Enabled = False

                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                lblCargo.Enabled = True
                lblCargoDescricao.Enabled = True

                sbbButtonBar_Limpa()

                Exit Sub
            End If

err_sbbButtonBar_Exclui:
            VB6Methods.Screen6.MousePointer = 0

            ' A result of 1 retries the failing statement through Resume, 2 falls through to clear
            ' the form, and any other value leaves without clearing.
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
    ''' Replaces the whole table with the matricula and contract on screen: the unconditional DELETE
    ''' and the INSERT share one transaction, and a failed insert calls supRollback on it.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        ' Write permission and both key fields are checked before the cursor changes or a
        ' transaction begins.
        If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub
        If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
        If Not supCampoPreenchido(mskSqContrato) Then Exit Sub

        VB6Methods.Screen6.MousePointer = 11

        On Error GoTo ErrorHandler

        Call supBeginTrans()

        glbSQL = "DELETE FROM TCSP_RESPONSAVEL"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsExecute, glbPlataforma) Then
            Call supRollback()
        Else

            glbSQL = "INSERT INTO TCSP_RESPONSAVEL ("
            glbSQL = glbSQL & "CD_MATRICULA, "
            glbSQL = glbSQL & "SQ_CONTRATO"
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & Val(Replace(txtCdMatricula.Text, "-", "")) & ","
            glbSQL = glbSQL & Val(mskSqContrato.Text) & ") "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsExecute, glbPlataforma) Then
                Call supRollback()
            Else
                Call supCommitTrans()
            End If
        End If

        VB6Methods.Screen6.MousePointer = 0

        ' Fields are locked and the buttons switched to delete mode whether the statements
        ' committed or rolled back.
        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        lblCargo.Enabled = False
        lblCargoDescricao.Enabled = False

        lblCargo.Enabled = False
        lblCargoDescricao.Enabled = False

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = True


        Exit Sub

ErrorHandler:
        VB6Methods.Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Works in two steps: in delete mode, or while the matricula is locked, it unlocks the fields
    ''' and buttons but keeps their values; otherwise it clears matricula, name, contract and job
    ''' title. After a save, the first click therefore unlocks and the second one clears.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        Try

            If Not sbbButtonBar.Buttons("Grava").Enabled Or Not txtCdMatricula.Enabled Then
                txtCdMatricula.Enabled = True
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtCdMatricula)
                lblCargo.Enabled = True
                lblCargoDescricao.Enabled = True
                sbbButtonBar.Buttons("Exclui").Enabled = False
                sbbButtonBar.Buttons("Grava").Enabled = True
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Clear()
                txtNmFuncionario.Clear()
                mskSqContrato.Clear()
                lblCargoDescricao.Caption = ""
                supVoltaCampo(txtNmFuncionario)

            End If
            SuMaskGambiarraFocoLeave.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the selector finishes: locks the three entry fields, fetches the job title for the
    ''' chosen contract, moves focus to the button bar and enables saving.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            sbbButtonBar.Enabled = True
            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False

            lblCargo.Enabled = False
            lblCargoDescricao.Enabled = False

            subBuscaCargo()

            supVoltaCampo(sbbButtonBar)
            SuMaskGambiarraFocoLeave.Enabled = False
            Me.sbbButtonBar.Buttons("Grava").Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class

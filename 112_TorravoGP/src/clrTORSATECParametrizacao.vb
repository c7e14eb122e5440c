' Loads the one settings row from TORSATECInstalacao into the screen, lets the user pick a TCM
' body through a lookup, and saves the row back. Leitura fills the fields and is run by Form_Load
' and again by Limpa. Saving first runs permission and field checks, then deletes every row and
' inserts one inside a transaction, so the table keeps at most one row. TCM descriptions are read
' through the shared glbSnapShot recordset, which each read closes afterwards.
Imports VBLibrary.VB6.Global
Imports VBLibrary.VB6
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports SUControls.SUForm
Imports GP.Comum.ctlPesquisa

''' <summary>
''' Controller for the audit court settings screen. The TORSATECInstalacao table holds a single
''' settings row, which this screen reads and replaces.
''' </summary>
Public Class clrTORSATECParametrizacao
    Inherits SUControlador
    ''' <summary>
    ''' Set to True (-1) in Form_Load and to False (0) on the first paint, so the Form_Paint work
    ''' runs once per load.
    ''' </summary>
    Dim locPrimeiraVez As Short

    Public WithEvents mskcdTCM As SUControls.ISUMask
    Public WithEvents lblcdTCMOrgao As SUControls.ISULabel
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskcdMunicipio As SUControls.ISUMask
    Public WithEvents txtVersaoLayout As SUControls.ISUMask

    Private Function BuscaDescricaoVeiculo(ByVal PcdTipoPublicacao) As String
        BuscaDescricaoVeiculo = ""
        If Not supCreateRecordset("SELECT * FROM TipoPublicacao WHERE cdTipoPublicacao = " & Val(PcdTipoPublicacao), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = 0
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            BuscaDescricaoVeiculo = glbSnapShot!DsTipoPublicacao.Value
        End If
        glbSnapShot.Close()
    End Function


    Public Sub mskcdTCM_ButtonClick()
        Try
            DoEvents6()
            Screen6.MousePointer = 11
            ' These globals are the lookup's inputs, and supConsultaTabela reads them. glbCampo,
            ' glbNomeColunas and glbTamanhoColunas list the two columns in the same order.
            glbTituloConsulta = "Orgãos do TCM"
            glbNomeTabela = "TCPATCMOrgao"
            glbCampo = "[CdTCMOrgao][dsTCMOrgao]"
            glbTamanhoColunas = "8 120"
            glbNomeColunas = "[Código TCM][Descrição]"
            glbRetorno = "CdTCMOrgao"
            glbSQL = "SELECT * FROM TCPATCMOrgao"
            glbSQL = glbSQL & " ORDER BY CdTCMOrgao"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means no row was chosen, so focus goes back to the field and
            ' the field is left as it was.
            If glbItemSelect <> "" Then
                mskcdTCM.Text = glbItemSelect
                lblcdTCMOrgao.Caption = LeituracdTCMOrgao(glbItemSelect)
            Else
                supVoltaCampo(mskcdTCM)
            End If
            Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub
        If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub

        ' Only emptiness is checked here. A typed code such as "abc" passes and is saved as 0 by
        ' Val below.
        If mskcdTCM.Text = "" Then
            supSMsgBox("Código TCM Inválido", vbInformation)
            supVoltaCampo(mskcdTCM)
            Exit Sub
        End If
        Screen6.MousePointer = 11
        On Error GoTo Trata_Erro
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = 0
            Exit Sub
        End If
        supBeginTrans()
        Dim strSQL As String
        ' Deleting every row before the insert keeps the single-row rule. If either statement
        ' fails, both are rolled back.
        strSQL = "DELETE FROM  TORSATECInstalacao"
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        strSQL = "INSERT INTO TORSATECInstalacao ("
        strSQL = strSQL & "cdMunicipio,cdTCMOrgao, DsVersaoLayout"
        strSQL = strSQL & ") VALUES ("
        ' The municipality comes from glbCdMunicipio, not from the mask. The layout text is
        ' trimmed, upper-cased, quote-doubled and wrapped in double quotes, so " v2 " is stored as
        ' "V2" and a TCM text of "012" is stored as 12.
        strSQL = strSQL & glbCdMunicipio & ", " & Val(mskcdTCM.Text) & ", " & Chr(34) & supDuplicaAspas(Trim(UCase(txtVersaoLayout.Text))) & Chr(34)
        strSQL = strSQL & ")"
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOTCEPRSIM")
        supCommitTrans()
        Screen6.MousePointer = 0
        sbbButtonBar.Buttons("Grava").Enabled = False
        supFechaForm()
        Exit Sub
' A supVerificaErro result of 1 retries the failing statement with Resume. A result of 2 falls
' through to supLimpaForm, and any other result just leaves.
Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else : Exit Sub
        End Select
        supLimpaForm(Me.Form)
    End Sub

    ''' <summary>
    ''' Limpa reloads the saved row rather than blanking the fields, then returns focus to the TCM
    ''' code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Leitura()
            supVoltaCampo(mskcdTCM)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            locPrimeiraVez = True
            DoEvents6()
            Leitura()
            Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            ' Any nonzero value, including the -1 stored from True, counts as the first paint.
            If locPrimeiraVez = 0 Then Exit Sub
            locPrimeiraVez = False
            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Leitura()
        Dim rs As DAORecordset
        ' When the table has no row, the fields keep whatever they already held.
        If Not supCreateRecordset("SELECT * FROM TORSATECInstalacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then Exit Sub
        If rs.EOF = False Then
            ' The municipality shown comes from modTORSATEC, not from the saved row.
            mskcdMunicipio.Text = modTORSATEC.LeituracdMunicipio()
            mskcdTCM.Text = rs!cdTCMOrgao.Value
            lblcdTCMOrgao.Caption = LeituracdTCMOrgao(rs!cdTCMOrgao.Value)
            txtVersaoLayout.Text = rs!DsVersaoLayout.Value
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Returns "" when the query fails or no body matches. Val turns non-numeric input into 0, so
    ''' such input finds nothing.
    ''' </summary>
    Private Function LeituracdTCMOrgao(PcdTCMOrgao) As String
        LeituracdTCMOrgao = ""
        If Not supCreateRecordset("SELECT * FROM TCPATCMOrgao WHERE cdTCMOrgao = " & Val(PcdTCMOrgao), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function
        If glbSnapShot.EOF = False Then
            LeituracdTCMOrgao = glbSnapShot!DsTCMOrgao.Value
        End If
        glbSnapShot.Close()
    End Function

    Public Sub mskcdMunicipio_Leave()
        Try
            supValidaCampo(Me.mskcdMunicipio)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdTCM_Leave()
        Try
            ' While focus is still on the code field, validation is postponed.
            If Me.Form.ActiveControl6 Is Me.mskcdTCM Then Exit Sub
            If Not supValidaCampo(Me.mskcdTCM) Then Exit Sub

            ' A blank or non-numeric code gives Val = 0, which clears the description and is
            ' accepted without a lookup.
            If Val(mskcdTCM.Text) = 0 Then
                lblcdTCMOrgao.Caption = ""
                Exit Sub
            End If
            lblcdTCMOrgao.Caption = LeituracdTCMOrgao(mskcdTCM.Text)
            ' An empty description after lookup means the code is not registered, so the user is
            ' told and sent back to the field.
            If lblcdTCMOrgao.Caption = "" Then
                supSMsgBox("Orgão nao cadastrado", vbInformation)
                supVoltaCampo(mskcdTCM)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVersaoLayout_Leave()
        Try
            supValidaCampo(Me.txtVersaoLayout)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class

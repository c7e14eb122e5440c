' Part of an import screen's controller: it holds the screen's field controls, handles their
' events and loads lookup data from the company database. Each private helper puts its SQL in the
' shared glbSQL, opens it through supCreateRecordset and reads the shared glbSnapShot, closing it
' afterwards, so these helpers must not overlap. The format combo box decides whether the
' separator field and the first-line-names check box can be used. The button bar sends "Campos" to
' GradeCampos and "Importa" to Executa.
Option Explicit On
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary

Partial Public Class clrImportacaoMvFixo
    Inherits SUControlador

    Public WithEvents chkAno4Digitos As SUControls.ISUCheckBox
    Public WithEvents txtSeparadorCampo As SUControls.ISUMask
    Public WithEvents cboTabela As SUControls.ISUComboBox
    Public WithEvents cboTipoFormatacao As SUControls.ISUComboBox
    Public WithEvents chkNmCamposPrimeiraLinha As SUControls.ISUCheckBox
    Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask

    ''' <summary>
    ''' Returns True only when the query branch runs and finds at least one restitution type whose
    ''' restitution verba equals cdVerba; every other path leaves the result False.
    ''' </summary>
    Private Function funVerbaRestPgtoIndevido(ByVal cdVerba As Short) As Boolean
        Dim pVerbaRest As Boolean

        pVerbaRest = False


        glbSQL = "SELECT trpi.* FROM TIPO_RESTITUICAO_PGTO_IND trpi "
        glbSQL = glbSQL & " WHERE trpi.CD_VERBA_RESTITUICAO = " & cdVerba

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                pVerbaRest = True
            End If

            glbSnapShot.Close()

        End If

        funVerbaRestPgtoIndevido = pVerbaRest

    End Function

    Private Sub LerMotivoEvolucaoSalarial()

        glbSQL = "Select * from InstalacaoGeral"

        ' If the query cannot be opened, the motive falls back to 0 and no recordset is closed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
            locMotivo = 0
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            locMotivo = 0
        Else
            ' A null motive code is stored as 0, the same value used when there is no row.
            locMotivo = If(IsNull(glbSnapShot("cdMotivoEvolucaoFaixa").Value), 0, glbSnapShot("cdMotivoEvolucaoFaixa").Value)
        End If

        glbSnapShot.Close()

    End Sub


    Private Sub CarregaLocArrayVerba()

        ' Resetting to a single slot keeps the array usable even when the query fails or returns
        ' no rows.
        ReDim LocArrayVerbas(0)

        glbSQL = "Select * from Verba order by cdVerba Desc"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            ' The descending order makes the first row the largest code, so the array is sized to
            ' hold every code as its own index.
            ReDim LocArrayVerbas(glbSnapShot("cdVerba").Value)
        End If
        Do While Not glbSnapShot.EOF
            ' Each code is stored at its own index. For codes 3, 7 and 12 the array has slots 0 to
            ' 12; slots 3, 7 and 12 hold their own numbers and every other slot stays 0.
            LocArrayVerbas(glbSnapShot("cdVerba").Value) = glbSnapShot("cdVerba").Value
            glbSnapShot.MoveNext()

        Loop
        glbSnapShot.Close()

    End Sub


    Public Sub cboTabela_Leave()
        Try

            If Not supValidaCampo(cboTabela) Then
                Exit Sub
            End If

            supCampoPreenchido(cboTabela)


        Catch exErro As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub cboTipoFormatacao_Change()

        Try

            ' The separator is cleared on every change, so a value typed for the old format never
            ' carries over.
            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False

            ' Only the first format in the list enables the separator field.
            If cboTipoFormatacao.ListIndex = 0 Then
                txtSeparadorCampo.Enabled = True
            End If

        Catch exc As Exception
            supTrataErro(Err)
        End Try

    End Sub

    Public Sub cboTipoFormatacao_Click()

        Try

            ' Applies the same rule as the Change handler, so both ways of changing the selection
            ' leave the separator in the same state.
            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False

            If cboTipoFormatacao.ListIndex = 0 Then
                txtSeparadorCampo.Enabled = True
            End If


        Catch exc As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub cboTipoFormatacao_Leave()

        Try

            If Not supValidaCampo(cboTipoFormatacao) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(cboTipoFormatacao) Then
                Exit Sub
            End If


            chkNmCamposPrimeiraLinha.Enabled = True

            ' The second format disables the field-names option and unchecks it, so a stale tick
            ' cannot remain.
            If cboTipoFormatacao.ListIndex = 1 Then
                chkNmCamposPrimeiraLinha.Enabled = False
                chkNmCamposPrimeiraLinha.Value = 0
            End If

        Catch exc As Exception
            supTrataErro(Err)
        End Try

    End Sub

    Public Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode = vbKeyReturn Then
                ' Enter toggles the box between 1 and 0, as a click would.
                chkAno4Digitos.Value = If(chkAno4Digitos.Value = 1, 0, 1)
            End If

        Catch exc As Exception
            supTrataErro(Err)

        End Try
    End Sub

    Public Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode = vbKeyReturn Then
                chkNmCamposPrimeiraLinha.Value = If(chkNmCamposPrimeiraLinha.Value = 1, 0, 1)
            End If

        Catch exc As Exception
            supTrataErro(Err)
        End Try


    End Sub

    Public Sub txtNMArquivoIntegracao_ButtonClick()

        Dim tipFlags As Integer
        Dim tipDefaultExt As String
        Dim tipFileName As String
        Dim tipDialogTitle As String
        Dim tipFilterIndex As Short
        Dim tipFilter As String


        Try

            tipFlags = 2048
            tipDefaultExt = "TXT"
            tipFileName = "*.TXT"
            tipDialogTitle = "Nome do Arquivo de Integração"
            tipFilterIndex = 1
            tipFilter = "Arquivo de Integração (*.TXT)"

            ' If no file is chosen, the name is cleared. On the desktop the chosen path is copied
            ' from cmd. Otherwise the field is left as it was.
            If Not Seleciona_Arquivo(tipFlags, tipDefaultExt, tipFileName, _
                                     tipDialogTitle, tipFilterIndex, tipFilter, 1) Then
                txtNMArquivoIntegracao.Clear()
            ElseIf supAmbienteDesktop() Then
                txtNMArquivoIntegracao.Text = cmd.FileName
            End If


            supVoltaCampo(txtNMArquivoIntegracao)

        Catch exc As Exception
            supTrataErro(Err)
        End Try

    End Sub


    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            Select Case parEvento
                Case "Campos"
                    GradeCampos()
                Case "Importa"
                    Executa()
            End Select
        Catch ex As Exception
            ' Unlike the other handlers, this one shows the translated error message in a critical
            ' message box.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


End Class

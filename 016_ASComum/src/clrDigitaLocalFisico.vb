' Dialog controller for entering a physical-location code, checking it on leaving the field and
' returning it to the caller through the shared glbSQL. OK stores the typed code in glbSQL and
' Cancel stores an empty string, both before closing, so the caller reads glbSQL afterwards. The
' lookup button fills the field from glbItemSelect and tabs out to trigger the same validation.
Imports SULibrary

Public Class clrDigitaLocalFisico
    Inherits SULibrary.SUControlador
    Public Property cmdOk As SUControls.ISUCommandButton
    Public Property cmdCancelar As SUControls.ISUCommandButton
    Public Property mskcdLocalFisico As SUControls.ISUMask
    Public Property lblNmProduto As SUControls.ISULabel
    Public Property lblnmLocalFisico As SUControls.ISULabel

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


    Public Sub cmdCancelar_Click()
        Try
            ' An empty glbSQL tells the caller nothing was chosen.
            glbSQL = ""
            supFechaForm(Form)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    Public Sub mskcdLocalFisico_ButtonClick()
        Try
            Call sugConsultaTabela(5, "")
            ' The lookup returns its pick in the shared glbItemSelect; empty means nothing was
            ' picked, so the field is left unchanged.
            If glbItemSelect <> "" Then
                mskcdLocalFisico.Text = CStr(glbItemSelect)
                ' Tabbing out fires the Leave handler, which validates the picked code.
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub cmdOK_Click()
        Try
            glbSQL = mskcdLocalFisico.Text
            supFechaForm(Form)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    Public Sub Form_Load()
        supCentralizaForm(Form)
    End Sub

    Public Sub mskcdLocalFisico_Leave()
        Try
            Dim strNatureza As String
            ' An empty field skips validation, so the user can leave without a code.
            If supCampoPreenchido(mskcdLocalFisico) = False Then Exit Sub
            lblnmLocalFisico.Caption = ""
            ' Non-numeric text makes CInt throw, which the Catch reports.
            lblnmLocalFisico.Caption = funProcuraDsLocalFisico(CInt(mskcdLocalFisico.Text))
            If lblnmLocalFisico.Caption = "" Then
                supSMsgBox("Local Físico não cadastrado!", vbExclamation)
                mskcdLocalFisico.Clear()
                supVoltaCampo(mskcdLocalFisico)
            Else
                strNatureza = funProcuraNaturezaLocalFisico(CInt(mskcdLocalFisico.Text))
                ' A location whose nature is "S" is rejected the same way as an unknown one.
                If strNatureza = "S" Then
                    supSMsgBox("Local Físico possui subníveis cadastrados, não pode ser utilizado!", vbExclamation)
                    mskcdLocalFisico.Clear()
                    supVoltaCampo(mskcdLocalFisico)
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

End Class

' Controls one part of a data-entry form: its public fields hold fixed-width company text and
' work-period dates that the rest of the class shares, and its handlers react to control events.
' Each value field follows one cycle: Enter strips the mask, KeyDown passes every key but Home to
' special-key handling, and Leave validates the field and turns a blank into "0,00". Leaving
' txtvlDecimo also checks the final month against the work period, and the tab strip refuses a
' change until the current tab validates. Once an employee selection completes, the record is read
' with its full key before the person's data and situation are shown.
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports GP.Comum
Imports GP.Comum.BR
Imports VBLibrary

Partial Public Class clrAcertoRais
    Inherits SUControlador

    Public LocX As String = "" 'Link de lin com a CLong Impressão
    Public locLinha As String = ""
    ''' <summary>
    ''' Fixed-length buffers keep each company field at the width given here, from 45 characters for
    ''' LEmpresa down to 2 for LUF.
    ''' </summary>
    Public LEmpresa As New VB6FixedString(45)
    Public LEndereco As New VB6FixedString(60)
    Public LBairro As New VB6FixedString(30)
    Public LMunicipio As New VB6FixedString(40)
    Public LUF As New VB6FixedString(2)
    Public LFone As New VB6FixedString(13)
    Public LNatJuridica As New VB6FixedString(10)
    Public LocNometabelaRAIS As String = ""
    Public locDtTrans As String = "" 'Usado para validar se é maior que processamento anterior que foi inserido.
    Public locDtInicioTrab As String = "" 'Simular Verificação
    Public locdtFimTrab As String = "" 'VERIFICAÇÃO
    Public LocControle As String = ""
    Public locAnoBaseAnt As String = "" 'VARIAVEL QUE CONTEM O ANO-BASE CASO TENHA MUDADO AS TABELAS DE SALÁRIO NO ANO.
    Public WithEvents lblInicio As ISULabel
    Public WithEvents lblFinal As ISULabel
    Public WithEvents PtxtnmInicio As ISUMask
    Public WithEvents PtxtnmFinal As ISUMask
    Public WithEvents cmdValoresAdic As ISUCommandButton
    Public WithEvents chkinSindicalizado As ISUCheckBox
    Public WithEvents mskAssociativa2 As ISUMask
    Public WithEvents cmdCancela As ISUCommandButton

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub txtvlDecimo_Leave()
        Try

            If Not supValidaCampo(txtvlDecimo) Then Exit Sub

            ' A zero or non-numeric entry is written back as "0,00". Any other value is accepted
            ' only when the final month lies within the months of locDtInicioTrab and
            ' locdtFimTrab, so both must hold valid dates by now, or Month raises and the catch
            ' reports it.
            If Val(txtvlDecimo.Text) = 0 Then
                txtvlDecimo.Text = "0,00"
            Else
                ' Only months are compared, not years: with admission in March and termination in
                ' October, month 11 fails this test and focus goes back to mskdtMesFinal.
                If Not (Val(mskdtMesFinal.Text) >= Month(locDtInicioTrab) And Val(mskdtMesFinal.Text) <= Month(locdtFimTrab)) Then
                    supSMsgBox("Mês inválido, verifique o intervalo de Admissão/Desligamento!", vbExclamation)
                    supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlFaixaSal_Enter()
        Try
            ' Removing the mask on entry lets the value be edited as plain digits.
            txtVlFaixaSal.Text = supTiraMascara(txtVlFaixaSal.Text, locRetorno)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlFaixaSal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' Home keeps the control's default behaviour.
            If KeyCode <> vbKeyHome Then
                supVerificaTeclasEspeciais(txtVlFaixaSal, KeyCode)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlFaixaSal_Leave()
        Try
            If Not supValidaCampo(txtVlFaixaSal) Then Exit Sub

            ' Unlike txtvlDecimo, only an empty text is defaulted here; a typed zero is kept as
            ' entered.
            If txtVlFaixaSal.Text = "" Then
                txtVlFaixaSal.Text = "0,00"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlIndenizado_Enter()
        Try
            txtVlIndenizado.Text = supTiraMascara(txtVlIndenizado.Text, locRetorno)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlIndenizado_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode <> vbKeyHome Then
                supVerificaTeclasEspeciais(txtVlIndenizado, KeyCode)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlIndenizado_Leave()
        Try
            If Not supValidaCampo(txtVlIndenizado) Then Exit Sub

            If txtVlIndenizado.Text = "" Then
                txtVlIndenizado.Text = "0,00"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            ' Setting Cancel keeps the user on the current tab until ValidaTab accepts it.
            If Not ValidaTab(Me.Form, picPrincipal) Then Cancel = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        ' The full-key read must come first, because the display step shows what it loaded.
        Call Ler_Rais_Com_Chave_Completa()
        Call MostraDadosPessoa()

        Call SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

    End Sub

End Class

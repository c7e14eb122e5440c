' User control that pairs a masked code field with a description box for choosing a finalidade.
' Inicializa must run first, because it applies the mask and creates glfFinalidade, which
' funExisteFinalidade and ValidaCampos rely on. A code can come from the F2 button, which takes
' both code and description from the selection, or from typing. A typed code is checked on leaving
' the field, and its description is then looked up. When glbUF is PR, the description must also be
' at least 30 characters. The property setters keep the backing fields and the visible controls in
' step.
Option Strict Off
Option Explicit On
Imports [AS].Comum
Imports SULibrary.modSULIB
Imports [AS].GridPaginada.modGrids

Public Class ucFinalidadeObjPadrao

    Private glfFinalidade As clsFinalidadeObjPadrao

    Property cdFinalidade As Integer
        Set(value As Integer)
            ' Zero or a negative value empties the field instead of showing 0, and the backing
            ' field still stores the value.
            If value > 0 Then
                mskcdFinalidade.Text = value
            Else
                mskcdFinalidade.Text = Nothing
            End If

            _cdFinalidade = value

        End Set
        Get
            cdFinalidade = _cdFinalidade
        End Get
    End Property
    Dim _cdFinalidade As Integer

    Property dsFinalidade As String
        Set(value As String)
            txtdsFinalidade.Text = value
            _dsFinalidade = value
        End Set
        Get
            dsFinalidade = _dsFinalidade
        End Get
    End Property
    Dim _dsFinalidade As String

    Public Sub AlteraTituloCampo(parTitulo As String)
        mskcdFinalidade.Caption = parTitulo
    End Sub

    Public Sub Inicializa(parCdFinalidade As Integer)
        mskcdFinalidade.Mask = glbParametrosGerais.MascaraObjPadrao
        glfFinalidade = New clsFinalidadeObjPadrao(parCdFinalidade)
        cdFinalidade = glfFinalidade.cdFinalidade
        dsFinalidade = glfFinalidade.dsFinalidade

    End Sub

    Private Sub mskcdFinalidade_ButtonClick() Handles mskcdFinalidade.ButtonClick
        Try
            Dim objFinalidade As New clsFinalidadeObjPadrao
            objFinalidade.ConsultaF2()

            If glbItemSelect <> "" Then
                ' The code is assigned from the first supRetiraRetorno call and the description
                ' from the second.
                cdFinalidade = supRetiraRetorno()
                dsFinalidade = supRetiraRetorno()
                ' Resetting glbItemSelect stops a later click from seeing a stale selection. The
                ' Tab then moves focus onward as if the user had confirmed the pick.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    Private Sub mskcdFinalidade_Leave(sender As Object, e As System.EventArgs) Handles mskcdFinalidade.Leave
        Try
            If supValidaCampo(mskcdFinalidade) = False Then Exit Sub
            ' Option Strict Off allows the masked text to be assigned to the Integer property. The
            ' description is cleared so an old one does not stay next to a new code.
            cdFinalidade = mskcdFinalidade.Text
            dsFinalidade = Nothing

            If glbUF.Value = "PR" Then
                If supCampoPreenchido(mskcdFinalidade) = False Then Exit Sub
                If funExisteFinalidade() = False Then Exit Sub
                ' Line breaks are removed first, and then the trimmed text the setter placed in
                ' txtdsFinalidade is measured. For example, a 29-character description is rejected
                ' and focus returns to the code field.
                dsFinalidade = clsString.funRemoveEnter(funRetornaDescricaoFinalidade())
                If Len(Trim(txtdsFinalidade.Text)) < 30 Then
                    supSMsgBox("Conforme validação do SIM-AM a descrição da finalidade tem de ser maior ou igual a 30 caracteres!", 48)
                    supVoltaCampo(mskcdFinalidade)
                    Exit Sub
                End If
            ElseIf cdFinalidade > 0 Then
                If funExisteFinalidade() = False Then Exit Sub
                dsFinalidade = funRetornaDescricaoFinalidade()
            End If

        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' On failure, the message is shown and focus is sent back to the code field before the
    ''' function returns False.
    ''' </summary>
    Private Function funExisteFinalidade() As Boolean
        If glfFinalidade.ExisteFinalidade(cdFinalidade) = False Then
            supSMsgBox("Finalidade não cadastrada!", 48)
            supVoltaCampo(mskcdFinalidade)
            Return False
        End If
        Return True
    End Function
    Private Function funRetornaDescricaoFinalidade() As String
        Return funRetornoDescricao(cdFinalidade, "Finalidade", "cdFinalidade", "dsFinalidade")
    End Function

    Private Sub txtdsFinalidade_KeyPress(ByRef keyAscii As Short) Handles txtdsFinalidade.KeyPress
        ' Key code 13 is Enter, which is swallowed so the description box never receives it.
        If keyAscii = 13 Then keyAscii = 0
    End Sub
    Public Sub Clear()
        ' Nothing becomes 0 for an Integer, so the setter also empties the masked field.
        cdFinalidade = Nothing
        dsFinalidade = Nothing
    End Sub

    Public Function ValidaCampos() As Boolean

        ' A code of 0 counts as valid without a lookup, and only positive codes must exist.
        If cdFinalidade > 0 Then
            If funExisteFinalidade() = False Then Return False
        End If

        Return True
    End Function
End Class
